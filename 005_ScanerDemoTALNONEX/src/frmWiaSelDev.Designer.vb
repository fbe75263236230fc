<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWiaSelDev
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents grpDevId As System.Windows.Forms.GroupBox
    Friend WithEvents cmbDevID As System.Windows.Forms.ComboBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSel As System.Windows.Forms.Button
    Friend WithEvents grpDevInfo As System.Windows.Forms.GroupBox
    Friend WithEvents txtWiaVer As System.Windows.Forms.TextBox
    Friend WithEvents txtDriverVer As System.Windows.Forms.TextBox
    Friend WithEvents txtDevID As System.Windows.Forms.TextBox
    Friend WithEvents txtDevName As System.Windows.Forms.TextBox
    Friend WithEvents txtDevType As System.Windows.Forms.TextBox
    Friend WithEvents txtDevDesc As System.Windows.Forms.TextBox
    Friend WithEvents txtVendorDesc As System.Windows.Forms.TextBox
    Friend WithEvents label7 As System.Windows.Forms.Label
    Friend WithEvents label6 As System.Windows.Forms.Label
    Friend WithEvents label5 As System.Windows.Forms.Label
    Friend WithEvents label4 As System.Windows.Forms.Label
    Friend WithEvents label3 As System.Windows.Forms.Label
    Friend WithEvents label2 As System.Windows.Forms.Label
    Friend WithEvents label1 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpDevId = New System.Windows.Forms.GroupBox
        Me.cmbDevID = New System.Windows.Forms.ComboBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnSel = New System.Windows.Forms.Button
        Me.grpDevInfo = New System.Windows.Forms.GroupBox
        Me.txtWiaVer = New System.Windows.Forms.TextBox
        Me.txtDriverVer = New System.Windows.Forms.TextBox
        Me.txtDevID = New System.Windows.Forms.TextBox
        Me.txtDevName = New System.Windows.Forms.TextBox
        Me.txtDevType = New System.Windows.Forms.TextBox
        Me.txtDevDesc = New System.Windows.Forms.TextBox
        Me.txtVendorDesc = New System.Windows.Forms.TextBox
        Me.label7 = New System.Windows.Forms.Label
        Me.label6 = New System.Windows.Forms.Label
        Me.label5 = New System.Windows.Forms.Label
        Me.label4 = New System.Windows.Forms.Label
        Me.label3 = New System.Windows.Forms.Label
        Me.label2 = New System.Windows.Forms.Label
        Me.label1 = New System.Windows.Forms.Label
        Me.grpDevId.SuspendLayout()
        Me.grpDevInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpDevId
        '
        Me.grpDevId.Controls.Add(Me.cmbDevID)
        Me.grpDevId.Location = New System.Drawing.Point(7, 11)
        Me.grpDevId.Name = "grpDevId"
        Me.grpDevId.Size = New System.Drawing.Size(368, 56)
        Me.grpDevId.TabIndex = 12
        Me.grpDevId.TabStop = False
        Me.grpDevId.Text = "Available Data Sources"
        '
        'cmbDevID
        '
        Me.cmbDevID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDevID.Location = New System.Drawing.Point(8, 24)
        Me.cmbDevID.Name = "cmbDevID"
        Me.cmbDevID.Size = New System.Drawing.Size(352, 21)
        Me.cmbDevID.TabIndex = 0
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(287, 291)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "Cancel"
        '
        'btnSel
        '
        Me.btnSel.Location = New System.Drawing.Point(199, 291)
        Me.btnSel.Name = "btnSel"
        Me.btnSel.TabIndex = 10
        Me.btnSel.Text = "Select"
        '
        'grpDevInfo
        '
        Me.grpDevInfo.Controls.Add(Me.txtWiaVer)
        Me.grpDevInfo.Controls.Add(Me.txtDriverVer)
        Me.grpDevInfo.Controls.Add(Me.txtDevID)
        Me.grpDevInfo.Controls.Add(Me.txtDevName)
        Me.grpDevInfo.Controls.Add(Me.txtDevType)
        Me.grpDevInfo.Controls.Add(Me.txtDevDesc)
        Me.grpDevInfo.Controls.Add(Me.txtVendorDesc)
        Me.grpDevInfo.Controls.Add(Me.label7)
        Me.grpDevInfo.Controls.Add(Me.label6)
        Me.grpDevInfo.Controls.Add(Me.label5)
        Me.grpDevInfo.Controls.Add(Me.label4)
        Me.grpDevInfo.Controls.Add(Me.label3)
        Me.grpDevInfo.Controls.Add(Me.label2)
        Me.grpDevInfo.Controls.Add(Me.label1)
        Me.grpDevInfo.Location = New System.Drawing.Point(7, 75)
        Me.grpDevInfo.Name = "grpDevInfo"
        Me.grpDevInfo.Size = New System.Drawing.Size(368, 200)
        Me.grpDevInfo.TabIndex = 9
        Me.grpDevInfo.TabStop = False
        Me.grpDevInfo.Text = "Device information"
        '
        'txtWiaVer
        '
        Me.txtWiaVer.Location = New System.Drawing.Point(128, 168)
        Me.txtWiaVer.Name = "txtWiaVer"
        Me.txtWiaVer.Size = New System.Drawing.Size(224, 20)
        Me.txtWiaVer.TabIndex = 13
        Me.txtWiaVer.Text = ""
        '
        'txtDriverVer
        '
        Me.txtDriverVer.Location = New System.Drawing.Point(128, 144)
        Me.txtDriverVer.Name = "txtDriverVer"
        Me.txtDriverVer.Size = New System.Drawing.Size(224, 20)
        Me.txtDriverVer.TabIndex = 12
        Me.txtDriverVer.Text = ""
        '
        'txtDevID
        '
        Me.txtDevID.Location = New System.Drawing.Point(128, 120)
        Me.txtDevID.Name = "txtDevID"
        Me.txtDevID.Size = New System.Drawing.Size(224, 20)
        Me.txtDevID.TabIndex = 11
        Me.txtDevID.Text = ""
        '
        'txtDevName
        '
        Me.txtDevName.Location = New System.Drawing.Point(128, 96)
        Me.txtDevName.Name = "txtDevName"
        Me.txtDevName.Size = New System.Drawing.Size(224, 20)
        Me.txtDevName.TabIndex = 10
        Me.txtDevName.Text = ""
        '
        'txtDevType
        '
        Me.txtDevType.Location = New System.Drawing.Point(128, 72)
        Me.txtDevType.Name = "txtDevType"
        Me.txtDevType.Size = New System.Drawing.Size(224, 20)
        Me.txtDevType.TabIndex = 9
        Me.txtDevType.Text = ""
        '
        'txtDevDesc
        '
        Me.txtDevDesc.Location = New System.Drawing.Point(128, 48)
        Me.txtDevDesc.Name = "txtDevDesc"
        Me.txtDevDesc.Size = New System.Drawing.Size(224, 20)
        Me.txtDevDesc.TabIndex = 8
        Me.txtDevDesc.Text = ""
        '
        'txtVendorDesc
        '
        Me.txtVendorDesc.Location = New System.Drawing.Point(128, 24)
        Me.txtVendorDesc.Name = "txtVendorDesc"
        Me.txtVendorDesc.Size = New System.Drawing.Size(224, 20)
        Me.txtVendorDesc.TabIndex = 7
        Me.txtVendorDesc.Text = ""
        '
        'label7
        '
        Me.label7.Location = New System.Drawing.Point(8, 168)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(112, 16)
        Me.label7.TabIndex = 6
        Me.label7.Text = "WIA version:"
        Me.label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'label6
        '
        Me.label6.Location = New System.Drawing.Point(8, 144)
        Me.label6.Name = "label6"
        Me.label6.Size = New System.Drawing.Size(112, 16)
        Me.label6.TabIndex = 5
        Me.label6.Text = "Driver version:"
        Me.label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'label5
        '
        Me.label5.Location = New System.Drawing.Point(8, 120)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(112, 16)
        Me.label5.TabIndex = 4
        Me.label5.Text = "Device ID:"
        Me.label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'label4
        '
        Me.label4.Location = New System.Drawing.Point(8, 96)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(112, 16)
        Me.label4.TabIndex = 3
        Me.label4.Text = "Device name:"
        Me.label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'label3
        '
        Me.label3.Location = New System.Drawing.Point(8, 72)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(112, 16)
        Me.label3.TabIndex = 2
        Me.label3.Text = "Device type:"
        Me.label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(8, 48)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(112, 16)
        Me.label2.TabIndex = 1
        Me.label2.Text = "Device description:"
        Me.label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(8, 24)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(112, 16)
        Me.label1.TabIndex = 0
        Me.label1.Text = "Vendor description:"
        Me.label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmWiaSelDev
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(382, 324)
        Me.Controls.Add(Me.grpDevId)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSel)
        Me.Controls.Add(Me.grpDevInfo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmWiaSelDev"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Selecting Device by ID"
        Me.grpDevId.ResumeLayout(False)
        Me.grpDevInfo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
