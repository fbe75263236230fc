Imports TALNONEX.TALNONEX_Funcs
Imports TALNONEX.Common

''' <summary>
''' Builds a three-page document with DOCUMENT OUTLINES (bookmarks): one top-level item per page, going to
''' the page's top, and below it one item per section, going to the section's caption.
''' </summary>
Public Class ex_outlines

    ''' <summary>
    ''' Adds page n with its outline entries and returns the library's error code if the page cannot
    ''' be added, otherwise 0.
    ''' </summary>
    Public Shared Function Ex_Outlines_Page(ByVal pdf As Integer, ByVal n As Integer) As Integer
        Dim page, chapter, item, i As Integer
        Dim err As Integer
        Dim y As Double
        Dim rc As PXC_RectF
        Dim dts As New PXC_DrawTextStruct
        Dim font As Integer

        err = PXC_AddPage(pdf, PW, PH, page)
        If IS_DS_FAILED(err) Then Return err

        MainTitle(pdf, page, "CHAPTER " & n, PW, PH)
        ' Parent 0 makes this a top-level entry aimed at the page's top edge (y = PH). The handle
        ' returned in chapter is the parent of the three section entries below.
        PXC_AddOutlineEntryW(pdf, 0, "Chapter " & n, page, PH, chapter)

        PXC_AddFontA(pdf, 400, False, "Arial", font)
        y = PH - I2L(1.2)
        For i = 1 To 3
            Title(pdf, page, PW / 2, y, "SECTION " & n & "." & i, P2L(15))
            ' Each section entry targets y, the height its caption was just drawn at, so choosing
            ' it shows that caption.
            PXC_AddOutlineEntryW(pdf, chapter, "Section " & n & "." & i, page, y, item)

            PXC_SetCurrentFont(page, font, P2L(11))
            rc.left = I2L(1) : rc.right = PW - I2L(1) : rc.top = y - I2L(0.4) : rc.bottom = y - I2L(2.5)
            PXC_DrawTextExW(page, rc, "Text of section " & n & "." & i & ". The outline panel of the viewer lists this section under chapter " & n & "; choosing it shows this place of the page.", 0, -1, 0, dts)
            ' Sections are 3 inches apart, at 1.2, 4.2 and 7.2 inches below the top. Each text box
            ' spans 0.4 to 2.5 inches under its caption, so boxes never overlap.
            y -= I2L(3)
        Next i
        Return 0
    End Function

    Public Shared Function Ex_Outlines(ByVal pdf As Integer) As Integer
        Dim err, n As Integer

        For n = 1 To 3
            ' The first page that fails stops the loop and its code is returned, so later chapters
            ' are not added.
            err = Ex_Outlines_Page(pdf, n)
            If IS_DS_FAILED(err) Then Return err
        Next n
        Return 0
    End Function

End Class
