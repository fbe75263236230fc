Partial Class frmCopyPage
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents label4 As System.Windows.Forms.Label
    Friend WithEvents udPageTo As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents udPageFrom As System.Windows.Forms.NumericUpDown
    Friend WithEvents label3 As System.Windows.Forms.Label
    Friend WithEvents txtPages As System.Windows.Forms.TextBox
    Friend WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents btnOutputPDF As System.Windows.Forms.Button
    Friend WithEvents txtOutputPDF As System.Windows.Forms.TextBox
    Friend WithEvents label6 As System.Windows.Forms.Label
    Friend WithEvents btnInputPDF As System.Windows.Forms.Button
    Friend WithEvents txtInputPDF As System.Windows.Forms.TextBox
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents saveFileDlg As System.Windows.Forms.SaveFileDialog
    Friend WithEvents openFileDlg As System.Windows.Forms.OpenFileDialog
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.label4 = New System.Windows.Forms.Label
        Me.udPageTo = New System.Windows.Forms.NumericUpDown
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.udPageFrom = New System.Windows.Forms.NumericUpDown
        Me.label3 = New System.Windows.Forms.Label
        Me.txtPages = New System.Windows.Forms.TextBox
        Me.label2 = New System.Windows.Forms.Label
        Me.btnOutputPDF = New System.Windows.Forms.Button
        Me.txtOutputPDF = New System.Windows.Forms.TextBox
        Me.label6 = New System.Windows.Forms.Label
        Me.btnInputPDF = New System.Windows.Forms.Button
        Me.txtInputPDF = New System.Windows.Forms.TextBox
        Me.label1 = New System.Windows.Forms.Label
        Me.saveFileDlg = New System.Windows.Forms.SaveFileDialog
        Me.openFileDlg = New System.Windows.Forms.OpenFileDialog
        CType(Me.udPageTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udPageFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'label4
        '
        Me.label4.Location = New System.Drawing.Point(284, 47)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(16, 16)
        Me.label4.TabIndex = 58
        Me.label4.Text = "to:"
        '
        'udPageTo
        '
        Me.udPageTo.Location = New System.Drawing.Point(308, 47)
        Me.udPageTo.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udPageTo.Name = "udPageTo"
        Me.udPageTo.Size = New System.Drawing.Size(56, 20)
        Me.udPageTo.TabIndex = 47
        Me.udPageTo.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(233, 151)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 50
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(137, 151)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 24)
        Me.btnOK.TabIndex = 49
        Me.btnOK.Text = "OK"
        '
        'udPageFrom
        '
        Me.udPageFrom.Location = New System.Drawing.Point(220, 47)
        Me.udPageFrom.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udPageFrom.Name = "udPageFrom"
        Me.udPageFrom.Size = New System.Drawing.Size(56, 20)
        Me.udPageFrom.TabIndex = 46
        Me.udPageFrom.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'label3
        '
        Me.label3.Location = New System.Drawing.Point(148, 47)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(64, 16)
        Me.label3.TabIndex = 57
        Me.label3.Text = "Copy from:"
        '
        'txtPages
        '
        Me.txtPages.Location = New System.Drawing.Point(84, 47)
        Me.txtPages.Name = "txtPages"
        Me.txtPages.ReadOnly = True
        Me.txtPages.Size = New System.Drawing.Size(56, 20)
        Me.txtPages.TabIndex = 56
        Me.txtPages.TabStop = False
        Me.txtPages.Text = ""
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(37, 47)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(40, 16)
        Me.label2.TabIndex = 55
        Me.label2.Text = "Pages:"
        Me.label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnOutputPDF
        '
        Me.btnOutputPDF.Location = New System.Drawing.Point(404, 95)
        Me.btnOutputPDF.Name = "btnOutputPDF"
        Me.btnOutputPDF.Size = New System.Drawing.Size(24, 18)
        Me.btnOutputPDF.TabIndex = 48
        Me.btnOutputPDF.Text = "..."
        '
        'txtOutputPDF
        '
        Me.txtOutputPDF.Location = New System.Drawing.Point(84, 95)
        Me.txtOutputPDF.Name = "txtOutputPDF"
        Me.txtOutputPDF.ReadOnly = True
        Me.txtOutputPDF.Size = New System.Drawing.Size(312, 20)
        Me.txtOutputPDF.TabIndex = 54
        Me.txtOutputPDF.TabStop = False
        Me.txtOutputPDF.Text = ""
        '
        'label6
        '
        Me.label6.Location = New System.Drawing.Point(5, 95)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(72, 16)
        Me.label6.TabIndex = 53
        Me.label6.Text = "Output PDF:"
        Me.label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnInputPDF
        '
        Me.btnInputPDF.Location = New System.Drawing.Point(404, 15)
        Me.btnInputPDF.Name = "btnInputPDF"
        Me.btnInputPDF.Size = New System.Drawing.Size(24, 18)
        Me.btnInputPDF.TabIndex = 45
        Me.btnInputPDF.Text = "..."
        '
        'txtInputPDF
        '
        Me.txtInputPDF.Location = New System.Drawing.Point(85, 15)
        Me.txtInputPDF.Name = "txtInputPDF"
        Me.txtInputPDF.ReadOnly = True
        Me.txtInputPDF.Size = New System.Drawing.Size(312, 20)
        Me.txtInputPDF.TabIndex = 52
        Me.txtInputPDF.TabStop = False
        Me.txtInputPDF.Text = ""
        '
        'label1
        '
        Me.label1.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.label1.Location = New System.Drawing.Point(13, 15)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(64, 16)
        Me.label1.TabIndex = 51
        Me.label1.Text = "Input PDF:"
        Me.label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'saveFileDlg
        '
        Me.saveFileDlg.FileName = "doc1"
        '
        'frmCopyPage
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(432, 190)
        Me.Controls.Add(Me.label4)
        Me.Controls.Add(Me.udPageTo)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.udPageFrom)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.txtPages)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.btnOutputPDF)
        Me.Controls.Add(Me.txtOutputPDF)
        Me.Controls.Add(Me.label6)
        Me.Controls.Add(Me.btnInputPDF)
        Me.Controls.Add(Me.txtInputPDF)
        Me.Controls.Add(Me.label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmCopyPage"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Copy page options"
        CType(Me.udPageTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udPageFrom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
