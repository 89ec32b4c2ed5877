CREATE DATABASE IF NOT EXISTS cse;
CREATE USER IF NOT EXISTS 'cse'@'127.0.0.1' IDENTIFIED BY 'cse';
GRANT ALL ON cse.* TO 'cse'@'127.0.0.1';
USE cse;
DROP TABLE IF EXISTS usermast, csehelp;
CREATE TABLE csehelp (Tag char(2) NOT NULL, Code char(3) NOT NULL, Data varchar(50) NOT NULL, PRIMARY KEY (Tag, Code));
CREATE TABLE usermast (UserCode char(6) PRIMARY KEY, UserName varchar(50) NOT NULL, UserPass varchar(50) CHARACTER SET utf8mb4 COLLATE utf8mb4_bin NOT NULL, UserType char(3) NOT NULL);
INSERT INTO csehelp VALUES ('03', '051', 'Administrator'), ('03', '052', 'User');
INSERT INTO usermast VALUES ('000001', 'admin', 'admin', '051');
