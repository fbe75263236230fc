Imports TALNONEX.TALNONEX_Funcs
Imports TALNONEX.Common

''' <summary>
''' Builds the IMAGES page from one image file: at its own size, scaled, stretched, turned about a point and
''' clipped to a circle. PXC_PlaceImage takes the image's top left corner, its width and its height.
''' </summary>
Public Class ex_images

    Private Const IMG_NAME As String = "..\TestFiles\arrow.gif"

    Public Shared Sub Ex_Images1(ByVal pdf As Integer, ByVal page As Integer, ByVal image As Integer)
        Dim w, h As Double
        Dim x As Double = I2L(1.5), y As Double = PH - I2L(1.5)

        PXC_GetImageDimension(pdf, image, w, h)
        PXC_PlaceImage(page, image, x - w / 2, y, w, h)
        Title(pdf, page, x, y - I2L(1.6), "ORIGINAL SIZE", P2L(15))

        x = I2L(4.25)
        PXC_PlaceImage(page, image, x - I2L(0.75), y, I2L(1.5), I2L(1.5))
        Title(pdf, page, x, y - I2L(1.6), "SCALED", P2L(15))

        x = I2L(7)
        PXC_PlaceImage(page, image, x - I2L(0.5), y, I2L(1), I2L(1.5))
        Title(pdf, page, x, y - I2L(1.6), "STRETCHED", P2L(15))
    End Sub

    ' Eight copies, each turned 45 degrees further about the centre.
    Public Shared Sub Ex_Images2(ByVal pdf As Integer, ByVal page As Integer, ByVal image As Integer)
        Dim i As Integer
        Dim x As Double = PW / 2 - I2L(2), y As Double = PH - I2L(5.5)

        PXC_SaveState(page)
        PXC_CS_Translate(page, x, y)
        For i = 0 To 7
            PXC_PlaceImage(page, image, I2L(0.4), I2L(0.2), I2L(0.8), I2L(0.4))
            PXC_CS_Rotate(page, 45)
        Next i
        PXC_RestoreState(page)
        Title(pdf, page, x, y - I2L(1.5), "ROTATED", P2L(15))
    End Sub

    ' The image placed large, shown only inside a circle.
    Public Shared Sub Ex_Images3(ByVal pdf As Integer, ByVal page As Integer, ByVal image As Integer)
        Dim c As PXC_PointF
        c.x = PW / 2 + I2L(2) : c.y = PH - I2L(5.5)

        PXC_SaveState(page)
        PXC_Circle(page, c, I2L(1))
        PXC_ClipPath(page, PXC_FillRule.FillRule_Winding)
        PXC_PlaceImage(page, image, c.x - I2L(1.5), c.y + I2L(1.5), I2L(3), I2L(3))
        PXC_RestoreState(page)
        Title(pdf, page, c.x, c.y - I2L(1.5), "CLIPPED", P2L(15))
    End Sub

    Public Shared Function Ex_Images(ByVal pdf As Integer) As Integer
        Dim page, image As Integer
        Dim err As Integer

        err = PXC_AddPage(pdf, PW, PH, page)
        If IS_DS_FAILED(err) Then Return err

        MainTitle(pdf, page, "IMAGES", PW, PH)

        ' The relative path depends on the current directory, which the caller sets to the program's folder.
        err = PXC_AddImageA(pdf, IMG_NAME, image)
        If IS_DS_FAILED(err) Then
            Title(pdf, page, PW / 2, PH / 2, "Cannot load " & IMG_NAME, P2L(15))
            Return err
        End If

        Ex_Images1(pdf, page, image)
        Ex_Images2(pdf, page, image)
        Ex_Images3(pdf, page, image)
        Return 0
    End Function

End Class
