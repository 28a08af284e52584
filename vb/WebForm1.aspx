<%@ Page Language="C#" AutoEventWireup="false" Inherits="WebApplication2.WebForm1" %>
<html>
<body>
<form id="Form1" method="post" runat="server">
<input id="Text1" type="text" runat="server" />
<asp:Button id="Button1" runat="server" Text="Button" />
<asp:LinkButton id="LinkButton1" runat="server">LinkButton</asp:LinkButton>
<asp:CheckBox id="CheckBox1" runat="server" />
<asp:HyperLink id="HyperLink1" runat="server">HyperLink</asp:HyperLink>
<asp:ListBox id="ListBox1" runat="server" />
</form>
</body>
</html>
