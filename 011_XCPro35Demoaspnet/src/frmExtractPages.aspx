<%@ Page language="c#" Codebehind="frmExtractPages.aspx.cs" AutoEventWireup="false" Inherits="XCPro35Demo_aspnet.frmExtractPages" %>
<html>
<head><title>Extract pages</title></head>
<body>
<form id="frmExtractPages" method="post" enctype="multipart/form-data" runat="server">
<h3>Extract pages</h3>
<p><input type="file" id="inpBrowse" runat="server" /> <asp:Button id="btnAdd" runat="server" Text="Open" /></p>
<table>
<tr><td>Input PDF:</td><td><asp:TextBox id="txtInputPDF" runat="server" /></td></tr>
<tr><td>Pages:</td><td><asp:TextBox id="txtPagesCnt" runat="server" ReadOnly="True" /></td></tr>
<tr><td>From page:</td><td><asp:TextBox id="txtFrom" runat="server" /></td></tr>
<tr><td>To page:</td><td><asp:TextBox id="txtTo" runat="server" /></td></tr>
</table>
<p><asp:Button id="btnProcess" runat="server" Text="Extract" /> <asp:Button id="btnReturn" runat="server" Text="Return" /></p>
<asp:Label id="lblStatus" runat="server" />
</form>
</body>
</html>
