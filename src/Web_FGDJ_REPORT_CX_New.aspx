<%@ Page Language="C#" AutoEventWireup="false" Inherits="WebApplication2.Web_FGDJ_REPORT_CX_New" %>
<html>
<body>
<form id="Form1" method="post" runat="server">
区县 <asp:DropDownList id="ddl_ssqx" runat="server" AutoPostBack="True" />
工商所 <asp:DropDownList id="ddl_ssgss" runat="server" AutoPostBack="True" />
片区 <asp:DropDownList id="ddl_sspq" runat="server" />
报表类型 <asp:DropDownList id="ddl_bblx" runat="server">
<asp:ListItem Value="BB1">统计表一</asp:ListItem>
<asp:ListItem Value="BB2">统计表二</asp:ListItem>
<asp:ListItem Value="YJDZZMXB">已建党组织明细表</asp:ListItem>
<asp:ListItem Value="YJSWJLDZZ">应建未建统计明细表</asp:ListItem>
<asp:ListItem Value="GMYSFGYZQY">规模以上统计明细表</asp:ListItem>
<asp:ListItem Value="GMYXFGYZQY">规模以下统计明细表</asp:ListItem>
<asp:ListItem Value="YDYFGYZJJZZ">有党员统计明细表</asp:ListItem>
<asp:ListItem Value="YJDZZFGYZJJZZ">已建党组织的经济组织明细表</asp:ListItem>
<asp:ListItem Value="QTFGYZJJDZZ">其他党组织统计明细表</asp:ListItem>
</asp:DropDownList>
<asp:Button id="btn_Search" runat="server" Text="查询" /><br>
<iframe id="ifr_View" runat="server"></iframe>
</form>
</body>
</html>
