Imports TALNONEX.TALNONEX_Funcs

''' <summary>
''' Page size, units, colours, result checks and captions shared by the examples.
''' </summary>
Public Module Common

    ' US Letter, in points.
    Public ReadOnly PW As Double = I2L(8.5)
    Public ReadOnly PH As Double = I2L(11)

    Public Const black As Integer = 0
    Public ReadOnly khaki As Integer = RGB(240, 230, 140)

    ' Inches to points.
    Public Function I2L(ByVal x As Double) As Double
        Return x * 72
    End Function

    ' Points to library units, which are points.
    Public Function P2L(ByVal x As Double) As Double
        Return x
    End Function

    Public Function RGB(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer) As Integer
        Return r Or (g << 8) Or (b << 16)
    End Function

    ' A result with the high bit set is a failure.
    Public Function IS_DS_FAILED(ByVal x As Long) As Boolean
        Return (x And &H80000000L) <> 0
    End Function

    Public Function IS_DS_SUCCESSFUL(ByVal x As Long) As Boolean
        Return Not IS_DS_FAILED(x)
    End Function

    ' A black caption centred on x, hanging below y; the fill colour and font in use are kept.
    Public Sub Title(ByVal pdf As Integer, ByVal page As Integer, ByVal x As Double, ByVal y As Double, ByVal text As String, ByVal size As Double)
        Dim font As Integer
        Dim rc As PXC_RectF
        Dim dts As New PXC_DrawTextStruct
        PXC_AddFontA(pdf, 400, False, "Arial", font)
        PXC_SaveState(page)
        PXC_SetFillColor(page, black)
        PXC_SetCurrentFont(page, font, size)
        rc.left = x - I2L(4) : rc.right = x + I2L(4) : rc.top = y : rc.bottom = y - 2 * size
        PXC_DrawTextExW(page, rc, text, 0, -1, 1, dts)
        PXC_RestoreState(page)
    End Sub

    ' The heading at the top of a width x height page.
    Public Sub MainTitle(ByVal pdf As Integer, ByVal page As Integer, ByVal text As String, ByVal width As Double, ByVal height As Double)
        Title(pdf, page, width / 2, height - I2L(0.2), text, P2L(20))
    End Sub

End Module
