Partial Class frmAddOutline
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.txtTitle = New System.Windows.Forms.TextBox
        Me.chkOpen = New System.Windows.Forms.CheckBox
        Me.chkBold = New System.Windows.Forms.CheckBox
        Me.chkItalic = New System.Windows.Forms.CheckBox
        Me.btnColor = New System.Windows.Forms.Button
        Me.lblColor = New System.Windows.Forms.Label
        Me.rdoPage = New System.Windows.Forms.RadioButton
        Me.udPage = New System.Windows.Forms.NumericUpDown
        Me.cmbDest = New System.Windows.Forms.ComboBox
        Me.txtLeft = New System.Windows.Forms.TextBox
        Me.txtTop = New System.Windows.Forms.TextBox
        Me.txtRight = New System.Windows.Forms.TextBox
        Me.txtBottom = New System.Windows.Forms.TextBox
        Me.txtZoom = New System.Windows.Forms.TextBox
        Me.rdoUrl = New System.Windows.Forms.RadioButton
        Me.txtUrl = New System.Windows.Forms.TextBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.colorDlg = New System.Windows.Forms.ColorDialog
        Dim lblTitle As New System.Windows.Forms.Label
        Dim lblCoords As New System.Windows.Forms.Label
        lblTitle.Text = "Title:"
        lblTitle.SetBounds(8, 12, 60, 20)
        Me.txtTitle.SetBounds(72, 10, 300, 20)
        Me.chkOpen.Text = "Open"
        Me.chkOpen.SetBounds(72, 38, 70, 20)
        Me.chkBold.Text = "Bold"
        Me.chkBold.SetBounds(146, 38, 60, 20)
        Me.chkItalic.Text = "Italic"
        Me.chkItalic.SetBounds(210, 38, 60, 20)
        Me.btnColor.Text = "Color..."
        Me.btnColor.SetBounds(276, 36, 64, 24)
        Me.lblColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblColor.SetBounds(348, 38, 24, 20)
        Me.rdoPage.Text = "Page:"
        Me.rdoPage.SetBounds(8, 70, 60, 20)
        Me.udPage.SetBounds(72, 70, 60, 20)
        Me.cmbDest.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDest.Items.AddRange(New Object() {"XYZ (left, top, zoom)", "Fit", "FitH (top)", "FitV (left)", "FitR (rectangle)", "FitB", "FitBH (top)", "FitBV (left)"})
        Me.cmbDest.SetBounds(140, 70, 232, 20)
        lblCoords.Text = "Left, top, right, bottom, zoom:"
        lblCoords.SetBounds(8, 100, 364, 16)
        Me.txtLeft.SetBounds(8, 118, 68, 20)
        Me.txtTop.SetBounds(80, 118, 68, 20)
        Me.txtRight.SetBounds(152, 118, 68, 20)
        Me.txtBottom.SetBounds(224, 118, 68, 20)
        Me.txtZoom.SetBounds(296, 118, 76, 20)
        Me.rdoUrl.Text = "URL:"
        Me.rdoUrl.SetBounds(8, 150, 60, 20)
        Me.txtUrl.SetBounds(72, 150, 300, 20)
        Me.btnOK.Text = "OK"
        Me.btnOK.SetBounds(206, 184, 80, 24)
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.SetBounds(292, 184, 80, 24)
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(384, 218)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Controls.AddRange(New System.Windows.Forms.Control() {lblTitle, Me.txtTitle, Me.chkOpen, Me.chkBold, Me.chkItalic, Me.btnColor, _
            Me.lblColor, Me.rdoPage, Me.udPage, Me.cmbDest, lblCoords, Me.txtLeft, Me.txtTop, Me.txtRight, Me.txtBottom, Me.txtZoom, _
            Me.rdoUrl, Me.txtUrl, Me.btnOK, Me.btnCancel})
    End Sub

    Friend WithEvents txtTitle As System.Windows.Forms.TextBox
    Friend WithEvents chkOpen As System.Windows.Forms.CheckBox
    Friend WithEvents chkBold As System.Windows.Forms.CheckBox
    Friend WithEvents chkItalic As System.Windows.Forms.CheckBox
    Friend WithEvents btnColor As System.Windows.Forms.Button
    Friend WithEvents lblColor As System.Windows.Forms.Label
    Friend WithEvents rdoPage As System.Windows.Forms.RadioButton
    Friend WithEvents udPage As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmbDest As System.Windows.Forms.ComboBox
    Friend WithEvents txtLeft As System.Windows.Forms.TextBox
    Friend WithEvents txtTop As System.Windows.Forms.TextBox
    Friend WithEvents txtRight As System.Windows.Forms.TextBox
    Friend WithEvents txtBottom As System.Windows.Forms.TextBox
    Friend WithEvents txtZoom As System.Windows.Forms.TextBox
    Friend WithEvents rdoUrl As System.Windows.Forms.RadioButton
    Friend WithEvents txtUrl As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents colorDlg As System.Windows.Forms.ColorDialog
End Class
