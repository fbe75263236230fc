' Lets the user pick a PDF, a page range, an output folder, a name prefix and an image format,
' then extracts every image on those pages into files. The PDF is opened through the PXCp_
' functions into the handle m_pdf. That handle stays open while the form lives and is released
' when another PDF is chosen, on error and on closing. Each image is saved in one of two ways
' picked by radio buttons: directly through PXCp_SaveDocImageIntoFileW, or as a page written
' through the IMG_ functions declared here. Four parallel arrays filled at load map the format
' combo box index to a name, extension, format ID and image type value.
Imports System.Runtime.InteropServices
Imports System.Text

Public Class frmExtractImages
    ''' <summary>
    ''' Document handle from PXCp_Init; 0 means no document is open, and each place that releases it
    ''' resets it to 0.
    ''' </summary>
    Private m_pdf As Integer
    Private m_strFileName As String
    Private m_strToOutput As String
    ''' <summary>
    ''' Records whether EnableAll last ran, so a second PDF load does not re-enable controls again.
    ''' </summary>
    Private m_bEnabled As Boolean
    Private m_PagesCount As Integer
    Private m_FileSize As Integer
    ''' <summary>
    ''' These four arrays are indexed by cmbFmtSave.SelectedIndex, so entry i of each must describe
    ''' the same format.
    ''' </summary>
    Private m_strSaveFmt() As String
    Private m_strSaveFmtExt() As String
    Private m_nSaveFmt() As Integer
    Private m_nSaveFmtBpp() As Integer
    Private Const fmt_cnt = 14
    Public Const CreationDisposition_Skip = 1
    Public Const CreationDisposition_Overwrite = 2
    '  Imaging Format ID for ImgXChange
    Public Const FP_ID_FORMAT = &H464D5420
    Public Const FP_ID_ITYPE = &H49545950
    Public Const FP_ID_XDPI = &H44504958
    Public Const FP_ID_YDPI = &H44504959

    '  IMG API functions
    <DllImport("ixclib30.dll", EntryPoint:="IMG_ImageCreateEmpty")> _
    Public Shared Function IMG_ImageCreateEmpty(ByRef img As Integer) As Integer
    End Function
    <DllImport("ixclib30.dll", EntryPoint:="IMG_ImageInsertPage")> _
    Public Shared Function IMG_ImageInsertPage(ByVal img As Integer, ByVal index As Integer, ByVal page As Integer) As Integer
    End Function
    <DllImport("ixclib30.dll", EntryPoint:="IMG_ImageDestroy")> _
    Public Shared Function IMG_ImageDestroy(ByVal img As Integer) As Integer
    End Function
    <DllImport("ixclib30.dll", EntryPoint:="IMG_GetSupportedFormatsCount")> _
    Public Shared Function IMG_GetSupportedFormatsCount() As Integer
    End Function
    <DllImport("ixclib30.dll", EntryPoint:="IMG_GetFormatID")> _
    Public Shared Function IMG_GetFormatID(ByVal num As Integer, ByRef id As Integer) As Integer
    End Function
    <DllImport("ixclib30.dll", EntryPoint:="IMG_GetFormatFlags")> _
    Public Shared Function IMG_GetFormatFlags(ByVal num As Integer, ByRef flags As Integer) As Integer
    End Function
    <DllImport("ixclib30.dll", EntryPoint:="IMG_PageSetFormatLongParameter")> _
    Public Shared Function IMG_PageSetFormatLongParameter(ByVal page As Integer, ByVal id As Integer, ByVal val As Integer) As Integer
    End Function
    <DllImport("ixclib30.dll", EntryPoint:="IMG_ImageSaveToFileA")> _
    Public Shared Function IMG_ImageSaveToFileA(ByVal img As Integer, ByVal fname As String, ByVal action As Integer) As Integer
    End Function

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Drops the open document and all per-document state after a failed load, leaving only the
    ''' input controls usable so the user can try another file.
    ''' </summary>
    Private Sub OnError()
        If m_pdf > 0 Then
            PXCp_Delete(m_pdf)
            m_pdf = 0
        End If
        m_PagesCount = 0
        m_strFileName = ""
        m_strToOutput = ""
        DisableAll()
    End Sub


    Private Sub btnInputPDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInputPDF.Click
        openFileDlg.Filter = "PDF Files|*.pdf"
        If Windows.Forms.DialogResult.OK = openFileDlg.ShowDialog() Then
            Try
                m_strFileName = openFileDlg.FileName
                txtInputPDF.Text = m_strFileName
                ' Any previous document is released before PXCp_Init writes a new handle into
                ' m_pdf.
                If m_pdf <> 0 Then
                    PXCp_Delete(m_pdf)
                    m_pdf = 0
                End If
                m_FileSize = GetFileSize(m_strFileName)
                Dim retCode As Integer
                retCode = PXCp_Init(m_pdf, g_RegKey, g_DevCode)
                retCode = PXCp_ReadDocumentW(m_pdf, m_strFileName, 0)
                ' Only a failed read is turned into an exception; the catch below then resets the
                ' form through OnError.
                If IS_DS_FAILED(retCode) Then Throw New Exception(ShowDSErrorString(retCode))
                retCode = PXCp_GetPagesCount(m_pdf, m_PagesCount)
                txtPages.Text = m_PagesCount.ToString()
                txtSize.Text = GetSeparatedString(m_FileSize.ToString())
                ' The spinners are bound to the 1-based page range. For example, a 5-page PDF
                ' gives From 1 and To 5, selecting the whole document.
                udFromPage.Minimum = 1
                udToPage.Minimum = 1
                udFromPage.Increment = 1
                udToPage.Increment = 1
                udFromPage.Maximum = m_PagesCount
                udToPage.Maximum = m_PagesCount
                udFromPage.Value = 1
                udToPage.Value = m_PagesCount
                If Not m_bEnabled Then
                    EnableAll()
                End If
            Catch ex As Exception
                OnError()
                MessageBox.Show(ex.Message, "PDF Toolbox", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Enables every control except the fixed input controls, btnOK and chkMultypage. btnOK waits
    ''' for an output folder and chkMultypage follows the chosen format.
    ''' </summary>
    Private Sub EnableAll()
        Dim c As Control
        For Each c In Controls
            If c.Name = "label1" Or c.Name = "txtInputPDF" Or c.Name = "btnInputPDF" Or c.Name = "btnCancel" Or c.Name = "btnOK" Or c.Name = "chkMultypage" Then Continue For
            c.Enabled = True
        Next c
        m_bEnabled = True
    End Sub
    ''' <summary>
    ''' Unlike EnableAll, this also disables btnOK, because a new document or an error invalidates
    ''' the earlier readiness.
    ''' </summary>
    Private Sub DisableAll()
        Dim c As Control
        For Each c In Controls
            If c.Name = "label1" Or c.Name = "txtInputPDF" Or c.Name = "btnInputPDF" Or c.Name = "btnCancel" Or c.Name = "chkMultypage" Then Continue For
            c.Enabled = False
        Next c
        m_bEnabled = False
    End Sub

    ''' <summary>
    ''' Returns the chosen output folder, which is empty until one is picked and again after
    ''' OnError.
    ''' </summary>
    Public Function GetOutputStr() As String
        Return m_strToOutput
    End Function

    Private Sub btnOutputPDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOutputPDF.Click
        ' A capacity of 260 matches the Windows MAX_PATH buffer that SHGetPathFromIDList fills.
        Dim sbFolderName As New StringBuilder(260)
        Dim idList As Integer
        Dim bbrInfo As New BROWSEINFO
        bbrInfo.lpszTitle = "Select directory"
        idList = SHBrowseForFolder(bbrInfo)
        SHGetPathFromIDList(idList, sbFolderName)
        Dim FolderName As String = sbFolderName.ToString()
        ' A cancelled or empty selection keeps the previously chosen folder, and OK stays off
        ' until there is one.
        If FolderName <> "" Then
            m_strToOutput = FolderName
        End If
        txtOutputPDF.Text = m_strToOutput
        btnOK.Enabled = m_strToOutput <> ""
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The spinner values are 1-based page numbers, while the PXCp_ page calls below take
        ' 0-based indexes.
        Dim nPageStart As Integer = Convert.ToInt32(udFromPage.Value)
        Dim nPageEnd As Integer = Convert.ToInt32(udToPage.Value)
        Dim retCode As Integer = 0
        '  File number for single image
        Dim file_no As Integer = 1
        '  Total files
        Dim total As Integer = 0
        '  File name prefix
        Dim prefix As String = txtImagePrefix.Text
        If prefix = "" Then prefix = "IMG"
        '  Index selected format in the combo box
        Dim nSelFmtIndex As Integer = cmbFmtSave.SelectedIndex
        Dim img As Integer = 0
        Dim nImgCount As Integer
        Dim hImage As Integer
        Dim xcPage As Integer
        ' Multipage applies only when the checkbox is enabled (GIF, TIFF or DCX is selected) and
        ' also checked.
        Dim bMultipage As Boolean = chkMultypage.Enabled And chkMultypage.Checked
        ' From 2 to 3 walks pages 1 and 2. If From is greater than To, the loop does not run and 0
        ' files are reported.
        For nPage As Integer = nPageStart - 1 To nPageEnd - 1
            retCode = PXCp_ImageGetCountOnPage(m_pdf, nPage, nImgCount)
            For nImg As Integer = 0 To nImgCount - 1
                Dim matrix As New PXC_Matrix
                retCode = PXCp_ImageGetFromPage(m_pdf, nPage, nImg, hImage, matrix)
                Dim sfo As New PXCp_SaveImageOptions
                '  Saving extracted image via XCPro35
                If optSavePro.Checked Then
                    ' The selected combo index picks both the format ID and the image type from
                    ' the parallel arrays.
                    sfo.fmtID = m_nSaveFmt(nSelFmtIndex)
                    sfo.imgType = m_nSaveFmtBpp(nSelFmtIndex)
                    sfo.bConvertToGray = 0
                    sfo.bDither = 0
                    sfo.bWriteAlpha = 0
                    sfo.xDPI = 300
                    sfo.yDPI = 300
                    sfo.CompressionMethod = 0
                    sfo.CompressionLevel = 0
                    If bMultipage And total > 0 Then
                        ' Each image after the first saved is appended to the one file named
                        ' prefix plus 1, because file_no does not advance in multipage mode; the
                        ' first replaces a file of that name left from an earlier run.
                        sfo.bAppendToExisting = 1
                    Else
                        sfo.bAppendToExisting = 0
                    End If
                    retCode = PXCp_SaveDocImageIntoFileW(m_pdf, hImage, txtOutputPDF.Text + "\\" + prefix + file_no.ToString() + m_strSaveFmtExt(nSelFmtIndex), sfo)
                Else
                    '  Saving extracted image via ImgXChange 
                    retCode = PXCp_GetDocImageAsXCPage(m_pdf, hImage, xcPage)
                    ' With Not bMultipage as bSave, each image is written and freed at once. In
                    ' multipage mode the pages gather in img until the final save after the loops.
                    If IS_DS_SUCCESSFUL(retCode) Then retCode = SaveViaImgXChange(img, xcPage, txtOutputPDF.Text + "\\" + prefix + file_no.ToString() + m_strSaveFmtExt(nSelFmtIndex), Not bMultipage)
                End If

                ' Only images read and saved are counted.
                If IS_DS_SUCCESSFUL(retCode) Then total += 1
                ' file_no advances even when a save fails, so a failed image leaves a gap in the
                ' numbering.
                If Not bMultipage Then file_no += 1
            Next nImg
        Next nPage
        ' This final call passes page 0, so it inserts nothing and only writes the accumulated
        ' pages to prefix plus 1. If that write fails, no file was produced, so the count is
        ' reported as 0.
        If optSaveImgX.Checked And bMultipage Then
            If IS_DS_FAILED(SaveViaImgXChange(img, 0, txtOutputPDF.Text + "\\" + prefix + file_no.ToString() + m_strSaveFmtExt(nSelFmtIndex), True)) Then total = 0
        End If
        MessageBox.Show(total.ToString() + " file(s) extracted", "PDF Toolbox", MessageBoxButtons.OK, MessageBoxIcon.Information)
        ' Closing the form raises Closing, which releases the document handle.
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmExtractImages_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtImagePrefix.Text = "IMG"
        ' DisableAll runs before any document is loaded, so only the input controls and
        ' chkMultypage start out usable.
        DisableAll()

        ' fmt_cnt sets the length of all four arrays; adding a format means raising it and filling
        ' the same index in each array.
        m_strSaveFmt = New String(fmt_cnt - 1) {}
        m_strSaveFmtExt = New String(fmt_cnt - 1) {}
        m_nSaveFmt = New Integer(fmt_cnt - 1) {}
        m_nSaveFmtBpp = New Integer(fmt_cnt - 1) {}
        m_strSaveFmt(0) = "BMP (Windows Bitmap Files)"
        m_strSaveFmt(1) = "PNG (Portable Network Graphic)"
        m_strSaveFmt(2) = "GIF (Compuserve GIF)"
        m_strSaveFmt(3) = "PGM (Portable Graymap)"
        m_strSaveFmt(4) = "PBM (Portable Bitmap)"
        m_strSaveFmt(5) = "PPM (Portable Pixelmap)"
        m_strSaveFmt(6) = "JP2K (Jpeg 2000)"
        m_strSaveFmt(7) = "JPEG (Jpeg)"
        m_strSaveFmt(8) = "JNG (Jpeg Network Graphic)"
        m_strSaveFmt(9) = "TGA (Truevision Targa)"
        m_strSaveFmt(10) = "TIFF (TIFF Files)"
        m_strSaveFmt(11) = "WBMP (Wireless mono bitmap)"
        m_strSaveFmt(12) = "PCX (PC Paintbrush File Format)"
        m_strSaveFmt(13) = "DCX (Multipage PCX)"
        m_strSaveFmtExt(0) = ".bmp"
        m_strSaveFmtExt(1) = ".png"
        m_strSaveFmtExt(2) = ".gif"
        m_strSaveFmtExt(3) = ".pgm"
        m_strSaveFmtExt(4) = ".pbm"
        m_strSaveFmtExt(5) = ".ppm"
        m_strSaveFmtExt(6) = ".j2k"
        m_strSaveFmtExt(7) = ".jpg"
        m_strSaveFmtExt(8) = ".jng"
        m_strSaveFmtExt(9) = ".tga"
        m_strSaveFmtExt(10) = ".tif"
        m_strSaveFmtExt(11) = ".wbm"
        m_strSaveFmtExt(12) = ".pcx"
        m_strSaveFmtExt(13) = ".dcx"
        m_nSaveFmt(0) = &H424D5020 'BMP 
        m_nSaveFmt(1) = &H504E4720  'PNG 
        m_nSaveFmt(2) = &H47494620  'GIF 
        m_nSaveFmt(3) = &H50474D20  'PGM 
        m_nSaveFmt(4) = &H50424D20   'PBM 
        m_nSaveFmt(5) = &H50504D20  'PPM 
        m_nSaveFmt(6) = &H4A50324B  'JP2K
        m_nSaveFmt(7) = &H4A504547  'JPEG
        m_nSaveFmt(8) = &H4A4E4720  'JNG
        m_nSaveFmt(9) = &H54474120  'TGA
        m_nSaveFmt(10) = &H54494646 'TIFF
        m_nSaveFmt(11) = &H57424D50  'WBMP
        m_nSaveFmt(12) = &H50435820  'PCX
        m_nSaveFmt(13) = &H44435820  'DCX
        m_nSaveFmtBpp(0) = 14
        m_nSaveFmtBpp(1) = 13
        m_nSaveFmtBpp(2) = 9
        m_nSaveFmtBpp(3) = 17
        m_nSaveFmtBpp(4) = 1
        m_nSaveFmtBpp(5) = 13
        m_nSaveFmtBpp(6) = 13
        m_nSaveFmtBpp(7) = 13
        m_nSaveFmtBpp(8) = 13
        m_nSaveFmtBpp(9) = 14
        m_nSaveFmtBpp(10) = 9
        m_nSaveFmtBpp(11) = 1
        m_nSaveFmtBpp(12) = 13
        m_nSaveFmtBpp(13) = 13
        ' The combo items come from m_strSaveFmt in array order, keeping each item's index aligned
        ' with the other three arrays.
        cmbFmtSave.Items.AddRange(m_strSaveFmt)
        ' Moving from no selection to index 0 raises SelectedIndexChanged, which sets chkMultypage
        ' for the first format.
        cmbFmtSave.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' img is created on first use when it is 0. A page of 0 skips the insert. bSave writes the
    ''' file, destroys img and sets it to 0, so the next call starts a new image. Returns the
    ''' result of the save, or else of the last call made.
    ''' </summary>
    Public Function SaveViaImgXChange(ByRef img As Integer, _
                                 ByVal page As Integer, ByVal fname As String, ByVal bSave As Boolean) As Integer
        Dim retCode As Integer
        If img = 0 Then
            retCode = IMG_ImageCreateEmpty(img)
        End If
        If page <> 0 Then
            ' The format comes from the current combo selection rather than from a parameter, so
            ' the combo must not change between calls for one image. All format parameters are set
            ' on the page before it is inserted.
            retCode = IMG_PageSetFormatLongParameter(page, FP_ID_FORMAT, m_nSaveFmt(cmbFmtSave.SelectedIndex))
            retCode = IMG_PageSetFormatLongParameter(page, FP_ID_ITYPE, 0)
            retCode = IMG_PageSetFormatLongParameter(page, FP_ID_XDPI, 300)
            retCode = IMG_PageSetFormatLongParameter(page, FP_ID_YDPI, 300)
            ' An index of -1 is passed so each page is added after those already in img.
            retCode = IMG_ImageInsertPage(img, -1, page)
        End If

        If bSave Then
            ' Overwrite replaces any existing file of this name. The image is destroyed whether or
            ' not the save succeeded.
            retCode = IMG_ImageSaveToFileA(img, fname, CreationDisposition_Overwrite)
            IMG_ImageDestroy(img)
            img = 0
        End If
        Return retCode
    End Function

    Private Sub cmbFmtSave_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFmtSave.SelectedIndexChanged
        ' Only GIF (2), TIFF (10) and DCX (13) offer the multipage option; for any other format,
        ' btnOK_Click treats multipage as off because the checkbox is disabled.
        Select Case cmbFmtSave.SelectedIndex
            Case 2, 10, 13
                chkMultypage.Enabled = True
            Case Else
                chkMultypage.Enabled = False
        End Select
    End Sub


    ''' <summary>
    ''' Releases the document on every close path, including OK, Cancel and the window's close box.
    ''' </summary>
    Private Sub frmExtractImages_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If m_pdf <> 0 Then
            PXCp_Delete(m_pdf)
            m_pdf = 0
        End If
    End Sub
End Class
