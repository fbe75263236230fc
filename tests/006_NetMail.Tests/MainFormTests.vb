Imports NetMail

' Drives MainForm as the program does: the form loads, the user clicks the radio buttons and the
' check box, and the form's own handlers enable the controls.
Public Class MainFormTests

    <Fact>
    Public Sub SendTypeAndAuthenticationEnableTheirControls()
        Using frm As New MainForm()
            frm.Show()
            Assert.True(frm.rdoDefClient.Checked)
            Assert.True(frm.chkShowClientDlg.Enabled)
            Assert.False(frm.txtName.Enabled)
            Assert.False(frm.udPort.Enabled)
            Assert.False(frm.chkReqAuth.Enabled)
            Assert.False(frm.txtAccountName.Enabled)

            frm.rdoSmtp.Checked = True
            Assert.False(frm.chkShowClientDlg.Enabled)
            Assert.True(frm.txtName.Enabled)
            Assert.True(frm.udPort.Enabled)
            Assert.True(frm.chkReqAuth.Enabled)
            ' Credentials stay off until the server asks for authentication.
            Assert.False(frm.txtAccountName.Enabled)
            Assert.False(frm.chkLogonSecure.Enabled)

            frm.chkReqAuth.Checked = True
            Assert.True(frm.txtAccountName.Enabled)
            Assert.True(frm.txtPassword.Enabled)
            Assert.True(frm.chkLogonSecure.Enabled)

            frm.chkReqAuth.Checked = False
            Assert.False(frm.txtAccountName.Enabled)
            Assert.False(frm.chkLogonSecure.Enabled)

            ' Back to the mail client: the checked authentication box is disabled with the rest.
            frm.chkReqAuth.Checked = True
            frm.rdoDefClient.Checked = True
            Assert.True(frm.chkShowClientDlg.Enabled)
            Assert.False(frm.chkReqAuth.Enabled)
            Assert.False(frm.txtAccountName.Enabled)
            Assert.False(frm.txtPassword.Enabled)
        End Using
    End Sub
End Class
