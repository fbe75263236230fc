<%@ Page language="c#" Codebehind="frmMerge.aspx.cs" AutoEventWireup="false" Inherits="XCPro35Demo_aspnet.frmMerge" %>
<html>
<head><title>Merge PDF files</title></head>
<body>
<form id="frmMerge" method="post" enctype="multipart/form-data" runat="server">
<h3>Merge PDF files</h3>
<table>
<tr><td><asp:Label id="lblFile1" runat="server" Text="First file:" /></td><td><input type="file" id="inpFile1" runat="server" /></td></tr>
<tr><td><asp:Label id="lblFile2" runat="server" Text="Second file:" /></td><td><input type="file" id="inpFile2" runat="server" /></td></tr>
<tr><td><asp:Label id="lblFile3" runat="server" Text="Third file:" /></td><td><input type="file" id="inpFile3" runat="server" /></td></tr>
</table>
<p><asp:Button id="btnProcess" runat="server" Text="Merge" /> <asp:Button id="btnReturn" runat="server" Text="Return" /></p>
<asp:Label id="lblStatus" runat="server" />
</form>
</body>
</html>
