Partial Public Class frmCropPage
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents txtPageHeight As System.Windows.Forms.TextBox
    Friend WithEvents txtPageWidth As System.Windows.Forms.TextBox
    Friend WithEvents label10 As System.Windows.Forms.Label
    Friend WithEvents label9 As System.Windows.Forms.Label
    Friend WithEvents txtBottom As System.Windows.Forms.TextBox
    Friend WithEvents label5 As System.Windows.Forms.Label
    Friend WithEvents txtTop As System.Windows.Forms.TextBox
    Friend WithEvents label4 As System.Windows.Forms.Label
    Friend WithEvents txtRight As System.Windows.Forms.TextBox
    Friend WithEvents label7 As System.Windows.Forms.Label
    Friend WithEvents txtLeft As System.Windows.Forms.TextBox
    Friend WithEvents label8 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents udPageNum As System.Windows.Forms.NumericUpDown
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
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtPageHeight = New System.Windows.Forms.TextBox
        Me.txtPageWidth = New System.Windows.Forms.TextBox
        Me.label10 = New System.Windows.Forms.Label
        Me.label9 = New System.Windows.Forms.Label
        Me.txtBottom = New System.Windows.Forms.TextBox
        Me.label5 = New System.Windows.Forms.Label
        Me.txtTop = New System.Windows.Forms.TextBox
        Me.label4 = New System.Windows.Forms.Label
        Me.txtRight = New System.Windows.Forms.TextBox
        Me.label7 = New System.Windows.Forms.Label
        Me.txtLeft = New System.Windows.Forms.TextBox
        Me.label8 = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.udPageNum = New System.Windows.Forms.NumericUpDown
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
        CType(Me.udPageNum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtPageHeight
        '
        Me.txtPageHeight.Location = New System.Drawing.Point(81, 111)
        Me.txtPageHeight.Name = "txtPageHeight"
        Me.txtPageHeight.ReadOnly = True
        Me.txtPageHeight.Size = New System.Drawing.Size(56, 20)
        Me.txtPageHeight.TabIndex = 77
        Me.txtPageHeight.TabStop = False
        Me.txtPageHeight.Text = ""
        '
        'txtPageWidth
        '
        Me.txtPageWidth.Location = New System.Drawing.Point(81, 79)
        Me.txtPageWidth.Name = "txtPageWidth"
        Me.txtPageWidth.ReadOnly = True
        Me.txtPageWidth.Size = New System.Drawing.Size(56, 20)
        Me.txtPageWidth.TabIndex = 76
        Me.txtPageWidth.TabStop = False
        Me.txtPageWidth.Text = ""
        '
        'label10
        '
        Me.label10.Location = New System.Drawing.Point(1, 111)
        Me.label10.Name = "label10"
        Me.label10.Size = New System.Drawing.Size(72, 16)
        Me.label10.TabIndex = 75
        Me.label10.Text = "Page height:"
        Me.label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'label9
        '
        Me.label9.Location = New System.Drawing.Point(9, 79)
        Me.label9.Name = "label9"
        Me.label9.Size = New System.Drawing.Size(64, 16)
        Me.label9.TabIndex = 74
        Me.label9.Text = "Page width:"
        Me.label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtBottom
        '
        Me.txtBottom.Location = New System.Drawing.Point(209, 183)
        Me.txtBottom.Name = "txtBottom"
        Me.txtBottom.Size = New System.Drawing.Size(56, 20)
        Me.txtBottom.TabIndex = 59
        Me.txtBottom.Text = ""
        '
        'label5
        '
        Me.label5.Location = New System.Drawing.Point(153, 183)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(48, 16)
        Me.label5.TabIndex = 73
        Me.label5.Text = "Bottom:"
        Me.label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtTop
        '
        Me.txtTop.Location = New System.Drawing.Point(209, 151)
        Me.txtTop.Name = "txtTop"
        Me.txtTop.Size = New System.Drawing.Size(56, 20)
        Me.txtTop.TabIndex = 57
        Me.txtTop.Text = ""
        '
        'label4
        '
        Me.label4.Location = New System.Drawing.Point(169, 151)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(32, 16)
        Me.label4.TabIndex = 72
        Me.label4.Text = "Top:"
        Me.label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtRight
        '
        Me.txtRight.Location = New System.Drawing.Point(81, 183)
        Me.txtRight.Name = "txtRight"
        Me.txtRight.Size = New System.Drawing.Size(56, 20)
        Me.txtRight.TabIndex = 58
        Me.txtRight.Text = ""
        '
        'label7
        '
        Me.label7.Location = New System.Drawing.Point(33, 183)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(40, 16)
        Me.label7.TabIndex = 71
        Me.label7.Text = "Right:"
        Me.label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtLeft
        '
        Me.txtLeft.Location = New System.Drawing.Point(81, 151)
        Me.txtLeft.Name = "txtLeft"
        Me.txtLeft.Size = New System.Drawing.Size(56, 20)
        Me.txtLeft.TabIndex = 56
        Me.txtLeft.Text = ""
        '
        'label8
        '
        Me.label8.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.label8.Location = New System.Drawing.Point(41, 151)
        Me.label8.Name = "label8"
        Me.label8.Size = New System.Drawing.Size(32, 16)
        Me.label8.TabIndex = 70
        Me.label8.Text = "Left:"
        Me.label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(230, 295)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 62
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(134, 295)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 24)
        Me.btnOK.TabIndex = 61
        Me.btnOK.Text = "OK"
        '
        'udPageNum
        '
        Me.udPageNum.Location = New System.Drawing.Point(265, 47)
        Me.udPageNum.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udPageNum.Name = "udPageNum"
        Me.udPageNum.Size = New System.Drawing.Size(56, 20)
        Me.udPageNum.TabIndex = 55
        Me.udPageNum.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'label3
        '
        Me.label3.Location = New System.Drawing.Point(145, 47)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(120, 16)
        Me.label3.TabIndex = 69
        Me.label3.Text = "Page number to crop:"
        '
        'txtPages
        '
        Me.txtPages.Location = New System.Drawing.Point(81, 47)
        Me.txtPages.Name = "txtPages"
        Me.txtPages.ReadOnly = True
        Me.txtPages.Size = New System.Drawing.Size(56, 20)
        Me.txtPages.TabIndex = 68
        Me.txtPages.TabStop = False
        Me.txtPages.Text = ""
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(33, 47)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(40, 16)
        Me.label2.TabIndex = 67
        Me.label2.Text = "Pages:"
        Me.label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnOutputPDF
        '
        Me.btnOutputPDF.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOutputPDF.Location = New System.Drawing.Point(409, 239)
        Me.btnOutputPDF.Name = "btnOutputPDF"
        Me.btnOutputPDF.Size = New System.Drawing.Size(24, 18)
        Me.btnOutputPDF.TabIndex = 60
        Me.btnOutputPDF.Text = "..."
        '
        'txtOutputPDF
        '
        Me.txtOutputPDF.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOutputPDF.Location = New System.Drawing.Point(81, 239)
        Me.txtOutputPDF.Name = "txtOutputPDF"
        Me.txtOutputPDF.ReadOnly = True
        Me.txtOutputPDF.Size = New System.Drawing.Size(320, 20)
        Me.txtOutputPDF.TabIndex = 66
        Me.txtOutputPDF.TabStop = False
        Me.txtOutputPDF.Text = ""
        '
        'label6
        '
        Me.label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.label6.Location = New System.Drawing.Point(1, 239)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(72, 16)
        Me.label6.TabIndex = 65
        Me.label6.Text = "Output PDF:"
        Me.label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnInputPDF
        '
        Me.btnInputPDF.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnInputPDF.Location = New System.Drawing.Point(415, 15)
        Me.btnInputPDF.Name = "btnInputPDF"
        Me.btnInputPDF.Size = New System.Drawing.Size(24, 18)
        Me.btnInputPDF.TabIndex = 54
        Me.btnInputPDF.Text = "..."
        '
        'txtInputPDF
        '
        Me.txtInputPDF.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtInputPDF.Location = New System.Drawing.Point(81, 15)
        Me.txtInputPDF.Name = "txtInputPDF"
        Me.txtInputPDF.ReadOnly = True
        Me.txtInputPDF.Size = New System.Drawing.Size(320, 20)
        Me.txtInputPDF.TabIndex = 64
        Me.txtInputPDF.TabStop = False
        Me.txtInputPDF.Text = ""
        '
        'label1
        '
        Me.label1.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.label1.Location = New System.Drawing.Point(9, 15)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(64, 16)
        Me.label1.TabIndex = 63
        Me.label1.Text = "Input PDF:"
        Me.label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'saveFileDlg
        '
        Me.saveFileDlg.FileName = "doc1"
        '
        'frmCropPage
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(440, 334)
        Me.Controls.Add(Me.txtPageHeight)
        Me.Controls.Add(Me.txtPageWidth)
        Me.Controls.Add(Me.label10)
        Me.Controls.Add(Me.label9)
        Me.Controls.Add(Me.txtBottom)
        Me.Controls.Add(Me.label5)
        Me.Controls.Add(Me.txtTop)
        Me.Controls.Add(Me.label4)
        Me.Controls.Add(Me.txtRight)
        Me.Controls.Add(Me.label7)
        Me.Controls.Add(Me.txtLeft)
        Me.Controls.Add(Me.label8)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.udPageNum)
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
        Me.Name = "frmCropPage"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Crop Page"
        CType(Me.udPageNum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
