<%@ Page Language="C#" AutoEventWireup="false" Inherits="WebApplication2.jianjie" %>
<html>
<body>
<form id="Form1" method="post" runat="server">
<asp:LinkButton id="公司简介" runat="server">公司简介</asp:LinkButton><br>
<asp:LinkButton id="主要部门" runat="server">主要部门</asp:LinkButton><br>
<asp:LinkButton id="主要业务" runat="server">主要业务</asp:LinkButton><br>
<asp:LinkButton id="应用开发" runat="server">应用开发</asp:LinkButton><br>
<asp:LinkButton id="技术应用" runat="server">技术应用</asp:LinkButton><br>
<asp:LinkButton id="专业培训" runat="server">专业培训</asp:LinkButton><br>
<asp:LinkButton id="培训专栏" runat="server">培训专栏</asp:LinkButton><br>
<asp:LinkButton id="成功案例" runat="server">成功案例</asp:LinkButton><br>
<asp:LinkButton id="产品服务" runat="server">产品服务</asp:LinkButton><br>
<asp:LinkButton id="服务承诺" runat="server">服务承诺</asp:LinkButton><br>
<asp:LinkButton id="典型客户" runat="server">典型客户</asp:LinkButton><br>
<asp:LinkButton id="合作伙伴" runat="server">合作伙伴</asp:LinkButton><br>
</form>
</body>
</html>
