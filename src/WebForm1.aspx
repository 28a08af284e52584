<%@ Page Language="C#" AutoEventWireup="false" Inherits="WebApplication2.WebForm1" %>
<html>
<body>
<form id="Form1" method="post" runat="server">
</form>
</body>
</html>
