<%@ Page Language="C#" AutoEventWireup="false" Inherits="WebApplication2.WebForm8" %>
<html>
<body>
<form id="Form1" method="post" runat="server">
姓名 <asp:TextBox id="姓名" runat="server" /><br>
级别 <asp:TextBox id="级别" runat="server" /><br>
职务 <asp:TextBox id="职务" runat="server" /><br>
基本工资 <asp:TextBox id="基本工资" runat="server" /><br>
职务工资 <asp:TextBox id="职务工资" runat="server" /><br>
工龄 <asp:TextBox id="工龄" runat="server" /><br>
奖金金额 <asp:TextBox id="奖金金额" runat="server" /><br>
房屋补贴 <asp:TextBox id="房屋补贴" runat="server" /><br>
车旅补贴 <asp:TextBox id="车旅补贴" runat="server" /><br>
事假天数 <asp:TextBox id="事假天数" runat="server" /><br>
扣事假款 <asp:TextBox id="扣事假款" runat="server" /><br>
病假天数 <asp:TextBox id="病假天数" runat="server" /><br>
扣病假款 <asp:TextBox id="扣病假款" runat="server" /><br>
交个人税 <asp:TextBox id="交个人税" runat="server" /><br>
交保险费 <asp:TextBox id="交保险费" runat="server" /><br>
应发金额 <asp:TextBox id="应发金额" runat="server" /><br>
实发金额 <asp:TextBox id="实发金额" runat="server" /><br>
执行时间 <asp:TextBox id="执行时间" runat="server" /><br>
发放工资者 <asp:TextBox id="发放工资者" runat="server" /><br>
领取人 <asp:TextBox id="领取人" runat="server" /><br>
备注说明 <asp:TextBox id="备注说明" runat="server" /><br>
<asp:LinkButton id="返回" runat="server">返回</asp:LinkButton>
</form>
</body>
</html>
