<%@ Page language="c#" Codebehind="frmMain.aspx.cs" AutoEventWireup="false" Inherits="XCPro35Demo_aspnet.frmMain" %>
<html>
<head><title>PDF Toolbox</title></head>
<body>
<form id="frmMain" method="post" runat="server">
<h3>Select an operation</h3>
<asp:RadioButtonList id="rdoList" runat="server">
<asp:ListItem Selected="True">Merge PDF files</asp:ListItem>
<asp:ListItem>Optimize PDF files</asp:ListItem>
<asp:ListItem>Extract pages</asp:ListItem>
<asp:ListItem>Extract images</asp:ListItem>
<asp:ListItem>Page information</asp:ListItem>
<asp:ListItem>Rotate page</asp:ListItem>
<asp:ListItem>Add watermark</asp:ListItem>
<asp:ListItem>Reset PDF version</asp:ListItem>
<asp:ListItem>Crop, copy or remove pages</asp:ListItem>
</asp:RadioButtonList>
<asp:Button id="btnNext" runat="server" Text="Next >>" />
</form>
</body>
</html>
