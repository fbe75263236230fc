Imports TALNONEX.TALNONEX_Funcs
Imports TALNONEX.Common

''' <summary>
''' Builds the ARCS page: open arcs, a pie and a chord, a circle and an ellipse, and arcs of growing sweep.
''' Angles are in degrees, counter-clockwise from the positive x axis.
''' </summary>
Public Class ex_arcs

    ' Three open arcs; the last runs from 0 down to -180, that is clockwise.
    Public Shared Sub Ex_Arcs1(ByVal pdf As Integer, ByVal page As Integer)
        Dim c As PXC_PointF
        c.x = PW / 2 - I2L(2) : c.y = PH - I2L(2)

        PXC_SetLineWidth(page, P2L(3))
        PXC_SetStrokeColor(page, black)
        PXC_Arc(page, c, I2L(0.5), 0, 90)
        PXC_StrokePath(page, False)
        PXC_Arc(page, c, I2L(0.75), 45, 270)
        PXC_StrokePath(page, False)
        PXC_Arc(page, c, I2L(1), 0, -180)
        PXC_StrokePath(page, False)

        Title(pdf, page, c.x, c.y - I2L(1.1), "ARC", P2L(15))
    End Sub

    ' A pie: from the centre a line to the start of the arc, the arc, and the path closed back to the centre.
    Public Shared Sub Ex_Arcs2(ByVal pdf As Integer, ByVal page As Integer)
        Dim c As PXC_PointF
        c.x = PW / 2 + I2L(2) : c.y = PH - I2L(2)

        PXC_SetLineWidth(page, P2L(2))
        PXC_SetStrokeColor(page, black)
        PXC_SetFillColor(page, khaki)
        PXC_MoveTo(page, c.x, c.y)
        PXC_Arc(page, c, I2L(1), 30, 300)
        PXC_FillPath(page, True, True, PXC_FillRule.FillRule_Winding)

        Title(pdf, page, c.x, c.y - I2L(1.1), "PIE", P2L(15))
    End Sub

    ' A chord: the arc alone, closed by a straight line between its ends.
    Public Shared Sub Ex_Arcs3(ByVal pdf As Integer, ByVal page As Integer)
        Dim c As PXC_PointF
        c.x = PW / 2 - I2L(2) : c.y = PH - I2L(5)

        PXC_SetFillColor(page, khaki)
        PXC_Arc(page, c, I2L(1), 200, 340)
        PXC_FillPath(page, True, True, PXC_FillRule.FillRule_Winding)
        PXC_Arc(page, c, I2L(1), 20, 160)
        PXC_FillPath(page, True, True, PXC_FillRule.FillRule_Winding)

        Title(pdf, page, c.x, c.y - I2L(1.1), "CHORD", P2L(15))
    End Sub

    Public Shared Sub Ex_Arcs4(ByVal pdf As Integer, ByVal page As Integer)
        Dim c As PXC_PointF
        Dim rc As PXC_RectF
        c.x = PW / 2 + I2L(1.3) : c.y = PH - I2L(5)

        PXC_SetFillColor(page, khaki)
        PXC_Circle(page, c, I2L(0.7))
        PXC_FillPath(page, True, True, PXC_FillRule.FillRule_Winding)

        rc.left = c.x + I2L(1) : rc.right = rc.left + I2L(1.5)
        rc.top = c.y + I2L(0.5) : rc.bottom = c.y - I2L(0.5)
        PXC_Ellipse(page, rc)
        PXC_StrokePath(page, True)

        Title(pdf, page, c.x + I2L(0.7), c.y - I2L(1.1), "CIRCLE AND ELLIPSE", P2L(15))
    End Sub

    ' Six arcs from 0 degrees, each larger by a radius step and 60 degrees of sweep.
    Public Shared Sub Ex_Arcs5(ByVal pdf As Integer, ByVal page As Integer)
        Dim c As PXC_PointF
        Dim i As Integer
        c.x = PW / 2 : c.y = PH - I2L(8.3)

        PXC_SetLineWidth(page, P2L(4))
        PXC_SetLineCap(page, PXC_LineCap.LineCap_Round)
        For i = 1 To 6
            PXC_SetStrokeColor(page, RGB(40 * i, 0, 255 - 40 * i))
            PXC_Arc(page, c, I2L(0.2 * i), 0, 60 * i)
            PXC_StrokePath(page, False)
        Next i
        PXC_SetLineCap(page, PXC_LineCap.LineCap_Butt)

        Title(pdf, page, c.x, c.y - I2L(1.4), "ARCS OF 60 TO 360 DEGREES", P2L(15))
    End Sub

    Public Shared Function Ex_Arcs(ByVal pdf As Integer) As Integer
        Dim page As Integer
        Dim err As Integer

        err = PXC_AddPage(pdf, PW, PH, page)
        If IS_DS_FAILED(err) Then Return err

        MainTitle(pdf, page, "ARCS", PW, PH)
        Ex_Arcs1(pdf, page)
        Ex_Arcs2(pdf, page)
        Ex_Arcs3(pdf, page)
        Ex_Arcs4(pdf, page)
        Ex_Arcs5(pdf, page)
        Return 0
    End Function

End Class
