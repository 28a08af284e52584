<%@ Page Language="C#" AutoEventWireup="false" Inherits="WebApplication2.chkanyg" %>
<html>
<body>
<form id="Form1" method="post" runat="server">
姓名 <asp:TextBox id="姓名" runat="server" /><br>
性别 <asp:TextBox id="性别" runat="server" /><br>
学历 <asp:TextBox id="学历" runat="server" /><br>
民族 <asp:TextBox id="民族" runat="server" /><br>
所在部门 <asp:TextBox id="所在部门" runat="server" /><br>
职务 <asp:TextBox id="职务" runat="server" /><br>
职称 <asp:TextBox id="职称" runat="server" /><br>
出生年月 <asp:TextBox id="出生年月" runat="server" /><br>
政治面貌 <asp:TextBox id="政治面貌" runat="server" /><br>
健康状况 <asp:TextBox id="健康状况" runat="server" /><br>
外语水平 <asp:TextBox id="外语水平" runat="server" /><br>
计算机能力 <asp:TextBox id="计算机能力" runat="server" /><br>
婚姻状况 <asp:TextBox id="婚姻状况" runat="server" /><br>
毕业学校 <asp:TextBox id="毕业学校" runat="server" /><br>
籍贯 <asp:TextBox id="籍贯" runat="server" /><br>
户口所在地 <asp:TextBox id="户口所在地" runat="server" /><br>
个人爱好及特长 <asp:TextBox id="个人爱好及特长" runat="server" /><br>
手机 <asp:TextBox id="手机" runat="server" /><br>
家庭电话 <asp:TextBox id="家庭电话" runat="server" /><br>
现住址 <asp:TextBox id="现住址" runat="server" /><br>
备注 <asp:TextBox id="备注" runat="server" /><br>
<asp:Button id="Button1" runat="server" Text="确定" />
<asp:LinkButton id="LinkButton1" runat="server">返回</asp:LinkButton>
</form>
</body>
</html>
