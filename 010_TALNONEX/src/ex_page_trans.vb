Imports TALNONEX.TALNONEX_Funcs
Imports TALNONEX.Common

''' <summary>
''' Builds one 5 x 5 inch page per PAGE TRANSITION style. A viewer in full-screen mode shows the style when
''' it turns to the page; each page also advances by itself after two seconds.
''' </summary>
Public Class ex_page_trans

    Private Shared PW2 As Double = Common.I2L(5)
    Private Shared PH2 As Double = Common.I2L(5)

    Public Shared Function Ex_Transition(ByVal pdf As Integer) As Integer
        Dim styles() As PXC_TransitionStyle = New PXC_TransitionStyle() {PXC_TransitionStyle.Trans_Replace, PXC_TransitionStyle.Trans_Split, PXC_TransitionStyle.Trans_Blinds, PXC_TransitionStyle.Trans_Box, PXC_TransitionStyle.Trans_Wipe, PXC_TransitionStyle.Trans_Dissolve, PXC_TransitionStyle.Trans_Glitter}
        Dim names() As String = New String() {"REPLACE", "SPLIT", "BLINDS", "BOX", "WIPE", "DISSOLVE", "GLITTER"}
        Dim page, i As Integer
        Dim err As Integer
        Dim c As PXC_PointF

        c.x = PW2 / 2 : c.y = PH2 / 2
        For i = 0 To 6
            err = PXC_AddPage(pdf, PW2, PH2, page)
            If IS_DS_FAILED(err) Then Return err

            MainTitle(pdf, page, "PAGE TRANSITIONS", PW2, PH2)
            ' A colour per page, so the change from one page to the next is easy to follow.
            PXC_SetFillColor(page, RGB(255 - 35 * i, 100 + 20 * i, 35 * i))
            PXC_Circle(page, c, I2L(1.5))
            PXC_FillPath(page, True, False, PXC_FillRule.FillRule_Winding)
            Title(pdf, page, c.x, c.y + P2L(10), names(i), P2L(20))

            ' Horizontal (0) or vertical (90) for Split and Blinds, the direction for Wipe and Glitter.
            PXC_SetPageTransition(page, styles(i), 1000, (i Mod 2) * 90)
            PXC_SetPageDuration(page, 2000)
        Next i
        Return 0
    End Function

End Class
