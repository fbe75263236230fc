<%@ Page language="c#" Codebehind="frmPageOper.aspx.cs" AutoEventWireup="false" Inherits="XCPro35Demo_aspnet.frmPageOper" %>
<html>
<head><title>Crop, copy or remove pages</title></head>
<body>
<form id="frmPageOper" method="post" enctype="multipart/form-data" runat="server">
<h3>Crop, copy or remove pages</h3>
<p><input type="file" id="inpBrowse" runat="server" /> <asp:Button id="btnAdd" runat="server" Text="Open" /></p>
<table>
<tr><td>Input PDF:</td><td><asp:TextBox id="txtInputPDF" runat="server" /></td></tr>
<tr><td>Pages:</td><td><asp:TextBox id="txtPagesCnt" runat="server" ReadOnly="True" /></td></tr>
</table>
<asp:RadioButtonList id="rdoOperType" runat="server" AutoPostBack="True" RepeatDirection="Horizontal">
<asp:ListItem Selected="True">Crop page</asp:ListItem>
<asp:ListItem>Copy pages</asp:ListItem>
<asp:ListItem>Remove page</asp:ListItem>
</asp:RadioButtonList>
<asp:Panel id="pnlCrop" runat="server">
<table>
<tr><td>Page width:</td><td><asp:TextBox id="txtPageWidth" runat="server" ReadOnly="True" /></td><td>Page height:</td><td><asp:TextBox id="txtPageHeight" runat="server" ReadOnly="True" /></td></tr>
<tr><td>Page:</td><td><asp:TextBox id="txtCropPageNum" runat="server" /></td></tr>
<tr><td>Left:</td><td><asp:TextBox id="txtLeft" runat="server" /></td><td>Top:</td><td><asp:TextBox id="txtTop" runat="server" /></td></tr>
<tr><td>Right:</td><td><asp:TextBox id="txtRight" runat="server" /></td><td>Bottom:</td><td><asp:TextBox id="txtBottom" runat="server" /></td></tr>
</table>
</asp:Panel>
<asp:Panel id="pnlCopy" runat="server">
<table>
<tr><td>From page:</td><td><asp:TextBox id="txtCopyFrom" runat="server" Text="1" /></td><td>To page:</td><td><asp:TextBox id="txtCopyTo" runat="server" /></td></tr>
</table>
</asp:Panel>
<asp:Panel id="pnlRemove" runat="server">
<table>
<tr><td>Page:</td><td><asp:TextBox id="txtRemovePage" runat="server" Text="1" /></td></tr>
</table>
</asp:Panel>
<p><asp:Button id="btnOK" runat="server" Text="OK" /> <asp:Button id="btnReturn" runat="server" Text="Return" /></p>
<asp:Label id="lblStatus" runat="server" />
</form>
</body>
</html>
