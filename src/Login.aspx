<%@ Page Language="C#" AutoEventWireup="false" CodeBehind="Login.aspx.vb" Inherits="_login" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>::CSE:: Login</title></head>
<body>
<form id="form1" runat="server">
<table>
<tr><td>Login ID</td><td><asp:TextBox ID="TextBox1" runat="server" /></td></tr>
<tr><td>Password</td><td><asp:TextBox ID="TextBox2" runat="server" TextMode="Password" /></td></tr>
</table>
<p><asp:Label ID="lblMsg" runat="server" /></p>
<asp:Button ID="cmdLogin" runat="server" Text="Login" />
</form>
</body>
</html>
