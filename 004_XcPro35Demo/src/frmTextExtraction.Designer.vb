<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTextExtraction
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtPDF As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbCompose As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbSpaces As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmbUndecodedChars As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtUndecoded As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnTxt As System.Windows.Forms.Button
    Friend WithEvents txtTxt As System.Windows.Forms.TextBox
    Friend WithEvents chkRun As System.Windows.Forms.CheckBox
    Friend WithEvents btnPDF As System.Windows.Forms.Button
    Friend WithEvents openFileDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents saveFileDlg As System.Windows.Forms.SaveFileDialog
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtPDF = New System.Windows.Forms.TextBox
        Me.btnPDF = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtUndecoded = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.cmbUndecodedChars = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmbSpaces = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmbCompose = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnTxt = New System.Windows.Forms.Button
        Me.txtTxt = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.chkRun = New System.Windows.Forms.CheckBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.openFileDlg = New System.Windows.Forms.OpenFileDialog
        Me.saveFileDlg = New System.Windows.Forms.SaveFileDialog
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Source file:"
        '
        'txtPDF
        '
        Me.txtPDF.Location = New System.Drawing.Point(72, 8)
        Me.txtPDF.Name = "txtPDF"
        Me.txtPDF.ReadOnly = True
        Me.txtPDF.Size = New System.Drawing.Size(232, 20)
        Me.txtPDF.TabIndex = 1
        Me.txtPDF.TabStop = False
        Me.txtPDF.Text = ""
        '
        'btnPDF
        '
        Me.btnPDF.Location = New System.Drawing.Point(312, 8)
        Me.btnPDF.Name = "btnPDF"
        Me.btnPDF.TabIndex = 1
        Me.btnPDF.Text = "Browse..."
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.txtUndecoded)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.cmbUndecodedChars)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.cmbSpaces)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.cmbCompose)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 40)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(376, 152)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Extraction options"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(192, 120)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(100, 16)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "character"
        '
        'txtUndecoded
        '
        Me.txtUndecoded.Location = New System.Drawing.Point(152, 120)
        Me.txtUndecoded.Name = "txtUndecoded"
        Me.txtUndecoded.Size = New System.Drawing.Size(32, 20)
        Me.txtUndecoded.TabIndex = 5
        Me.txtUndecoded.Text = "?"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(72, 120)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 16)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Replace by:"
        '
        'cmbUndecodedChars
        '
        Me.cmbUndecodedChars.Location = New System.Drawing.Point(152, 88)
        Me.cmbUndecodedChars.Name = "cmbUndecodedChars"
        Me.cmbUndecodedChars.Size = New System.Drawing.Size(168, 21)
        Me.cmbUndecodedChars.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 88)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(128, 16)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Undecoded characters:"
        '
        'cmbSpaces
        '
        Me.cmbSpaces.Location = New System.Drawing.Point(152, 56)
        Me.cmbSpaces.Name = "cmbSpaces"
        Me.cmbSpaces.Size = New System.Drawing.Size(168, 21)
        Me.cmbSpaces.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Spaces to add:"
        '
        'cmbCompose
        '
        Me.cmbCompose.Location = New System.Drawing.Point(152, 24)
        Me.cmbCompose.Name = "cmbCompose"
        Me.cmbCompose.Size = New System.Drawing.Size(168, 21)
        Me.cmbCompose.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Compose method:"
        '
        'btnTxt
        '
        Me.btnTxt.Location = New System.Drawing.Point(312, 208)
        Me.btnTxt.Name = "btnTxt"
        Me.btnTxt.TabIndex = 6
        Me.btnTxt.Text = "Browse..."
        '
        'txtTxt
        '
        Me.txtTxt.Location = New System.Drawing.Point(96, 208)
        Me.txtTxt.Name = "txtTxt"
        Me.txtTxt.ReadOnly = True
        Me.txtTxt.Size = New System.Drawing.Size(208, 20)
        Me.txtTxt.TabIndex = 5
        Me.txtTxt.TabStop = False
        Me.txtTxt.Text = ""
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 208)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(88, 16)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Destination file:"
        '
        'chkRun
        '
        Me.chkRun.Location = New System.Drawing.Point(8, 240)
        Me.chkRun.Name = "chkRun"
        Me.chkRun.Size = New System.Drawing.Size(120, 16)
        Me.chkRun.TabIndex = 7
        Me.chkRun.Text = "View result text file"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(224, 272)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 8
        Me.btnOK.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(312, 272)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "Cancel"
        '
        'openFileDlg
        '
        Me.openFileDlg.Filter = "PDF files |*.pdf"
        '
        'saveFileDlg
        '
        Me.saveFileDlg.Filter = "Text files |*.txt"
        '
        'frmTextExtraction
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(392, 309)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.chkRun)
        Me.Controls.Add(Me.btnTxt)
        Me.Controls.Add(Me.txtTxt)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnPDF)
        Me.Controls.Add(Me.txtPDF)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmTextExtraction"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Text Extraction"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
