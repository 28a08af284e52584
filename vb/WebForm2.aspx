<%@ Page Language="C#" AutoEventWireup="false" Inherits="WebApplication2.WebForm2" %>
<html>
<body>
<form id="Form1" method="post" enctype="multipart/form-data" runat="server">
<input id="uploadfile" type="file" runat="server" />
<asp:TextBox id="intro" runat="server" />
<asp:Button id="enter" runat="server" Text="上传" OnClick="Enter_Click" />
</form>
</body>
</html>
