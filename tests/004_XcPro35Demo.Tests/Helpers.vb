Imports System.Reflection

' Drives the dialogs as a user would: handlers are called as their buttons call them, and the file
' dialogs they open (Mono draws them as forms of its own) are answered with a chosen path.
Friend Module Helpers
    Friend ReadOnly Dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "xcpro004-tests")).FullName

    Friend Function Fld(o As Object, name As String) As Object
        Return o.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(o)
    End Function

    Friend Sub Click(o As Object, handler As String)
        o.GetType().GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(o, New Object() {o, EventArgs.Empty})
    End Sub

    ' Runs a handler as its button would. File dialogs it opens get the next of fileNames typed in and
    ' Open / Save pressed; message boxes are read and closed (their texts are returned); any other
    ' dialog (and a common dialog when no file name is left, e.g. the folder picker) goes to answer.
    Friend Function Run(o As Object, handler As String, Optional fileNames As String() = Nothing,
                        Optional answer As Action(Of Form) = Nothing) As List(Of String)
        Dim shown As New List(Of String), names As New Queue(Of String)(If(fileNames, {}))
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If Not f.Modal OrElse Not f.Visible Then Continue For
                                   Dim kind As String = f.GetType().FullName
                                   If kind.Contains("CommonDialog") AndAlso names.Count > 0 Then
                                       f.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = names.Dequeue()
                                       f.Controls.OfType(Of Button).First(Function(b) b.Text = "Open" Or b.Text = "Save").PerformClick()
                                   ElseIf kind.Contains("MessageBox") Then
                                       shown.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f)))
                                       f.Close()
                                   ElseIf answer IsNot Nothing Then
                                       answer(f)
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            Click(o, handler)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        Finally
            t.Dispose()
        End Try
        Return shown
    End Function

    Friend Function Run(o As Object, handler As String, fileName As String) As List(Of String)
        Return Run(o, handler, {fileName})
    End Function

    Friend Function Open(Of T As {Form, New})() As T
        Dim f As New T()
        f.Show()
        Return f
    End Function

    Friend Function Pdf(fileName As String) As UglyToad.PdfPig.PdfDocument
        Return UglyToad.PdfPig.PdfDocument.Open(fileName)
    End Function

    Friend Function Texts(fileName As String) As String()
        Using d = Pdf(fileName)
            Return d.GetPages().Select(Function(p) p.Text).ToArray()
        End Using
    End Function

    ' A PDF of several pages with text, images on pages 1, 3, 5, document information, a bookmark
    ' tree (Chapter 1 > Section 1.1, Section 1.2; Chapter 2) and a link to the named destination
    ' "intro" (page 2), made by Ghostscript.
    Friend Function Sample(name As String, Optional pages As Integer = 5) As String
        Dim ps As String = Path.Combine(Dir, name & ".ps"), pdf As String = Path.Combine(Dir, name & ".pdf")
        File.WriteAllText(ps, "%!PS" & vbLf &
            "/pg { /n exch def /Helvetica findfont 24 scalefont setfont 72 720 moveto (Page ) show n 3 string cvs show" & vbLf &
            "/Times-Roman findfont 14 scalefont setfont 72 690 moveto (Hello from page ) show n 3 string cvs show (, second line.) show" & vbLf &
            "72 660 moveto (Column A) show 300 660 moveto (Column B) show" & vbLf &
            "n 1 eq { [/Rect [72 600 200 620] /Border [0 0 0] /Dest /intro /Subtype /Link /ANN pdfmark } if" & vbLf &
            "n 2 mod 1 eq { gsave 320 420 translate 128 96 scale /s 192 string def 0 1 191 { s exch dup 255 mul 191 idiv put } for" & vbLf &
            "64 48 8 [64 0 0 -48 0 48] {s} false 3 colorimage grestore } if showpage } def" & vbLf &
            "[/Title (Sample document) /Author (Test Author) /Subject (Samples) /Keywords (pdf test) /DOCINFO pdfmark" & vbLf &
            "[/Count 2 /Title (Chapter 1) /Page 1 /OUT pdfmark [/Title (Section 1.1) /Page 2 /OUT pdfmark" & vbLf &
            "[/Title (Section 1.2) /Page 3 /OUT pdfmark [/Title (Chapter 2) /Page 4 /OUT pdfmark" & vbLf &
            "[/Dest /intro /Page 2 /View [/Fit] /DEST pdfmark" & vbLf &
            "1 1 " & pages & " { pg } for" & vbLf)
        Dim p As Process = Process.Start(New ProcessStartInfo("gs", "-q -dSAFER -dBATCH -dNOPAUSE -sDEVICE=pdfwrite -dCompatibilityLevel=1.4 -dDEVICEWIDTHPOINTS=612 -dDEVICEHEIGHTPOINTS=792 -dFIXEDMEDIA " &
            "-dAutoFilterColorImages=false -sColorImageFilter=FlateEncode -sOutputFile=""" & pdf & """ """ & ps & """") With {.UseShellExecute = False})
        p.WaitForExit()
        Return pdf
    End Function

    ' A file that is no PDF, as a damaged one is.
    Friend Function Damaged() As String
        Dim f As String = Path.Combine(Dir, "damaged.pdf")
        File.WriteAllText(f, "This is no PDF file.")
        Return f
    End Function

    ' Chooses an output file through the handler, in a folder that is removed after the choice, so
    ' that writing it fails.
    Friend Function GoneOutput(o As Object, handler As String, name As String) As String
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Dir, "gone")).FullName
        Dim f As String = Path.Combine(folder, name)
        Run(o, handler, f)
        Directory.Delete(folder, True)
        Return f
    End Function

    Friend Function Output(name As String) As String
        Dim f As String = Path.Combine(Dir, name)
        If File.Exists(f) Then File.Delete(f)
        Return f
    End Function
End Module
