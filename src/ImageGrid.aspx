<%@ Page Language="C#" AutoEventWireup="false" Inherits="WebApplication2.ImageGrid" %>
<html>
<body>
<form id="Form1" method="post" enctype="multipart/form-data" runat="server">
<asp:Label id="Label2" runat="server">用户名</asp:Label> <asp:TextBox id="txtUserName" runat="server" /><br>
<asp:Label id="Label3" runat="server">图片</asp:Label> <input id="File1" type="file" runat="server" /><br>
<asp:Button id="btnsave" runat="server" Text="上传" /> <asp:Button id="btnsearch" runat="server" Text="查询" />
<asp:DataGrid id="DataGrid1" runat="server" AutoGenerateColumns="False">
<Columns>
<asp:BoundColumn DataField="UserID" HeaderText="UserID" />
<asp:BoundColumn DataField="UserName" HeaderText="用户名" />
<asp:TemplateColumn HeaderText="图片"><ItemTemplate><a href='<%# FormatImage(DataBinder.Eval(Container.DataItem,"UserID")) %>'>查看</a></ItemTemplate></asp:TemplateColumn>
</Columns>
</asp:DataGrid>
</form>
</body>
</html>
