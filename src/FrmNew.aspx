<%@ Page Language="C#" AutoEventWireup="false" Inherits="WebApplication2.FrmNew" %>
<%@ Register TagPrefix="HFSoft" Namespace="HFSoft.Web" Assembly="WebApplication2" %>
<html>
<body>
<form id="Form1" method="post" runat="server">
<HFSoft:ToolBar id="ToolBar1" runat="server" /><br>
CustomerID: <asp:TextBox id="CustomerID" runat="server" /><br>
CompanyName: <asp:TextBox id="CompanyName" runat="server" /><br>
ContactName: <asp:TextBox id="ContactName" runat="server" /><br>
ContactTitle: <asp:TextBox id="ContactTitle" runat="server" /><br>
Address: <asp:TextBox id="Address" runat="server" /><br>
City: <asp:TextBox id="City" runat="server" /><br>
Region: <asp:TextBox id="Region" runat="server" /><br>
PostalCode: <asp:TextBox id="PostalCode" runat="server" /><br>
Country: <asp:TextBox id="Country" runat="server" /><br>
Phone: <asp:TextBox id="Phone" runat="server" /><br>
Fax: <asp:TextBox id="Fax" runat="server" /><br>
</form>
</body>
</html>
