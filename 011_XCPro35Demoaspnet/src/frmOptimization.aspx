<%@ Page language="c#" Codebehind="frmOptimization.aspx.cs" AutoEventWireup="false" Inherits="XCPro35Demo_aspnet.frmOptimization" %>
<html>
<head><title>Optimize PDF files</title></head>
<body>
<form id="frmOptimization" method="post" enctype="multipart/form-data" runat="server">
<h3>Optimize PDF files</h3>
<table id="tblMain" border="1" runat="server">
<tr><th>File</th><th>Size before</th><th>Size after</th></tr>
<tr><td><input type="file" id="inpBrowse1" runat="server" /></td><td>&nbsp;</td><td>&nbsp;</td></tr>
<tr><td><input type="file" id="inpBrowse2" runat="server" /></td><td>&nbsp;</td><td>&nbsp;</td></tr>
<tr><td><input type="file" id="inpBrowse3" runat="server" /></td><td>&nbsp;</td><td>&nbsp;</td></tr>
</table>
<p><asp:Button id="btnProcess" runat="server" Text="Optimize" /> <asp:Button id="btnRefresh" runat="server" Text="Other files" /> <asp:Button id="btnReturn" runat="server" Text="Return" /></p>
<asp:Label id="lblStatus" runat="server" />
</form>
</body>
</html>
