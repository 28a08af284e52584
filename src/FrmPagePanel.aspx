<%@ Page Language="C#" AutoEventWireup="false" Inherits="WebApplication2.FrmPagePanel" %>
<html>
<body>
<form id="Form1" method="post" runat="server">
<iframe id="open" runat="server"></iframe>
</form>
</body>
</html>
