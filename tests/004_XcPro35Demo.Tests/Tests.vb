Imports System.Drawing
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO
Imports UglyToad.PdfPig.Outline

' One test per operation of the main window, each through its dialog's own handlers; then the
' rules the operations rest on.
Public Class OperationTests
    ''' <summary>
    ''' Sample m1 has 5 pages and m2 has 3, so the merge has 8. Index 4 holds m1's "Page 5" and
    ''' index 5 holds m2's "Page 1", which shows files are appended in the order they were added.
    ''' </summary>
    <Fact> Public Sub MergeAppendsFilesInListOrder()
        Dim f = Open(Of frmMerge)(), out As String = Output("merged.pdf")
        Run(f, "btnSelect_Click", Sample("m1"))
        Run(f, "btnSelect_Click", Sample("m2", 3))
        Run(f, "btnOutputPDF_Click", out)
        Run(f, "btnOK_Click")
        Dim t = Texts(out)
        Assert.Equal(8, t.Length)
        Assert.Contains("Page 5", t(4))
        Assert.Contains("Page 1", t(5))
    End Sub

    ''' <summary>
    ''' Both inputs are rewritten in place. a keeps the sample's link on page 1 to the named
    ''' destination "intro", and b has 2 pages.
    ''' </summary>
    <Fact> Public Sub OptimizationRewritesEachFileAndResolvesNamedDests()
        Dim f = Open(Of frmOptimization)(), a As String = Sample("o1"), b As String = Sample("o2", 2)
        Run(f, "btnSelect_Click", a)
        Run(f, "btnSelect_Click", b)
        ' The only message box shown is the completion message.
        Assert.Equal({"Optimization complete"}, Run(f, "btnOK_Click"))
        Assert.Equal(4, f.lstView.Items(0).SubItems.Count)
        Assert.Contains("Hello from page 2", Texts(b)(1))
        Using d2 = Pdf(b)
            ' A Producer starting with "PDFsharp" shows that b was rewritten by PDFsharp.
            Assert.StartsWith("PDFsharp", d2.Information.Producer)
        End Using
        Dim d As PdfDocument = PdfReader.Open(a, PdfDocumentOpenMode.Import)
        ' The catalog has lost its /Dests entry. The link on page 1 now points directly at page
        ' 2's object, so the named destination has been replaced by a page reference.
        Assert.False(d.Internals.Catalog.Elements.ContainsKey("/Dests"))
        Dim link As PdfDictionary = d.Pages(0).Elements.GetArray("/Annots").Elements.GetDictionary(0)
        Dim target = CType(link.Elements.GetArray("/Dest").Elements(0), PdfSharp.Pdf.Advanced.PdfReference)
        Assert.Same(d.Pages(1).Reference, target)
    End Sub

    ''' <summary>
    ''' "5,1-2,2" gives three pages in ascending order: the repeated 2 is kept once and 5 comes
    ''' last, even though it was listed first.
    ''' </summary>
    <Fact> Public Sub ExtractPagesKeepsListedPagesInOrder()
        Dim f = Open(Of frmExtractPages)(), out As String = Output("extracted.pdf")
        Run(f, "btnInputPDF_Click", Sample("e"))
        Run(f, "btnOutputPDF_Click", out)
        f.txtSelectedPage.Text = "5,1-2,2"
        Run(f, "btnOK_Click")
        Dim t = Texts(out)
        Assert.Equal(3, t.Length)
        Assert.Contains("Page 1", t(0)) : Assert.Contains("Page 2", t(1)) : Assert.Contains("Page 5", t(2))
    End Sub

    <Fact> Public Sub ExtractImagesWritesFilesAndMultipageTiff()
        Dim f = Open(Of frmExtractImages)(), dir As String = Directory.CreateDirectory(Path.Combine(Helpers.Dir, "img")).FullName
        ' The folder is emptied first, so files from earlier runs cannot inflate the counts below.
        For Each old In Directory.GetFiles(dir) : File.Delete(old) : Next
        Run(f, "btnInputPDF_Click", Sample("i"))
        f.txtOutputPDF.Text = dir
        f.cmbFmtSave.SelectedIndex = 1
        ' The sample has images on pages 1, 3 and 5. Format index 1 writes IMG1.png and the rest,
        ' each 64 x 48 as declared by the sample's colorimage.
        Assert.Equal({"3 file(s) extracted"}, Run(f, "btnOK_Click"))
        Using png As New Bitmap(Path.Combine(dir, "IMG1.png"))
            Assert.Equal(New Size(64, 48), png.Size)
        End Using
        Assert.Equal(3, Directory.GetFiles(dir, "IMG*.png").Length)
        f = Open(Of frmExtractImages)()
        Run(f, "btnInputPDF_Click", Sample("i"))
        f.txtOutputPDF.Text = dir
        f.optSaveImgX.Checked = True
        ' The second run uses the other save option, format index 10 and multipage. This writes a
        ' single IMG1.tif with one frame per image.
        f.cmbFmtSave.SelectedIndex = 10
        f.chkMultypage.Checked = True
        Run(f, "btnOK_Click")
        Using tif As Image = Image.FromFile(Path.Combine(dir, "IMG1.tif"))
            Assert.Equal(3, tif.GetFrameCount(Imaging.FrameDimension.Page))
        End Using
    End Sub

    ''' <summary>
    ''' The sample pages are 612 x 792 points, so the box reads left 0, right 612, top 792 and
    ''' bottom 0. The document information fields come from the sample's DOCINFO.
    ''' </summary>
    <Fact> Public Sub PageInfoShowsBoxRotationAndDocumentInfo()
        Dim f = Open(Of frmPageInfo)()
        Run(f, "btnInputPDF_Click", Sample("p"))
        Assert.Equal({"0", "612", "792", "0"}, {f.txtLeft.Text, f.txtRight.Text, f.txtTop.Text, f.txtBottom.Text})
        Assert.Equal("0", f.txtRotateAngle.Text)
        Assert.Equal({"Sample document", "Test Author", "Samples", "pdf test"}, {f.txtTitle.Text, f.txtAuthor.Text, f.txtSubject.Text, f.txtKeywords.Text})
    End Sub

    <Fact> Public Sub RotateSetsTheChosenPage()
        Dim f = Open(Of frmRotatePage)(), out As String = Output("rotated.pdf")
        Run(f, "btnInputPDF_Click", Sample("r"))
        Run(f, "btnOutputPDF_Click", out)
        f.udPageNum.Value = 2
        f.udAngle.Value = 270
        Run(f, "btnOK_Click")
        Using d = Pdf(out)
            ' Only page 2 takes the 270-degree angle; pages 1 and 3 stay at 0.
            Assert.Equal({0, 270, 0}, {d.GetPage(1).Rotation.Value, d.GetPage(2).Rotation.Value, d.GetPage(3).Rotation.Value})
        End Using
    End Sub

    ''' <summary>
    ''' The sample's tree is Chapter 1 (with Section 1.1 and Section 1.2) and Chapter 2. Chapter 1
    ''' carries /Count 2 and is expected to open expanded.
    ''' </summary>
    <Fact> Public Sub OutlinesReadEditAddDeleteAndWrite()
        Dim f = Open(Of frmOutlines)(), out As String = Output("outlines.pdf")
        Run(f, "btnInputPDF_Click", Sample("b"))
        Dim ch1 = f.treeView.Nodes(0), ch2 = f.treeView.Nodes(1)
        Assert.Equal({"Chapter 1", "Chapter 2"}, {ch1.Text, ch2.Text})
        Assert.Equal({"Section 1.1", "Section 1.2"}, {ch1.Nodes(0).Text, ch1.Nodes(1).Text})
        Assert.True(ch1.IsExpanded)
        f.treeView.SelectedNode = ch2
        ' The new-entry dialog is modal, so answer fills frmAddOutline and calls its OK handler
        ' directly. The entry goes under the selected node, Chapter 2, as a URL item.
        Run(f, "btnNew_Click", answer:=Sub(d)
                                           Dim a = CType(d, frmAddOutline)
                                           a.txtTitle.Text = "Web" : a.rdoUrl.Checked = True : a.txtUrl.Text = "http://example.org/"
                                           Click(a, "btnOK_Click")
                                       End Sub)
        f.treeView.SelectedNode = ch1.Nodes(0)
        ' Editing Section 1.1 renames it "Intro" and points it at page 5; Section 1.2 is deleted
        ' next.
        Run(f, "btnEdit_Click", answer:=Sub(d)
                                            Dim a = CType(d, frmAddOutline)
                                            a.txtTitle.Text = "Intro" : a.udPage.Value = 5
                                            Click(a, "btnOK_Click")
                                        End Sub)
        f.treeView.SelectedNode = ch1.Nodes(1)
        Run(f, "btnDelete_Click")
        Run(f, "btnOutputPDF_Click", out)
        Run(f, "btnOK_Click")
        Dim marks As Bookmarks = Nothing
        Using d = Pdf(out)
            Assert.True(d.TryGetBookmarks(marks))
        End Using
        Dim roots = marks.Roots
        Assert.Equal({"Chapter 1", "Chapter 2"}, roots.Select(Function(n) n.Title))
        Dim intro = Assert.IsType(Of DocumentBookmarkNode)(Assert.Single(roots(0).Children))
        Assert.Equal({"Intro", "5"}, {intro.Title, intro.PageNumber.ToString()})
        Dim web = Assert.IsType(Of UriBookmarkNode)(Assert.Single(roots(1).Children))
        Assert.Equal("http://example.org/", web.Uri)
        Dim root As PdfDictionary = PdfReader.Open(out, PdfDocumentOpenMode.Import).Internals.Catalog.Elements.GetDictionary("/Outlines")
        Dim first As PdfDictionary = root.Elements.GetDictionary("/First")
        ' The /Count values follow the open/closed rule. The root counts the three visible items
        ' (Chapter 1, Intro and Chapter 2); open Chapter 1 has 1; closed Chapter 2 has -1 for its
        ' one hidden child.
        Assert.Equal({3, 1, -1}, {root, first, first.Elements.GetDictionary("/Next")}.Select(Function(o) o.Elements.GetInteger("/Count")))
    End Sub

    <Fact> Public Sub WatermarkTextOnOddPagesAndImageOnOnePage()
        Dim f = Open(Of frmWatermark)(), out As String = Output("text-wm.pdf")
        Run(f, "btnInputPDF_Click", Sample("w"))
        Run(f, "btnOutputPDF_Click", out)
        f.txtWaterText.Text = "DRAFT"
        f.rdoOdd.Checked = True
        f.chkTransparency.Checked = True
        Run(f, "btnOK_Click")
        ' Odd pages are 1, 3 and 5 of the five, so only those contain "DRAFT".
        Assert.Equal({True, False, True, False, True}, Texts(out).Select(Function(t) t.Contains("DRAFT")))
        Dim pic As String = Path.Combine(Helpers.Dir, "mark.png")
        Using b As New Bitmap(40, 20)
            Graphics.FromImage(b).Clear(Color.Red)
            b.Save(pic, Imaging.ImageFormat.Png)
        End Using
        f = Open(Of frmWatermark)()
        out = Output("image-wm.pdf")
        Run(f, "btnInputPDF_Click", Sample("w"))
        Run(f, "btnOutputPDF_Click", out)
        f.rdoImage.Checked = True
        ' A 40 x 20 red PNG goes on page 2 only. Sample images are on odd pages, so page 2 ends
        ' with exactly this one and page 4 with none.
        Run(f, "btnImageFile_Click", pic)
        f.udPageNum.Value = 2
        Run(f, "btnOK_Click")
        Using d = Pdf(out)
            Dim img = Assert.Single(d.GetPage(2).GetImages())
            Assert.Equal({40, 20}, {img.WidthInSamples, img.HeightInSamples})
            Assert.Equal(0, d.GetPage(4).GetImages().Count())
        End Using
    End Sub

    ''' <summary>
    ''' The sample is written at compatibility level 1.4, so the dialog shows "Ver. 1.4". Choosing
    ''' 1.1 must rewrite the first eight header bytes and keep all five pages.
    ''' </summary>
    <Fact> Public Sub VersionIsWrittenIntoTheHeader()
        Dim f = Open(Of frmPDFVer)(), out As String = Output("v11.pdf")
        Run(f, "btnInput_Click", Sample("v"))
        Assert.Equal("Ver. 1.4", f.txtCurVer.Text)
        Run(f, "btnOutput_Click", out)
        f.cmbNewVer.SelectedItem = "Ver. 1.1"
        Run(f, "btnOK_Click")
        Assert.Equal("%PDF-1.1", File.ReadAllText(out).Substring(0, 8))
        Assert.Equal(5, Texts(out).Length)
    End Sub

    <Fact> Public Sub CropSetsTheCropBoxOfOnePage()
        Dim f = Open(Of frmCropPage)(), out As String = Output("cropped.pdf")
        Run(f, "btnInputPDF_Click", Sample("c"))
        Assert.Equal({"612", "792"}, {f.txtPageWidth.Text, f.txtPageHeight.Text})
        Run(f, "btnOutputPDF_Click", out)
        f.udPageNum.Value = 2
        ' The typed left 100, top 700, right 400 and bottom 200 become CropBox X1 100, Y1 200, X2
        ' 400 and Y2 700 on page 2 only. Page 1 gets no crop box.
        f.txtLeft.Text = "100" : f.txtTop.Text = "700" : f.txtRight.Text = "400" : f.txtBottom.Text = "200"
        Run(f, "btnOK_Click")
        Dim d As PdfDocument = PdfReader.Open(out, PdfDocumentOpenMode.Import)
        Dim box = d.Pages(1).CropBox
        Assert.Equal({100.0, 200.0, 400.0, 700.0}, {box.X1, box.Y1, box.X2, box.Y2})
        Assert.False(d.Pages(0).HasCropBox)
    End Sub

    <Fact> Public Sub CopyWritesTheRangeToANewFile()
        Dim f = Open(Of frmCopyPage)(), out As String = Output("copied.pdf")
        Run(f, "btnInputPDF_Click", Sample("cp"))
        Run(f, "btnOutputPDF_Click", out)
        ' The range is inclusive at both ends, so pages 2 to 4 give three pages.
        f.udPageFrom.Value = 2 : f.udPageTo.Value = 4
        Run(f, "btnOK_Click")
        Dim t = Texts(out)
        Assert.Equal(3, t.Length)
        Assert.Contains("Page 2", t(0)) : Assert.Contains("Page 4", t(2))
    End Sub

    <Fact> Public Sub RemoveDropsOnePage()
        Dim f = Open(Of frmRemove)(), out As String = Output("removed.pdf")
        Run(f, "btnInputPDF_Click", Sample("rm"))
        Run(f, "btnOutputPDF_Click", out)
        ' Removing page 3 of five leaves four, and the old "Page 4" moves to index 2.
        f.udPage.Value = 3
        Run(f, "btnOK_Click")
        Dim t = Texts(out)
        Assert.Equal(4, t.Length)
        Assert.Contains("Page 4", t(2))
    End Sub

    <Fact> Public Sub TextExtractionWritesPagesWithSeparators()
        Dim f = Open(Of frmTextExtraction)(), out As String = Output("text.txt")
        Run(f, "btnPDF_Click", Sample("t", 3))
        Run(f, "btnTxt_Click", out)
        f.chkRun.Checked = False
        ' The success message is matched exactly as the dialog words it.
        Assert.Equal({"Operation has been complete successful"}, Run(f, "btnOK_Click"))
        Dim text As String = File.ReadAllText(out)
        Assert.Contains("Hello from page 1, second line.", text)
        Assert.Contains("------------------------- 3 -------------------------", text)
        ' Each page's text comes after a dashed separator carrying its number, so "Page 2" follows
        ' "- 2 -".
        Assert.True(text.IndexOf("Page 2") > text.IndexOf("- 2 -"))
    End Sub
