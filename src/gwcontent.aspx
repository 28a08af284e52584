<%@ Page Language="C#" AutoEventWireup="false" Inherits="WebApplication2.gwcotent" %>
<html>
<body>
<form id="Form1" method="post" runat="server">
<asp:Label id="label1" runat="server">公文标题</asp:Label> <asp:TextBox id="公文标题" runat="server" /><br>
<asp:Label id="Label2" runat="server">接收者所在部门</asp:Label> <asp:TextBox id="接收者所在部门" runat="server" /><br>
<asp:Label id="Label3" runat="server">接受人</asp:Label> <asp:TextBox id="接受人" runat="server" /><br>
<asp:Label id="发送者" runat="server">发送者</asp:Label> <asp:TextBox id="fasongzhe" runat="server" /><br>
<asp:Label id="Label4" runat="server">发送日期</asp:Label> <asp:TextBox id="发送日期" runat="server" /><br>
公文内容 <asp:TextBox id="公文内容" runat="server" TextMode="MultiLine" /><br>
<asp:LinkButton id="返回" runat="server">返回</asp:LinkButton>
</form>
</body>
</html>
