Imports TALNONEX.TALNONEX_Funcs
Imports TALNONEX.Common

''' <summary>
''' Builds two WATERMARKS pages over the same body text: a light word drawn first, behind the text, and an
''' outlined word drawn last, over it. Both are turned along the page's diagonal.
''' </summary>
Public Class ex_water

    ''' <summary>
    ''' Each part ends in a space so the continued string joins into one paragraph. Ex_Water_Body
    ''' repeats it five times.
    ''' </summary>
    Private Const BODY As String = "This page carries a watermark: a word printed across the whole page, light enough for the text to stay readable. " & _
        "A watermark drawn before the page content lies behind it; one drawn after it lies on top, and is then best drawn in outline only, " & _
        "so the letters under it still show through. "

    ' The body text: the paragraph above, five times, in 12 pt.
    Public Shared Sub Ex_Water_Body(ByVal pdf As Integer, ByVal page As Integer)
        Dim font, i As Integer
        Dim rc As PXC_RectF
        Dim dts As New PXC_DrawTextStruct
        Dim text As String = ""

        For i = 1 To 5
            ' Each copy ends with a line break, so the five copies start as separate paragraphs.
            text = text & BODY & vbCrLf
        Next i
        PXC_AddFontA(pdf, 400, False, "Times New Roman", font)
        PXC_SetFillColor(page, black)
        PXC_SetCurrentFont(page, font, P2L(12))
        ' The box keeps 1-inch margins and starts 1.5 inches below the top, under the 0.7-inch
        ' title. Flag 3 justifies the text, as in Ex_Text3.
        rc.left = I2L(1) : rc.right = PW - I2L(1) : rc.top = PH - I2L(1.5) : rc.bottom = I2L(1)
        PXC_DrawTextExW(page, rc, text, 0, -1, 3, dts)
    End Sub

    ' The word centred on the page, turned by the diagonal's angle.
    Public Shared Sub Ex_Water_Mark(ByVal pdf As Integer, ByVal page As Integer, ByVal text As String)
        Dim font As Integer
        Dim rc As PXC_RectF
        Dim dts As New PXC_DrawTextStruct

        PXC_AddFontA(pdf, 700, False, "Arial", font)
        ' The translation puts the origin at the page centre, so the text box below is given
        ' relative to the centre. This changes the page's coordinate system, so both callers save
        ' the state before this call and restore it after.
        PXC_CS_Translate(page, PW / 2, PH / 2)
        ' The angle is atan2(PH, PW) in degrees. For a page 3 units wide and 4 high, that is about
        ' 53.13 degrees, which lays the word along the bottom-left to top-right diagonal.
        PXC_CS_Rotate(page, Math.Atan2(PH, PW) * 180 / Math.PI)
        PXC_SetCurrentFont(page, font, P2L(100))
        ' The box is twice the page width and centred on the origin, reaching 40 pt above and 80
        ' pt below it. Flag 1 centres the word horizontally, so it stays centred even when it is
        ' long.
        rc.left = -PW : rc.right = PW : rc.top = P2L(40) : rc.bottom = -P2L(80)
        PXC_DrawTextExW(page, rc, text, 0, -1, 1, dts)
    End Sub

    Public Shared Function Ex_Water_P1(ByVal pdf As Integer) As Integer
        Dim page As Integer
        Dim err As Integer

        err = PXC_AddPage(pdf, PW, PH, page)
        If IS_DS_FAILED(err) Then Return err

        PXC_SaveState(page)
        ' Gray 220 gives a light fill, set inside the saved state. Drawing the mark before
        ' MainTitle and the body puts it under them.
        PXC_SetFillGray(page, 220)
        Ex_Water_Mark(pdf, page, "DRAFT")
        ' Restoring here takes back the rotation and the gray fill before the title and body are
        ' drawn.
        PXC_RestoreState(page)

        MainTitle(pdf, page, "WATERMARKS", PW, PH)
        Title(pdf, page, PW / 2, PH - I2L(0.7), "WATERMARK BEHIND THE CONTENT", P2L(15))
        Ex_Water_Body(pdf, page)
        Return 0
    End Function

    Public Shared Function Ex_Water_P2(ByVal pdf As Integer) As Integer
        Dim page As Integer
        Dim err As Integer
        Dim old As PXC_TextRenderingMode

        err = PXC_AddPage(pdf, PW, PH, page)
        If IS_DS_FAILED(err) Then Return err

        MainTitle(pdf, page, "WATERMARKS", PW, PH)
        Title(pdf, page, PW / 2, PH - I2L(0.7), "OUTLINED WATERMARK OVER THE CONTENT", P2L(15))
        Ex_Water_Body(pdf, page)

        ' Red stroke, a 2 pt line and Stroke mode give an outline-only word. It is drawn after the
        ' body so it lies on top while the letters under it still show.
        PXC_SaveState(page)
        PXC_SetStrokeColor(page, RGB(200, 0, 0))
        PXC_SetLineWidth(page, P2L(2))
        PXC_SetTextRMode(page, PXC_TextRenderingMode.TextRenderingMode_Stroke, old)
        Ex_Water_Mark(pdf, page, "COPY")
        ' The restore takes back the rotation, stroke settings and rendering mode set for the
        ' mark.
        PXC_RestoreState(page)
        Return 0
    End Function

    Public Shared Function Ex_Water(ByVal pdf As Integer) As Integer
        Dim err As Integer

        ' The second page is built only if the first succeeded, and its own code is returned.
        err = Ex_Water_P1(pdf)
        If IS_DS_FAILED(err) Then Return err
        Return Ex_Water_P2(pdf)
    End Function

End Class
