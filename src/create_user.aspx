<%@ Page Language="C#" AutoEventWireup="false" CodeBehind="create_user.aspx.vb" Inherits="_createuser" %>
<!DOCTYPE html>
<html>
<head runat="server"><title></title></head>
<body>
<form id="form1" runat="server">
<div><%= mUserPanel %></div>
<table>
<tr><td>User Code</td><td><asp:TextBox ID="TextBox1" runat="server" ReadOnly="True" /></td></tr>
<tr><td><asp:Label ID="Label1" runat="server" Text="Login ID" /></td><td><asp:TextBox ID="TextBox2" runat="server" />
<asp:RequiredFieldValidator ID="RequiredFieldValidator01" runat="server" ControlToValidate="TextBox2" ErrorMessage="Login ID is required" Text="*" /></td></tr>
<tr><td><asp:Label ID="Label9" runat="server" Text="User Type" /></td><td><asp:DropDownList ID="Drop02" runat="server" /></td></tr>
<tr><td><asp:Label ID="Label7" runat="server" Text="Password" /></td><td><asp:TextBox ID="TextBox7" runat="server" TextMode="Password" /></td></tr>
</table>
<p><asp:Label ID="lblMsg" runat="server" /></p>
<asp:ValidationSummary ID="ValidationSummary01" runat="server" />
<asp:Button ID="cmdSubmit" runat="server" Text="Insert" />
<asp:Button ID="cmdDelete" runat="server" Text="Delete" CausesValidation="False" />
<asp:Button ID="cmdReset" runat="server" Text="Reset" CausesValidation="False" />
<asp:Button ID="cmdSearch" runat="server" Text="Search" CausesValidation="False" />
<asp:Panel ID="SearchPanel" runat="server">
<asp:Label ID="lblselect" runat="server" Text="Search By" />
<asp:DropDownList ID="DropSearch" runat="server" />
<asp:TextBox ID="TxtSearch" runat="server" />
<asp:Button ID="cmdFilter" runat="server" Text="Filter" CausesValidation="False" />
<asp:Button ID="cmdSearchClose" runat="server" Text="Close" CausesValidation="False" />
</asp:Panel>
<asp:Panel ID="GridPanel" runat="server">
<asp:GridView ID="GV" runat="server" AutoGenerateColumns="False" DataKeyNames="UserCode" AllowPaging="True" AllowSorting="True">
<Columns>
<asp:BoundField DataField="UserCode" HeaderText="User Code" SortExpression="UserCode" />
<asp:BoundField DataField="UserName" HeaderText="Login ID" SortExpression="UserName" />
<asp:BoundField DataField="Data" HeaderText="User Type" SortExpression="Data" />
<asp:CommandField ShowSelectButton="True" />
</Columns>
</asp:GridView>
</asp:Panel>
</form>
</body>
</html>
