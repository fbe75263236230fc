' The MDI main window with the menus and toolbar.
Public Class frmMain

    ''' <summary>
    ''' Every menu command below is bound to these same instances, so a sequence such as Init, then
    ''' Open, then Scan runs against one object for the life of the window.
    ''' </summary>
    Private m_TwainScaner As TwainScaner
    Private m_WiaScaner As WiaScaner
    Private m_Caller As Caller

    Public Sub New()
        '
        ' Required for Windows Form Designer support
        '
        InitializeComponent()

        ' Both wrappers are handed the same txtLog control and this form.
        m_TwainScaner = New TwainScaner(txtLog, Me)
        m_WiaScaner = New WiaScaner(txtLog, Me)
        m_Caller = New Caller(True)
    End Sub

    ''' <summary>
    ''' The main entry point for the application.
    ''' </summary>
    <STAThread()> _
    Shared Sub Main()
        ' Application.Run shows the form and runs the message loop on this thread until the form
        ' closes; only then does Main return.
        Application.Run(New frmMain())
    End Sub

    Private Sub mnuFileExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileExit.Click
        ' Application.Exit closes every open form, MDI children included, and ends the message
        ' loop started in Main.
        Application.Exit()
    End Sub

    Private Sub mnuSys_Exit_Click(ByVal sender As Object, ByVal e As EventArgs)
        Application.Exit()
    End Sub

    Private Sub mnuSys_Show_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Only a minimized window is restored; a maximized or normal window is left as it is.
        If WindowState = FormWindowState.Minimized Then
            WindowState = FormWindowState.Normal
        End If
    End Sub

    ''' <summary>
    ''' Passing Me as the owner makes the About box modal to the main window, and ShowDialog
    ''' returns only after it closes.
    ''' </summary>
    Private Sub DoShowAbout()
        Dim frm As New frmAbout()
        frm.ShowDialog(Me)
    End Sub

    Private Sub mnuHelp_About_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHelp_About.Click
        DoShowAbout()
    End Sub

    Private Sub mnuSys_About_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        DoShowAbout()
    End Sub

    ''' <summary>
    ''' Each new document is an MDI child of this form, which works only because IsMdiContainer
    ''' is set to True in InitializeComponent. Any failure while creating or showing the window
    ''' is reported in an error box rather than thrown.
    ''' </summary>
    Private Sub mnuFile_New_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFile_New.Click
        Try
            Dim frm As New frmChild()
            frm.MdiParent = Me
            frm.Show()
        Catch ex As Exception
            Common.ErrorBox(Me, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Every TWAIN and WIA menu handler follows one pattern: it wraps a method of the matching
    ''' scanner instance in a Caller.DemoFunc delegate and passes it, with this form, to
    ''' m_Caller.CallDemoFunc. Any change to how the demo calls are run therefore belongs in Caller,
    ''' not in each handler.
    ''' </summary>
    Private Sub mnuTwain_CreateObj_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTwain_CreateObj.Click
        m_Caller.CallDemoFunc(Me, New Caller.DemoFunc(AddressOf m_TwainScaner.Init))
    End Sub

    Private Sub mnuTwain_DS_SelDef_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTwain_DS_SelDef.Click
        m_Caller.CallDemoFunc(Me, New Caller.DemoFunc(AddressOf m_TwainScaner.SelectDefaultDataSource))
    End Sub

    Private Sub mnuTwain_DS_Open_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTwain_DS_Open.Click
        m_Caller.CallDemoFunc(Me, New Caller.DemoFunc(AddressOf m_TwainScaner.OpenDataSource))
    End Sub

    Private Sub mnuTwain_DS_Close_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTwain_DS_Close.Click
        m_Caller.CallDemoFunc(Me, New Caller.DemoFunc(AddressOf m_TwainScaner.CloseDataSource))
    End Sub

    Private Sub mnuTwain_DS_SelSrcUI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTwain_DS_SelSrcUI.Click
        m_Caller.CallDemoFunc(Me, New Caller.DemoFunc(AddressOf m_TwainScaner.SelectDataSourceUI))
    End Sub

    Private Sub mnuTwain_DS_BrowseSel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTwain_DS_BrowseSel.Click
        m_Caller.CallDemoFunc(Me, New Caller.DemoFunc(AddressOf m_TwainScaner.SelectDataSourceByID))
    End Sub

    Private Sub mnuTwain_DS_GetSrcNum_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTwain_DS_GetSrcNum.Click
        ' This command is also reached from toolbar button 6.
        m_Caller.CallDemoFunc(Me, New Caller.DemoFunc(AddressOf m_TwainScaner.GetNumberOfSources))
    End Sub

    Private Sub mnuTwain_ScanUI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTwain_ScanUI.Click
        m_Caller.CallDemoFunc(Me, New Caller.DemoFunc(AddressOf m_TwainScaner.ScanUI))
    End Sub

    Private Sub mnuTwain_Scan_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTwain_Scan.Click
        ' ScanUI and Scan are separate commands, reachable both from the menu and from toolbar
        ' buttons 3 and 4.
        m_Caller.CallDemoFunc(Me, New Caller.DemoFunc(AddressOf m_TwainScaner.Scan))
    End Sub

    Private Sub mnuTwain_GetOSEStat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTwain_GetOSEStat.Click
        m_Caller.CallDemoFunc(Me, New Caller.DemoFunc(AddressOf m_TwainScaner.GetOSEStat))
    End Sub

    Private Sub mnuTwain_ScanOpt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTwain_ScanOpt.Click
        ' This command is also reached from toolbar button 7.
        m_Caller.CallDemoFunc(Me, New Caller.DemoFunc(AddressOf m_TwainScaner.GetSetScanOpt))
    End Sub

    Private Sub mnuTwain_CorrectBC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTwain_CorrectBC.Click
        m_Caller.CallDemoFunc(Me, New Caller.DemoFunc(AddressOf m_TwainScaner.CorrectBrightnessContrast))
    End Sub

    Private Sub mnuTwain_DelObj_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTwain_DelObj.Click
        m_Caller.CallDemoFunc(Me, New Caller.DemoFunc(AddressOf m_TwainScaner.Uninit))
    End Sub

    ''' <summary>
    ''' The WIA commands go to m_WiaScaner, an object separate from m_TwainScaner, through the same
    ''' Caller.
    ''' </summary>
    Private Sub mnuWia_CreateObj_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWia_CreateObj.Click
        m_Caller.CallDemoFunc(Me, New Caller.DemoFunc(AddressOf m_WiaScaner.Init))
    End Sub

    Private Sub mnuWia_SelDevUI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWia_SelDevUI.Click
        m_Caller.CallDemoFunc(Me, New Caller.DemoFunc(AddressOf m_WiaScaner.SelectDataSourceUI))
    End Sub

    Private Sub mnuWia_SelDevbyID_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWia_SelDevbyID.Click
        m_Caller.CallDemoFunc(Me, New Caller.DemoFunc(AddressOf m_WiaScaner.SelectDataSourceByID))
    End Sub

    Private Sub mnuWia_DoTransUI_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWia_DoTransUI.Click
        m_Caller.CallDemoFunc(Me, New Caller.DemoFunc(AddressOf m_WiaScaner.ScanUI))
    End Sub

    Private Sub mnuWia_DoTrans_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWia_DoTrans.Click
        m_Caller.CallDemoFunc(Me, New Caller.DemoFunc(AddressOf m_WiaScaner.Scan))
    End Sub

    Private Sub mnuWia_DelObj_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWia_DelObj.Click
        m_Caller.CallDemoFunc(Me, New Caller.DemoFunc(AddressOf m_WiaScaner.Uninit))
    End Sub

    Private Sub mnuFile_Save_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFile_Save.Click
        Try
            ' The cast throws if no child window is open, because ActiveMdiChild is then Nothing.
            ' It also throws if the active child is not a frmChild. Either case ends in the
            ' Catch block below and is shown as an error box instead of crashing the form.
            Dim frm As frmChild = CType(ActiveMdiChild, frmChild)
            ' SaveToFile is called on the active child only; other open children are not saved.
            frm.SaveToFile()
        Catch ex As Exception
            ' A failed save, including the case with no open child, is reported, and the main
            ' window stays open.
            Common.ErrorBox(Me, ex.Message)
        End Try
    End Sub

    Private Sub tlbMain_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tlbMain.ButtonClick
        ' The clicked button's position in tlbMain.Buttons picks the menu handler, so reordering
        ' or inserting toolbar buttons changes which command each one runs. For example, the fifth
        ' button (index 4) runs Scan. Positions with no Case, such as 2 and 5, do nothing.
        Select Case tlbMain.Buttons.IndexOf(e.Button)
            Case 0
                ' The toolbar's sender and event args are passed on unchanged; none of the called
                ' handlers reads them.
                mnuFile_New_Click(sender, e)
            Case 1
                mnuFile_Save_Click(sender, e)
            Case 3
                mnuTwain_ScanUI_Click(sender, e)
            Case 4
                mnuTwain_Scan_Click(sender, e)
            Case 6
                mnuTwain_DS_GetSrcNum_Click(sender, e)
            Case 7
                mnuTwain_ScanOpt_Click(sender, e)
        End Select
    End Sub
End Class
