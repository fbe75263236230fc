' Builds a page-duration demo: one page of instructions, then sixty dial pages whose hand moves a
' fixed step from page to page. Each dial page gets a duration of 1000, one second per the
' trailing note. Ex_Dur calls the two builders in that order and stops if the instruction page
' fails. Both builders read the shared PW2 and PH2 size.
Imports System.Runtime.InteropServices
Imports TALNONEX.TALNONEX_Funcs
Imports TALNONEX.Common

Public Class ex_dur

    ''' <summary>
    ''' PW2 and PH2 give every page made here the same square size, I2L(5) by I2L(5).
    ''' </summary>
    Private Shared PW2 As Double = Common.I2L(5)
    Private Shared PH2 As Double = Common.I2L(5)

    Public Shared Function Ex_Dur_P1(ByVal pdf As Integer) As Integer

        ' The two vbCrLf pairs leave a blank line between the two paragraphs when PXC_DrawTextExW
        ' lays out the text.
        Dim text As String = "Because Adobe Acrobat has a strange support of the page duration effect, to see it you must change ""Advance Every"" option into Acrobat preferences (Edit\\Preferences\\Full Screen\\Full Screen Navigation): enable this option and set some value (in seconds) for it (for example, 30 seconds)." + vbCrLf + vbCrLf + "Then, when you see this page, in Full Screen mode press Page Down key to jump to the next page."

        Dim pageID As Integer = 0
        Dim page As Integer
        Dim ret As Integer

        ret = PXC_AddPage(pdf, PW2, PH2, pageID)
        If IS_DS_FAILED(ret) Then
            Return ret
        End If
        page = pageID

        MainTitle(pdf, page, "PAGE DURATION", PW2, PH2)

        PXC_SetFillColor(page, 0)
        Dim font1 As Integer = 0
        PXC_AddFontA(pdf, 400, False, "Tahoma", font1)
        PXC_SetCurrentFont(page, font1, 10)
        Dim textRect As PXC_RectF
        ' The text box has an I2L(0.5) margin at the sides and an I2L(1) margin at top and bottom,
        ' and top is numerically above bottom.
        textRect.left = Common.I2L(0.5) : textRect.top = PH2 - Common.I2L(1) : _
        textRect.right = PW2 - Common.I2L(0.5) : textRect.bottom = Common.I2L(1)
        Dim dsparams As New PXC_DrawTextStruct
        PXC_DrawTextExW(page, textRect, text, 0, -1, 3, dsparams)

        Return 0
    End Function

    Public Shared Function Ex_Dur_Pn(ByVal pdf As Integer) As Integer

        Dim dialX As Double = Common.I2L(2.5), dialY As Double = Common.I2L(2.5)

        Dim s As Double = 6.0
        Dim pageID As Integer = 0
        Dim page As Integer
        Dim ret As Integer = 0
        Dim radius As Double = Common.I2L(2.0)
        Dim center As PXC_PointF
        center.x = 0.0 : center.y = 0.0
        ' angle starts at 90 and drops by s = 6 on each page, so sixty pages step through 60 × 6 =
        ' 360 degrees. Page 0 draws at 90, page 15 at 0 and page 59 at -264, one step short of a
        ' full turn.
        Dim angle As Double = 90.0

        For i As Integer = 0 To 59

            ret = PXC_AddPage(pdf, PW2, PH2, pageID)
            If IS_DS_FAILED(ret) Then
                Return ret
            End If
            page = pageID

            PXC_SetLineWidth(page, P2L(1.0))
            ' The origin moves to the dial centre before rotating, so the hand drawn from (0,0) to
            ' (radius,0) points along the current angle.
            PXC_CS_Translate(page, dialX, dialY)
            PXC_CS_Rotate(page, angle)
            PXC_Circle(page, center, radius)
            PXC_MoveTo(page, 0.0, 0.0)
            PXC_LineTo(page, radius, 0.0)

            PXC_StrokePath(page, False)
            ' Every dial page gets this duration, so a viewer that honours it shows each dial for
            ' one second.
            PXC_SetPageDuration(pageID, 1000) '1 second
            angle -= s

        Next
        ' ret holds the last PXC_AddPage result, because the drawing calls' results are not kept.
        Return ret
    End Function

    Public Shared Function Ex_Dur(ByVal pdf As Integer) As Integer

        Dim ret As Integer = 0

        ret = Ex_Dur_P1(pdf)
        If IS_DS_FAILED(ret) Then
            Return ret
        End If

        ret = Ex_Dur_Pn(pdf)

        Return ret

    End Function

End Class
