Imports TALNONEX.TALNONEX_Funcs
Imports TALNONEX.Common

''' <summary>
''' Builds the POLYGONS AND CURVES page: a closed and an open polygon, a filled polygon, a Bezier curve with
''' its control points, and a closed shape made of curves.
''' </summary>
Public Class ex_curves

    ' The points of a regular polygon of n corners on radius r, the first straight up.
    Public Shared Function Ex_Curves_Points(ByVal x As Double, ByVal y As Double, ByVal r As Double, ByVal n As Integer) As PXC_PointF()
        Dim pts As PXC_PointF() = New PXC_PointF(n - 1) {}
        Dim i As Integer
        For i = 0 To n - 1
            pts(i).x = x + r * Math.Sin(2 * Math.PI * i / n)
            pts(i).y = y + r * Math.Cos(2 * Math.PI * i / n)
        Next i
        Return pts
    End Function

    Public Shared Sub Ex_Curves1(ByVal pdf As Integer, ByVal page As Integer)
        Dim x As Double = PW / 2 - I2L(2), y As Double = PH - I2L(2)

        PXC_SetLineWidth(page, P2L(3))
        PXC_SetStrokeColor(page, black)
        ' True closes the hexagon: its last corner is joined to the first.
        PXC_Polygon(page, Ex_Curves_Points(x, y, I2L(0.9), 6), 6, True)
        PXC_StrokePath(page, False)
        Title(pdf, page, x, y - I2L(1.1), "POLYGON", P2L(15))

        ' The same call with False leaves a zigzag line open.
        x = PW / 2 + I2L(2)
        Dim zig As PXC_PointF() = New PXC_PointF(6) {}
        Dim i As Integer
        For i = 0 To 6
            zig(i).x = x - I2L(1.2) + i * I2L(0.4)
            zig(i).y = y + If(i Mod 2 = 0, -1, 1) * I2L(0.5)
        Next i
        PXC_Polygon(page, zig, 7, False)
        PXC_StrokePath(page, False)
        Title(pdf, page, x, y - I2L(1.1), "POLYLINE", P2L(15))
    End Sub

    Public Shared Sub Ex_Curves2(ByVal pdf As Integer, ByVal page As Integer)
        Dim x As Double = PW / 2 - I2L(2), y As Double = PH - I2L(5)

        PXC_SetFillColor(page, khaki)
        PXC_Polygon(page, Ex_Curves_Points(x, y, I2L(1), 3), 3, True)
        PXC_FillPath(page, False, True, PXC_FillRule.FillRule_Winding)
        Title(pdf, page, x, y - I2L(1.1), "FILLED POLYGON", P2L(15))
    End Sub

    ' One cubic Bezier curve; the dashed gray lines join its ends to their control points.
    Public Shared Sub Ex_Curves3(ByVal pdf As Integer, ByVal page As Integer)
        Dim x As Double = PW / 2 + I2L(2), y As Double = PH - I2L(5)
        Dim x0 As Double = x - I2L(1.3), x1 As Double = x - I2L(0.8), x2 As Double = x + I2L(0.8), x3 As Double = x + I2L(1.3)
        Dim y0 As Double = y - I2L(0.6), y1 As Double = y + I2L(0.9), y2 As Double = y - I2L(0.9), y3 As Double = y + I2L(0.6)

        PXC_SetLineWidth(page, P2L(1))
        PXC_SetStrokeGray(page, 128)
        PXC_SetDash(page, 4, 3, 0)
        PXC_MoveTo(page, x0, y0)
        PXC_LineTo(page, x1, y1)
        PXC_MoveTo(page, x3, y3)
        PXC_LineTo(page, x2, y2)
        PXC_StrokePath(page, False)
        PXC_NoDash(page)

        PXC_SetLineWidth(page, P2L(3))
        PXC_SetStrokeColor(page, black)
        PXC_MoveTo(page, x0, y0)
        PXC_CurveTo(page, x1, y1, x2, y2, x3, y3)
        PXC_StrokePath(page, False)
        Title(pdf, page, x, y - I2L(1.1), "BEZIER CURVE", P2L(15))
    End Sub

    ' A heart of two curves, closed and filled.
    Public Shared Sub Ex_Curves4(ByVal pdf As Integer, ByVal page As Integer)
        Dim x As Double = PW / 2, y As Double = PH - I2L(8.5)

        PXC_SetFillColor(page, RGB(220, 20, 60))
        PXC_MoveTo(page, x, y - I2L(0.9))
        PXC_CurveTo(page, x - I2L(1.6), y, x - I2L(0.6), y + I2L(1.2), x, y + I2L(0.4))
        PXC_CurveTo(page, x + I2L(0.6), y + I2L(1.2), x + I2L(1.6), y, x, y - I2L(0.9))
        PXC_FillPath(page, True, True, PXC_FillRule.FillRule_Winding)
        Title(pdf, page, x, y - I2L(1.1), "CLOSED CURVE", P2L(15))
    End Sub

    Public Shared Function Ex_Curves(ByVal pdf As Integer) As Integer
        Dim page As Integer
        Dim err As Integer

        err = PXC_AddPage(pdf, PW, PH, page)
        If IS_DS_FAILED(err) Then Return err

        MainTitle(pdf, page, "POLYGONS AND CURVES", PW, PH)
        Ex_Curves1(pdf, page)
        Ex_Curves2(pdf, page)
        Ex_Curves3(pdf, page)
        Ex_Curves4(pdf, page)
        Return 0
    End Function

End Class
