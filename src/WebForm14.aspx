<%@ Page Language="C#" AutoEventWireup="false" Inherits="WebApplication2.WebForm14" %>
<html>
<body>
<form id="Form1" method="post" runat="server">
<asp:Label id="Label1" runat="server">Label</asp:Label>
</form>
</body>
</html>
