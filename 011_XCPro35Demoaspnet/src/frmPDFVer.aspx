<%@ Page language="c#" Codebehind="frmPDFVer.aspx.cs" AutoEventWireup="false" Inherits="XCPro35Demo_aspnet.frmPDFVer" %>
<html>
<head><title>Reset PDF version</title></head>
<body>
<form id="frmPDFVer" method="post" enctype="multipart/form-data" runat="server">
<h3>Reset PDF version</h3>
<p><input type="file" id="inpBrowse" runat="server" /> <asp:Button id="btnAdd" runat="server" Text="Open" /></p>
<table>
<tr><td>Input PDF:</td><td><asp:TextBox id="txtInputPDF" runat="server" /></td></tr>
<tr><td>Pages:</td><td><asp:TextBox id="txtPagesCnt" runat="server" ReadOnly="True" /></td></tr>
<tr><td>Current version:</td><td><asp:TextBox id="txtCurVer" runat="server" ReadOnly="True" /></td></tr>
<tr><td>New version:</td><td><asp:DropDownList id="cmbNewVer" runat="server" /></td></tr>
</table>
<p><asp:Button id="btnOK" runat="server" Text="OK" Enabled="False" /> <asp:Button id="btnReturn" runat="server" Text="Return" /></p>
<asp:Label id="lblStatus" runat="server" /> <a href="tmp/Result.pdf">Result.pdf</a>
</form>
</body>
</html>