End Class

' The checks and rules the operations rest on.
Public Class RuleTests
    ''' <summary>
    ''' With a single file added, OK refuses with a message and no output is written. Text
    ''' extraction with no output chosen shows its own message.
    ''' </summary>
    <Fact> Public Sub MergeNeedsTwoFilesAndTextAnOutput()
        Dim f = Open(Of frmMerge)(), out As String = Output("single.pdf")
        Run(f, "btnSelect_Click", Sample("s1"))
        Run(f, "btnOutputPDF_Click", out)
        Assert.Equal({"Must be at least two files to merge"}, Run(f, "btnOK_Click"))
        Assert.False(File.Exists(out))
        Dim t = Open(Of frmTextExtraction)()
        Run(t, "btnPDF_Click", Sample("s1"))
        Assert.Equal({"Can't find output file, please select it!"}, Run(t, "btnOK_Click"))
    End Sub

    <Fact> Public Sub VersionAboveOneSixIsShownAsOneSix()
        Dim v17 As String = Sample("v17")
        ' Byte 7 is the minor digit of the "%PDF-1.4" header. Setting it to '7' makes the file
        ' claim version 1.7, which loads without a message, is shown as 1.6, and leaves six
        ' choices in the list.
        Dim b = File.ReadAllBytes(v17) : b(7) = AscW("7"c) : File.WriteAllBytes(v17, b)
        Dim f = Open(Of frmPDFVer)()
        Assert.Empty(Run(f, "btnInput_Click", v17))
        Assert.Equal("Ver. 1.6", f.txtCurVer.Text)
        Assert.Equal(6, f.cmbNewVer.Items.Count)
    End Sub

    <Fact> Public Sub TextPositionsKeepWordsWholeAndColumnsApart()
        Dim f = Open(Of frmTextExtraction)(), out As String = Output("columns.txt")
        Run(f, "btnPDF_Click", Sample("t2", 1))
        Run(f, "btnTxt_Click", out)
        f.chkRun.Checked = False
        ' Compose index 1 keeps the page layout. The sample puts Column A at x 72 and Column B at
        ' x 300, so the line starts with spaces and has at least ten between the two words.
        f.cmbCompose.SelectedIndex = 1
        Run(f, "btnOK_Click")
        Dim lines As String() = File.ReadAllLines(out)
        Assert.Equal({"Page 1", "Hello from page 1, second line."}, lines.Take(2).Select(Function(l) l.Trim()))
        Dim line As String = lines.Single(Function(l) l.Contains("Column A"))
        Assert.Matches("^ +Column A {10,}Column B$", line)
    End Sub
