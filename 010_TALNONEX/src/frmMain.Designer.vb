Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnAbout As System.Windows.Forms.Button
    Friend WithEvents chkRun As System.Windows.Forms.CheckBox
    Friend WithEvents groupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoCS As System.Windows.Forms.RadioButton
    Friend WithEvents rdoPageDur As System.Windows.Forms.RadioButton
    Friend WithEvents rdoPageTrans As System.Windows.Forms.RadioButton
    Friend WithEvents rdoOutlines As System.Windows.Forms.RadioButton
    Friend WithEvents rdoWater As System.Windows.Forms.RadioButton
    Friend WithEvents rdoImages As System.Windows.Forms.RadioButton
    Friend WithEvents rdoText As System.Windows.Forms.RadioButton
    Friend WithEvents rdoStrokes As System.Windows.Forms.RadioButton
    Friend WithEvents rdoFilling As System.Windows.Forms.RadioButton
    Friend WithEvents rdoPolygons As System.Windows.Forms.RadioButton
    Friend WithEvents rdoArcs As System.Windows.Forms.RadioButton
    Friend WithEvents btnDstFile As System.Windows.Forms.Button
    Friend WithEvents txtDstFile As System.Windows.Forms.TextBox
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents saveFileDlg As System.Windows.Forms.SaveFileDialog

    'This call is required by the Windows Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnAbout = New System.Windows.Forms.Button
        Me.chkRun = New System.Windows.Forms.CheckBox
        Me.groupBox1 = New System.Windows.Forms.GroupBox
        Me.rdoCS = New System.Windows.Forms.RadioButton
        Me.rdoPageDur = New System.Windows.Forms.RadioButton
        Me.rdoPageTrans = New System.Windows.Forms.RadioButton
        Me.rdoOutlines = New System.Windows.Forms.RadioButton
        Me.rdoWater = New System.Windows.Forms.RadioButton
        Me.rdoImages = New System.Windows.Forms.RadioButton
        Me.rdoText = New System.Windows.Forms.RadioButton
        Me.rdoStrokes = New System.Windows.Forms.RadioButton
        Me.rdoFilling = New System.Windows.Forms.RadioButton
        Me.rdoPolygons = New System.Windows.Forms.RadioButton
        Me.rdoArcs = New System.Windows.Forms.RadioButton
        Me.btnDstFile = New System.Windows.Forms.Button
        Me.txtDstFile = New System.Windows.Forms.TextBox
        Me.label1 = New System.Windows.Forms.Label
        Me.saveFileDlg = New System.Windows.Forms.SaveFileDialog
        Me.groupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(360, 296)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "Cancel"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(280, 296)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 8
        Me.btnOK.Text = "OK"
        '
        'btnAbout
        '
        Me.btnAbout.Location = New System.Drawing.Point(16, 296)
        Me.btnAbout.Name = "btnAbout"
        Me.btnAbout.TabIndex = 7
        Me.btnAbout.Text = "About"
        '
        'chkRun
        '
        Me.chkRun.Location = New System.Drawing.Point(8, 248)
        Me.chkRun.Name = "chkRun"
        Me.chkRun.Size = New System.Drawing.Size(272, 24)
        Me.chkRun.TabIndex = 6
        Me.chkRun.Text = "Run default PDF viewer after completion"
        '
        'groupBox1
        '
        Me.groupBox1.Controls.Add(Me.rdoCS)
        Me.groupBox1.Controls.Add(Me.rdoPageDur)
        Me.groupBox1.Controls.Add(Me.rdoPageTrans)
        Me.groupBox1.Controls.Add(Me.rdoOutlines)
        Me.groupBox1.Controls.Add(Me.rdoWater)
        Me.groupBox1.Controls.Add(Me.rdoImages)
        Me.groupBox1.Controls.Add(Me.rdoText)
        Me.groupBox1.Controls.Add(Me.rdoStrokes)
        Me.groupBox1.Controls.Add(Me.rdoFilling)
        Me.groupBox1.Controls.Add(Me.rdoPolygons)
        Me.groupBox1.Controls.Add(Me.rdoArcs)
        Me.groupBox1.Location = New System.Drawing.Point(8, 8)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(432, 176)
        Me.groupBox1.TabIndex = 5
        Me.groupBox1.TabStop = False
        Me.groupBox1.Text = "Choose example"
        '
        'rdoCS
        '
        Me.rdoCS.Location = New System.Drawing.Point(16, 144)
        Me.rdoCS.Name = "rdoCS"
        Me.rdoCS.Size = New System.Drawing.Size(208, 24)
        Me.rdoCS.TabIndex = 5
        Me.rdoCS.Text = "Coordinate System Transformation"
        '
        'rdoPageDur
        '
        Me.rdoPageDur.Location = New System.Drawing.Point(288, 120)
        Me.rdoPageDur.Name = "rdoPageDur"
        Me.rdoPageDur.TabIndex = 10
        Me.rdoPageDur.Text = "Page Durations"
        '
        'rdoPageTrans
        '
        Me.rdoPageTrans.Location = New System.Drawing.Point(288, 96)
        Me.rdoPageTrans.Name = "rdoPageTrans"
        Me.rdoPageTrans.Size = New System.Drawing.Size(112, 24)
        Me.rdoPageTrans.TabIndex = 9
        Me.rdoPageTrans.Text = "Page Transitions"
        '
        'rdoOutlines
        '
        Me.rdoOutlines.Location = New System.Drawing.Point(288, 72)
        Me.rdoOutlines.Name = "rdoOutlines"
        Me.rdoOutlines.Size = New System.Drawing.Size(120, 24)
        Me.rdoOutlines.TabIndex = 8
        Me.rdoOutlines.Text = "Document Outlines"
        '
        'rdoWater
        '
        Me.rdoWater.Location = New System.Drawing.Point(288, 48)
        Me.rdoWater.Name = "rdoWater"
        Me.rdoWater.TabIndex = 7
        Me.rdoWater.Text = "Watermarks"
        '
        'rdoImages
        '
        Me.rdoImages.Location = New System.Drawing.Point(288, 24)
        Me.rdoImages.Name = "rdoImages"
        Me.rdoImages.Size = New System.Drawing.Size(136, 24)
        Me.rdoImages.TabIndex = 6
        Me.rdoImages.Text = "Images and Metafiles"
        '
        'rdoText
        '
        Me.rdoText.Location = New System.Drawing.Point(16, 120)
        Me.rdoText.Name = "rdoText"
        Me.rdoText.Size = New System.Drawing.Size(112, 24)
        Me.rdoText.TabIndex = 4
        Me.rdoText.Text = "Text and Fonts"
        '
        'rdoStrokes
        '
        Me.rdoStrokes.Location = New System.Drawing.Point(16, 96)
        Me.rdoStrokes.Name = "rdoStrokes"
        Me.rdoStrokes.TabIndex = 3
        Me.rdoStrokes.Text = "Strokes"
        '
        'rdoFilling
        '
        Me.rdoFilling.Location = New System.Drawing.Point(16, 72)
        Me.rdoFilling.Name = "rdoFilling"
        Me.rdoFilling.Size = New System.Drawing.Size(128, 24)
        Me.rdoFilling.TabIndex = 2
        Me.rdoFilling.Text = "Filling and patterns"
        '
        'rdoPolygons
        '
        Me.rdoPolygons.Location = New System.Drawing.Point(16, 48)
        Me.rdoPolygons.Name = "rdoPolygons"
        Me.rdoPolygons.Size = New System.Drawing.Size(144, 24)
        Me.rdoPolygons.TabIndex = 1
        Me.rdoPolygons.Text = "Polygons and Curves"
        '
        'rdoArcs
        '
        Me.rdoArcs.Location = New System.Drawing.Point(16, 24)
        Me.rdoArcs.Name = "rdoArcs"
        Me.rdoArcs.TabIndex = 0
        Me.rdoArcs.Text = "Arcs"
        '
        'btnDstFile
        '
        Me.btnDstFile.Location = New System.Drawing.Point(364, 208)
        Me.btnDstFile.Name = "btnDstFile"
        Me.btnDstFile.TabIndex = 12
        Me.btnDstFile.Text = "Browse..."
        '
        'txtDstFile
        '
        Me.txtDstFile.Location = New System.Drawing.Point(95, 208)
        Me.txtDstFile.Name = "txtDstFile"
        Me.txtDstFile.ReadOnly = True
        Me.txtDstFile.Size = New System.Drawing.Size(264, 20)
        Me.txtDstFile.TabIndex = 11
        Me.txtDstFile.Text = ""
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(7, 208)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(88, 16)
        Me.label1.TabIndex = 10
        Me.label1.Text = "Destination file:"
        '
        'saveFileDlg
        '
        Me.saveFileDlg.Filter = "PDF files (*.pdf)|*.pdf"
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(446, 335)
        Me.Controls.Add(Me.btnDstFile)
        Me.Controls.Add(Me.txtDstFile)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnAbout)
        Me.Controls.Add(Me.chkRun)
        Me.Controls.Add(Me.groupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.ShowInTaskbar = False
        Me.Text = "PDF-XChange 3.0 SDK Examples"
        Me.groupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
