' Opens a PDF through the PXCp_ functions and shows, for one page, the coordinates of a chosen
' page box, the page rotation and the document's standard info fields. The field m_pdf holds the
' one open document handle, which every handler shares. The input button deletes any earlier
' handle, then initializes and reads a new one, sets the page spinner's range, enables the
' controls and displays the page. Changing the page spinner or the box combo redraws through
' DisplayPageInfo, and closing the form deletes the handle.
Imports System.Runtime.InteropServices

Public Class frmPageInfo

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Dim m_PagesCount As Integer
    ''' <summary>
    ''' The order matches the combo texts added at Load, so the combo's SelectedIndex picks the box
    ''' type; index 2 ("Bleed Box") gives PB_BleedBox. A new box must go at the same position in
    ''' both arrays.
    ''' </summary>
    Dim m_nBoxes() As XCPro35_Defs.PXC_PageBox = { _
            XCPro35_Defs.PXC_PageBox.PB_MediaBox, _
            XCPro35_Defs.PXC_PageBox.PB_CropBox, _
            XCPro35_Defs.PXC_PageBox.PB_BleedBox, _
            XCPro35_Defs.PXC_PageBox.PB_TrimBox, _
            XCPro35_Defs.PXC_PageBox.PB_ArtBox}
    ''' <summary>
    ''' Zero means no document is open; the open and close handlers test for it before deleting.
    ''' </summary>
    Dim m_pdf As Integer
    Dim m_strFileName As String

    Private Sub btnInputPDF_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) _
                                                           Handles btnInputPDF.Click

        openFileDlg.Filter = "PDF Files|*.pdf"

        If openFileDlg.ShowDialog() = DialogResult.OK Then
            Try
                m_strFileName = openFileDlg.FileName
                txtInputPDF.Text = m_strFileName

                ' close previous document if required
                If m_pdf <> 0 Then PXCp_Delete(m_pdf)

                ' init document and read content
                Dim nRet As Integer = PXCp_Init(m_pdf, g_RegKey, g_DevCode)
                nRet = PXCp_ReadDocumentW(m_pdf, m_strFileName, 0)
                ' Only the read result is tested here; a failure jumps to the Catch, which
                ' disables the controls and shows the library's error text.
                If IS_DS_FAILED(nRet) Then Throw New Exception(ShowDSErrorString(nRet))

                ' get pages count
                nRet = PXCp_GetPagesCount(m_pdf, m_PagesCount)
                udPageNum.Minimum = 1
                ' The spinner is 1-based while the library's pages are 0-based; a 10-page file
                ' allows 1 to 10, which DisplayPageInfo maps to pages 0 to 9.
                udPageNum.Maximum = m_PagesCount
                udPageNum.Increment = 1

                ' enable all controls
                EnableAll(True)

                DisplayPageInfo()

            Catch ex As Exception
                EnableAll(False)
                MessageBox.Show(ex.Message, "PDF Toolbox", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    Private Sub EnableAll(ByVal bEnabled As Boolean)
        Dim ctrl As Control
        For Each ctrl In Me.Controls
            ' Labels, text boxes, group boxes and combo boxes are switched, except the two
            ' controls named label1 and label11, which keep their state; the spinner is set
            ' separately on each pass.
            If ((TypeOf ctrl Is Label) Or _
                (TypeOf ctrl Is TextBox) Or _
                (TypeOf ctrl Is GroupBox) Or _
                (TypeOf ctrl Is ComboBox)) And _
                (ctrl.Name <> "label1" And _
                 ctrl.Name <> "label11") Then
                ctrl.Enabled = bEnabled
            End If
            udPageNum.Enabled = bEnabled
        Next ctrl
    End Sub

    Sub DisplayPageInfo()
        Dim nRotate As Integer = 0, _
             nPage As Integer = 0, _
                nError As Integer = 0, _
                nMode As PXC_PageBox, _
                info As PXC_RectF

        nPage = CInt(udPageNum.Value) - 1
        ' The combo's index selects the box from m_nBoxes, so the combo must hold exactly as many
        ' items as that array.
        nMode = m_nBoxes(cmbCoords.SelectedIndex)

        nError = PXCp_PageGetBox(m_pdf, nPage, nMode, info)
        nError = PXCp_PageGetRotate(m_pdf, nPage, nRotate)

        txtLeft.Text = info.left.ToString()
        txtRight.Text = info.right.ToString()
        txtTop.Text = info.top.ToString()
        txtBottom.Text = info.bottom.ToString()
        txtRotateAngle.Text = nRotate.ToString()

        ' get info
        txtTitle.Text = GetInfo(PXC_StdInfoField.InfoField_Title)
        txtAuthor.Text = GetInfo(PXC_StdInfoField.InfoField_Author)
        txtSubject.Text = GetInfo(PXC_StdInfoField.InfoField_Subject)
        txtKeywords.Text = GetInfo(PXC_StdInfoField.InfoField_Keywords)
        txtCreator.Text = GetInfo(PXC_StdInfoField.InfoField_Creator)
        txtProducer.Text = GetInfo(PXC_StdInfoField.InfoField_Producer)

    End Sub

    Private Function GetInfo(ByVal field As PXC_StdInfoField) As String
        Dim strInfo As String = "" : Dim nLen As Integer = 0 : Dim nRes As Integer
        ' The first call passes an empty string to learn the field length in nLen; a buffer of
        ' that many spaces is then filled by the second call, so a length of 12 allocates 12
        ' spaces.
        nRes = PXCp_GetDocumentInfoW(m_pdf, field, strInfo, nLen)
        If IS_DS_SUCCESSFUL(nRes) And nLen > 0 Then
            strInfo = New String(" "c, nLen)
            nRes = PXCp_GetDocumentInfoW(m_pdf, field, strInfo, nLen)
            If IS_DS_SUCCESSFUL(nRes) And nLen > 0 Then
                Return strInfo
            End If
        End If
        ' A failed call or a zero length at either step yields an empty string, so absent fields
        ' show blank.
        Return ""
    End Function

    Private Sub cmbCoords_SelectedIndexChanged(ByVal sender As System.Object, _
                                               ByVal e As System.EventArgs) _
                                                 Handles cmbCoords.SelectedIndexChanged
        DisplayPageInfo()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) _
                                  Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmPageInfo_Closed(ByVal sender As System.Object, _
                                   ByVal e As System.EventArgs) _
                                     Handles MyBase.Closed
        ' close the document when the dialog is gone
        If m_pdf <> 0 Then
            PXCp_Delete(m_pdf)
            ' Resetting the handle stops a second delete of the same document.
            m_pdf = 0
        End If
    End Sub

    Private Sub udPageNum_ValueChanged(ByVal sender As System.Object, _
                                       ByVal e As System.EventArgs) _
                                         Handles udPageNum.ValueChanged
        DisplayPageInfo()
    End Sub

    Private Sub frmPageInfo_Load(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) _
                                   Handles MyBase.Load
        EnableAll(False)

        Dim nBoxesText() As String = { _
                        "Media Box", _
                        "Crop Box", _
                        "Bleed Box", _
                        "Trim Box", _
                        "Art Box"}

        ' add coords
        cmbCoords.Items.AddRange(nBoxesText)
        ' Selecting index 0 defaults to the media box and raises SelectedIndexChanged.
        cmbCoords.SelectedIndex = 0
    End Sub
End Class
