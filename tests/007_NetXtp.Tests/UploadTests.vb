Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading.Tasks
Imports System.Windows.Forms
Imports NetXtp

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The Upload job: Form1's own Upload button (DoUpload through netlib30) against loopback servers the test
' starts: Debian's pyftpdlib, and http_receiver.py (of the 002 tests) as the HTTP receiver and as a proxy.
Public Class UploadTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets a fresh class instance, so each test has its own random temp folder, and
    ''' Dispose deletes it with everything the servers wrote there.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "netxtp007-" & Path.GetRandomFileName())
    ''' <summary>
    ''' Every process started through Start is kept here so that Dispose can kill it, even when a
    ''' test fails partway.
    ''' </summary>
    Private ReadOnly servers As New List(Of Process)
    Private ReadOnly frm As New Form1()
    Private ReadOnly file As String = Path.Combine(dir, "local.txt")

    Public Sub New()
        ' The ftp subfolder is the FTP server's root, so it must exist before StartFtp passes it
        ' with -d.
        Directory.CreateDirectory(Path.Combine(dir, "ftp"))
        System.IO.File.WriteAllText(file, "uploaded content")
        ' The form is shown before any test runs, so its controls are visible when the tests call
        ' PerformClick on its buttons.
        frm.Show()
    End Sub

    Private Function Start(ByVal args As String) As Process
        Dim psi As New ProcessStartInfo("/usr/bin/python3", args)
        psi.UseShellExecute = False
        psi.RedirectStandardInput = True
        psi.RedirectStandardOutput = True
        psi.RedirectStandardError = True
        Dim p As Process = Process.Start(psi)
        servers.Add(p)
        Return p
    End Function

    Private Function StartFtp() As Integer
        ' Port 0 lets the system pick a free port, and -w allows writes. The port the server
        ' actually got is read from its startup line on standard error.
        Dim p As Process = Start("-m pyftpdlib -i 127.0.0.1 -p 0 -w -d " & dir & "/ftp -u tester -P secret")
        Dim line As String = p.StandardError.ReadLine()
        ' Log lines before the startup line are skipped, because only the startup line holds the
        ' listening address.
        Do Until line.Contains(">>> starting")
            line = p.StandardError.ReadLine()
        Loop
        ' The rest of standard error is drained in the background, so the server never stalls
        ' writing to a pipe that nobody reads.
        Task.Run(Function() p.StandardError.ReadToEnd())
        ' The port is taken from the fourth colon-separated field, cut at the first comma. This
        ' only works if the line has exactly three colons before the port digits.
        Return Integer.Parse(line.Split(":"c)(3).Split(","c)(0))
    End Function

    ' http_receiver.py writes each request it gets as <dir>/<name>N.txt.
    Private Function StartHttp(ByVal name As String) As Integer
        ' The receiver's first line on standard output is taken as its port. Nothing else is read
        ' from that output afterwards.
        Return Integer.Parse(Start(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "http_receiver.py") & " " & dir & " " & name).StandardOutput.ReadLine())
    End Function

    Private Function Upload() As String
        frm.btnUpload.PerformClick()
        ' The status label is read as soon as the click returns, so each test relies on the upload
        ' handler setting it before it returns.
        Return frm.lblStatus.Text
    End Function

    ' Clicks an Add button and fills in the AddItemDlg it opens.
    Private Sub Add(ByVal button As Button, ByVal name As String, ByVal value As String)
        ' The handler is declared as Nothing first so the lambda can refer to itself when it
        ' unhooks from Idle.
        Dim fill As EventHandler = Nothing
        fill = Sub(s, e)
                   For Each f As Form In Application.OpenForms
                       Dim dlg As AddItemDlg = TryCast(f, AddItemDlg)
                       If dlg IsNot Nothing AndAlso dlg.Visible Then
                           ' The handler unhooks before filling in the dialog, so it acts on only
                           ' one dialog per Add call.
                           RemoveHandler Application.Idle, fill
                           dlg.txtName.Text = name
                           dlg.txtValue.Text = value
                           dlg.btnOK.PerformClick()
                           Return
                       End If
                   Next
               End Sub
        ' The handler is hooked before the click so that it can run on Idle while the click is
        ' still busy with the dialog.
        AddHandler Application.Idle, fill
        button.PerformClick()
    End Sub

    Private Sub UseHttp(ByVal port As Integer)
        frm.rdoHTTP.Checked = True
        ' The path in the address shows up in the request line, which
        ' HttpUploadPostsFieldsHeaderAndFile checks.
        frm.txtAddress.Text = "127.0.0.1/upload"
        frm.udPort.Value = port
        frm.txtField.Text = "upfile"
        frm.txtFile.Text = file
        frm.txtRemote.Text = "remote.txt"
    End Sub

    <Fact>
    Public Sub FtpUploadStoresTheFile()
        frm.txtAddress.Text = "127.0.0.1"
        frm.udPort.Value = StartFtp()
        frm.txtAccountName.Text = "tester"
        frm.txtPassword.Text = "secret"
        frm.txtFile.Text = file
        frm.txtRemote.Text = "in/passive.txt"
        frm.chkPassiveMode.Checked = True
        Assert.Equal("Result: OK", Upload())
        Assert.Equal("uploaded content", System.IO.File.ReadAllText(Path.Combine(dir, "ftp/in/passive.txt")))

        ' The second upload goes to the same server in active mode and writes to a different
        ' remote name.
        frm.chkPassiveMode.Checked = False
        frm.txtRemote.Text = "active.txt"
        Assert.Equal("Result: OK", Upload())
        Assert.Equal("uploaded content", System.IO.File.ReadAllText(Path.Combine(dir, "ftp/active.txt")))
    End Sub

    <Fact>
    Public Sub HttpUploadPostsFieldsHeaderAndFile()
        UseHttp(StartHttp("req"))
        Add(frm.btnAdd, "title", "Report")
        Add(frm.btnAdd, "year", "2024")
        Add(frm.btnHeaderAdd, "X-Upload-Token", "abc123")
        Assert.Equal("Result: OK", Upload())
        Dim req As String = System.IO.File.ReadAllText(Path.Combine(dir, "req0.txt"))
        Assert.StartsWith("POST /upload HTTP/1.1", req)
        Assert.Contains(vbLf & "X-Upload-Token: abc123" & vbLf, req)
        Assert.Contains(vbLf & "Part title: Report" & vbLf, req)
        Assert.Contains(vbLf & "Part year: 2024" & vbLf, req)
        Assert.Contains(vbLf & "Part upfile file remote.txt: uploaded content", req)
        ' Entries added as headers must not also be sent as form parts.
        Assert.DoesNotContain("Part X-Upload-Token", req)
    End Sub

    <Fact>
    Public Sub HttpUploadGoesThroughTheProxySetInTheForm()
        Dim port As Integer = StartHttp("req")
        UseHttp(port)
        frm.chkUseProxy.Checked = True
        ' Turning off the default proxy settings makes the upload use the proxy fields filled in
        ' below.
        frm.chkUseDefProxySet.Checked = False
        frm.txtProxyAddress.Text = "127.0.0.1"
        frm.udProxyPort.Value = StartHttp("proxy")
        frm.txtProxyUser.Text = "pu"
        frm.txtProxyPassword.Text = "pp"
        Assert.Equal("Result: OK", Upload())
        Dim via As String = System.IO.File.ReadAllText(Path.Combine(dir, "proxy0.txt"))
        ' The proxy sees an absolute URL that carries the receiver's port. It also gets Basic
        ' credentials built from the proxy user and password.
        Assert.StartsWith("POST http://127.0.0.1:" & port & "/upload HTTP/1.1", via)
        Assert.Contains("Proxy-Authorization: Basic " & Convert.ToBase64String(Encoding.ASCII.GetBytes("pu:pp")), via)
        ' req0 on the receiver shows that the request reached it through the proxy.
        Assert.Contains(vbLf & "Part upfile file remote.txt: uploaded content", System.IO.File.ReadAllText(Path.Combine(dir, "req0.txt")))
    End Sub

    <Fact>
    Public Sub FailedUploadsShowTheLibraryErrorText()
        frm.txtAddress.Text = "127.0.0.1"
        frm.udPort.Value = StartFtp()
        frm.txtAccountName.Text = "tester"
        frm.txtPassword.Text = "wrong"
        frm.txtFile.Text = file
        Assert.Equal("Result: Login denied", Upload())

        frm.txtFile.Text = Path.Combine(dir, "missing.txt")
        Assert.Equal("Result: Cannot open the file", Upload())

        ' A free port is borrowed and then released, so nothing is listening there when the upload
        ' tries to connect.
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        UseHttp(CType(l.LocalEndpoint, IPEndPoint).Port)
        l.Stop()
        Assert.Equal("Result: Couldn't connect to server", Upload())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The servers are killed and awaited before the folder is deleted.
        frm.Dispose()
        For Each p As Process In servers
            p.Kill()
            p.WaitForExit()
        Next
        Directory.Delete(dir, True)
    End Sub
End Class
