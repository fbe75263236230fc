<%@ Page language="c#" Codebehind="frmWatermarks.aspx.cs" AutoEventWireup="false" Inherits="XCPro35Demo_aspnet.frmWatermarks" %>
<html>
<head><title>Add watermark</title></head>
<body>
<form id="frmWatermarks" method="post" enctype="multipart/form-data" runat="server">
<h3>Add watermark</h3>
<p><input type="file" id="inpBrowse" runat="server" /> <asp:Button id="btnAdd" runat="server" Text="Open" /></p>
<table>
<tr><td>Input PDF:</td><td><asp:TextBox id="txtInputPDF" runat="server" /></td></tr>
<tr><td>Pages:</td><td><asp:TextBox id="txtPagesCnt" runat="server" ReadOnly="True" /></td></tr>
<tr><td>Watermark type:</td><td><asp:RadioButtonList id="rdoType" runat="server" AutoPostBack="True" RepeatDirection="Horizontal">
<asp:ListItem Selected="True">Text</asp:ListItem>
<asp:ListItem>Image</asp:ListItem>
</asp:RadioButtonList></td></tr>
<tr><td>Place on page:</td><td><asp:RadioButtonList id="rdoPlace" runat="server" RepeatDirection="Horizontal">
<asp:ListItem Selected="True">All</asp:ListItem>
<asp:ListItem>Even</asp:ListItem>
<asp:ListItem>Odd</asp:ListItem>
</asp:RadioButtonList></td></tr>
<tr><td>Watermark order:</td><td><asp:RadioButtonList id="rdoOrder" runat="server" RepeatDirection="Horizontal">
<asp:ListItem Selected="True">Foreground</asp:ListItem>
<asp:ListItem>Background</asp:ListItem>
</asp:RadioButtonList></td></tr>
<tr><td>Angle (0 - 360 degree):</td><td><asp:TextBox id="txtAngle" runat="server" Text="0" /></td></tr>
<tr><td></td><td><asp:CheckBox id="chkTransparency" runat="server" Text="Set transparency to 50%" /></td></tr>
</table>
<asp:Panel id="pnlText" runat="server">
<table>
<tr><td>Watermark text:</td><td><asp:TextBox id="txtWaterText" runat="server" /></td></tr>
<tr><td>Font:</td><td><asp:DropDownList id="cmbFont" runat="server" /></td></tr>
<tr><td>Text mode:</td><td><asp:DropDownList id="cmbTextMode" runat="server" /></td></tr>
<tr><td>Font size (pts):</td><td><asp:TextBox id="txtFontSize" runat="server" Text="20" /></td></tr>
<tr><td>Line width (picas):</td><td><asp:TextBox id="txtLineWidth" runat="server" Text="2" /></td></tr>
<tr><td>Text color:</td><td><asp:TextBox id="txtColor" runat="server" Text="#000000" /></td></tr>
</table>
</asp:Panel>
<asp:Panel id="pnlImage" runat="server" Visible="False">
<table>
<tr><td>Image file:</td><td><input type="file" id="inpImage" runat="server" /></td></tr>
<tr><td>Page number:</td><td><asp:TextBox id="txtPageNum" runat="server" Text="1" /></td></tr>
<tr><td>Width:</td><td><asp:TextBox id="txtWidth" runat="server" Text="400" /></td></tr>
<tr><td>Height:</td><td><asp:TextBox id="txtHeight" runat="server" Text="300" /></td></tr>
<tr><td></td><td><asp:CheckBox id="chkKeepAspect" runat="server" Text="Keep aspect ratio" Checked="True" /></td></tr>
</table>
</asp:Panel>
<p><asp:Button id="btnOK" runat="server" Text="OK" Enabled="False" /> <asp:Button id="btnReturn" runat="server" Text="Return" /></p>
<asp:Label id="lblStatus" runat="server" />
</form>
</body>
</html>
