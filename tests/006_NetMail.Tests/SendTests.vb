Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports NetMail

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The Send job: MainForm's own Send button (DoSendEmail through netlib30) against a loopback SMTP server
' (smtp_server.py) that the test starts; the received message is read back from the server's files.
Public Class SendTests
    Implements IDisposable

    ''' <summary>
    ''' A fresh folder per test, since xUnit builds a new instance for each test; the server writes
    ''' its mail files here, and Dispose deletes it.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "netmail006-" & Path.GetRandomFileName())
    ''' <summary>
    ''' Every server started is kept here, so Dispose can stop each one.
    ''' </summary>
    Private ReadOnly servers As New List(Of Process)
    ''' <summary>
    ''' One form per test, shown in the constructor and disposed in Dispose.
    ''' </summary>
    Private ReadOnly frm As New MainForm()

    Public Sub New()
        Directory.CreateDirectory(dir)
        frm.Show()
    End Sub

    ' Starts the server (args: an optional "user:password" it requires) and returns its port.
    Private Function StartServer(ByVal ParamArray args() As String) As Integer
        Dim script As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "smtp_server.py")
        ' The script gets the folder and the optional credentials on its command line.
        Dim psi As New ProcessStartInfo("/usr/bin/python3", script & " " & dir & " " & String.Join(" ", args))
        psi.UseShellExecute = False
        psi.RedirectStandardInput = True
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        Dim p As Process = Process.Start(psi)
        servers.Add(p)
        ' The server's first output line is the port it listens on. Nothing means the server ended
        ' before printing it, and its error output is thrown instead.
        Dim l As String = p.StandardOutput.ReadLine()
        If l Is Nothing Then Throw New Exception(p.StandardError.ReadToEnd())
        Return Integer.Parse(l)
    End Function

    Private Function Send() As String
        ' PerformClick runs the send handler to its end, so the status label already holds the
        ' result.
        frm.btnSend.PerformClick()
        Return frm.lblStatus.Text
    End Function

    Private Sub UseSmtp(ByVal port As Integer, ByVal user As String, ByVal password As String)
        ' SMTP is chosen and authentication checked, as these enable the server and credential
        ' fields, as in MainFormTests.
        frm.rdoSmtp.Checked = True
        frm.txtName.Text = "127.0.0.1"
        frm.udPort.Value = port
        frm.chkReqAuth.Checked = True
        frm.txtAccountName.Text = user
        frm.txtPassword.Text = password
    End Sub

    <Fact>
    Public Sub SmtpSendWithLoginDeliversTheMessage()
        Dim port As Integer = StartServer("tester:secret")
        Dim attachment As String = Path.Combine(dir, "notes.txt")
        File.WriteAllText(attachment, "attached text")
        UseSmtp(port, "tester", "secret")
        frm.txtFrom.Text = "Sender <me@example.org>"
        frm.txtTo.Text = "a@example.org, Bob <b@example.org>"
        frm.txtCC.Text = "c@example.org"
        frm.txtBCC.Text = "d@example.org"
        frm.txtSubj.Text = "Monthly report"
        frm.txtContent.Text = "First line" & vbCrLf & "Second line"
        frm.txtFile.Text = attachment

        Assert.Equal("Result: OK", Send())
        ' mail0.txt is the first message the server received.
        Dim msg As String = File.ReadAllText(Path.Combine(dir, "mail0.txt"))
        Assert.Contains("MAIL FROM: me@example.org", msg)
        ' Every To, Cc and Bcc address reaches RCPT TO without its display name, while the Bcc
        ' header is left out of the message.
        Assert.Contains("RCPT TO: a@example.org, b@example.org, c@example.org, d@example.org", msg)
        Assert.Contains("From: Sender <me@example.org>", msg)
        Assert.Contains("To: a@example.org, Bob <b@example.org>", msg)
        Assert.Contains("Cc: c@example.org", msg)
        Assert.DoesNotContain("Bcc:", msg)
        Assert.Contains("Subject: Monthly report", msg)
        Assert.Contains("Text: First line" & vbCrLf & "Second line", msg)
        Assert.Contains("Attachment notes.txt: attached text", msg)
    End Sub

    <Fact>
    Public Sub FailedSendsShowTheLibraryErrorText()
        Dim port As Integer = StartServer("tester:secret")
        UseSmtp(port, "tester", "wrong")
        frm.txtTo.Text = "a@example.org"
        ' The server was started with tester:secret, so the wrong password is refused at login.
        Assert.Equal("Result: Login denied", Send())

        ' A setter's error ends the job before the send.
        frm.txtFile.Text = Path.Combine(dir, "missing.txt")
        Assert.Equal("Result: Cannot open the file", Send())
        frm.txtFile.Text = ""

        ' Port 0 asks for a free port. The listener is stopped at once, so nothing listens there
        ' and the connect fails.
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        frm.udPort.Value = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Assert.Equal("Result: Couldn't connect to server", Send())
        ' None of the three failed sends delivered a message.
        Assert.Empty(Directory.GetFiles(dir, "mail*"))
    End Sub

    <Fact>
    Public Sub DefaultMailClientTakesTheMessage()
        Dim port As Integer = StartServer()
        ' The sendmail interface here is msmtp pointed at the loopback server.
        Environment.SetEnvironmentVariable("NETLIB30_SENDMAIL", "msmtp --host=127.0.0.1 --port=" & port & " --auth=off --tls=off")
        ' The client command writes its arguments, one per line, to client.args. "client" becomes
        ' $0, so only the mail arguments are written.
        Environment.SetEnvironmentVariable("NETLIB30_MAILCLIENT", "sh -c 'printf ""%s\n"" ""$@"" > " & dir & "/client.args' client")
        frm.txtFrom.Text = "me@example.org"
        frm.txtTo.Text = "a@example.org"
        frm.txtSubj.Text = "Through the client"
        Assert.Equal("Result: OK", Send())
        Dim msg As String = File.ReadAllText(Path.Combine(dir, "mail0.txt"))
        Assert.Contains("RCPT TO: a@example.org", msg)
        Assert.Contains("Subject: Through the client", msg)

        ' "Show mail client dialog" hands the mail to the desktop client's compose window instead.
        frm.chkShowClientDlg.Checked = True
        Assert.Equal("Result: OK", Send())
        ' The client receives the UTF-8 flag, the subject and the recipient.
        Assert.Equal({"--utf8", "--subject", "Through the client", "a@example.org"}, File.ReadAllLines(Path.Combine(dir, "client.args")))
        ' No mail1.txt exists, so the send with the box checked sent nothing to the server.
        Assert.False(File.Exists(Path.Combine(dir, "mail1.txt")))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' These variables are process-wide, so they are cleared for the next test; this is also
        ' why parallel runs are off.
        Environment.SetEnvironmentVariable("NETLIB30_SENDMAIL", Nothing)
        Environment.SetEnvironmentVariable("NETLIB30_MAILCLIENT", Nothing)
        frm.Dispose()
        For Each p As Process In servers
            ' Each server is killed and waited on, so none outlives its test.
            p.Kill()
            p.WaitForExit()
        Next
        Directory.Delete(dir, True)
    End Sub
End Class
