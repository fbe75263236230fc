<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBrowseDS
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents grpDSInfo As System.Windows.Forms.GroupBox
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents label3 As System.Windows.Forms.Label
    Friend WithEvents label4 As System.Windows.Forms.Label
    Friend WithEvents label5 As System.Windows.Forms.Label
    Friend WithEvents label6 As System.Windows.Forms.Label
    Friend WithEvents label7 As System.Windows.Forms.Label
    Friend WithEvents txtManufactureName As System.Windows.Forms.TextBox
    Friend WithEvents btnSel As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents groupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbDS As System.Windows.Forms.ComboBox
    Friend WithEvents txtDSUI As System.Windows.Forms.TextBox
    Friend WithEvents txtProtoVer As System.Windows.Forms.TextBox
    Friend WithEvents txtSoftInfo As System.Windows.Forms.TextBox
    Friend WithEvents txtSoftVer As System.Windows.Forms.TextBox
    Friend WithEvents txtProdName As System.Windows.Forms.TextBox
    Friend WithEvents txtProdFamily As System.Windows.Forms.TextBox
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpDSInfo = New System.Windows.Forms.GroupBox()
        Me.txtDSUI = New System.Windows.Forms.TextBox()
        Me.txtProtoVer = New System.Windows.Forms.TextBox()
        Me.txtSoftInfo = New System.Windows.Forms.TextBox()
        Me.txtSoftVer = New System.Windows.Forms.TextBox()
        Me.txtProdName = New System.Windows.Forms.TextBox()
        Me.txtProdFamily = New System.Windows.Forms.TextBox()
        Me.txtManufactureName = New System.Windows.Forms.TextBox()
        Me.label7 = New System.Windows.Forms.Label()
        Me.label6 = New System.Windows.Forms.Label()
        Me.label5 = New System.Windows.Forms.Label()
        Me.label4 = New System.Windows.Forms.Label()
        Me.label3 = New System.Windows.Forms.Label()
        Me.label2 = New System.Windows.Forms.Label()
        Me.label1 = New System.Windows.Forms.Label()
        Me.btnSel = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.groupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmbDS = New System.Windows.Forms.ComboBox()
        Me.grpDSInfo.SuspendLayout()
        Me.groupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        ' grpDSInfo
        '
        Me.grpDSInfo.Controls.Add(Me.txtDSUI)
        Me.grpDSInfo.Controls.Add(Me.txtProtoVer)
        Me.grpDSInfo.Controls.Add(Me.txtSoftInfo)
        Me.grpDSInfo.Controls.Add(Me.txtSoftVer)
        Me.grpDSInfo.Controls.Add(Me.txtProdName)
        Me.grpDSInfo.Controls.Add(Me.txtProdFamily)
        Me.grpDSInfo.Controls.Add(Me.txtManufactureName)
        Me.grpDSInfo.Controls.Add(Me.label7)
        Me.grpDSInfo.Controls.Add(Me.label6)
        Me.grpDSInfo.Controls.Add(Me.label5)
        Me.grpDSInfo.Controls.Add(Me.label4)
        Me.grpDSInfo.Controls.Add(Me.label3)
        Me.grpDSInfo.Controls.Add(Me.label2)
        Me.grpDSInfo.Controls.Add(Me.label1)
        Me.grpDSInfo.Location = New System.Drawing.Point(9, 72)
        Me.grpDSInfo.Name = "grpDSInfo"
        Me.grpDSInfo.Size = New System.Drawing.Size(368, 200)
        Me.grpDSInfo.TabIndex = 1
        Me.grpDSInfo.TabStop = False
        Me.grpDSInfo.Text = "Data Source information"
        '
        ' txtDSUI
        '
        Me.txtDSUI.Location = New System.Drawing.Point(128, 168)
        Me.txtDSUI.Name = "txtDSUI"
        Me.txtDSUI.Size = New System.Drawing.Size(224, 20)
        Me.txtDSUI.TabIndex = 13
        Me.txtDSUI.Text = ""
        '
        ' txtProtoVer
        '
        Me.txtProtoVer.Location = New System.Drawing.Point(128, 144)
        Me.txtProtoVer.Name = "txtProtoVer"
        Me.txtProtoVer.Size = New System.Drawing.Size(224, 20)
        Me.txtProtoVer.TabIndex = 12
        Me.txtProtoVer.Text = ""
        '
        ' txtSoftInfo
        '
        Me.txtSoftInfo.Location = New System.Drawing.Point(128, 120)
        Me.txtSoftInfo.Name = "txtSoftInfo"
        Me.txtSoftInfo.Size = New System.Drawing.Size(224, 20)
        Me.txtSoftInfo.TabIndex = 11
        Me.txtSoftInfo.Text = ""
        '
        ' txtSoftVer
        '
        Me.txtSoftVer.Location = New System.Drawing.Point(128, 96)
        Me.txtSoftVer.Name = "txtSoftVer"
        Me.txtSoftVer.Size = New System.Drawing.Size(224, 20)
        Me.txtSoftVer.TabIndex = 10
        Me.txtSoftVer.Text = ""
        '
        ' txtProdName
        '
        Me.txtProdName.Location = New System.Drawing.Point(128, 72)
        Me.txtProdName.Name = "txtProdName"
        Me.txtProdName.Size = New System.Drawing.Size(224, 20)
        Me.txtProdName.TabIndex = 9
        Me.txtProdName.Text = ""
        '
        ' txtProdFamily
        '
        Me.txtProdFamily.Location = New System.Drawing.Point(128, 48)
        Me.txtProdFamily.Name = "txtProdFamily"
        Me.txtProdFamily.Size = New System.Drawing.Size(224, 20)
        Me.txtProdFamily.TabIndex = 8
        Me.txtProdFamily.Text = ""
        '
        ' txtManufactureName
        '
        Me.txtManufactureName.Location = New System.Drawing.Point(128, 24)
        Me.txtManufactureName.Name = "txtManufactureName"
        Me.txtManufactureName.Size = New System.Drawing.Size(224, 20)
        Me.txtManufactureName.TabIndex = 7
        Me.txtManufactureName.Text = ""
        '
        ' label7
        '
        Me.label7.Location = New System.Drawing.Point(8, 168)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(112, 16)
        Me.label7.TabIndex = 6
        Me.label7.Text = "DS unique number:"
        Me.label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        ' label6
        '
        Me.label6.Location = New System.Drawing.Point(8, 144)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(112, 16)
        Me.label6.TabIndex = 5
        Me.label6.Text = "Protocol version:"
        Me.label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        ' label5
        '
        Me.label5.Location = New System.Drawing.Point(8, 120)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(112, 16)
        Me.label5.TabIndex = 4
        Me.label5.Text = "Software information:"
        Me.label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        ' label4
        '
        Me.label4.Location = New System.Drawing.Point(8, 96)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(112, 16)
        Me.label4.TabIndex = 3
        Me.label4.Text = "Software version:"
        Me.label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        ' label3
        '
        Me.label3.Location = New System.Drawing.Point(8, 72)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(112, 16)
        Me.label3.TabIndex = 2
        Me.label3.Text = "Product name:"
        Me.label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        ' label2
        '
        Me.label2.Location = New System.Drawing.Point(8, 48)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(112, 16)
        Me.label2.TabIndex = 1
        Me.label2.Text = "Product family name:"
        Me.label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        ' label1
        '
        Me.label1.Location = New System.Drawing.Point(8, 24)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(112, 16)
        Me.label1.TabIndex = 0
        Me.label1.Text = "Manufacturer name:"
        Me.label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        ' btnSel
        '
        Me.btnSel.Location = New System.Drawing.Point(200, 288)
        Me.btnSel.Name = "btnSel"
        Me.btnSel.TabIndex = 2
        Me.btnSel.Text = "Select"
        '
        ' btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(288, 288)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        '
        ' groupBox1
        '
        Me.groupBox1.Controls.Add(Me.cmbDS)
        Me.groupBox1.Location = New System.Drawing.Point(9, 8)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(368, 56)
        Me.groupBox1.TabIndex = 4
        Me.groupBox1.TabStop = False
        Me.groupBox1.Text = "Available Data Sources"
        '
        ' cmbDS
        '
        Me.cmbDS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDS.Location = New System.Drawing.Point(8, 24)
        Me.cmbDS.Name = "cmbDS"
        Me.cmbDS.Size = New System.Drawing.Size(352, 21)
        Me.cmbDS.TabIndex = 0
        '
        ' frmBrowseDS
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(386, 328)
        Me.Controls.Add(Me.groupBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSel)
        Me.Controls.Add(Me.grpDSInfo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmBrowseDS"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Browse, select data sources"
        Me.grpDSInfo.ResumeLayout(False)
        Me.groupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
