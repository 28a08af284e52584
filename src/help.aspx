<%@ Page Language="C#" AutoEventWireup="false" Inherits="WebApplication2.help1" %>
<html>
<body>
<form id="Form1" method="post" runat="server">
<asp:LinkButton id="工作计划帮助" runat="server">工作计划帮助</asp:LinkButton><br>
<asp:LinkButton id="通告信息帮助" runat="server">通告信息帮助</asp:LinkButton><br>
<asp:LinkButton id="公文信息帮助" runat="server">公文信息帮助</asp:LinkButton><br>
<asp:LinkButton id="人力资源帮助" runat="server">人力资源帮助</asp:LinkButton><br>
<asp:LinkButton id="客户资料帮助" runat="server">客户资料帮助</asp:LinkButton><br>
<asp:LinkButton id="资源预约帮助" runat="server">资源预约帮助</asp:LinkButton><br>
<asp:LinkButton id="账号设置帮助" runat="server">账号设置帮助</asp:LinkButton><br>
<asp:LinkButton id="用户权限设置" runat="server">用户权限设置</asp:LinkButton><br>
</form>
</body>
</html>
