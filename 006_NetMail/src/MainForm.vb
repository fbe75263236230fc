' Collects mail settings and message fields in a Windows Forms window, sends the message through
' the NetLib NXC_Mail calls, and shows the result code as text. The radio buttons set m_nTypeEmail
' and enable either the client option or the SMTP server controls. DoSendEmail reads that field
' and the text boxes, opens a mail handle, applies each non-empty field in turn, sends, and frees
' the handle. btnSend_Click turns the returned code into a status message with
' NXC_Err_FormatErrorCode.
Imports System.Runtime.InteropServices
Imports NetMail.NetLib

Public Class MainForm

    'The main entry point for the application.
    <STAThread()> Public Shared Sub Main()
        Application.Run(New MainForm)
    End Sub

#Region "Declaration"
    ''' <summary>
    ''' Set only by the two radio-button handlers; it selects the NXC_Mail_Init mode and decides
    ''' whether the SMTP fields or the send-dialog flag are used.
    ''' </summary>
    Private m_nTypeEmail As NXC_MailType ' (Default or SMTP server)
#End Region

#Region "Methods"
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    'Private methods
    Private Sub EnableDefMailClient(ByVal bEnable As Boolean)
        chkShowClientDlg.Enabled = bEnable
    End Sub

    Private Sub EnableServerReqAuth(ByVal bEnable As Boolean)
        ' Each control is enabled only when the caller allows it and chkReqAuth is checked, so
        ' turning SMTP off also disables the credential controls whatever the checkbox says.
        lblAccountName.Enabled = bEnable And chkReqAuth.Checked
        lblPassword.Enabled = bEnable And chkReqAuth.Checked
        txtAccountName.Enabled = bEnable And chkReqAuth.Checked
        txtPassword.Enabled = bEnable And chkReqAuth.Checked
        chkLogonSecure.Enabled = bEnable And chkReqAuth.Checked
    End Sub

    Private Sub EnableSmtpServer(ByVal bEnable As Boolean)
        lblName.Enabled = bEnable
        lblPort.Enabled = bEnable
        txtName.Enabled = bEnable
        udPort.Enabled = bEnable
        chkReqAuth.Enabled = bEnable
        EnableServerReqAuth(bEnable)
    End Sub

    Private Sub rdoDefClient_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoDefClient.CheckedChanged
        EnableSmtpServer(False)
        EnableDefMailClient(True)
        m_nTypeEmail = NXC_MailType.MailType_Client
    End Sub

    Private Sub rdoSmtp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoSmtp.CheckedChanged
        EnableDefMailClient(False)
        EnableSmtpServer(True)
        m_nTypeEmail = NXC_MailType.MailType_SMTP
    End Sub

    Private Sub chkReqAuth_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkReqAuth.CheckedChanged
        EnableServerReqAuth(chkReqAuth.Checked)
    End Sub

    ''' <summary>
    ''' Appends one character per byte, with the same code, until the first zero byte or the end of
    ''' the array; bytes 72,105,0,88 append "Hi".
    ''' </summary>
    Sub Bytes2StringA(ByRef ret As String, ByVal bytes() As Byte)
        Dim i As Integer

        For i = 0 To bytes.Length - 1
            If (bytes(i) = 0) Then Exit For
            ret = ret + ChrW(bytes(i))
        Next
    End Sub

    ''' <summary>
    ''' Writes one byte per character from index 0 and leaves the rest of arr untouched, so the zero
    ''' bytes left by ReDim follow the text; a character code above 255 makes CByte throw an
    ''' OverflowException.
    ''' </summary>
    Sub String2BytesA(ByVal arr() As Byte, ByVal text As String)
        Dim i As Integer

        For i = 0 To text.Length - 1
            arr(i) = CByte(AscW(text(i)))
        Next
    End Sub

    Private Function DoSendEmail() As Integer
        Dim hMail As Integer, nRet As Integer
        Dim info As New NXC_SMTPInfoA
        Dim nFlags As Integer

        With info
            .dwSize = Marshal.SizeOf(info)
            ' ReDim with 256 gives 257 zero-filled bytes, indices 0 to 256.
            ReDim .szServerAddress(256)
            ReDim .szUser(128)
            ReDim .szPassword(128)

            ' In client mode the server, user and password buffers stay all zeros and the port is
            ' not set.
            If m_nTypeEmail = NXC_MailType.MailType_SMTP Then
                String2BytesA(.szServerAddress, txtName.Text)
                .nPort = Convert.ToInt32(udPort.Value)
                If chkReqAuth.Checked Then
                    .nFlags = .nFlags Or NXC_MailFlags.Flags_NeedAuth
                    String2BytesA(.szUser, txtAccountName.Text)
                    String2BytesA(.szPassword, txtPassword.Text)
                End If
                ' TLS is requested only together with authentication, matching the UI where
                ' chkLogonSecure is enabled only while chkReqAuth is checked.
                If chkReqAuth.Checked AndAlso chkLogonSecure.Checked Then .nFlags = .nFlags Or NXC_MailFlags.Flags_NeedTLS
            End If
        End With

        ' If initialisation fails, its code is returned at once and NXC_Mail_Free is not called.
        nRet = NXC_Mail_Init(hMail, m_nTypeEmail, info)
        If nRet <> S_OK Then
            Return nRet
        End If

        'Set recipients
        If txtFrom.Text.Length > 0 Then
            ' Each later step runs only while every earlier one returned S_OK, so the first
            ' failing code is the one returned; empty fields are skipped and leave nRet unchanged.
            nRet = NXC_Mail_SetRecipientsA(hMail, NXC_MailRecipient.Recipient_Author, txtFrom.Text)
        End If

        If nRet = S_OK And txtTo.Text.Length > 0 Then
            nRet = NXC_Mail_SetRecipientsA(hMail, NXC_MailRecipient.Recipient_To, txtTo.Text)
        End If

        If nRet = S_OK And txtCC.Text.Length > 0 Then
            nRet = NXC_Mail_SetRecipientsA(hMail, NXC_MailRecipient.Recipient_Cc, txtCC.Text)
        End If

        If nRet = S_OK And txtBCC.Text.Length > 0 Then
            nRet = NXC_Mail_SetRecipientsA(hMail, NXC_MailRecipient.Recipient_BCc, txtBCC.Text)
        End If

        If nRet = S_OK And txtSubj.Text.Length > 0 Then
            nRet = NXC_Mail_SetSubjectA(hMail, txtSubj.Text)
        End If

        If nRet = S_OK And txtContent.Text.Length > 0 Then
            nRet = NXC_Mail_SetContentA(hMail, txtContent.Text)
        End If

        If nRet = S_OK And txtFile.Text.Length > 0 Then
            nRet = NXC_Mail_AddAttachmentA(hMail, txtFile.Text, "", "")
        End If

        ' After a successful init the handle is freed on both the failure path and the send path.
        If nRet <> S_OK Then
            NXC_Mail_Free(hMail)
            Return nRet
        End If

        nFlags = 0
        If m_nTypeEmail = NXC_MailType.MailType_Client AndAlso chkShowClientDlg.Checked Then
            nFlags = nFlags Or NXC_MailSendFlags.SFlag_MAPI_SendDialog
        End If
        nRet = NXC_Mail_Send(hMail, nFlags)
        NXC_Mail_Free(hMail)
        Return nRet
    End Function
#End Region

    Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend.Click
        Dim nRet As Integer, nLen As Integer
        Dim sStatus As String

        nRet = DoSendEmail()
        ' The first call passes no buffer to learn the message length; a length of zero is shown
        ' as "OK".
        nLen = NXC_Err_FormatErrorCode(nRet, Nothing, 0)
        sStatus = "Result: "
        If nLen > 0 Then
            ' Dim buf(nLen) makes nLen+1 bytes, leaving a trailing zero at which Bytes2StringA
            ' stops.
            Dim buf(nLen) As Byte
            NXC_Err_FormatErrorCode(nRet, buf, nLen)

            ' Starts empty because Bytes2StringA appends to its ByRef argument.
            Dim str As String = ""
            Bytes2StringA(str, buf)
            sStatus = sStatus + str
        Else
            sStatus = sStatus + "OK"
        End If
        lblStatus.Text = sStatus

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        If openFileDlg.ShowDialog(Me) = DialogResult.OK Then
            txtFile.Text = openFileDlg.FileName
        End If
    End Sub

    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Checking the radio button fires rdoDefClient_CheckedChanged, which sets the mail type
        ' and control states before any send.
        rdoDefClient.Checked = True
    End Sub

    Private Sub btnAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbout.Click
        Dim frm As New frmAbout
        Call frm.ShowDialog(Me)
    End Sub
End Class
