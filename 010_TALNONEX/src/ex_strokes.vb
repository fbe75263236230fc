' Draws a page of stroking examples into a PDF document through the TALNONEX_Funcs calls.
' Ex_Stroke hands off to Ex_Stroke_P1, which adds one page and then runs Ex_Stroke1 through
' Ex_Stroke8 in order. Each of those builds a path on that page, strokes it and calls Title to put
' a label below it. They share the page's drawing settings: each sets the line width, but settings
' such as line cap, miter limit and dash stay as an earlier sub left them, so the call order
' affects what is drawn.
Imports TALNONEX.TALNONEX_Funcs
Imports System.IO


Public Class ex_strokes

    ''' <summary>
    ''' A relative path, so which file it names depends on the current working directory when
    ''' Ex_Stroke8 runs.
    ''' </summary>
    Private Const PAT_NAME As String = "..\TestFiles\arrow.gif"

    ' various examples of stroking lines
    ' Each draw and stroke is one item on the PDF Path. If you use a closed path, then
    ' the closing will be calculated 'live' as the path is drawn.

    Public Shared Sub Ex_Stroke1(ByVal pdf As Integer, ByVal page As Integer)

        Dim x, y As Double

        x = PW / 2
        ' The examples stack down the page because each starts at PH minus a growing I2L offset:
        ' 0.8, 1.5, 2.2, 3, 5.9, 7.7 and 9.4.
        y = PH - I2L(0.8)

        PXC_SetLineWidth(page, P2L(5))
        PXC_SetStrokeColor(page, black)
        PXC_NoDash(page) ' revert to solid lines (default)
        PXC_MoveTo(page, x - I2L(3.5), y)
        PXC_LineTo(page, x + I2L(3.5), y)
        PXC_StrokePath(page, False)

        Title(pdf, page, x, y - P2L(8), "SOLID LINE", P2L(15))

    End Sub

    Public Shared Sub Ex_Stroke2(ByVal pdf As Integer, ByVal page As Integer)

        Dim x, y As Double

        x = PW / 2
        y = PH - I2L(1.5)

        ' Ex_Stroke1 drew with whatever cap was already current; from here on the cap stays Butt
        ' until Ex_Stroke4 changes it.
        PXC_SetLineCap(page, PXC_LineCap.LineCap_Butt)
        PXC_SetLineWidth(page, P2L(5))
        PXC_SetStrokeColor(page, black)

        PXC_SetDash(page, 20, 10, 5)
        PXC_MoveTo(page, x - I2L(3.5), y)
        PXC_LineTo(page, x + I2L(3.5), y)
        PXC_StrokePath(page, False)

        ' Resetting after the stroke keeps later drawing on the page, including Title, solid.
        PXC_NoDash(page) ' revert to solid lines (default)
        Title(pdf, page, x, y - P2L(8), "DASHED", P2L(15))

    End Sub

    Public Shared Sub Ex_Stroke3(ByVal pdf As Integer, ByVal page As Integer)

        Dim x, y As Double
        Dim pa() As Double

        x = PW / 2
        y = PH - I2L(2.2)
        ' PDF dash arrays alternate on and off lengths, so this gives a long dash followed by a
        ' run of shorter dashes and gaps.
        pa = New Double() {70, 10, 10, 5, 3, 5, 10, 10}

        PXC_SetLineWidth(page, P2L(5))
        PXC_SetStrokeColor(page, black)

        ' The 8 passed is the number of entries in pa.
        PXC_SetPolyDash(page, pa, 8, 1) ' use an array for pattern, see also PXC_SetDash
        PXC_MoveTo(page, x - I2L(3.5), y)
        PXC_LineTo(page, x + I2L(3.5), y)
        PXC_StrokePath(page, False)

        PXC_NoDash(page)
        Title(pdf, page, x, y - P2L(8), "POLY DASHED", P2L(15))

    End Sub

    Public Shared Sub Ex_Stroke4(ByVal pdf As Integer, ByVal page As Integer)

        Dim x, y As Double
        Dim caps() As TALNONEX_Funcs.PXC_LineCap
        Dim names() As String
        Dim ind As Integer
        x = PW / 2
        y = PH - I2L(3)

        PXC_SetLineWidth(page, P2L(20))
        PXC_SetStrokeColor(page, black)

        names = New String() {"CAP_BUTT", "CAP_ROUND", "CAP_SQUARE"}
        caps = New TALNONEX_Funcs.PXC_LineCap() {TALNONEX_Funcs.PXC_LineCap.LineCap_Butt, TALNONEX_Funcs.PXC_LineCap.LineCap_Round, TALNONEX_Funcs.PXC_LineCap.LineCap_Square}

        ' The same segment is drawn three times, each I2L(0.8) lower. In PDF, round and square
        ' caps extend past the end points by half the line width, but butt caps do not. The last
        ' cap set, Square, remains current afterwards.
        For ind = 0 To 2
            PXC_SetLineCap(page, caps(ind))
            PXC_MoveTo(page, x - I2L(1), y)
            PXC_LineTo(page, x + I2L(1), y)
            PXC_StrokePath(page, False)
            Title(pdf, page, x, y - P2L(15), names(ind), P2L(15))
            y -= I2L(0.8) ' for next title
        Next

    End Sub

    Public Shared Sub Ex_Stroke5(ByVal pdf As Integer, ByVal page As Integer)

        Dim x, y As Double
        Dim joins() As TALNONEX_Funcs.PXC_LineJoin
        Dim names() As String
        Dim angle As Double
        Dim ind, i As Integer
        Dim r, dx, dy As Double

        x = PW / 2 - I2L(2)
        y = PH - I2L(5.9)
        r = I2L(0.5)

        PXC_SetLineWidth(page, P2L(15))
        PXC_SetStrokeColor(page, black)

        joins = New TALNONEX_Funcs.PXC_LineJoin() {TALNONEX_Funcs.PXC_LineJoin.LineJoin_Miter, TALNONEX_Funcs.PXC_LineJoin.LineJoin_Round, TALNONEX_Funcs.PXC_LineJoin.LineJoin_Bevel}
        names = New String() {"LINEJOIN_MITER", "LINEJOIN_ROUND", "LINEJOIN_BEVEL"}

        angle = 30

        For ind = 0 To 2
            PXC_SetLineJoin(page, joins(ind))

            ' Angles step by 120 degrees from 30, giving vertices at 30, 150 and 270 degrees. The
            ' next triangle continues with 390, 510 and 630, which are the same directions, so all
            ' three triangles have the same shape. Because dy is subtracted, the 270 degree vertex
            ' ends up at y + r.
            For i = 0 To 2
                dx = r * Math.Cos(angle * 3.1415926535 / 180)
                dy = r * Math.Sin(angle * 3.1415926535 / 180)

                If i > 0 Then
                    PXC_LineTo(page, x + dx, y - dy)
                Else
                    PXC_MoveTo(page, x + dx, y - dy)
                End If

                angle += 120

            Next i

            ' Closing adds the third side, so the join style also applies at the starting corner
            ' rather than leaving two open ends there.
            PXC_StrokePath(page, True) ' True close the path
            Title(pdf, page, x, y - r, names(ind), P2L(15))
            x += I2L(2)

        Next ind

        PXC_SetLineJoin(page, joins(0)) ' revert to default

    End Sub

    Public Shared Sub Ex_Stroke6(ByVal pdf As Integer, ByVal page As Integer)

        Dim x, y As Double
        Dim names() As String
        Dim ind As Integer

        x = PW / 2 - I2L(2)
        y = PH - I2L(7.7)

        PXC_SetLineWidth(page, P2L(15))
        PXC_SetStrokeColor(page, black)
        PXC_SetLineJoin(page, TALNONEX_Funcs.PXC_LineJoin.LineJoin_Miter)

        names = New String() {"NO MITER LIMIT", "MITER LIMIT"}

        For ind = 0 To 1

            ' The limit is only set on the second pass, so the first pass draws with the page's
            ' earlier miter limit. The limit of 3 is not reset afterwards.
            If ind > 0 Then

                PXC_SetMiterLimit(page, 3)

            End If

            ' The path runs out to a sharp point at x + I2L(1) and back. In PDF, a miter longer
            ' than the limit times the line width is drawn beveled, so the point is cut off.
            PXC_MoveTo(page, x - I2L(1), y + I2L(0.5))
            PXC_LineTo(page, x + I2L(1), y)
            PXC_LineTo(page, x - I2L(1), y)
            PXC_StrokePath(page, False)
            Title(pdf, page, x, y - P2L(14), names(ind), P2L(15))
            x += I2L(4)

        Next ind

    End Sub

    Public Shared Sub Ex_Stroke7(ByVal pdf As Integer, ByVal page As Integer)

        Dim x, y, width, height, inset As Double
        Dim it, greyStep As Integer
        Dim bound As TALNONEX_Funcs.PXC_RectF
        Dim numSteps As Integer

        x = I2L(2.5)
        y = PH - I2L(9.4)
        width = I2L(1.5)
        height = I2L(1.5)
        ' With 255 steps, greyStep works out to 1, so the grey runs 0 to 254 and always fits the
        ' byte CByte needs.
        numSteps = 255
        greyStep = CInt(255.0 / numSteps)
        ' Each pass moves every edge inward by width / 510. After 255 passes each side has moved
        ' width / 2 in total, so the squares close down to the centre.
        inset = width / (2 * numSteps)

        PXC_SetLineWidth(page, P2L(1))

        With bound
            .left = x - width / 2
            .top = y + height / 2
            .right = x + width / 2
            .bottom = y - height / 2
        End With

        For it = 0 To numSteps - 1
            PXC_SetStrokeGray(page, CByte(it * greyStep))
            PXC_Rect(page, bound.left, bound.top, bound.right, bound.bottom)
            ' Each square is stroked as its own closed path in its own grey.
            PXC_StrokePath(page, True)
            bound.left += inset
            bound.right -= inset
            bound.top -= inset
            bound.bottom += inset
        Next it

        Title(pdf, page, x, y - P2L(65), "SetStrokeGray", P2L(15))

    End Sub

    Public Shared Sub Ex_Stroke8(ByVal pdf As Integer, ByVal page As Integer)
        Dim x, y As Double
        Dim errc As Integer, image As Integer
        Dim bound As TALNONEX_Funcs.PXC_RectF
        Dim ellWidth, ellHeight As Double
        Dim pattern As Integer

        errc = PXC_AddImageA(pdf, PAT_NAME, image)
        ' If the image cannot be added, nothing is drawn and the caller is not told.
        If IS_DS_FAILED(errc) Then Exit Sub
        x = PW - I2L(2.5)
        y = PH - I2L(9.4)
        ellWidth = I2L(3)
        ellHeight = I2L(1.5)

        PXC_SetLineWidth(page, P2L(15))

        pattern = PXC_AddImagePattern(pdf, image)

        With bound
            .left = x - ellWidth / 2
            ' Right and bottom are computed from the left and top already set, so the ellipse's
            ' box is ellWidth by ellHeight.
            .right = .left + ellWidth
            .top = y + ellHeight / 2
            .bottom = .top - ellHeight
        End With

        PXC_Ellipse(page, bound)

        ' The pattern is applied before the stroke so that the stroke is painted with the image.
        PXC_ApplyPattern(page, pattern, True, 0)

        PXC_StrokePath(page, False)

        Title(pdf, page, x, y - P2L(65), "Stroke With Image Pattern", P2L(15))
    End Sub

    ' This is part one of the example.
    Public Shared Function Ex_Stroke_P1(ByVal pdf As Integer) As Integer

        Dim page As Integer
        Dim err As Integer = 0


        ' PXC_AddPage fills page with the handle used by every example below.
        err = PXC_AddPage(pdf, PW, PH, page)
        If IS_DS_FAILED(err) Then Return err


        MainTitle(pdf, page, "STROKES", PW, PH)

        ' various examples of stroking lines
        ' Each draw and stroke is one item on the PDF Path. If you use a closed path, then
        ' the closing will be calculated 'live' as the path is drawn.

        Ex_Stroke1(pdf, page)
        Ex_Stroke2(pdf, page)
        Ex_Stroke3(pdf, page)
        Ex_Stroke4(pdf, page)
        Ex_Stroke5(pdf, page)
        Ex_Stroke6(pdf, page)
        Ex_Stroke7(pdf, page)
        Ex_Stroke8(pdf, page)

        ' Returns 0 even if Ex_Stroke8 skipped its drawing; only a failure to add the page is
        ' reported.
        Return 0
    End Function
    Public Shared Function Ex_Stroke(ByVal pdf As Integer) As Integer

        Return Ex_Stroke_P1(pdf)
    End Function

End Class
