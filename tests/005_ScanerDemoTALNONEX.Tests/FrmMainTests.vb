Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports ScanerDemo_TALNONEX

' Drives frmMain as the program does: its menu handlers run on the stand-in scanner
' (stubs/xcscan30); dialogs are answered as a user would, from Application.Idle.
Public Class FrmMainTests

    ''' <summary>
    ''' Instance members only, public or not; shared fields and methods are not found with these
    ''' flags.
    ''' </summary>
    Const Any As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance

    ''' <summary>
    ''' Reads a field by name from the object's runtime type, so private state such as pages,
    ''' helpers, logs and dialog text can be checked. Private fields declared on a base class are
    ''' not found this way; a missing name makes GetField return Nothing, and GetValue then fails
    ''' with a NullReferenceException.
    ''' </summary>
    Private Shared Function [Get](ByVal o As Object, ByVal field As String) As Object
        Return o.GetType().GetField(field, Any).GetValue(o)
    End Function

    ''' <summary>
    ''' Calls a private event handler by name, with the form as sender and empty args, as a click
    ''' would. Any exception the handler throws arrives wrapped in a TargetInvocationException.
    ''' </summary>
    Private Shared Sub Menu(ByVal frm As Form, ByVal handler As String)
        frm.GetType().GetMethod(handler, Any).Invoke(frm, New Object() {frm, EventArgs.Empty})
    End Sub

    ' Runs act; the first dialog that opens meanwhile goes to answer, which closes it.
    Private Shared Sub WithDialog(ByVal act As Action, ByVal answer As Action(Of Form))
        WithDialogs(act, answer)
    End Sub

    ' Runs act; each modal dialog that opens meanwhile, the newest first, goes to the next answer.
    Private Shared Sub WithDialogs(ByVal act As Action, ByVal ParamArray answers() As Action(Of Form))
        ' Holds the dialogs already handed out. An answered dialog is never answered again on
        ' later idle events while it stays open, and the count picks the next answer.
        Dim answered As New List(Of Form)
        Dim idle As EventHandler = Sub(s, e)
                                       ' Stops once every answer is used, so later dialogs are
                                       ' left to the code under test.
                                       If answered.Count = answers.Length Then Return
                                       ' Application.Idle fires from the message loop a modal
                                       ' dialog runs, so this sees the dialog while act is still
                                       ' blocked in ShowDialog. The last matching open form is
                                       ' taken as the newest.
                                       Dim dlg As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso Not answered.Contains(f))
                                       If dlg Is Nothing Then Return
                                       answered.Add(dlg)
                                       ' After the Add, Count - 1 is this dialog's position: the
                                       ' first dialog seen gets answers(0), the second answers(1).
                                       answers(answered.Count - 1)(dlg)
                                   End Sub
        AddHandler Application.Idle, idle
        Try
            act()
        Finally
            ' Removed in Finally so that a failing act leaves no handler behind to answer the
            ' dialogs of later tests.
            RemoveHandler Application.Idle, idle
        End Try
    End Sub

    ' The text of the message box act shows ("" if none).
    Private Shared Function MessageOf(ByVal act As Action) As String
        Dim text As String = ""
        WithDialog(act, Sub(dlg)
                            ' msgbox_text is read from the message box form itself. If act shows
                            ' no dialog, this never runs and "" is returned.
                            text = CStr([Get](dlg, "msgbox_text"))
                            dlg.Close()
                        End Sub)
        Return text
    End Function

    ''' <summary>
    ''' The page bitmap a child keeps; it is Nothing when the child holds no scan, as the last test
    ''' checks.
    ''' </summary>
    Private Shared Function Page(ByVal child As Form) As Bitmap
        Return CType([Get](child, "m_Bitmap"), Bitmap)
    End Function

    Private Shared Function Start() As frmMain
        Dim frm As New frmMain()
        ' Shown so the form has a window and its MDI children open inside it, as in the program.
        frm.Show()
        Return frm
    End Function

    Private Shared Function Run(ByVal exe As String, ByVal args As String) As String
        Dim psi As New ProcessStartInfo(exe, args) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p As Process = Process.Start(psi)
            ' Output is read to the end before waiting, so a tool that writes more than the pipe
            ' buffer cannot block waiting for a reader.
            Dim s As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return s
        End Using
    End Function

    <Fact>
    Public Sub TwainScanShowsThePageInAChildWindow()
        Using frm As frmMain = Start()
            ' The object must be created first; without it, the scan handler shows a message
            ' instead, as the last test checks.
            Menu(frm, "mnuTwain_CreateObj_Click")
            Menu(frm, "mnuTwain_Scan_Click")
            Dim child As frmChild = Assert.IsType(Of frmChild)(Assert.Single(frm.MdiChildren))
            Assert.True(child.Visible)
            Dim pg As Bitmap = Page(child)
            Assert.Same(pg, child.pictureBox.Image)
            ' Letter at 100 dpi: black border, red at the left of the colour band on top.
            Assert.Equal(New Size(850, 1100), pg.Size)
            Assert.Equal(Color.Black.ToArgb(), pg.GetPixel(5, 5).ToArgb())
            Dim c As Color = pg.GetPixel(40, 100)
            Assert.True(c.R > 200 AndAlso c.G < 60 AndAlso c.B < 60, c.ToString())
        End Using
    End Sub

    <Fact>
    Public Sub WiaTransferShowsProgressThenThePage()
        Using frm As frmMain = Start()
            Menu(frm, "mnuWia_CreateObj_Click")
            Menu(frm, "mnuWia_DoTrans_Click")
            Dim child As frmChild = Assert.IsType(Of frmChild)(Assert.Single(frm.MdiChildren))
            Assert.Equal(New Size(850, 1100), Page(child).Size)
            ' The progress form is reached through the WIA scanner object; after the transfer it
            ' holds its full value of 100 but is hidden.
            Dim progress As frmProgress = CType([Get]([Get](frm, "m_WiaScaner"), "m_ProgressForm"), frmProgress)
            Assert.Equal(100, progress.prgScan.Value)
            Assert.False(progress.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub SaveWritesTheActivePageToPdf()
        ' A unique name per run; the image folder below takes the same name without .pdf.
        Dim file As String = Path.Combine(Path.GetTempPath(), "scanerdemo005_" & Guid.NewGuid().ToString("N") & ".pdf")
        Dim dir As String = Path.Combine(Path.GetTempPath(), Path.GetFileNameWithoutExtension(file))
        Using frm As frmMain = Start()
            Menu(frm, "mnuTwain_CreateObj_Click")
            Menu(frm, "mnuTwain_ScanUI_Click")
            Dim child As frmChild = CType(frm.MdiChildren(0), frmChild)
            child.Activate()
            ' The save dialog answered with the file name, as the user types it.
            child.saveDlg.FileName = file
            ' The save handler opens the save dialog, and its accept button takes the preset file
            ' name.
            WithDialog(Sub() Menu(frm, "mnuFile_Save_Click"), Sub(dlg) dlg.AcceptButton.PerformClick())

            Dim info As String = Run("pdfinfo", file)
            Assert.Matches("Pages:\s+1\n", info)
            ' 612 x 792 pt is 8.5 x 11 in at 72 pt per inch, the page size of the 850 x 1100 pixel
            ' scan at 100 dpi.
            Assert.Contains("612 x 792 pts", info)
            ' The image in the file holds the scanned pixels.
            Directory.CreateDirectory(dir)
            ' With the prefix dir/im, the first image extracted is written as im-000.png.
            Run("pdfimages", "-png """ & file & """ """ & dir & "/im""")
            Using img As New Bitmap(Path.Combine(dir, "im-000.png"))
                Dim pg As Bitmap = Page(child)
                Assert.Equal(pg.Size, img.Size)
                ' The points lie on the border, across the colour band on top, in the body and
                ' near the bottom of the page.
                For Each p As Point In {New Point(5, 5), New Point(40, 100), New Point(425, 100), New Point(800, 100), New Point(300, 600), New Point(425, 1050)}
                    Assert.Equal(pg.GetPixel(p.X, p.Y).ToArgb(), img.GetPixel(p.X, p.Y).ToArgb())
                Next
            End Using
        End Using
        System.IO.File.Delete(file)
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub SaveThatCannotWriteTheFileSaysSo()
        Using frm As frmMain = Start()
            Menu(frm, "mnuTwain_CreateObj_Click")
            Menu(frm, "mnuTwain_Scan_Click")
            Dim child As frmChild = CType(frm.MdiChildren(0), frmChild)
            child.Activate()
            ' A folder no file can be created in.
            child.saveDlg.FileName = "/proc/scanerdemo005.pdf"
            Dim text As String = ""
            Dim saved As Boolean = True
            ' The save dialog opens first and is accepted; the message box it leads to is then the
            ' newest unanswered dialog and gets the second answer. SaveToFile is called directly
            ' so its result can be checked.
            WithDialogs(Sub() saved = child.SaveToFile(),
                        Sub(dlg) dlg.AcceptButton.PerformClick(),
                        Sub(dlg)
                            text = CStr([Get](dlg, "msgbox_text"))
                            dlg.Close()
                        End Sub)
            Assert.Equal("Can't write pdf file!", text)
            Assert.False(saved)
        End Using
    End Sub

    <Fact>
    Public Sub PalettedPageShowsThePaletteColours()
        ' An 8-bit gray page, 4 x 2 pixels, top-down: header, 256 gray entries, rows of index values.
        Dim dib(40 + 1024 + 8 - 1) As Byte
        ' In the standard BITMAPINFOHEADER layout: size 40, width 4, height -2 (negative means
        ' top-down). Then 8 << 16 Or 1 packs planes 1 into the low 16 bits and 8 bits per pixel
        ' into the high 16 bits of a little-endian Int32. No compression and 8 bytes of pixels
        ' follow, then four zero fields.
        Dim hdr() As Integer = {40, 4, -2, 8 << 16 Or 1, 0, 8, 0, 0, 0, 0}
        Buffer.BlockCopy(hdr, 0, dib, 0, 40)
        For i As Integer = 0 To 255
            ' Each palette entry is blue, green, red and a reserved byte; equal values make entry
            ' i the gray level i.
            dib(40 + i * 4) = CByte(i)
            dib(40 + i * 4 + 1) = CByte(i)
            dib(40 + i * 4 + 2) = CByte(i)
        Next
        ' A row of 4 one-byte pixels is already a multiple of 4 bytes, so no padding follows it.
        Dim px() As Byte = {0, 60, 130, 200, 255, 250, 100, 10}
        Array.Copy(px, 0, dib, 40 + 1024, 8)
        Dim p As IntPtr = Marshal.AllocHGlobal(dib.Length)
        Marshal.Copy(dib, 0, p, dib.Length)
        Using child As New frmChild()
            child.Initialize(0, p, dib.Length)
            ' The block is freed before the pixels are checked, so the test passes only when
            ' Initialize has copied the DIB into its bitmap.
            Marshal.FreeHGlobal(p)
            Dim pg As Bitmap = Page(child)
            For k As Integer = 0 To 7
                ' Index k lies at column k Mod 4, row k \ 4: k = 5 is pixel (1, 1) with value 250,
                ' which must come out as gray 250.
                Assert.Equal(Color.FromArgb(px(k), px(k), px(k)).ToArgb(), pg.GetPixel(k Mod 4, k \ 4).ToArgb())
            Next
        End Using
    End Sub

    <Fact>
    Public Sub PagesAtAddressesAboveFourGigabytesAreForwarded()
        ' The callbacks only pass the block on; it is not read here. Its address has zero low 32 bits.
        Dim block As New IntPtr(&H100000000L)
        Dim got As New List(Of IntPtr)
        ' One handler is attached to both helpers, so got lists the WIA page first, then the TWAIN
        ' one.
        Dim handler As New ScanerCallbackManager.ScanerMsgEventHandler(Sub(s, e) got.Add(e.data))
        Dim wia As New WiaHelper(False, Nothing, Nothing)
        AddHandler wia.ScanerMsg, handler
        ' The callbacks are shared methods and take no helper, yet the events of the helpers
        ' created here are expected to fire.
        WiaCallbackClass.CallbackFunc_GetData(0, block, 100)
        Dim twain As New TwainHelper(False, Nothing, Nothing)
        AddHandler twain.ScanerMsg, handler
        TwainCallbackClass.CallbackFunc(0, block, 100)
        ' IntPtr equality compares the full 64-bit value, so each forwarded address must keep its
        ' high bits.
        Assert.Equal({block, block}, got.ToArray())
    End Sub

    <Fact>
    Public Sub WiaDevicesAreListedAndFailuresReported()
        Using frm As frmMain = Start()
            Menu(frm, "mnuWia_CreateObj_Click")
            ' m_helper sits inside the WIA scanner object that the create handler builds.
            Dim helper As WiaHelper = CType([Get]([Get](frm, "m_WiaScaner"), "m_helper"), WiaHelper)
            Dim num As Integer
            Dim devices() As WIA_Def.WIA_Device_Information = Nothing
            ' The count comes back through the ByRef argument and sizes the list filled next.
            helper.GetDevicesNumber(num)
            helper.GetAllDevices(num, devices)
            Assert.Equal(num, devices.Length)
            Assert.Equal("Stub Scanner", devices(0).DeviceName)

            ' A resolution out of the device's range is refused, and the log says why.
            Dim ex As CommonException = Assert.Throws(Of CommonException)(Sub() helper.SetCurXYRes(5000, 5000))
            Assert.Equal("Can't set current X & Y resolution", ex.Message)
            Assert.EndsWith("WIA: Invalid Argument" & Environment.NewLine, CType([Get](helper, "m_log"), TextBox).Text)

            ' Without the object the device dialog says why and closes.
            Menu(frm, "mnuWia_DelObj_Click")
            Dim shown As New List(Of String)
            ' There are two answers: one for the message box, then one for whatever dialog is
            ' newest after it. A second dialog is recorded only if it is still visible 300 ms
            ' later, so the expected single entry shows that none stayed open.
            WithDialogs(Sub() Menu(frm, "mnuWia_SelDevbyID_Click"),
                        Sub(dlg)
                            shown.Add(CStr([Get](dlg, "msgbox_text")))
                            dlg.Close()
                        End Sub,
                        Sub(dlg)
                            ' Looked at a little later, as it may be seen while the message box is
                            ' still going; a dialog that closes itself is gone by then.
                            Dim t As New System.Windows.Forms.Timer With {.Interval = 300}
                            ' A Windows Forms timer ticks on the UI thread inside the modal loops,
                            ' so it may touch the dialog; it disposes itself on its first tick.
                            AddHandler t.Tick, Sub()
                                                   t.Dispose()
                                                   If dlg.Visible Then
                                                       shown.Add(dlg.GetType().Name)
                                                       dlg.Close()
                                                   End If
                                               End Sub
                            t.Start()
                        End Sub)
            Assert.Equal({"The object is not created"}, shown.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub OptionsSetAreReadBack()
        Using frm As frmMain = Start()
            Menu(frm, "mnuTwain_CreateObj_Click")
            ' The TWAIN helper is reached through the scanner object created above. Both option
            ' dialogs share it, so the second one reads back what the first set.
            Dim helper As TwainHelper = CType([Get]([Get](frm, "m_TwainScaner"), "m_helper"), TwainHelper)
            Dim dlg As New frmScanOpt(helper)
            dlg.Initialize()
            dlg.txtXRes.Text = "200"
            dlg.txtYRes.Text = "150"
            dlg.txtRight.Text = "4"
            dlg.txtBottom.Text = "5"
            dlg.cmbPixType.SelectedItem = "Gray"
            dlg.cmbBitDepth.SelectedItem = "8 bpp"
            ' Each set button sends its field to the device in turn, taking the value from the
            ' text boxes and lists filled above.
            For Each b As String In {"btnSetXRes", "btnSetYRes", "btnSetImgLayout", "btnSetPixType", "btnSetBitDepth"}
                Menu(dlg, b & "_Click")
            Next

            Dim again As New frmScanOpt(helper)
            again.Initialize()
            ' Left and top stay 0, and the maximum width and height come from the device, not from
            ' typed values.
            Assert.Equal({"200", "150", "0", "0", "4", "5", "Gray", "8 bpp", "8.5", "14"},
                         {again.txtXRes.Text, again.txtYRes.Text, again.txtLeft.Text, again.txtTop.Text, again.txtRight.Text, again.txtBottom.Text,
                          again.cmbPixType.Text, again.cmbBitDepth.Text, again.txtMaxWidth.Text, again.txtMaxHeight.Text})

            ' A value out of the device's range is refused with the library's reason.
            again.txtYRes.Text = "5000"
            Assert.Equal("Can't set Y resolution", MessageOf(Sub() Menu(again, "btnSetYRes_Click")))
            ' The log names the error and the TWAIN status of the failed call.
            Assert.Contains("'Twain_Err_InvalidArg': Invalid argument" & vbCrLf & "   >>> Last TWAIN call status is: TWCC_BADVALUE",
                            CType([Get](helper, "m_log"), TextBox).Text)

            ' The next scan has the new size: 4 x 5 in at 200 x 150 dpi, in gray.
            Menu(frm, "mnuTwain_Scan_Click")
            Dim pg As Bitmap = Page(frm.MdiChildren(0))
            ' 4 in x 200 dpi = 800 pixels wide, and 5 in x 150 dpi = 750 pixels high.
            Assert.Equal(New Size(800, 750), pg.Size)
            Dim c As Color = pg.GetPixel(40, 60)
            ' Equal R, G and B show that the gray pixel type was used.
            Assert.True(c.R = c.G AndAlso c.G = c.B, c.ToString())
        End Using
    End Sub

    <Fact>
    Public Sub CommandsBeforeTheObjectExistsOrAfterDeleteSayWhy()
        Using frm As frmMain = Start()
            ' Each refused command shows one message box, which MessageOf closes and returns.
            Assert.Equal("You must create TWAIN object before using", MessageOf(Sub() Menu(frm, "mnuTwain_Scan_Click")))
            Assert.Equal("You must create WIA object before using", MessageOf(Sub() Menu(frm, "mnuWia_DoTrans_Click")))
            Menu(frm, "mnuWia_CreateObj_Click")
            Menu(frm, "mnuWia_DelObj_Click")
            ' After a delete, the menu gives a different reason than before the object was
            ' created.
            Assert.Equal("The object is not created", MessageOf(Sub() Menu(frm, "mnuWia_DoTrans_Click")))
            ' File New opens an empty child, so the save that follows has no page to write.
            Assert.Equal("There is no data to save!", MessageOf(Sub()
                                                                     Menu(frm, "mnuFile_New_Click")
                                                                     Menu(frm, "mnuFile_Save_Click")
                                                                 End Sub))
            ' No refused command left a page behind in any child.
            Assert.DoesNotContain(frm.MdiChildren, Function(c) Page(c) IsNot Nothing)
        End Using
    End Sub
End Class