End Class

' Failures the operations meet (a damaged input, an output that cannot be written, a value that is
' no number) are shown, and no dialog takes them as done.
Public Class FailureTests
    ''' <summary>
    ''' Each handler that loads an input is given a text file named .pdf. Each must show exactly one
    ''' message starting "Operation failed".
    ''' </summary>
    <Theory>
    <InlineData(GetType(frmMerge), "btnSelect_Click")>
    <InlineData(GetType(frmOptimization), "btnSelect_Click")>
    <InlineData(GetType(frmExtractPages), "btnInputPDF_Click")>
    <InlineData(GetType(frmExtractImages), "btnInputPDF_Click")>
    <InlineData(GetType(frmPageInfo), "btnInputPDF_Click")>
    <InlineData(GetType(frmRotatePage), "btnInputPDF_Click")>
    <InlineData(GetType(frmWatermark), "btnInputPDF_Click")>
    <InlineData(GetType(frmPDFVer), "btnInput_Click")>
    <InlineData(GetType(frmCropPage), "btnInputPDF_Click")>
    <InlineData(GetType(frmCopyPage), "btnInputPDF_Click")>
    <InlineData(GetType(frmRemove), "btnInputPDF_Click")>
    Public Sub DamagedInputIsShownAsTheLibrarysError(form As Type, handler As String)
        Dim f = CType(Activator.CreateInstance(form), Form)
        f.Show()
        Assert.StartsWith("Operation failed", Assert.Single(Run(f, handler, Damaged())))
    End Sub

    <Theory>
    <InlineData(GetType(frmExtractPages), "btnInputPDF_Click", "btnOutputPDF_Click")>
    <InlineData(GetType(frmRotatePage), "btnInputPDF_Click", "btnOutputPDF_Click")>
    <InlineData(GetType(frmOutlines), "btnInputPDF_Click", "btnOutputPDF_Click")>
    <InlineData(GetType(frmWatermark), "btnInputPDF_Click", "btnOutputPDF_Click")>
    <InlineData(GetType(frmPDFVer), "btnInput_Click", "btnOutput_Click")>
    <InlineData(GetType(frmCropPage), "btnInputPDF_Click", "btnOutputPDF_Click")>
    <InlineData(GetType(frmCopyPage), "btnInputPDF_Click", "btnOutputPDF_Click")>
    <InlineData(GetType(frmRemove), "btnInputPDF_Click", "btnOutputPDF_Click")>
    Public Sub OutputThatCannotBeWrittenIsShownAndNotOK(form As Type, input As String, output As String)
        Dim f = CType(Activator.CreateInstance(form), Form)
        f.Show()
        Run(f, input, Sample("fw", 2))
        ' frmExtractPages needs a page list, or OK would stop at "No page to extract is selected"
        ' before trying to write.
        If TypeOf f Is frmExtractPages Then CType(f, frmExtractPages).txtSelectedPage.Text = "1"
        ' The output is chosen in a folder that is then deleted. OK must show one failure, leave
        ' DialogResult other than OK, and create no file.
        Dim out As String = GoneOutput(f, output, "never.pdf")
        Assert.StartsWith("Operation failed", Assert.Single(Run(f, "btnOK_Click")))
        Assert.NotEqual(DialogResult.OK, f.DialogResult)
        Assert.False(File.Exists(out))
    End Sub

    <Fact> Public Sub MergeStopsAtAFileThatNoLongerReads()
        Dim f = Open(Of frmMerge)(), out As String = Output("merge-fails.pdf"), second As String = Sample("mf2", 2)
        Run(f, "btnSelect_Click", Sample("mf1", 2))
        Run(f, "btnSelect_Click", second)
        Run(f, "btnOutputPDF_Click", out)
        ' The second file is overwritten after it was added, so the merge has to read the files
        ' when OK is pressed and fail there. No output is left behind.
        File.WriteAllText(second, "Overwritten since it was added.")
        Assert.StartsWith("Operation failed", Assert.Single(Run(f, "btnOK_Click")))
        Assert.NotEqual(DialogResult.OK, f.DialogResult)
        Assert.False(File.Exists(out))
    End Sub

    <Fact> Public Sub TypedValuesThatCannotBeUsedAreShown()
        Dim c = Open(Of frmCropPage)(), cropped As String = Output("crop-typed.pdf")
        Run(c, "btnInputPDF_Click", Sample("tv"))
        Run(c, "btnOutputPDF_Click", cropped)
        ' "left" is not a number, so OK shows a single message and no cropped file is written.
        c.txtLeft.Text = "left"
        Assert.Single(Run(c, "btnOK_Click"))
        Assert.False(File.Exists(cropped))
        Dim v = Open(Of frmPDFVer)()
        Run(v, "btnInput_Click", Sample("tv"))
        Run(v, "btnOutput_Click", Output("ver-typed.pdf"))
        ' With no item selected and "1.2" typed in, the version dialog answers "Unknown error".
        v.cmbNewVer.SelectedIndex = -1
        v.cmbNewVer.Text = "1.2"
        Assert.Equal({"Unknown error"}, Run(v, "btnOK_Click"))
        Dim w = Open(Of frmWatermark)()
        Run(w, "btnInputPDF_Click", Sample("tv"))
        Run(w, "btnOutputPDF_Click", Output("wm-typed.pdf"))
        w.txtFontSize.Text = "big"
        Assert.Single(Run(w, "btnOK_Click"))
        Assert.NotEqual(DialogResult.OK, w.DialogResult)
        Dim t = Open(Of frmTextExtraction)()
        Run(t, "btnPDF_Click", Sample("tv"))
        Run(t, "btnTxt_Click", Output("text-typed.txt"))
        t.chkRun.Checked = False
        ' An empty "replace by" field is refused with its own message before any text is written.
        t.txtUndecoded.Text = ""
        Assert.Equal({"Replace by needs one character, please enter it!"}, Run(t, "btnOK_Click"))
    End Sub

    <Fact> Public Sub ExtractPagesTakesPagesFromOneAndRefusesNone()
        Dim f = Open(Of frmExtractPages)(), out As String = Output("open-start.pdf")
        Run(f, "btnInputPDF_Click", Sample("os"))
        Run(f, "btnOutputPDF_Click", out)
        ' "4-" with an open end is refused. "-2", with an open start, takes pages 1 and 2.
        f.txtSelectedPage.Text = "4-"
        Assert.Equal({"No page to extract is selected"}, Run(f, "btnOK_Click"))
        f.txtSelectedPage.Text = "-2"
        Run(f, "btnOK_Click")
        Dim t = Texts(out)
        Assert.Equal(2, t.Length)
        Assert.Contains("Page 1", t(0)) : Assert.Contains("Page 2", t(1))
    End Sub

    <Fact> Public Sub TextExtractionShowsWhatStopsIt()
        Dim f = Open(Of frmTextExtraction)()
        Run(f, "btnPDF_Click", Sample("ts", 2))
        ' When the output folder no longer exists, the message names the file. A damaged input
        ' with a valid output gives "Operation failed".
        Dim out As String = GoneOutput(f, "btnTxt_Click", "never.txt")
        f.chkRun.Checked = False
        Dim shown = Run(f, "btnOK_Click")
        Assert.Contains("never.txt", Assert.Single(shown))
        Run(f, "btnTxt_Click", Output("text-damaged.txt"))
        Run(f, "btnPDF_Click", Damaged())
        Assert.StartsWith("Operation failed", Assert.Single(Run(f, "btnOK_Click")))
    End Sub

    <Fact> Public Sub ExtractImagesCountsSavedFilesAndStartsAMultipageFileAnew()
        Dim dir As String = Directory.CreateDirectory(Path.Combine(Helpers.Dir, "img-multi")).FullName
        For Each old In Directory.GetFiles(dir) : File.Delete(old) : Next
        ' Two passes write the multipage TIFF into the same folder. IMG1.tif still has three
        ' frames afterwards, so the second pass starts the file anew instead of adding to it.
        For pass As Integer = 1 To 2
            Dim f = Open(Of frmExtractImages)()
            Run(f, "btnInputPDF_Click", Sample("im"))
            f.txtOutputPDF.Text = dir
            f.cmbFmtSave.SelectedIndex = 10
            f.chkMultypage.Checked = True
            Assert.Equal({"3 file(s) extracted"}, Run(f, "btnOK_Click"))
        Next
        Using tif As Image = Image.FromFile(Path.Combine(dir, "IMG1.tif"))
            Assert.Equal(3, tif.GetFrameCount(Imaging.FrameDimension.Page))
        End Using
        For Each imgX As Boolean In {False, True}
            For Each multi As Boolean In {False, True}
                Dim f = Open(Of frmExtractImages)()
                Run(f, "btnInputPDF_Click", Sample("im"))
                ' The output folder does not exist. For every mix of save option and multipage
                ' setting, the reported count is 0, so only files actually saved are counted.
                f.txtOutputPDF.Text = Path.Combine(dir, "gone")
                f.optSaveImgX.Checked = imgX
                f.cmbFmtSave.SelectedIndex = 10
                f.chkMultypage.Checked = multi
                Assert.Equal({"0 file(s) extracted"}, Run(f, "btnOK_Click"))
            Next
        Next
    End Sub

    <Fact> Public Sub ExtractImagesCancelledFolderChoiceLeavesOKOff()
        Dim f = Open(Of frmExtractImages)()
        Run(f, "btnInputPDF_Click", Sample("im"))
        ' answer cancels the folder picker, because no file name is queued for it. OK then stays
        ' disabled and the output field stays empty.
        Run(f, "btnOutputPDF_Click", answer:=Sub(d) d.DialogResult = DialogResult.Cancel)
        Assert.False(f.btnOK.Enabled)
        Assert.Equal("", f.txtOutputPDF.Text)
    End Sub
End Class
