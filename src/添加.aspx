<%@ Page Language="C#" AutoEventWireup="false" Inherits="WebApplication2.WebForm11" %>
<html>
<body>
<form id="Form1" method="post" runat="server">
<asp:Label id="Label1" runat="server">用户ID</asp:Label> <asp:TextBox id="TextBox1" runat="server" /><br>
<asp:Label id="Label2" runat="server">用户名</asp:Label> <asp:TextBox id="TextBox2" runat="server" /><br>
<asp:Label id="Label3" runat="server">密码</asp:Label> <asp:TextBox id="TextBox3" runat="server" /><br>
<asp:Button id="Button1" runat="server" Text="添加" />
</form>
</body>
</html>
