Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Public Class frmChild

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region "Api Bitmap handling/saving"

    ''' <summary>
    ''' Pack 1 keeps the layout at the 40 bytes of a Win32 BITMAPINFOHEADER. Marshal.SizeOf of this
    ''' structure locates the palette and the pixel bits.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=1)> Private Structure BITMAPINFOHEADER
        Public biSize As Integer
        Public biWidth As Integer
        Public biHeight As Integer
        Public biPlanes As Short
        Public biBitCount As Short
        Public biCompression As Integer
        Public biSizeImage As Integer
        Public biXPelsPerMeter As Integer
        Public biYPelsPerMeter As Integer
        Public biClrUsed As Integer
        Public biClrImportant As Integer
    End Structure
    Const BI_BITFIELDS As Integer = 3
    Const BI_RLE8 As Integer = 1
    Const BI_RLE4 As Integer = 2


    Private m_UserData As Integer
    Private m_Bitmap As Bitmap
    Private m_DataSize As Integer
    Private m_BitmapData As IntPtr

    ''' <summary>
    ''' pData must hold a packed DIB of DataSize bytes: the header, then the palette or masks, then
    ''' the pixel bits. Any failure is reported and leaves m_Bitmap as Nothing.
    ''' </summary>
    Public Sub Initialize(ByVal userdata As Integer, ByVal pData As IntPtr, ByVal DataSize As Integer)
        m_UserData = userdata

        Dim bmih As BITMAPINFOHEADER
        Dim format As PixelFormat
        Dim height As Integer
        Dim ppalsize As Integer = 0
        Dim ppal As IntPtr
        Dim scan0 As IntPtr
        Dim width, stride As Integer

        Try
            m_DataSize = DataSize
            Dim arr As Byte()
            ReDim arr(0 To DataSize)
            'Create image from Bitmap memory
            m_BitmapData = Marshal.AllocHGlobal(DataSize)
            ' The data is copied into a buffer this form owns. The Bitmap built below reads its
            ' pixels from scan0 inside this buffer, so the buffer must outlive m_Bitmap. It is
            ' freed only in Dispose.
            Marshal.Copy(pData, arr, 0, DataSize)
            Marshal.Copy(arr, 0, m_BitmapData, DataSize)
            'Get image info from Bitmap data
            GetBitmapInfo(m_BitmapData, m_DataSize, width, height, format, ppal, ppalsize, stride, scan0, bmih)

            ' The Bitmap wraps the copied memory in place rather than decoding it.
            m_Bitmap = New Bitmap(width, height, stride, format, scan0)
            ' An indexed bitmap takes its colours from the DIB's palette (4-byte blue, green, red,
            ' reserved entries), not from the default palette of its format.
            If (format And PixelFormat.Indexed) <> 0 Then
                Dim pal As ColorPalette = m_Bitmap.Palette
                For i As Integer = 0 To ppalsize \ 4 - 1
                    pal.Entries(i) = Color.FromArgb(Marshal.ReadByte(ppal, i * 4 + 2), Marshal.ReadByte(ppal, i * 4 + 1), Marshal.ReadByte(ppal, i * 4))
                Next
                m_Bitmap.Palette = pal
            End If

        Catch ex As Exception
            ErrorBox(Me, ex.Message)
        End Try
    End Sub


    'Draw this image within its picturebox and set the width/height of the object to its exact size
    Public Sub DrawImage()
        Try
            ' Nothing is drawn when Initialize failed or was never called.
            If (m_Bitmap Is Nothing) Then
                Return
            End If
            pictureBox.Image = m_Bitmap
            ' The picture box takes the full image size, and the form's AutoScroll lets a larger
            ' image scroll.
            pictureBox.Size = New Size(m_Bitmap.Size.Width, m_Bitmap.Size.Height)
        Catch ex As Exception
            ErrorBox(Me, ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Reads the header at pData and works out the GDI+ format, the palette size in bytes, the
    ''' stride and the first scan line.
    ''' </summary>
    Private Sub GetBitmapInfo(ByVal pData As IntPtr, ByVal DataSize As Integer, ByRef width As Integer, ByRef height As Integer, ByRef format As PixelFormat, ByRef pPal As IntPtr, ByRef PalSize As Integer, ByRef stride As Integer, ByRef scan0 As IntPtr, ByRef bmih As BITMAPINFOHEADER)
        bmih = CType(Marshal.PtrToStructure(pData, GetType(BITMAPINFOHEADER)), BITMAPINFOHEADER)
        width = bmih.biWidth
        height = bmih.biHeight

        format = 0
        PalSize = 0

        ' Other bit counts leave format as 0.
        Select Case bmih.biBitCount
            Case 1
                format = PixelFormat.Format1bppIndexed
                PalSize = 2
            Case 4
                format = PixelFormat.Format4bppIndexed
                ' A biClrUsed of zero means the full palette for the bit depth.
                If bmih.biClrUsed <> 0 Then
                    PalSize = bmih.biClrUsed
                Else
                    PalSize = 16
                End If
            Case 8
                format = PixelFormat.Format8bppIndexed
                If bmih.biClrUsed <> 0 Then
                    PalSize = bmih.biClrUsed
                Else
                    PalSize = 256
                End If
            Case 16
                format = PixelFormat.Format16bppRgb555
            Case 24
                format = PixelFormat.Format24bppRgb
            Case 32
                format = PixelFormat.Format32bppRgb
        End Select

        If bmih.biBitCount >= 16 Then
            If bmih.biCompression = BI_BITFIELDS Then
                ' With BI_BITFIELDS, three 4-byte colour masks follow the header in place of a
                ' palette.
                PalSize = 3
            ElseIf bmih.biClrUsed <> 0 Then
                PalSize = bmih.biClrUsed
            End If
        End If

        ' Each palette entry or mask takes 4 bytes, so 256 entries take 1024 bytes.
        PalSize *= 4 ' 4 bytes
        pPal = New IntPtr(pData.ToInt64() + Marshal.SizeOf(bmih))
        ' Rows are padded to a 4-byte boundary. For example, 100 pixels at 24 bpp gives (2400 +
        ' 31) \ 32 = 75 dwords, so the stride is 300 bytes.
        stride = ((width * bmih.biBitCount + 31) \ 32) * 4

        If height > 0 Then 'if bottom-up
            ' For a bottom-up image, scan0 points at the last row in memory, which is the top row
            ' of the picture. The negative stride then walks upward. For example, 3 rows of 300
            ' bytes start at offset header + palette + 600.
            scan0 = New IntPtr(m_BitmapData.ToInt64() + Marshal.SizeOf(bmih) + PalSize + stride * (height - 1))
            stride = -stride
        Else               'if top-down
            scan0 = New IntPtr(m_BitmapData.ToInt64() + Marshal.SizeOf(bmih) + PalSize)
            ' A negative height marks a top-down DIB. GDI+ needs the positive row count.
            height = -height
        End If
    End Sub

    ''' <summary>
    ''' A set high bit, meaning a negative result code, marks a failure.
    ''' </summary>
    Public Shared Function IS_DS_SUCCESSFUL(ByVal x As Integer) As Boolean
        Return (x And &H80000000) = 0
    End Function
    Public Shared Function IS_DS_FAILED(ByVal x As Integer) As Boolean
        Return Not ((x And &H80000000) = 0)
    End Function


    <DllImport("user32")> Public Shared Function GetDC(ByVal hWnd As Integer) As Integer

    End Function
    <DllImport("user32")> Public Shared Function ReleaseDC(ByVal hWnd As Integer, ByVal hDC As Integer) As Integer
    End Function

    <DllImport("gdi32")> Public Shared Function DeleteDC(ByVal hdc As Integer) As Integer
    End Function
    <DllImport("gdi32")> Public Shared Function CreateCompatibleDC(ByVal hdc As Integer) As Integer
    End Function

    <DllImport("gdi32")> Public Shared Function CreateDIBitmap(ByVal hdc As Integer, ByVal lpbmih As IntPtr, ByVal fdwInit As Integer, ByVal lpbInit As IntPtr, ByVal lpbmi As IntPtr, ByVal fuUsage As Integer) As Integer
    End Function
    <DllImport("gdi32")> Public Shared Function SelectObject(ByVal hdc As Integer, ByVal obj As Integer) As Integer
    End Function

    Private Sub frmChild_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Initialize must run before the form loads, or the window stays blank.
        DrawImage()
    End Sub

    ''' <summary>
    ''' Converts inches to PDF points at 72 per inch. For example, 8.5 gives 612.
    ''' </summary>
    Private Function I2L(ByVal x As Double) As Double
        Return (x * 72)
    End Function

    'Set the document information and compression, then create a new GDI bitmap from this form's
    'Bitmap memory data, add it to a new page of the PDF and write the document to file.
    Public Function SaveToFile() As Boolean
        Dim filename As String = ""
        ' Blocks saving before Initialize has filled the buffer.
        If m_DataSize = 0 Or m_BitmapData = IntPtr.Zero Then
            ErrorBox(Me, "There is no data to save!")
            Return False
        End If

        saveDlg.Filter = "PDF Files (*.pdf)|*.pdf"
        If DialogResult.OK = saveDlg.ShowDialog(Me) Then
            Dim bmih As BITMAPINFOHEADER
            Dim hdcImage, hdc, hbmimage As Integer
            Dim format As PixelFormat
            Dim PageWidth As Double
            Dim PageHeight As Double
            Dim height As Integer
            Dim ppalsize, stride As Integer
            Dim ppal, scan0 As IntPtr
            Dim hOldObject, nPage, nImgIdx As Integer
            Dim width As Integer

            filename = saveDlg.FileName
            Dim errcode As Integer = 0

            'Create a new document with no protection!

            Dim pdf As Integer = 0
            errcode = TALNONEX_Funcs.PXC_NewDocument(pdf, "Key", "Code")
            ' A failure code and a zero handle are both treated as failure.
            If IS_DS_FAILED(errcode) Or pdf = 0 Then
                ErrorBox(Me, "Can't create pdf object!")
                Return False
            End If
            'Set some info about the doc.
            TALNONEX_Funcs.PXC_SetDocumentInfoA(pdf, TALNONEX_Funcs.PXC_StdInfoField.InfoField_Author, "Northwind Imaging")
            TALNONEX_Funcs.PXC_SetDocumentInfoA(pdf, TALNONEX_Funcs.PXC_StdInfoField.InfoField_Title, "PDF-XChange 3.0 Examples")
            TALNONEX_Funcs.PXC_SetDocumentInfoA(pdf, TALNONEX_Funcs.PXC_StdInfoField.InfoField_Creator, "PDF-XChange 3.0")
            TALNONEX_Funcs.PXC_SetDocumentInfoA(pdf, TALNONEX_Funcs.PXC_StdInfoField.InfoField_Keywords, "PDF-XChange; Examples; 3.0; VB .NET")

            'Define the compression levels etc - note: important to set compression as usefully as possible. See PXC_SetCompression in SDK.
            TALNONEX_Funcs.PXC_SetCompression(pdf, False, False, TALNONEX_Funcs.PXC_CompressionType.ComprType_C_Auto, 75, TALNONEX_Funcs.PXC_CompressionType.ComprType_C_Auto, TALNONEX_Funcs.PXC_CompressionType.ComprType_C_Auto)

            'Obtain the dimensional information
            GetBitmapInfo(m_BitmapData, m_DataSize, width, height, format, ppal, ppalsize, stride, scan0, bmih)

            'Create the page for our image.
            nPage = 0
            ' A US Letter page of 612 x 792 points.
            errcode = TALNONEX_Funcs.PXC_AddPage(pdf, I2L(8.5), I2L(11), nPage)
            If IS_DS_FAILED(errcode) Then
                ErrorBox(Me, "Can't create page object!")
                Return (False)
            End If
            'Create a new Bitmap to add to this new document!
            'Get a device context
            hdc = GetDC(pictureBox.Handle.ToInt32())
            'create GDI image context
            hdcImage = CreateCompatibleDC(hdc)
            'create DDB image
            hbmimage = CreateDIBitmap(hdc, m_BitmapData, 4, New IntPtr(m_BitmapData.ToInt64() + bmih.biSize + ppalsize), m_BitmapData, 0)
            'select and add image into dc
            hOldObject = SelectObject(hdcImage, hbmimage)
            'Add image to the page into document scope
            nImgIdx = 0
            errcode = TALNONEX_Funcs.PXC_AddImageFromHBITMAP(pdf, New IntPtr(hbmimage), ppal, nImgIdx)

            'Error checking in case we haven't passed a valid Bitmap object!
            'Once successful, release the initial created image and destroy the device context.
            If IS_DS_FAILED(errcode) Then
                'Release DC before exit on error
                SelectObject(hdcImage, hOldObject)
                ' The DC is deleted only after its original object has been selected back.
                DeleteDC(hdcImage)
                ReleaseDC(Me.pictureBox.Handle.ToInt32(), hdc)

                ErrorBox(Me, "Can't add image!")
                Return (False)
            End If
            PageWidth = 0
            PageHeight = 0
            errcode = TALNONEX_Funcs.PXC_GetImageDimension(pdf, nImgIdx, PageWidth, PageHeight)
            'Insert image to page and write document to a file
            errcode = TALNONEX_Funcs.PXC_PlaceImage(nPage, nImgIdx, 0, PageHeight, PageWidth, PageHeight)
            'So we can see the image in a viewer - next line!
            errcode = TALNONEX_Funcs.PXC_WriteDocumentA(pdf, filename)
            'Release dc
            SelectObject(hdcImage, hOldObject)
            DeleteDC(hdcImage)
            ReleaseDC(Me.pictureBox.Handle.ToInt32(), hdc)
            TALNONEX_Funcs.PXC_ReleaseDocument(pdf)
            ' errcode still holds the result of writing the file.
            If IS_DS_FAILED(errcode) Then
                ErrorBox(Me, "Can't write pdf file!")
                Return False
            End If
            Return True
        End If

        ' A cancelled dialog returns False without a message.
        Return False
    End Function
#End Region

End Class
