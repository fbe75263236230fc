Partial Public Class frmExtractImages
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.chkMultypage = New System.Windows.Forms.CheckBox
        Me.optSaveImgX = New System.Windows.Forms.RadioButton
        Me.optSavePro = New System.Windows.Forms.RadioButton
        Me.cmbFmtSave = New System.Windows.Forms.ComboBox
        Me.label7 = New System.Windows.Forms.Label
        Me.txtImagePrefix = New System.Windows.Forms.TextBox
        Me.txtSize = New System.Windows.Forms.TextBox
        Me.txtPages = New System.Windows.Forms.TextBox
        Me.txtOutputPDF = New System.Windows.Forms.TextBox
        Me.txtInputPDF = New System.Windows.Forms.TextBox
        Me.label8 = New System.Windows.Forms.Label
        Me.udToPage = New System.Windows.Forms.NumericUpDown
        Me.udFromPage = New System.Windows.Forms.NumericUpDown
        Me.label5 = New System.Windows.Forms.Label
        Me.label4 = New System.Windows.Forms.Label
        Me.label3 = New System.Windows.Forms.Label
        Me.label2 = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnOutputPDF = New System.Windows.Forms.Button
        Me.label6 = New System.Windows.Forms.Label
        Me.btnInputPDF = New System.Windows.Forms.Button
        Me.label1 = New System.Windows.Forms.Label
        Me.openFileDlg = New System.Windows.Forms.OpenFileDialog
        Me.saveFileDlg = New System.Windows.Forms.SaveFileDialog
        CType(Me.udToPage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.udFromPage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkMultypage
        '
        Me.chkMultypage.Location = New System.Drawing.Point(10, 238)
        Me.chkMultypage.Name = "chkMultypage"
        Me.chkMultypage.Size = New System.Drawing.Size(136, 24)
        Me.chkMultypage.TabIndex = 64
        Me.chkMultypage.Text = "Create multipage file"
        '
        'optSaveImgX
        '
        Me.optSaveImgX.Location = New System.Drawing.Point(170, 206)
        Me.optSaveImgX.Name = "optSaveImgX"
        Me.optSaveImgX.Size = New System.Drawing.Size(192, 24)
        Me.optSaveImgX.TabIndex = 63
        Me.optSaveImgX.Text = "Save images via Image-XChange"
        '
        'optSavePro
        '
        Me.optSavePro.Checked = True
        Me.optSavePro.Location = New System.Drawing.Point(10, 206)
        Me.optSavePro.Name = "optSavePro"
        Me.optSavePro.Size = New System.Drawing.Size(160, 24)
        Me.optSavePro.TabIndex = 62
        Me.optSavePro.TabStop = True
        Me.optSavePro.Text = "Save images via XCPro35 "
        '
        'cmbFmtSave
        '
        Me.cmbFmtSave.Location = New System.Drawing.Point(122, 174)
        Me.cmbFmtSave.Name = "cmbFmtSave"
        Me.cmbFmtSave.Size = New System.Drawing.Size(176, 21)
        Me.cmbFmtSave.TabIndex = 61
        '
        'label7
        '
        Me.label7.Location = New System.Drawing.Point(10, 174)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(120, 16)
        Me.label7.TabIndex = 79
        Me.label7.Text = "Image format to save:"
        '
        'txtImagePrefix
        '
        Me.txtImagePrefix.Location = New System.Drawing.Point(90, 142)
        Me.txtImagePrefix.Name = "txtImagePrefix"
        Me.txtImagePrefix.Size = New System.Drawing.Size(56, 20)
        Me.txtImagePrefix.TabIndex = 60
        Me.txtImagePrefix.Text = ""
        '
        'txtSize
        '
        Me.txtSize.Location = New System.Drawing.Point(68, 70)
        Me.txtSize.Name = "txtSize"
        Me.txtSize.ReadOnly = True
        Me.txtSize.Size = New System.Drawing.Size(80, 20)
        Me.txtSize.TabIndex = 75
        Me.txtSize.TabStop = False
        Me.txtSize.Text = ""
        '
        'txtPages
        '
        Me.txtPages.Location = New System.Drawing.Point(68, 46)
        Me.txtPages.Name = "txtPages"
        Me.txtPages.ReadOnly = True
        Me.txtPages.Size = New System.Drawing.Size(80, 20)
        Me.txtPages.TabIndex = 73
        Me.txtPages.TabStop = False
        Me.txtPages.Text = ""
        '
        'txtOutputPDF
        '
        Me.txtOutputPDF.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOutputPDF.Location = New System.Drawing.Point(68, 289)
        Me.txtOutputPDF.Name = "txtOutputPDF"
        Me.txtOutputPDF.ReadOnly = True
        Me.txtOutputPDF.Size = New System.Drawing.Size(278, 20)
        Me.txtOutputPDF.TabIndex = 71
        Me.txtOutputPDF.TabStop = False
        Me.txtOutputPDF.Text = ""
        '
        'txtInputPDF
        '
        Me.txtInputPDF.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtInputPDF.Location = New System.Drawing.Point(68, 14)
        Me.txtInputPDF.Name = "txtInputPDF"
        Me.txtInputPDF.ReadOnly = True
        Me.txtInputPDF.Size = New System.Drawing.Size(278, 20)
        Me.txtInputPDF.TabIndex = 69
        Me.txtInputPDF.TabStop = False
        Me.txtInputPDF.Text = ""
        '
        'label8
        '
        Me.label8.Location = New System.Drawing.Point(10, 142)
        Me.label8.Name = "label8"
        Me.label8.Size = New System.Drawing.Size(72, 16)
        Me.label8.TabIndex = 78
        Me.label8.Text = "Image prefix:"
        '
        'udToPage
        '
        Me.udToPage.Location = New System.Drawing.Point(226, 110)
        Me.udToPage.Name = "udToPage"
        Me.udToPage.Size = New System.Drawing.Size(72, 20)
        Me.udToPage.TabIndex = 59
        '
        'udFromPage
        '
        Me.udFromPage.Location = New System.Drawing.Point(74, 110)
        Me.udFromPage.Name = "udFromPage"
        Me.udFromPage.Size = New System.Drawing.Size(72, 20)
        Me.udFromPage.TabIndex = 58
        '
        'label5
        '
        Me.label5.Location = New System.Drawing.Point(170, 110)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(56, 16)
        Me.label5.TabIndex = 77
        Me.label5.Text = "To page:"
        '
        'label4
        '
        Me.label4.Location = New System.Drawing.Point(10, 110)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(64, 16)
        Me.label4.TabIndex = 76
        Me.label4.Text = "From page:"
        '
        'label3
        '
        Me.label3.Location = New System.Drawing.Point(18, 70)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(40, 16)
        Me.label3.TabIndex = 74
        Me.label3.Text = "Size:"
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(10, 46)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(48, 16)
        Me.label2.TabIndex = 72
        Me.label2.Text = "Pages:"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnCancel.Location = New System.Drawing.Point(202, 329)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnCancel.TabIndex = 67
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnOK.Location = New System.Drawing.Point(106, 329)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(80, 24)
        Me.btnOK.TabIndex = 66
        Me.btnOK.Text = "OK"
        '
        'btnOutputPDF
        '
        Me.btnOutputPDF.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOutputPDF.Location = New System.Drawing.Point(354, 289)
        Me.btnOutputPDF.Name = "btnOutputPDF"
        Me.btnOutputPDF.Size = New System.Drawing.Size(24, 18)
        Me.btnOutputPDF.TabIndex = 65
        Me.btnOutputPDF.Text = "..."
        '
        'label6
        '
        Me.label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.label6.Location = New System.Drawing.Point(4, 289)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(72, 16)
        Me.label6.TabIndex = 70
        Me.label6.Text = "Output Path:"
        '
        'btnInputPDF
        '
        Me.btnInputPDF.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnInputPDF.Location = New System.Drawing.Point(354, 14)
        Me.btnInputPDF.Name = "btnInputPDF"
        Me.btnInputPDF.Size = New System.Drawing.Size(24, 18)
        Me.btnInputPDF.TabIndex = 57
        Me.btnInputPDF.Text = "..."
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(4, 14)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(64, 16)
        Me.label1.TabIndex = 68
        Me.label1.Text = "Input PDF:"
        '
        'saveFileDlg
        '
        Me.saveFileDlg.FileName = "doc1"
        '
        'frmExtractImages
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(382, 366)
        Me.Controls.Add(Me.chkMultypage)
        Me.Controls.Add(Me.optSaveImgX)
        Me.Controls.Add(Me.optSavePro)
        Me.Controls.Add(Me.cmbFmtSave)
        Me.Controls.Add(Me.label7)
        Me.Controls.Add(Me.txtImagePrefix)
        Me.Controls.Add(Me.txtSize)
        Me.Controls.Add(Me.txtPages)
        Me.Controls.Add(Me.txtOutputPDF)
        Me.Controls.Add(Me.txtInputPDF)
        Me.Controls.Add(Me.label8)
        Me.Controls.Add(Me.udToPage)
        Me.Controls.Add(Me.udFromPage)
        Me.Controls.Add(Me.label5)
        Me.Controls.Add(Me.label4)
        Me.Controls.Add(Me.label3)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnOutputPDF)
        Me.Controls.Add(Me.label6)
        Me.Controls.Add(Me.btnInputPDF)
        Me.Controls.Add(Me.label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmExtractImages"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmExtractImages"
        CType(Me.udToPage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.udFromPage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

    Friend WithEvents chkMultypage As System.Windows.Forms.CheckBox
    Friend WithEvents optSaveImgX As System.Windows.Forms.RadioButton
    Friend WithEvents optSavePro As System.Windows.Forms.RadioButton
    Friend WithEvents cmbFmtSave As System.Windows.Forms.ComboBox
    Friend WithEvents label7 As System.Windows.Forms.Label
    Friend WithEvents txtImagePrefix As System.Windows.Forms.TextBox
    Friend WithEvents txtSize As System.Windows.Forms.TextBox
    Friend WithEvents txtPages As System.Windows.Forms.TextBox
    Friend WithEvents txtOutputPDF As System.Windows.Forms.TextBox
    Friend WithEvents txtInputPDF As System.Windows.Forms.TextBox
    Friend WithEvents label8 As System.Windows.Forms.Label
    Friend WithEvents udToPage As System.Windows.Forms.NumericUpDown
    Friend WithEvents udFromPage As System.Windows.Forms.NumericUpDown
    Friend WithEvents label5 As System.Windows.Forms.Label
    Friend WithEvents label4 As System.Windows.Forms.Label
    Friend WithEvents label3 As System.Windows.Forms.Label
    Friend WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnOutputPDF As System.Windows.Forms.Button
    Friend WithEvents label6 As System.Windows.Forms.Label
    Friend WithEvents btnInputPDF As System.Windows.Forms.Button
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents openFileDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents saveFileDlg As System.Windows.Forms.SaveFileDialog
End Class
