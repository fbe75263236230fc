<%@ Page language="c#" Codebehind="frmPageInformation.aspx.cs" AutoEventWireup="false" Inherits="XCPro35Demo_aspnet.frmPageInformation" %>
<html>
<head><title>Page information</title></head>
<body>
<form id="frmPageInfo" method="post" enctype="multipart/form-data" runat="server">
<h3>Page information</h3>
<p><asp:Label id="lblBrowseFile" runat="server" Text="PDF file:" /> <input type="file" id="inpBrowse" runat="server" /> <asp:Button id="btnAdd" runat="server" Text="Open" /></p>
<table>
<tr><td>Input PDF:</td><td><asp:TextBox id="txtInputPDF" runat="server" /></td></tr>
<tr><td>Pages:</td><td><asp:TextBox id="txtPagesCnt" runat="server" ReadOnly="True" /></td></tr>
<tr><td>Page:</td><td><asp:TextBox id="txtPageNum" runat="server" /> <asp:Button id="btnPageNum" runat="server" Text="Show" /></td></tr>
<tr><td>Box:</td><td><asp:DropDownList id="cmbCoord" runat="server" AutoPostBack="True" /></td></tr>
<tr><td>Left:</td><td><asp:TextBox id="txtLeft" runat="server" /></td></tr>
<tr><td>Top:</td><td><asp:TextBox id="txtTop" runat="server" /></td></tr>
<tr><td>Right:</td><td><asp:TextBox id="txtRight" runat="server" /></td></tr>
<tr><td>Bottom:</td><td><asp:TextBox id="txtBottom" runat="server" /></td></tr>
<tr><td>Rotation:</td><td><asp:TextBox id="txtRotateAngle" runat="server" /></td></tr>
<tr><td>Title:</td><td><asp:TextBox id="txtTitle" runat="server" /></td></tr>
<tr><td>Author:</td><td><asp:TextBox id="txtAuthor" runat="server" /></td></tr>
<tr><td>Subject:</td><td><asp:TextBox id="txtSubject" runat="server" /></td></tr>
<tr><td>Keywords:</td><td><asp:TextBox id="txtKeywords" runat="server" /></td></tr>
<tr><td>Creator:</td><td><asp:TextBox id="txtCreator" runat="server" /></td></tr>
<tr><td>Producer:</td><td><asp:TextBox id="txtProducer" runat="server" /></td></tr>
</table>
<p><asp:Button id="btnReturn" runat="server" Text="Return" /></p>
<asp:Label id="lblStatus" runat="server" />
</form>
</body>
</html>
