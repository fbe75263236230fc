<%@ Page language="c#" Codebehind="frmRotatePage.aspx.cs" AutoEventWireup="false" Inherits="XCPro35Demo_aspnet.frmRotatePage" %>
<html>
<head><title>Rotate page</title></head>
<body>
<form id="frmRotatePage" method="post" enctype="multipart/form-data" runat="server">
<h3>Rotate page</h3>
<p><input type="file" id="inpBrowse" runat="server" /> <asp:Button id="btnAdd" runat="server" Text="Open" /></p>
<table>
<tr><td>Input PDF:</td><td><asp:TextBox id="txtInputPDF" runat="server" /></td></tr>
<tr><td>Pages:</td><td><asp:TextBox id="txtPagesCnt" runat="server" ReadOnly="True" /></td></tr>
<tr><td>Page:</td><td><asp:TextBox id="txtPageNum" runat="server" /></td></tr>
<tr><td>Angle:</td><td><asp:DropDownList id="cmbAngle" runat="server">
<asp:ListItem>90</asp:ListItem>
<asp:ListItem>180</asp:ListItem>
<asp:ListItem>270</asp:ListItem>
</asp:DropDownList></td></tr>
</table>
<p><asp:Button id="btnOK" runat="server" Text="OK" /> <asp:Button id="btnReturn" runat="server" Text="Return" /></p>
<asp:Label id="lblStatus" runat="server" />
</form>
</body>
</html>
