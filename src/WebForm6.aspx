<%@ Page Language="C#" AutoEventWireup="false" Inherits="WebApplication2.WebForm6" %>
<html>
<body>
<form id="Form1" method="post" runat="server">
<asp:Label id="Label1" runat="server">修改前</asp:Label>
<asp:DataGrid id="DataGrid2" runat="server" />
<asp:Label id="Label2" runat="server">修改后</asp:Label>
<asp:DataGrid id="DataGrid1" runat="server" />
</form>
</body>
</html>
