<%@ Page Language="C#" AutoEventWireup="false" Inherits="WebApplication2.WebForm7" %>
<html>
<body>
<form id="Form1" method="post" runat="server">
<asp:Repeater id="Repeater1" runat="server">
<ItemTemplate><%# DataBinder.Eval(Container.DataItem,"用户名") %> <%# DataBinder.Eval(Container.DataItem,"密码") %><br></ItemTemplate>
</asp:Repeater>
</form>
</body>
</html>
