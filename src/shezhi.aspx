<%@ Page Language="C#" AutoEventWireup="false" Inherits="WebApplication2.shezhi" %>
<html>
<body>
<form id="Form1" method="post" runat="server">
用户名 <asp:TextBox id="用户名" runat="server" /><br>
姓名 <asp:TextBox id="姓名" runat="server" /><br>
部门 <asp:DropDownList id="部门" runat="server">
<asp:ListItem>办公室</asp:ListItem>
<asp:ListItem>销售部</asp:ListItem>
<asp:ListItem>财务部</asp:ListItem>
<asp:ListItem>技术部</asp:ListItem>
<asp:ListItem>行政部</asp:ListItem>
</asp:DropDownList><br>
性别 <asp:DropDownList id="性别" runat="server">
<asp:ListItem>男</asp:ListItem>
<asp:ListItem>女</asp:ListItem>
</asp:DropDownList><br>
职务 <asp:DropDownList id="职务" runat="server">
<asp:ListItem>主任</asp:ListItem>
<asp:ListItem>经理</asp:ListItem>
<asp:ListItem>会计</asp:ListItem>
<asp:ListItem>职员</asp:ListItem>
</asp:DropDownList><br>
密码 <asp:TextBox id="密码" runat="server" /><br>
手机 <asp:TextBox id="手机" runat="server" /><br>
传真 <asp:TextBox id="传真" runat="server" /><br>
管理员 <asp:DropDownList id="管理员" runat="server">
<asp:ListItem>False</asp:ListItem>
<asp:ListItem>True</asp:ListItem>
</asp:DropDownList><br>
邮编 <asp:TextBox id="邮编" runat="server" /><br>
住宅电话 <asp:TextBox id="住宅电话" runat="server" /><br>
email <asp:TextBox id="email" runat="server" /><br>
住址 <asp:TextBox id="住址" runat="server" /><br>
年龄 <asp:TextBox id="年龄" runat="server" /><br>
备注 <asp:TextBox id="备注" runat="server" /><br>
部门电话 <asp:TextBox id="部门电话" runat="server" /><br>
<asp:Button id="Button1" runat="server" Text="添加" />
<asp:Label id="Label1" runat="server" Visible="False" />
</form>
</body>
</html>
