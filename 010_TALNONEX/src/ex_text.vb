Imports TALNONEX.TALNONEX_Funcs
Imports TALNONEX.Common

''' <summary>
''' Builds the TEXT AND FONTS page: font faces and styles, sizes, the four alignments, rendering modes and
''' character spacing. Each line is drawn with PXC_DrawTextExW in a rectangle.
''' </summary>
Public Class ex_text

    ''' <summary>
    ''' Ex_Text1 shows only its first 19 characters, "The quick brown fox". Ex_Text3 uses the whole
    ''' sentence, so the wrapping in each alignment box can be seen.
    ''' </summary>
    Private Const SAMPLE As String = "The quick brown fox jumps over the lazy dog. Text is broken into lines between words to fit the width of its rectangle."

    ' Draws one line of text at (x, y), left aligned, with the given font and size.
    Public Shared Sub Ex_Text_Line(ByVal page As Integer, ByVal font As Integer, ByVal size As Double, ByVal x As Double, ByVal y As Double, ByVal text As String)
        Dim rc As PXC_RectF
        Dim dts As New PXC_DrawTextStruct
        ' The box runs from x to half an inch short of the right edge. It is twice the font size
        ' tall, which leaves room for one line at that size.
        rc.left = x : rc.right = PW - I2L(0.5) : rc.top = y : rc.bottom = y - 2 * size
        PXC_SetCurrentFont(page, font, size)
        ' The argument that Ex_Text3 passes as its alignment is 0 here, so every line drawn
        ' through this helper is left aligned.
        PXC_DrawTextExW(page, rc, text, 0, -1, 0, dts)
    End Sub

    ''' <summary>
    ''' The four arrays are parallel: index i picks a face, a weight (700 bold, 400 normal), an
    ''' italic flag and the label. For example, index 5 gives Times New Roman, 700 and True,
    ''' labelled "Times New Roman Bold Italic".
    ''' </summary>
    Public Shared Sub Ex_Text1(ByVal pdf As Integer, ByVal page As Integer)
        Dim faces() As String = New String() {"Arial", "Arial", "Arial", "Arial", "Times New Roman", "Times New Roman", "Courier New"}
        Dim weights() As Integer = New Integer() {400, 700, 400, 700, 400, 700, 400}
        Dim italics() As Boolean = New Boolean() {False, False, True, True, False, True, False}
        Dim names() As String = New String() {"Arial", "Arial Bold", "Arial Italic", "Arial Bold Italic", "Times New Roman", "Times New Roman Bold Italic", "Courier New"}
        Dim font, i As Integer
        Dim y As Double = PH - I2L(1)

        ' Text is filled with the fill colour, so this sets black for the lines below; Ex_Text4
        ' changes the colour and later sets it back.
        PXC_SetFillColor(page, black)
        For i = 0 To 6
            PXC_AddFontA(pdf, weights(i), italics(i), faces(i), font)
            Ex_Text_Line(page, font, P2L(14), I2L(1), y, names(i) + ": " + SAMPLE.Substring(0, 19))
            y -= P2L(18)
        Next i
        Title(pdf, page, PW / 2, y, "FONTS AND STYLES", P2L(15))
    End Sub

    Public Shared Sub Ex_Text2(ByVal pdf As Integer, ByVal page As Integer)
        Dim sizes() As Double = New Double() {8, 12, 18, 24, 36}
        Dim font, i As Integer
        Dim x As Double = I2L(1), y As Double = PH - I2L(3.4)

        PXC_AddFontA(pdf, 400, False, "Times New Roman", font)
        For i = 0 To 4
            Ex_Text_Line(page, font, P2L(sizes(i)), x, y, sizes(i) & " pt")
            ' Each label starts three font sizes after the previous one. From 1 inch, the offsets
            ' are 0, 24, 60, 114 and 186 pt for 8, 12, 18, 24 and 36 pt.
            x += P2L(sizes(i)) * 3
        Next i
        Title(pdf, page, PW / 2, y - I2L(0.5), "SIZES", P2L(15))
    End Sub

    ' The sample paragraph in four boxes: left, centred, right and justified (flags 0 to 3).
    Public Shared Sub Ex_Text3(ByVal pdf As Integer, ByVal page As Integer)
        Dim names() As String = New String() {"LEFT", "CENTER", "RIGHT", "JUSTIFY"}
        Dim font, i As Integer
        Dim rc As PXC_RectF
        Dim dts As New PXC_DrawTextStruct
        ' Two boxes share a row between 1-inch margins with a 0.5-inch gap: 1 + 0.5 + 1 = 2.5
        ' inches are taken off the page width and the rest is halved.
        Dim w As Double = (PW - I2L(2.5)) / 2

        PXC_AddFontA(pdf, 400, False, "Arial", font)
        PXC_SetLineWidth(page, P2L(0.5))
        PXC_SetStrokeGray(page, 160)
        For i = 0 To 3
            ' i Mod 2 chooses the column and i \ 2 the row. LEFT and CENTER form the first row and
            ' RIGHT and JUSTIFY the second, 1.5 inches lower, with each box 0.9 inch tall.
            rc.left = I2L(1) + (i Mod 2) * (w + I2L(0.5)) : rc.right = rc.left + w
            rc.top = PH - I2L(4.3) - (i \ 2) * I2L(1.5) : rc.bottom = rc.top - I2L(0.9)
            PXC_Rect(page, rc.left, rc.top, rc.right, rc.bottom)
            PXC_StrokePath(page, True)
            PXC_SetCurrentFont(page, font, P2L(10))
            ' i is passed as the alignment, the same index that picks the label from names.
            PXC_DrawTextExW(page, rc, SAMPLE, 0, -1, i, dts)
            ' The label is centred on the box and sits 2 pt under its bottom edge.
            Title(pdf, page, (rc.left + rc.right) / 2, rc.bottom - P2L(2), names(i), P2L(10))
        Next i
    End Sub

    ' The same word filled, stroked, and filled and stroked.
    Public Shared Sub Ex_Text4(ByVal pdf As Integer, ByVal page As Integer)
        Dim modes() As PXC_TextRenderingMode = New PXC_TextRenderingMode() {PXC_TextRenderingMode.TextRenderingMode_Fill, PXC_TextRenderingMode.TextRenderingMode_Stroke, PXC_TextRenderingMode.TextRenderingMode_FillStroke}
        Dim names() As String = New String() {"Fill", "Stroke", "Both"}
        Dim font, i As Integer
        Dim old As PXC_TextRenderingMode

        PXC_AddFontA(pdf, 700, False, "Arial", font)
        PXC_SetFillColor(page, khaki)
        PXC_SetStrokeColor(page, black)
        PXC_SetLineWidth(page, P2L(1))
        For i = 0 To 2
            ' The previous mode is written to old but is not used. The Fill mode is set back
            ' explicitly after the loop.
            PXC_SetTextRMode(page, modes(i), old)
            ' The three words share one height, 7.4 inches below the top, and start 2.3 inches
            ' apart. The stroked ones use the black stroke colour and 1 pt line width set above.
            Ex_Text_Line(page, font, P2L(40), I2L(1) + i * I2L(2.3), PH - I2L(7.4), names(i))
        Next i
        ' Resetting the mode to Fill and the fill colour to black keeps Ex_Text5 and the title
        ' from drawing in khaki or as outlines.
        PXC_SetTextRMode(page, PXC_TextRenderingMode.TextRenderingMode_Fill, old)
        PXC_SetFillColor(page, black)
        Title(pdf, page, PW / 2, PH - I2L(8.1), "RENDERING MODES", P2L(15))
    End Sub

    Public Shared Sub Ex_Text5(ByVal pdf As Integer, ByVal page As Integer)
        Dim spacing() As Double = New Double() {-1, 0, 3}
        Dim font, i As Integer
        Dim old As Double

        PXC_AddFontA(pdf, 400, False, "Arial", font)
        For i = 0 To 2
            ' The values -1, 0 and 3 are passed to the library unchanged, and each line is drawn
            ' 20 pt below the previous one.
            PXC_SetCharSpacing(page, spacing(i), old)
            Ex_Text_Line(page, font, P2L(14), I2L(1), PH - I2L(8.6) - i * P2L(20), "Character spacing " & spacing(i) & " pt")
        Next i
        ' Spacing goes back to 0, so the title and any later text on the page use normal spacing.
        PXC_SetCharSpacing(page, 0, old)
        Title(pdf, page, PW / 2, PH - I2L(9.6), "CHARACTER SPACING", P2L(15))
    End Sub

    ''' <summary>
    ''' All five sections draw on one page in this order, each adding its own font. Only a failed
    ''' page add is reported, because the sections return nothing.
    ''' </summary>
    Public Shared Function Ex_Text(ByVal pdf As Integer) As Integer
        Dim page As Integer
        Dim err As Integer

        err = PXC_AddPage(pdf, PW, PH, page)
        If IS_DS_FAILED(err) Then Return err

        MainTitle(pdf, page, "TEXT AND FONTS", PW, PH)
        Ex_Text1(pdf, page)
        Ex_Text2(pdf, page)
        Ex_Text3(pdf, page)
        Ex_Text4(pdf, page)
        Ex_Text5(pdf, page)
        Return 0
    End Function

End Class
