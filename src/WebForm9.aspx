<%@ Page Language="C#" AutoEventWireup="false" Inherits="WebApplication2.WebForm9" %>
<html>
<body>
<form id="Form1" method="post" runat="server">
<asp:DataList id="DataList1" runat="server">
<ItemTemplate><%# DataBinder.Eval(Container.DataItem,"用户名") %> <%# DataBinder.Eval(Container.DataItem,"密码") %> <asp:LinkButton runat="server" CommandName="edit" Text="编辑" /></ItemTemplate>
<EditItemTemplate><%# DataBinder.Eval(Container.DataItem,"用户名") %> <asp:TextBox runat="server" Text='<%# DataBinder.Eval(Container.DataItem,"密码") %>' /> <asp:LinkButton runat="server" CommandName="update" Text="更新" /> <asp:LinkButton runat="server" CommandName="cancel" Text="取消" /></EditItemTemplate>
<SelectedItemTemplate><b><%# DataBinder.Eval(Container.DataItem,"用户名") %> <%# DataBinder.Eval(Container.DataItem,"密码") %></b></SelectedItemTemplate>
</asp:DataList>
<asp:Label id="lblCurrentPage" runat="server" />
<asp:HyperLink id="lnkPrev" runat="server">Prev</asp:HyperLink>
<asp:HyperLink id="lnkNext" runat="server">Next</asp:HyperLink>
</form>
</body>
</html>
