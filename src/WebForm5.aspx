<%@ Page Language="C#" AutoEventWireup="false" Inherits="WebApplication2.WebForm5" %>
<html>
<body>
<form id="ygbd" method="post" runat="server">
姓名 <asp:TextBox id="姓名" runat="server" /> <asp:Button id="按姓名" runat="server" Text="按姓名" />
部门 <asp:TextBox id="部门" runat="server" /> <asp:Button id="按部门" runat="server" Text="按部门" />
<asp:Button id="增加变动" runat="server" Text="增加变动" />
<asp:DataGrid id="DataGrid1" runat="server" AutoGenerateColumns="False" AllowPaging="True" OnDeleteCommand="Command">
<PagerStyle Mode="NumericPages" />
<Columns>
<asp:BoundColumn DataField="id" HeaderText="编号" />
<asp:BoundColumn DataField="name" HeaderText="姓名" />
<asp:BoundColumn DataField="dept" HeaderText="部门" />
<asp:BoundColumn DataField="bdlx" HeaderText="变动类型" />
<asp:BoundColumn DataField="bdrq" HeaderText="变动日期" />
<asp:BoundColumn DataField="beizhu" HeaderText="备注" />
<asp:ButtonColumn CommandName="Delete" Text="删除" />
</Columns>
</asp:DataGrid>
<asp:DataGrid id="mygrid" runat="server" />
</form>
</body>
</html>
