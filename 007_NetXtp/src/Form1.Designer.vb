Partial Class Form1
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

    Friend WithEvents grpStatus As System.Windows.Forms.GroupBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents btnUpload As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents grpFormParams2 As System.Windows.Forms.GroupBox
    Friend WithEvents txtField As System.Windows.Forms.TextBox
    Friend WithEvents lblField As System.Windows.Forms.Label
    Friend WithEvents txtRemote As System.Windows.Forms.TextBox
    Friend WithEvents lblRemote As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtFile As System.Windows.Forms.TextBox
    Friend WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents grpHttpHeader As System.Windows.Forms.GroupBox
    Friend WithEvents btnHeaderRemove As System.Windows.Forms.Button
    Friend WithEvents btnHeaderAdd As System.Windows.Forms.Button
    Friend WithEvents lstHttpHeaders As System.Windows.Forms.ListView
    Friend WithEvents columnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents columnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents grpProxy As System.Windows.Forms.GroupBox
    Friend WithEvents txtProxyPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblProxyPassword As System.Windows.Forms.Label
    Friend WithEvents txtProxyUser As System.Windows.Forms.TextBox
    Friend WithEvents lblProxyUser As System.Windows.Forms.Label
    Friend WithEvents udProxyPort As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblProxyPort As System.Windows.Forms.Label
    Friend WithEvents txtProxyAddress As System.Windows.Forms.TextBox
    Friend WithEvents lblProxyAddress As System.Windows.Forms.Label
    Friend WithEvents chkUseDefProxySet As System.Windows.Forms.CheckBox
    Friend WithEvents lblAddress As System.Windows.Forms.Label
    Friend WithEvents chkUseProxy As System.Windows.Forms.CheckBox
    Friend WithEvents groupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents grpServerInfo As System.Windows.Forms.GroupBox
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents lstForm As System.Windows.Forms.ListView
    Friend WithEvents clhField As System.Windows.Forms.ColumnHeader
    Friend WithEvents clhValue As System.Windows.Forms.ColumnHeader
    Friend WithEvents txtAccountName As System.Windows.Forms.TextBox
    Friend WithEvents lblAccountName As System.Windows.Forms.Label
    Friend WithEvents udPort As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblPort As System.Windows.Forms.Label
    Friend WithEvents txtAddress As System.Windows.Forms.TextBox
    Friend WithEvents rdoHTTP As System.Windows.Forms.RadioButton
    Friend WithEvents chkPassiveMode As System.Windows.Forms.CheckBox
    Friend WithEvents rdoFTP As System.Windows.Forms.RadioButton
    Friend WithEvents openFileDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblPassword As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.grpStatus = New System.Windows.Forms.GroupBox
        Me.lblStatus = New System.Windows.Forms.Label
        Me.btnUpload = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.grpFormParams2 = New System.Windows.Forms.GroupBox
        Me.txtField = New System.Windows.Forms.TextBox
        Me.lblField = New System.Windows.Forms.Label
        Me.txtRemote = New System.Windows.Forms.TextBox
        Me.lblRemote = New System.Windows.Forms.Label
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.txtFile = New System.Windows.Forms.TextBox
        Me.lblFile = New System.Windows.Forms.Label
        Me.grpHttpHeader = New System.Windows.Forms.GroupBox
        Me.btnHeaderRemove = New System.Windows.Forms.Button
        Me.btnHeaderAdd = New System.Windows.Forms.Button
        Me.lstHttpHeaders = New System.Windows.Forms.ListView
        Me.columnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.columnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.grpProxy = New System.Windows.Forms.GroupBox
        Me.txtProxyPassword = New System.Windows.Forms.TextBox
        Me.lblProxyPassword = New System.Windows.Forms.Label
        Me.txtProxyUser = New System.Windows.Forms.TextBox
        Me.lblProxyUser = New System.Windows.Forms.Label
        Me.udProxyPort = New System.Windows.Forms.NumericUpDown
        Me.lblProxyPort = New System.Windows.Forms.Label
        Me.txtProxyAddress = New System.Windows.Forms.TextBox
        Me.lblProxyAddress = New System.Windows.Forms.Label
        Me.chkUseDefProxySet = New System.Windows.Forms.CheckBox
        Me.chkUseProxy = New System.Windows.Forms.CheckBox
        Me.groupBox1 = New System.Windows.Forms.GroupBox
        Me.btnRemove = New System.Windows.Forms.Button
        Me.btnAdd = New System.Windows.Forms.Button
        Me.lstForm = New System.Windows.Forms.ListView
        Me.clhField = New System.Windows.Forms.ColumnHeader
        Me.clhValue = New System.Windows.Forms.ColumnHeader
        Me.grpServerInfo = New System.Windows.Forms.GroupBox
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.lblPassword = New System.Windows.Forms.Label
        Me.txtAccountName = New System.Windows.Forms.TextBox
        Me.lblAccountName = New System.Windows.Forms.Label
        Me.udPort = New System.Windows.Forms.NumericUpDown
        Me.lblPort = New System.Windows.Forms.Label
        Me.txtAddress = New System.Windows.Forms.TextBox
        Me.lblAddress = New System.Windows.Forms.Label
        Me.rdoHTTP = New System.Windows.Forms.RadioButton
        Me.chkPassiveMode = New System.Windows.Forms.CheckBox
        Me.rdoFTP = New System.Windows.Forms.RadioButton
        Me.openFileDlg = New System.Windows.Forms.OpenFileDialog
        Me.grpStatus.SuspendLayout()
        Me.grpFormParams2.SuspendLayout()
        Me.grpHttpHeader.SuspendLayout()
        Me.grpProxy.SuspendLayout()
        CType(Me.udProxyPort, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupBox1.SuspendLayout()
        Me.grpServerInfo.SuspendLayout()
        CType(Me.udPort, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpStatus
        '
        Me.grpStatus.Controls.Add(Me.lblStatus)
        Me.grpStatus.Location = New System.Drawing.Point(208, 591)
        Me.grpStatus.Name = "grpStatus"
        Me.grpStatus.Size = New System.Drawing.Size(400, 56)
        Me.grpStatus.TabIndex = 28
        Me.grpStatus.TabStop = False
        Me.grpStatus.Text = "Status"
        '
        'lblStatus
        '
        Me.lblStatus.Location = New System.Drawing.Point(8, 24)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(384, 16)
        Me.lblStatus.TabIndex = 0
        Me.lblStatus.Text = "Ready..."
        '
        'btnUpload
        '
        Me.btnUpload.Location = New System.Drawing.Point(8, 599)
        Me.btnUpload.Name = "btnUpload"
        Me.btnUpload.TabIndex = 29
        Me.btnUpload.Text = "Upload"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(96, 599)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 30
        Me.btnCancel.Text = "Cancel"
        '
        'grpFormParams2
        '
        Me.grpFormParams2.Controls.Add(Me.txtField)
        Me.grpFormParams2.Controls.Add(Me.lblField)
        Me.grpFormParams2.Controls.Add(Me.txtRemote)
        Me.grpFormParams2.Controls.Add(Me.lblRemote)
        Me.grpFormParams2.Controls.Add(Me.btnBrowse)
        Me.grpFormParams2.Controls.Add(Me.txtFile)
        Me.grpFormParams2.Controls.Add(Me.lblFile)
        Me.grpFormParams2.Location = New System.Drawing.Point(8, 479)
        Me.grpFormParams2.Name = "grpFormParams2"
        Me.grpFormParams2.Size = New System.Drawing.Size(600, 104)
        Me.grpFormParams2.TabIndex = 27
        Me.grpFormParams2.TabStop = False
        Me.grpFormParams2.Text = "Form parameters (not used for FTP)"
        '
        'txtField
        '
        Me.txtField.Location = New System.Drawing.Point(72, 72)
        Me.txtField.Name = "txtField"
        Me.txtField.Size = New System.Drawing.Size(432, 20)
        Me.txtField.TabIndex = 20
        Me.txtField.Text = ""
        '
        'lblField
        '
        Me.lblField.Location = New System.Drawing.Point(8, 72)
        Me.lblField.Name = "lblField"
        Me.lblField.Size = New System.Drawing.Size(48, 16)
        Me.lblField.TabIndex = 5
        Me.lblField.Text = "Field:"
        '
        'txtRemote
        '
        Me.txtRemote.Location = New System.Drawing.Point(72, 48)
        Me.txtRemote.Name = "txtRemote"
        Me.txtRemote.Size = New System.Drawing.Size(432, 20)
        Me.txtRemote.TabIndex = 19
        Me.txtRemote.Text = ""
        '
        'lblRemote
        '
        Me.lblRemote.Location = New System.Drawing.Point(8, 48)
        Me.lblRemote.Name = "lblRemote"
        Me.lblRemote.Size = New System.Drawing.Size(56, 16)
        Me.lblRemote.TabIndex = 3
        Me.lblRemote.Text = "Remote:"
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(512, 24)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.TabIndex = 18
        Me.btnBrowse.Text = "Browse"
        '
        'txtFile
        '
        Me.txtFile.Location = New System.Drawing.Point(72, 24)
        Me.txtFile.Name = "txtFile"
        Me.txtFile.Size = New System.Drawing.Size(432, 20)
        Me.txtFile.TabIndex = 17
        Me.txtFile.Text = ""
        '
        'lblFile
        '
        Me.lblFile.Location = New System.Drawing.Point(8, 24)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(32, 16)
        Me.lblFile.TabIndex = 0
        Me.lblFile.Text = "File:"
        '
        'grpHttpHeader
        '
        Me.grpHttpHeader.Controls.Add(Me.btnHeaderRemove)
        Me.grpHttpHeader.Controls.Add(Me.btnHeaderAdd)
        Me.grpHttpHeader.Controls.Add(Me.lstHttpHeaders)
        Me.grpHttpHeader.Location = New System.Drawing.Point(312, 215)
        Me.grpHttpHeader.Name = "grpHttpHeader"
        Me.grpHttpHeader.Size = New System.Drawing.Size(296, 256)
        Me.grpHttpHeader.TabIndex = 26
        Me.grpHttpHeader.TabStop = False
        Me.grpHttpHeader.Text = "HTTP headers (not used for FTP)"
        '
        'btnHeaderRemove
        '
        Me.btnHeaderRemove.Location = New System.Drawing.Point(96, 216)
        Me.btnHeaderRemove.Name = "btnHeaderRemove"
        Me.btnHeaderRemove.TabIndex = 16
        Me.btnHeaderRemove.Text = "Remove"
        '
        'btnHeaderAdd
        '
        Me.btnHeaderAdd.Location = New System.Drawing.Point(8, 216)
        Me.btnHeaderAdd.Name = "btnHeaderAdd"
        Me.btnHeaderAdd.TabIndex = 15
        Me.btnHeaderAdd.Text = "Add"
        '
        'lstHttpHeaders
        '
        Me.lstHttpHeaders.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.columnHeader1, Me.columnHeader2})
        Me.lstHttpHeaders.FullRowSelect = True
        Me.lstHttpHeaders.GridLines = True
        Me.lstHttpHeaders.Location = New System.Drawing.Point(8, 24)
        Me.lstHttpHeaders.Name = "lstHttpHeaders"
        Me.lstHttpHeaders.Size = New System.Drawing.Size(280, 184)
        Me.lstHttpHeaders.TabIndex = 0
        Me.lstHttpHeaders.TabStop = False
        Me.lstHttpHeaders.View = System.Windows.Forms.View.Details
        '
        'columnHeader1
        '
        Me.columnHeader1.Text = "Header"
        Me.columnHeader1.Width = 140
        '
        'columnHeader2
        '
        Me.columnHeader2.Text = "Value"
        Me.columnHeader2.Width = 136
        '
        'grpProxy
        '
        Me.grpProxy.Controls.Add(Me.txtProxyPassword)
        Me.grpProxy.Controls.Add(Me.lblProxyPassword)
        Me.grpProxy.Controls.Add(Me.txtProxyUser)
        Me.grpProxy.Controls.Add(Me.lblProxyUser)
        Me.grpProxy.Controls.Add(Me.udProxyPort)
        Me.grpProxy.Controls.Add(Me.lblProxyPort)
        Me.grpProxy.Controls.Add(Me.txtProxyAddress)
        Me.grpProxy.Controls.Add(Me.lblProxyAddress)
        Me.grpProxy.Controls.Add(Me.chkUseDefProxySet)
        Me.grpProxy.Controls.Add(Me.chkUseProxy)
        Me.grpProxy.Location = New System.Drawing.Point(312, 7)
        Me.grpProxy.Name = "grpProxy"
        Me.grpProxy.Size = New System.Drawing.Size(296, 200)
        Me.grpProxy.TabIndex = 25
        Me.grpProxy.TabStop = False
        Me.grpProxy.Text = "Proxy"
        '
        'txtProxyPassword
        '
        Me.txtProxyPassword.Location = New System.Drawing.Point(80, 168)
        Me.txtProxyPassword.Name = "txtProxyPassword"
        Me.txtProxyPassword.Size = New System.Drawing.Size(200, 20)
        Me.txtProxyPassword.TabIndex = 12
        Me.txtProxyPassword.Text = ""
        '
        'lblProxyPassword
        '
        Me.lblProxyPassword.Location = New System.Drawing.Point(8, 168)
        Me.lblProxyPassword.Name = "lblProxyPassword"
        Me.lblProxyPassword.Size = New System.Drawing.Size(56, 16)
        Me.lblProxyPassword.TabIndex = 8
        Me.lblProxyPassword.Text = "Password:"
        '
        'txtProxyUser
        '
        Me.txtProxyUser.Location = New System.Drawing.Point(80, 144)
        Me.txtProxyUser.Name = "txtProxyUser"
        Me.txtProxyUser.Size = New System.Drawing.Size(200, 20)
        Me.txtProxyUser.TabIndex = 11
        Me.txtProxyUser.Text = ""
        '
        'lblProxyUser
        '
        Me.lblProxyUser.Location = New System.Drawing.Point(8, 144)
        Me.lblProxyUser.Name = "lblProxyUser"
        Me.lblProxyUser.Size = New System.Drawing.Size(64, 16)
        Me.lblProxyUser.TabIndex = 6
        Me.lblProxyUser.Text = "User name:"
        '
        'udProxyPort
        '
        Me.udProxyPort.Location = New System.Drawing.Point(80, 120)
        Me.udProxyPort.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.udProxyPort.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.udProxyPort.Name = "udProxyPort"
        Me.udProxyPort.Size = New System.Drawing.Size(56, 20)
        Me.udProxyPort.TabIndex = 10
        Me.udProxyPort.Value = New Decimal(New Integer() {80, 0, 0, 0})
        '
        'lblProxyPort
        '
        Me.lblProxyPort.Location = New System.Drawing.Point(8, 120)
        Me.lblProxyPort.Name = "lblProxyPort"
        Me.lblProxyPort.Size = New System.Drawing.Size(48, 16)
        Me.lblProxyPort.TabIndex = 4
        Me.lblProxyPort.Text = "Port:"
        '
        'txtProxyAddress
        '
        Me.txtProxyAddress.Location = New System.Drawing.Point(80, 96)
        Me.txtProxyAddress.Name = "txtProxyAddress"
        Me.txtProxyAddress.Size = New System.Drawing.Size(200, 20)
        Me.txtProxyAddress.TabIndex = 9
        Me.txtProxyAddress.Text = ""
        '
        'lblProxyAddress
        '
        Me.lblProxyAddress.Location = New System.Drawing.Point(8, 96)
        Me.lblProxyAddress.Name = "lblProxyAddress"
        Me.lblProxyAddress.Size = New System.Drawing.Size(56, 16)
        Me.lblProxyAddress.TabIndex = 2
        Me.lblProxyAddress.Text = "Address:"
        '
        'chkUseDefProxySet
        '
        Me.chkUseDefProxySet.Location = New System.Drawing.Point(8, 48)
        Me.chkUseDefProxySet.Name = "chkUseDefProxySet"
        Me.chkUseDefProxySet.Size = New System.Drawing.Size(200, 16)
        Me.chkUseDefProxySet.TabIndex = 8
        Me.chkUseDefProxySet.Text = "Use default browser proxy settings"
        '
        'chkUseProxy
        '
        Me.chkUseProxy.Location = New System.Drawing.Point(8, 24)
        Me.chkUseProxy.Name = "chkUseProxy"
        Me.chkUseProxy.Size = New System.Drawing.Size(112, 16)
        Me.chkUseProxy.TabIndex = 7
        Me.chkUseProxy.Text = "Use proxy server"
        '
        'groupBox1
        '
        Me.groupBox1.Controls.Add(Me.btnRemove)
        Me.groupBox1.Controls.Add(Me.btnAdd)
        Me.groupBox1.Controls.Add(Me.lstForm)
        Me.groupBox1.Location = New System.Drawing.Point(8, 215)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(296, 256)
        Me.groupBox1.TabIndex = 24
        Me.groupBox1.TabStop = False
        Me.groupBox1.Text = "Form parameters (not used for FTP)"
        '
        'btnRemove
        '
        Me.btnRemove.Location = New System.Drawing.Point(96, 216)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.TabIndex = 14
        Me.btnRemove.Text = "Remove"
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(8, 216)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.TabIndex = 13
        Me.btnAdd.Text = "Add"
        '
        'lstForm
        '
        Me.lstForm.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clhField, Me.clhValue})
        Me.lstForm.FullRowSelect = True
        Me.lstForm.GridLines = True
        Me.lstForm.Location = New System.Drawing.Point(8, 24)
        Me.lstForm.Name = "lstForm"
        Me.lstForm.Size = New System.Drawing.Size(280, 184)
        Me.lstForm.TabIndex = 0
        Me.lstForm.TabStop = False
        Me.lstForm.View = System.Windows.Forms.View.Details
        '
        'clhField
        '
        Me.clhField.Text = "Field"
        Me.clhField.Width = 140
        '
        'clhValue
        '
        Me.clhValue.Text = "Value"
        Me.clhValue.Width = 136
        '
        'grpServerInfo
        '
        Me.grpServerInfo.Controls.Add(Me.txtPassword)
        Me.grpServerInfo.Controls.Add(Me.lblPassword)
        Me.grpServerInfo.Controls.Add(Me.txtAccountName)
        Me.grpServerInfo.Controls.Add(Me.lblAccountName)
        Me.grpServerInfo.Controls.Add(Me.udPort)
        Me.grpServerInfo.Controls.Add(Me.lblPort)
        Me.grpServerInfo.Controls.Add(Me.txtAddress)
        Me.grpServerInfo.Controls.Add(Me.lblAddress)
        Me.grpServerInfo.Controls.Add(Me.rdoHTTP)
        Me.grpServerInfo.Controls.Add(Me.chkPassiveMode)
        Me.grpServerInfo.Controls.Add(Me.rdoFTP)
        Me.grpServerInfo.Location = New System.Drawing.Point(8, 7)
        Me.grpServerInfo.Name = "grpServerInfo"
        Me.grpServerInfo.Size = New System.Drawing.Size(296, 200)
        Me.grpServerInfo.TabIndex = 23
        Me.grpServerInfo.TabStop = False
        Me.grpServerInfo.Text = "Server info"
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(96, 168)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(184, 20)
        Me.txtPassword.TabIndex = 6
        Me.txtPassword.Text = ""
        '
        'lblPassword
        '
        Me.lblPassword.Location = New System.Drawing.Point(8, 168)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.Size = New System.Drawing.Size(64, 16)
        Me.lblPassword.TabIndex = 9
        Me.lblPassword.Text = "Password:"
        '
        'txtAccountName
        '
        Me.txtAccountName.Location = New System.Drawing.Point(96, 144)
        Me.txtAccountName.Name = "txtAccountName"
        Me.txtAccountName.Size = New System.Drawing.Size(184, 20)
        Me.txtAccountName.TabIndex = 5
        Me.txtAccountName.Text = ""
        '
        'lblAccountName
        '
        Me.lblAccountName.Location = New System.Drawing.Point(8, 144)
        Me.lblAccountName.Name = "lblAccountName"
        Me.lblAccountName.Size = New System.Drawing.Size(80, 16)
        Me.lblAccountName.TabIndex = 7
        Me.lblAccountName.Text = "Account name:"
        '
        'udPort
        '
        Me.udPort.Location = New System.Drawing.Point(96, 120)
        Me.udPort.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.udPort.Name = "udPort"
        Me.udPort.Size = New System.Drawing.Size(56, 20)
        Me.udPort.TabIndex = 4
        '
        'lblPort
        '
        Me.lblPort.Location = New System.Drawing.Point(8, 120)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.Size = New System.Drawing.Size(48, 16)
        Me.lblPort.TabIndex = 5
        Me.lblPort.Text = "Port:"
        '
        'txtAddress
        '
        Me.txtAddress.Location = New System.Drawing.Point(96, 96)
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(184, 20)
        Me.txtAddress.TabIndex = 3
        Me.txtAddress.Text = ""
        '
        'lblAddress
        '
        Me.lblAddress.Location = New System.Drawing.Point(8, 96)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(56, 16)
        Me.lblAddress.TabIndex = 3
        Me.lblAddress.Text = "Address:"
        '
        'rdoHTTP
        '
        Me.rdoHTTP.Location = New System.Drawing.Point(8, 72)
        Me.rdoHTTP.Name = "rdoHTTP"
        Me.rdoHTTP.Size = New System.Drawing.Size(104, 16)
        Me.rdoHTTP.TabIndex = 2
        Me.rdoHTTP.Text = "HTTP/HTTPS"
        '
        'chkPassiveMode
        '
        Me.chkPassiveMode.Location = New System.Drawing.Point(24, 48)
        Me.chkPassiveMode.Name = "chkPassiveMode"
        Me.chkPassiveMode.Size = New System.Drawing.Size(104, 16)
        Me.chkPassiveMode.TabIndex = 1
        Me.chkPassiveMode.Text = "Passive mode"
        '
        'rdoFTP
        '
        Me.rdoFTP.Location = New System.Drawing.Point(8, 24)
        Me.rdoFTP.Name = "rdoFTP"
        Me.rdoFTP.Size = New System.Drawing.Size(48, 16)
        Me.rdoFTP.TabIndex = 0
        Me.rdoFTP.Text = "FTP"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(616, 654)
        Me.Controls.Add(Me.grpStatus)
        Me.Controls.Add(Me.btnUpload)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.grpFormParams2)
        Me.Controls.Add(Me.grpHttpHeader)
        Me.Controls.Add(Me.grpProxy)
        Me.Controls.Add(Me.groupBox1)
        Me.Controls.Add(Me.grpServerInfo)
        Me.Name = "Form1"
        Me.Text = "NetLib30 Sample - HTTP/FTP"
        Me.grpStatus.ResumeLayout(False)
        Me.grpFormParams2.ResumeLayout(False)
        Me.grpHttpHeader.ResumeLayout(False)
        Me.grpProxy.ResumeLayout(False)
        CType(Me.udProxyPort, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupBox1.ResumeLayout(False)
        Me.grpServerInfo.ResumeLayout(False)
        CType(Me.udPort, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
