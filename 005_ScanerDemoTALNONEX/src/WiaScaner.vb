' Adapts WiaHelper to a form-driven front end. Init creates a helper, which creates the native
' object at once, and subscribes OnScan to its ScanerMsg events. Uninit and the selection and scan
' commands first check that Init has run, showing an error box and returning otherwise. Teardown
' and UI device selection run through m_Caller, while scans call the helper directly so their
' exceptions reach the caller. Scan-complete messages open a child window with the data, and
' progress messages drive a reused progress form.
Imports System
Imports System.Windows.Forms

Public Class WiaScaner
    Implements IDisposable

    Private m_helper As WiaHelper
    Private m_parent As System.Windows.Forms.Form
    Private m_Caller As Caller
    Private m_log As System.Windows.Forms.TextBox
    Private m_IsProgressActive As Boolean
    Private m_ProgressForm As frmProgress

    Public Sub New(ByVal logWnd As System.Windows.Forms.TextBox, ByVal parent As System.Windows.Forms.Form)
        m_Caller = New Caller(False)
        m_parent = parent
        m_log = logWnd
        m_IsProgressActive = False
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        If Not m_helper Is Nothing Then
            m_helper.Dispose()
        End If

        GC.SuppressFinalize(Me)
    End Sub

    Private Function ShowErrIfNeed() As Boolean
        If m_helper Is Nothing Then
            Common.ErrorBox(m_parent, "You must create WIA object before using")
            Return True
        End If

        Return False
    End Function

    Public Sub Init()
        m_helper = New WiaHelper(True, m_parent, m_log)
        AddHandler m_helper.ScanerMsg, AddressOf OnScan
    End Sub

    ''' <summary>
    ''' Deletes only the native object; m_helper stays, so later commands pass the check and the
    ''' helper throws EmptyWIAObjectException.
    ''' </summary>
    Public Sub Uninit()
        If ShowErrIfNeed() Then
            Exit Sub
        End If

        m_Caller.CallDemoFunc(m_parent, New Caller.DemoFunc(AddressOf m_helper.DeleteWiaObject))
    End Sub

    Public Sub SelectDataSourceUI()
        If ShowErrIfNeed() Then
            Exit Sub
        End If

        m_Caller.CallDemoFunc(m_parent, New Caller.DemoFunc(AddressOf m_helper.SelectDeviceUI))
    End Sub

    Public Sub SelectDataSourceByID()
        If ShowErrIfNeed() Then
            Exit Sub
        End If

        Try
            Dim frm As New frmWiaSelDev(m_helper)
            frm.ShowDialog(m_parent)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Sub ScanUI()
        If ShowErrIfNeed() Then
            Exit Sub
        End If

        Try
            m_helper.Scan(True)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Sub Scan()
        If ShowErrIfNeed() Then
            Exit Sub
        End If

        Try
            m_helper.Scan(False)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Public Sub ShowScanForm(ByVal userdata As Integer, ByVal data As System.IntPtr, ByVal DataSize As Integer)
        Dim frm As New frmChild()
        ' The MdiParent assignment requires m_parent to be an MDI container form, and each
        ' completed transfer opens its own child window.
        frm.MdiParent = m_parent
        frm.Initialize(userdata, data, DataSize)
        frm.Show()
    End Sub

    Public Sub ShowScanProgress(ByVal PerCents As Single)
        If Not m_IsProgressActive Then
            m_IsProgressActive = True
            ' The form is created once and reused across scans.
            If m_ProgressForm Is Nothing Then
                m_ProgressForm = New frmProgress
            End If

            m_ProgressForm.Show()
        End If

        ' The incoming value is scaled by 100, so 0.5 becomes 50. Reaching 99 or more, for example
        ' 0.995 as 99.5, hides the form and clears the flag so the next progress message shows it
        ' again.
        PerCents *= 100
        Debuggi.WriteLine(PerCents.ToString())
        m_ProgressForm.SetVal(PerCents)

        If PerCents >= 99.0 Then
            m_IsProgressActive = False
            m_ProgressForm.Hide()
        End If
    End Sub

    Protected Sub OnScan(ByVal sender As Object, ByVal e As ScanerCallbackManager.ScanerCallbackEventArgs)
        ' Op codes other than these two are ignored.
        Select Case (e.op_code)
            Case ScanerCallbackManager.ScanerOperation.Operation_ScanComplete
                ShowScanForm(e.userdata, e.data, e.datasize)
            Case ScanerCallbackManager.ScanerOperation.Operation_Progress
                ShowScanProgress(e.percents)
        End Select
    End Sub
End Class
