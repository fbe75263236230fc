Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Windows.Forms
Imports TALNONEX
Imports TALNONEX.TALNONEX_Funcs

' Builds the examples as the program does: the form loads, the destination field is set as the save
' dialog would set it, a radio button is chosen and the OK handler runs; the file is read back.
Public Class FrmMainTests

    Private Shared Function Run(ByVal exe As String, ByVal args As String) As String
        Dim psi As New ProcessStartInfo(exe, args)
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        Using p As Process = Process.Start(psi)
            Dim s As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return s
        End Using
    End Function

    ' The OK handler's file, with its page count (pdfinfo), text (pdftotext) and raw bytes.
    Friend Shared Function Build(ByVal radio As String, ByRef pages As Integer, ByRef text As String) As String
        Dim file As String = Path.Combine(Path.GetTempPath(), "talnonex010_" & radio & ".pdf")
        Dim cwd As String = Environment.CurrentDirectory
        System.IO.File.Delete(file)
        If radio = "" Then
            ' The examples that read ..\TestFiles\arrow.gif, from this folder as from the program's.
            Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
            Dim doc As Integer
            PXC_NewDocument(doc, "", "")
            ex_strokes.Ex_Stroke(doc)
            ex_filling.Ex_Filling(doc)
            ex_images.Ex_Images(doc)
            PXC_WriteDocumentExA(doc, file, file.Length, 0, "")
            PXC_ReleaseDocument(doc)
        Else
        Using frm As New frmMain()
            frm.Show()
            Dim t As Type = GetType(frmMain)
            t.GetField("m_DstFileName", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frm, file)
            CType(t.GetField("_" & radio, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm), RadioButton).Checked = True
            frm.chkRun.Checked = False
            t.GetMethod("btnOK_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, New Object() {frm, EventArgs.Empty})
        End Using
        End If
        Environment.CurrentDirectory = cwd
        Dim info As String = Run("pdfinfo", """" & file & """")
        pages = Integer.Parse(info.Split(ChrW(10)).First(Function(l) l.StartsWith("Pages:")).Substring(6).Trim())
        text = Run("pdftotext", """" & file & """ -")
        Return Encoding.GetEncoding(1252).GetString(System.IO.File.ReadAllBytes(file))
    End Function

    <Theory>
    <InlineData("rdoArcs", 1, "ARCS", "CHORD")>
    <InlineData("rdoPolygons", 1, "POLYGONS AND CURVES", "BEZIER CURVE")>
    <InlineData("rdoFilling", 3, "FILLING", "PATTERN FILL (HS_DIAGCROSS)")>
    <InlineData("rdoStrokes", 1, "STROKES", "SetStrokeGray")>
    <InlineData("rdoText", 1, "TEXT AND FONTS", "JUSTIFY")>
    <InlineData("rdoCS", 1, "COORDINATE SYSTEM TRANSFORMATION", "SKEW 30")>
    <InlineData("rdoImages", 1, "IMAGES", "IMAGES")>
    <InlineData("rdoWater", 2, "WATERMARKS", "OUTLINED WATERMARK")>
    <InlineData("rdoOutlines", 3, "CHAPTER 3", "SECTION 3.3")>
    <InlineData("rdoPageTrans", 7, "PAGE TRANSITIONS", "GLITTER")>
    <InlineData("rdoPageDur", 61, "PAGE DURATION", "Full Screen mode")>
    Public Sub OkBuildsTheChosenExample(ByVal radio As String, ByVal pages As Integer, ByVal heading As String, ByVal caption As String)
        Dim n As Integer, text As String = Nothing
        Dim pdf As String = Build(radio, n, text)
        Assert.Equal(pages, n)
        Assert.Contains(heading, text)
        Assert.Contains(caption, text)
        Assert.Contains("/Author (Sample Publisher)", pdf)
    End Sub

    ' What the examples draw, in operators: image patterns from ..\TestFiles\arrow.gif, shadings, clipping
    ' text, outlines, transitions and durations.
    <Fact>
    Public Sub ExamplesDrawWithTheirOperators()
        Dim n As Integer, text As String = Nothing
        Dim pdf As String = Build("", n, text)
        Assert.Equal(5, n)
        Assert.Contains("Stroke With Image Pattern", text)
        Assert.Contains("PATTERN FILL (IMAGE)", text)
        Assert.Contains("CLIPPED", text)
        Assert.Contains("/Subtype /Image /Width 16 /Height 16", pdf)
        ' The pattern chosen between building the ellipse and stroking it comes before the path.
        Assert.Matches("/Pattern CS /P\d+ SCN\n[\d.]+ [\d.]+ m\n", pdf)
        ' Dash state until NoDash; a caption keeps the fill gray set before it for the rectangle after it.
        Assert.Matches("\[20 10\] 5 d\n[^d]+\nS\n\[\] 0 d\n", pdf)
        Assert.Matches("0.9098 g\nq\n0 0 0 rg\nBT[^Q]+Q\n[^\n]+ re\nS\nq\n0 0 0 rg\nBT[^Q]+Q\n[^\n]+ re\nf\n", pdf)
        Assert.Contains("/ShadingType 4", pdf)
        Assert.Contains("7 Tr -10 Tc", pdf)
        Assert.Contains("/PCS cs 0.9412 0.902 0.549 /P", pdf)
        pdf = Build("rdoOutlines", n, text)
        Assert.Contains("/PageMode /UseOutlines", pdf)
        Assert.Contains("/Count 3 /Dest", pdf)
        pdf = Build("rdoPageTrans", n, text)
        Assert.Contains("/S /Split /D 1 /Dm /V", pdf)
        pdf = Build("rdoPageDur", n, text)
        Assert.Equal(60, RegularExpressions.Regex.Matches(pdf, "/Dur 1 ").Count)
    End Sub

End Class
