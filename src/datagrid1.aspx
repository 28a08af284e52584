<%@ Page Language="C#" AutoEventWireup="false" Inherits="WebApplication2.WebForm10" %>
<html>
<body>
<form id="Form1" method="post" runat="server">
<asp:Label id="Label1" runat="server">用户名</asp:Label>
<asp:TextBox id="TextBox1" runat="server" />
<asp:Button id="Button1" runat="server" Text="查询" />
<asp:LinkButton id="LinkButton3" runat="server">添加</asp:LinkButton><br>
<asp:CheckBox id="CheckBox2" runat="server" AutoPostBack="True" Text="全选" />
<asp:Button id="Button2" runat="server" Text="删除所选" />
<asp:DataGrid id="DataGrid1" runat="server" AutoGenerateColumns="False" AllowPaging="True" PageSize="3" AllowSorting="True">
<PagerStyle Mode="NumericPages" />
<Columns>
<asp:BoundColumn DataField="用户ID" HeaderText="用户ID" SortExpression="用户ID" ReadOnly="True" />
<asp:BoundColumn DataField="用户名" HeaderText="用户名" SortExpression="用户名" ReadOnly="True" />
<asp:BoundColumn DataField="密码" HeaderText="密码" SortExpression="密码" />
<asp:TemplateColumn><ItemTemplate><asp:CheckBox id="Checkbox1" runat="server" /></ItemTemplate></asp:TemplateColumn>
<asp:EditCommandColumn EditText="编辑" UpdateText="更新" CancelText="取消" />
<asp:ButtonColumn CommandName="Delete" Text="删除" />
</Columns>
</asp:DataGrid>
<asp:DataGrid id="DataGrid2" runat="server" Visible="False" AutoGenerateColumns="False" AllowPaging="True" PageSize="3" AllowSorting="True">
<PagerStyle Mode="NumericPages" />
<Columns>
<asp:BoundColumn DataField="用户ID" HeaderText="用户ID" SortExpression="用户ID" ReadOnly="True" />
<asp:BoundColumn DataField="用户名" HeaderText="用户名" SortExpression="用户名" ReadOnly="True" />
<asp:BoundColumn DataField="密码" HeaderText="密码" SortExpression="密码" />
<asp:EditCommandColumn EditText="编辑" UpdateText="更新" CancelText="取消" />
<asp:ButtonColumn CommandName="Delete" Text="删除" />
</Columns>
</asp:DataGrid>
</form>
</body>
</html>
