<%@ Page language="c#" Codebehind="frmExtractImages.aspx.cs" AutoEventWireup="false" Inherits="XCPro35Demo_aspnet.frmExtractImages" %>
<html>
<head><title>Extract images</title></head>
<body>
<form id="frmExtractImages" method="post" enctype="multipart/form-data" runat="server">
<h3>Extract images</h3>
<p><input type="file" id="inpBrowse" runat="server" /> <asp:Button id="btnAdd" runat="server" Text="Open" /></p>
<table>
<tr><td>Input PDF:</td><td><asp:TextBox id="txtInputPDF" runat="server" /></td></tr>
<tr><td>Pages:</td><td><asp:TextBox id="txtPagesCnt" runat="server" ReadOnly="True" /></td></tr>
<tr><td>From page:</td><td><asp:TextBox id="txtFrom" runat="server" /></td></tr>
<tr><td>To page:</td><td><asp:TextBox id="txtTo" runat="server" /></td></tr>
<tr><td>Image name prefix:</td><td><asp:TextBox id="txtImgPref" runat="server" /></td></tr>
<tr><td>Format:</td><td><asp:DropDownList id="cmbFmt" runat="server" AutoPostBack="True" /></td></tr>
<tr><td></td><td><asp:CheckBox id="chkMulty" runat="server" Text="Multipage file" /></td></tr>
</table>
<p><asp:Button id="btnProcess" runat="server" Text="Extract" /> <asp:Button id="btnReturn" runat="server" Text="Return" /></p>
<asp:Label id="lblStatus" runat="server" />
</form>
</body>
</html>
