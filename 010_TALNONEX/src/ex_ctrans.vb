Imports TALNONEX.TALNONEX_Funcs
Imports TALNONEX.Common

''' <summary>
''' Builds the COORDINATE SYSTEM TRANSFORMATION page: one figure drawn at the origin of a translated,
''' rotated, scaled and skewed coordinate system. Each transformation lasts until the state is restored.
''' </summary>
Public Class ex_ctrans

    ' The figure in current units: the two axes (gray) and a small house standing on the origin.
    Public Shared Sub Ex_CTrans_Figure(ByVal page As Integer)
        Dim s As Double = I2L(0.6)

        PXC_SetLineWidth(page, P2L(1))
        PXC_SetStrokeGray(page, 150)
        PXC_MoveTo(page, -s * 0.3, 0) : PXC_LineTo(page, s * 1.6, 0)
        PXC_MoveTo(page, 0, -s * 0.3) : PXC_LineTo(page, 0, s * 1.9)
        PXC_StrokePath(page, False)

        PXC_SetStrokeColor(page, black)
        PXC_SetFillColor(page, khaki)
        PXC_MoveTo(page, 0, 0)
        PXC_LineTo(page, s, 0)
        PXC_LineTo(page, s, s)
        PXC_LineTo(page, s / 2, s * 1.5)
        PXC_LineTo(page, 0, s)
        PXC_FillPath(page, True, True, PXC_FillRule.FillRule_Winding)
    End Sub

    ' Draws the figure at (x, y) after one transformation (0 none, 1 rotate, 2 scale, 3 skew) and a caption below.
    Public Shared Sub Ex_CTrans1(ByVal pdf As Integer, ByVal page As Integer, ByVal x As Double, ByVal y As Double, ByVal kind As Integer, ByVal name As String)
        PXC_SaveState(page)
        PXC_CS_Translate(page, x, y)
        Select Case kind
            Case 1
                PXC_CS_Rotate(page, 30)
            Case 2
                PXC_CS_Scale(page, 1.6, 0.6)
            Case 3
                PXC_CS_Skew(page, 30, 0)
        End Select
        Ex_CTrans_Figure(page)
        PXC_RestoreState(page)
        Title(pdf, page, x + I2L(0.3), y - I2L(0.5), name, P2L(15))
    End Sub

    ' Twelve copies turned 30 degrees apart about one point.
    Public Shared Sub Ex_CTrans2(ByVal pdf As Integer, ByVal page As Integer)
        Dim i As Integer
        Dim x As Double = PW / 2, y As Double = PH - I2L(7.8)

        PXC_SaveState(page)
        PXC_CS_Translate(page, x, y)
        For i = 0 To 11
            PXC_CS_Rotate(page, 30)
            PXC_SetFillColor(page, RGB(20 * i, 120, 240 - 20 * i))
            PXC_Rect(page, I2L(0.3), I2L(0.1), I2L(1.3), -I2L(0.1))
            PXC_FillPath(page, False, False, PXC_FillRule.FillRule_Winding)
        Next i
        PXC_RestoreState(page)
        Title(pdf, page, x, y - I2L(1.5), "ROTATE ABOUT A POINT", P2L(15))
    End Sub

    Public Shared Function Ex_CTrans(ByVal pdf As Integer) As Integer
        Dim page As Integer
        Dim err As Integer

        err = PXC_AddPage(pdf, PW, PH, page)
        If IS_DS_FAILED(err) Then Return err

        MainTitle(pdf, page, "COORDINATE SYSTEM TRANSFORMATION", PW, PH)
        Ex_CTrans1(pdf, page, I2L(1.5), PH - I2L(2.5), 0, "TRANSLATE")
        Ex_CTrans1(pdf, page, I2L(5.5), PH - I2L(2.5), 1, "ROTATE 30")
        Ex_CTrans1(pdf, page, I2L(1.5), PH - I2L(5), 2, "SCALE 1.6 x 0.6")
        Ex_CTrans1(pdf, page, I2L(5.5), PH - I2L(5), 3, "SKEW 30")
        Ex_CTrans2(pdf, page)
        Return 0
    End Function

End Class
