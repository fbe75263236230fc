' Runs a single file upload over FTP or HTTP from a form. The radio buttons store the chosen
' service in m_nType, and the check-box handlers cascade through ShowFtp, ShowProxyServer and
' ShowDefProxySettings so that only the inputs that apply stay enabled. On Upload, DoUpload copies
' the form into NetLib server and proxy structures and calls init, the HTTP field and header
' setters, add-file, send and free in that order, returning the first nonzero code.
' btnUpload_Click turns that code into status text. The constructor also adds an About entry to
' the window menu, which WndProc picks up.
Imports System.Runtime.InteropServices
Public Class Form1

    Private Declare Function GetSystemMenu Lib "user32.dll" (ByVal hwnd As Integer, ByVal bRevert As Integer) As Integer
    Private Declare Function AppendMenu Lib "user32.dll" (ByVal hMenu As Integer, ByVal wFlags As Integer, ByVal IDNewItem As Integer, ByVal lpNewItem As String) As Integer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'About
        Dim hSysMenu As Integer
        hSysMenu = GetSystemMenu(Me.Handle.ToInt32, 0)
        ' Two items are appended to the window menu; the second has command ID &H29A, which
        ' WndProc matches to open the About dialog.
        AppendMenu(hSysMenu, &HA00, 0, "")
        AppendMenu(hSysMenu, 0, &H29A, "About...")

        'Add any initialization after the InitializeComponent() call

    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' The base class handles the message first, so the menu's normal commands still work; the
        ' About dialog opens only afterwards, for the custom ID.
        MyBase.WndProc(m)
        If m.Msg = &H112 Then     ' WM_SYSCOMMAND
            If (m.WParam.ToInt32 = &H29A) Then
                Dim dlg As New frmAbout
                dlg.ShowDialog(Me)
            End If
        End If
    End Sub

    Private m_nType As NetLib.NXC_Services

    'display FTP on form
    Private Sub ShowFtp(ByVal bEnable As Boolean)
        chkPassiveMode.Enabled = bEnable
        lblField.Enabled = Not bEnable
        txtField.Enabled = Not bEnable
        chkUseProxy.Enabled = Not bEnable
        ' In FTP mode this passes False, so every proxy control is disabled whatever the check
        ' boxes say; in HTTP mode the proxy controls follow chkUseProxy.
        ShowProxyServer(Not bEnable)
    End Sub

    'display default browser proxy settings
    Private Sub ShowDefProxySettings(ByVal bEnable As Boolean)
        lblProxyAddress.Enabled = bEnable
        txtProxyAddress.Enabled = bEnable
        lblProxyPort.Enabled = bEnable
        udProxyPort.Enabled = bEnable
    End Sub

    'display proxy server options
    Private Sub ShowProxyServer(ByVal bEnable As Boolean)
        ' Each proxy control needs both bEnable and chkUseProxy. For example, with HTTP selected,
        ' the proxy box checked and default settings checked, user and password are enabled while
        ' address and port are disabled.
        chkUseDefProxySet.Enabled = bEnable And chkUseProxy.Checked
        lblProxyUser.Enabled = bEnable And chkUseProxy.Checked
        txtProxyUser.Enabled = bEnable And chkUseProxy.Checked
        lblProxyPassword.Enabled = bEnable And chkUseProxy.Checked
        txtProxyPassword.Enabled = bEnable And chkUseProxy.Checked

        ShowDefProxySettings(bEnable And Not chkUseDefProxySet.Checked And chkUseProxy.Checked)
    End Sub

    Private Sub rdoFTP_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles rdoFTP.CheckedChanged
        ShowFtp(True)
        m_nType = NetLib.NXC_Services.Service_FTP
    End Sub

    Private Sub rdoHTTP_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles rdoHTTP.CheckedChanged
        ShowFtp(False)
        m_nType = NetLib.NXC_Services.Service_HTTP
    End Sub

    'HTTP form parameter
    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles btnAdd.Click
        Dim dlgItem As New AddItemDlg("Name", "Value")

        If System.Windows.Forms.DialogResult.OK = dlgItem.ShowDialog(Me) Then
            Dim pItem As ListViewItem
            pItem = lstForm.Items.Add(dlgItem.ItemName)
            pItem.SubItems.Add(dlgItem.ItemValue)
        End If
    End Sub

    'HTTP form parameter
    Private Sub btnRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles btnRemove.Click
        If lstForm.SelectedItems.Count > 0 Then
            ' Only the first selected row is removed, even when several are selected.
            lstForm.Items.RemoveAt(lstForm.SelectedItems(0).Index)
        End If
    End Sub

    Private Sub btnHeaderAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles btnHeaderAdd.Click
        Dim dlgItem As New AddItemDlg("Header", "Value")

        If System.Windows.Forms.DialogResult.OK = dlgItem.ShowDialog(Me) Then
            Dim pItem As ListViewItem
            pItem = lstHttpHeaders.Items.Add(dlgItem.ItemName)
            pItem.SubItems.Add(dlgItem.ItemValue)
        End If
    End Sub

    Private Sub btnHeaderRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles btnHeaderRemove.Click
        If lstHttpHeaders.SelectedItems.Count > 0 Then
            lstHttpHeaders.Items.RemoveAt(lstHttpHeaders.SelectedItems(0).Index)
        End If
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles btnBrowse.Click
        If System.Windows.Forms.DialogResult.OK = openFileDlg.ShowDialog(Me) Then
            txtFile.Text = openFileDlg.FileName()
        End If
    End Sub

    ''' <summary>
    ''' Appends to ret rather than replacing it, stopping at the first zero byte or at the array's
    ''' end; each byte becomes the character with that code (0 to 255).
    ''' </summary>
    Sub Bytes2StringA(ByRef ret As String, ByVal bytes() As Byte)
        Dim i As Integer = 0
        Do Until i > (bytes.Length - 1)
            If bytes(i) = 0 Then Exit Do
            ret = ret & ChrW(bytes(i))
            i += 1
        Loop
    End Sub

    ''' <summary>
    ''' The caller's array is filled in place, and the bytes past the text stay zero, ending the
    ''' string. Text longer than the array throws IndexOutOfRangeException, and a character above
    ''' 255 makes Convert.ToByte throw OverflowException.
    ''' </summary>
    Sub String2BytesA(ByVal arr() As Byte, ByVal text As String)
        Dim i As Integer = 0
        Do Until i > (text.Length - 1)
            arr(i) = Convert.ToByte(text.Chars(i))
            i += 1
        Loop
    End Sub

    Private Function DoUpload() As Integer

        Dim lErr As Integer
        Dim lID As Integer = 0
        Dim i As Integer
        Dim lItems As Integer
        Dim lHeaders As Integer
        Dim lFlags As Integer

        Dim PrxType As NetLib.NXC_ProxyTypes
        Dim svrinf As New NetLib.NXC_ServerInfoA
        Dim prxinf As New NetLib.NXC_ProxyInfoA
        svrinf.dwSize = Marshal.SizeOf(svrinf)
        prxinf.dwSize = Marshal.SizeOf(prxinf)

        ' Direct stays the proxy type unless HTTP with a proxy is chosen below; the proxy buffers
        ' then stay all zero.
        PrxType = NetLib.NXC_ProxyTypes.ProxyType_Direct

        lFlags = 0

        'Server info
        ReDim svrinf.szServerAddress(256)
        ' ReDim x(128) gives 129 elements, so 128 characters plus a terminating zero fit; the
        ' address buffers hold 256 plus the terminator.
        ReDim svrinf.szUser(128)
        ReDim svrinf.szPassword(128)
        ReDim prxinf.szServerAddress(256)
        ReDim prxinf.szUser(128)
        ReDim prxinf.szPassword(128)

        'Server address
        String2BytesA(svrinf.szServerAddress, txtAddress.Text)

        'Server port
        svrinf.nPort = CInt(udPort.Value)

        'Account name
        String2BytesA(svrinf.szUser, txtAccountName.Text)

        'Password
        String2BytesA(svrinf.szPassword, txtPassword.Text)

        'Servicetype
        svrinf.serviceType = NetLib.NXC_Services.Service_FTP
        ' Any service other than FTP is sent as HTTP, so proxy settings apply only to HTTP and
        ' passive mode only to FTP.
        If m_nType <> NetLib.NXC_Services.Service_FTP Then
            svrinf.serviceType = NetLib.NXC_Services.Service_HTTP
            'Proxy
            If chkUseProxy.Checked Then
                If chkUseDefProxySet.Checked Then
                    ' With the browser's default settings chosen, the typed address and port are
                    ' still copied below, even though their controls are disabled.
                    PrxType = NetLib.NXC_ProxyTypes.ProxyType_PreConfig
                Else
                    PrxType = NetLib.NXC_ProxyTypes.ProxyType_Proxy
                End If
                'Proxy address
                String2BytesA(prxinf.szServerAddress, txtProxyAddress.Text)

                'Proxy port
                prxinf.nPort = CInt(udProxyPort.Value)

                'Proxy account
                String2BytesA(prxinf.szUser, txtProxyUser.Text)

                'Proxy password
                String2BytesA(prxinf.szPassword, txtProxyPassword.Text)
            End If
        Else
            'Passive mode
            If chkPassiveMode.Checked Then
                lFlags = lFlags Or NetLib.NXC_xTPSendFlags.SFlag_FTP_PassiveMode
            End If
        End If

        ' Every later call uses lID. If init fails, the function returns at once without calling
        ' NXC_xTP_Free.
        lErr = NetLib.NXC_xTP_Init(lID, svrinf, PrxType, prxinf)
        If (lErr <> 0) Then
            Return lErr
        End If

        If m_nType <> NetLib.NXC_Services.Service_FTP Then
            'Formparameters
            i = 0
            ' An empty list gives -1, so the loop body never runs.
            lItems = lstForm.Items.Count - 1
            Do While i <= lItems
                ' SubItems(1) exists because the add handlers always add a value subitem.
                lErr = NetLib.NXC_xTP_SetFieldA(lID, lstForm.Items(i).Text, _
                    lstForm.Items(i).SubItems(1).Text)
                ' From here on, any failure jumps to UL_RET, so once init has succeeded the handle
                ' is freed exactly once and the failing code is returned.
                If lErr <> 0 Then GoTo UL_RET
                i = i + 1
            Loop

            'Headers
            i = 0
            lHeaders = lstHttpHeaders.Items.Count - 1
            Do While i <= lHeaders
                lErr = NetLib.NXC_xTP_SetHeaderA(lID, lstHttpHeaders.Items(i).Text, _
                    lstHttpHeaders.Items(i).SubItems(1).Text)
                If lErr <> 0 Then GoTo UL_RET
                i = i + 1
            Loop

        End If

        'File
        lErr = NetLib.NXC_xTP_AddFileA(lID, txtField.Text, txtFile.Text, txtRemote.Text)
        If lErr = 0 Then
            'Send
            lErr = NetLib.NXC_xTP_Send(lID, lFlags)
        End If
UL_RET:
        NetLib.NXC_xTP_Free(lID)
        Return lErr
    End Function

    Private Sub btnUpload_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles btnUpload.Click
        Dim nErr As Integer
        Dim nStrLen As Integer
        Dim sTemp As String

        'Start upload
        nErr = DoUpload()

        'Get errorstring
        Dim arr() As Byte = Nothing
        ' The first call passes no buffer and size 0; its result sizes the buffer for the second
        ' call.
        nStrLen = NetLib.NXC_Err_FormatErrorCode(nErr, arr, 0)

        'Write result
        lblStatus.Text = "Result: "
        If nStrLen > 0 Then
            ' ReDim arr(n + 1) gives n + 2 bytes, which leaves a zero after the text so that
            ' Bytes2StringA stops there.
            ReDim arr(nStrLen + 1)
            NetLib.NXC_Err_FormatErrorCode(nErr, arr, nStrLen)
            sTemp = ""
            Bytes2StringA(sTemp, arr)
            lblStatus.Text = lblStatus.Text & sTemp
        Else
            If nErr = 0 Then
                lblStatus.Text = lblStatus.Text & "OK"
            Else
                ' This replaces the "Result: " prefix instead of appending to it; for example,
                ' nErr = 255 shows "Error 0xFF".
                lblStatus.Text = String.Format("Error 0x{0:X}", nErr)
            End If
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub chkUseProxy_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles chkUseProxy.CheckedChanged
        ShowProxyServer(chkUseProxy.Checked)
    End Sub

    Private Sub chkUseDefProxySet_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles chkUseDefProxySet.CheckedChanged
        ShowDefProxySettings(Not chkUseDefProxySet.Checked)
    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles MyBase.Load
        ' The default-settings box is checked before FTP is selected, so the proxy address and
        ' port start disabled when HTTP is later chosen. Selecting FTP raises
        ' rdoFTP_CheckedChanged, which sets m_nType and the initial layout.
        chkUseDefProxySet.Checked = True
        rdoFTP.Checked = True
    End Sub

End Class
