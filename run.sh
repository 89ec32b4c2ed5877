#!/usr/bin/env bash
# As root: installs what the site lacks, builds it, loads a fresh schema into MariaDB,
# starts fastcgi-mono-server4 on src/ behind nginx on 127.0.0.1:8080. Safe to run again.
set -e
cd "$(dirname "$0")"
need=""
for p in curl mono-devel mono-fastcgi-server4 nginx mariadb-server; do
    dpkg -s $p > /dev/null 2>&1 || need="$need $p"
done
if [ -n "$need" ]; then
    apt-get update -q && DEBIAN_FRONTEND=noninteractive apt-get install -y -q $need
fi
dotnet build src/App.vbproj
service mariadb start
mysql < src/App_Data/cse.sql
pkill -f fastcgi-mono-server4 && while pgrep -f fastcgi-mono-server4 > /dev/null; do sleep 1; done
setsid fastcgi-mono-server4 /applications=/:"$PWD/src/" /socket=tcp:127.0.0.1:9000 > /tmp/security-fastcgi.log 2>&1 < /dev/null &
sed "s#@ROOT@#$PWD/src#" nginx.conf > /etc/nginx/conf.d/security.conf
if pgrep -x nginx > /dev/null; then nginx -s reload; else nginx; fi
for i in $(seq 60); do
    curl -sf -o /dev/null --max-time 120 http://127.0.0.1:8080/Login.aspx && break
    sleep 2
done
curl -sf -o /dev/null http://127.0.0.1:8080/Login.aspx
echo "Security is up: http://127.0.0.1:8080/create_user.aspx"
