' Lets the user pick an input PDF, set up a text or image watermark, choose an output path, and
' then stamp the watermark and write the result. Choosing the input creates a native document
' handle in m_pdf, reads the file and unlocks the settings controls. Radio, list, spin and
' checkbox handlers record the choices in fields, and choosing an output path enables OK.
' btnOK_Click copies those fields and some control values into a PXC_Watermark structure, adds it
' to the document and writes the output. The handle is released after a successful write or when
' the form closes.
Imports XcPro35Demo.XCPro35_Defs

Public Class frmWatermark
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These defaults (text, all pages, foreground, keep aspect) match the selections that the Load
    ''' handler makes, so the fields agree with the controls from the start.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()

        m_WaterType = PXC_WaterType.WaterType_Text
        m_WaterAngle = 0
        m_WaterPlace = PXC_WaterPlaceType.PlaceType_AllPages
        m_WaterOrder = PXC_WaterPlaceOrder.PlaceOrder_Foreground
        m_bKeepAspect = True
    End Sub

    ' The watermark PDF.
    Private m_pdf As Int32
    ' Pages count of the input PDF.
    Private m_PagesCount As Int32

    Private m_strFileName As String
    Private m_strToOutput As String
    Private m_WaterType As PXC_WaterType
    Private m_WaterAngle As Int32
    Private m_WaterPlace As PXC_WaterPlaceType
    Private m_WaterOrder As PXC_WaterPlaceOrder
    Private m_FontID As Int32
    Private m_ModeID As Int32
    Private m_Color As System.Drawing.Color

    Private m_ImageFileName As String
    Private m_bKeepAspect As Boolean

    ''' <summary>
    ''' Each name's position equals its index in lstFont, so m_FontID taken from the list selects
    ''' the same entry here when the watermark is built.
    ''' </summary>
    Private m_FontNames As String() = {"Courier New", "Courier New Bold", _
            "Courier New Italic", "Courier New BoldItalic", _
            "Helvetica", "Helvetica Bold", _
            "Helvetica Italic", "Helvetica BoldItalic", _
            "Times New Roman", "Times New Roman Bold", _
            "Times New Roman Italic", "Times New Roman BoldItalic", _
            "Symbol", "Zapfdingbats"}
    ''' <summary>
    ''' m_ModeNames and m_TRModes are parallel by index: m_ModeID from lstTextMode picks both the
    ''' shown name and the rendering mode, so "NONE" at index 3 becomes the Invisible mode.
    ''' </summary>
    Private m_ModeNames As String() = {"FILL", "STROKE", _
            "FILLSTROKE", "NONE"}
    Private m_TRModes As PXC_TextRenderingMode() = {PXC_TextRenderingMode.PXC_TextRendering_Fill, _
            PXC_TextRenderingMode.PXC_TextRendering_Stroke, PXC_TextRenderingMode.PXC_TextRendering_FillStroke, _
            PXC_TextRenderingMode.PXC_TextRendering_Invisible}

    Private Sub btnInputPDF_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles btnInputPDF.Click
        openFileDlg.Filter = "PDF Files|*.pdf"
        If DialogResult.OK = openFileDlg.ShowDialog() Then
            Try
                ' Get input file name.
                m_strFileName = openFileDlg.FileName
                txtInputPDF.Text = m_strFileName
                ' A handle left from an earlier selection is freed before a new one is created, so
                ' choosing another input does not keep two documents alive.
                If m_pdf <> 0 Then
                    PXCp_Delete(m_pdf)
                    m_pdf = 0
                End If

                ' Read input pdf.
                Dim ret As Int32 = PXCp_Init(m_pdf, g_RegKey, g_DevCode)
                ' Only the read result is checked. A failure throws, the catch below shows the
                ' message, and the controls keep whatever enabled state they had.
                ret = PXCp_ReadDocumentW(m_pdf, m_strFileName, 0)
                If IS_DS_FAILED(ret) Then Throw New Exception(ShowDSErrorString(ret))
                ret = PXCp_GetPagesCount(m_pdf, m_PagesCount)
                txtPagesCount.Text = m_PagesCount.ToString()

                ' Set the page number range UpDown control.
                udPageNum.Minimum = 1
                ' The page spinner spans 1 to the page count, e.g. 1..5 for a five-page file.
                udPageNum.Maximum = m_PagesCount
                udPageNum.Increment = 1
                EnableAll(True)
            Catch ex As Exception
                MessageBox.Show(ex.Message, "PDF Toolbox", MessageBoxButtons.OK, MessageBoxIcon.[Error])
            End Try
        End If
    End Sub


    ''' <summary>
    ''' The settings stay locked until a document has been read. btnOK is not handled here; only
    ''' choosing an output path enables it.
    ''' </summary>
    Private Sub EnableAll(ByVal bEnabled As Boolean)
        grpWaterType.Enabled = bEnabled
        grpWaterAngle.Enabled = bEnabled
        grpWaterImageSet.Enabled = bEnabled
        grpWaterTextSet.Enabled = bEnabled
        grpPlace.Enabled = bEnabled
        grpOrder.Enabled = bEnabled
        btnOutputPDF.Enabled = bEnabled
        lblOutputPDF.Enabled = bEnabled
        chkTransparency.Enabled = bEnabled
    End Sub

    Private Sub frmWatermark_Load(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles MyBase.Load
        EnableAll(False)
        grpWaterTextSet.Visible = True
        grpWaterImageSet.Visible = False

        rdoAll.Checked = True
        rdoForeground.Checked = True
        rdoText.Checked = True

        InitFontAndModeLists()
        chkKeepAspect.Checked = True
    End Sub

    Private Sub InitFontAndModeLists()
        Dim i As Int32
        ' The bounds 13 and 3 are the last indexes of m_FontNames and m_ModeNames.
        For i = 0 To 13
            lstFont.Items.Add(m_FontNames(i))
        Next i

        For i = 0 To 3
            lstTextMode.Items.Add(m_ModeNames(i))
        Next i

        txtFontSize.Text = (20).ToString()
        txtLineWidth.Text = (2).ToString()
        txtFont.Text = m_FontNames(0)
        txtTextMode.Text = m_ModeNames(0)
        ' Setting SelectedIndex raises the SelectedIndexChanged handlers, which set m_FontID and
        ' m_ModeID to 0.
        lstFont.SelectedIndex = 0
        lstTextMode.SelectedIndex = 0
    End Sub

    Private Sub rdoText_CheckedChanged(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles rdoText.CheckedChanged
        grpWaterTextSet.Visible = True
        grpWaterImageSet.Visible = False
        m_WaterType = PXC_WaterType.WaterType_Text
    End Sub

    Private Sub rdoImage_CheckedChanged(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles rdoImage.CheckedChanged
        grpWaterTextSet.Visible = False
        grpWaterImageSet.Visible = True
        m_WaterType = PXC_WaterType.WaterType_Image
    End Sub

    Private Sub rdoAll_CheckedChanged(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles rdoAll.CheckedChanged
        m_WaterPlace = PXC_WaterPlaceType.PlaceType_AllPages
    End Sub

    Private Sub rdoEven_CheckedChanged(ByVal sender As System.Object, _
    ByVal e As System.EventArgs) Handles rdoEven.CheckedChanged
        m_WaterPlace = PXC_WaterPlaceType.PlaceType_EvenPages
    End Sub

    Private Sub rdoOdd_CheckedChanged(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles rdoOdd.CheckedChanged
        m_WaterPlace = PXC_WaterPlaceType.PlaceType_OddPages
    End Sub

    Private Sub rdoForeground_CheckedChanged(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles rdoForeground.CheckedChanged
        m_WaterOrder = PXC_WaterPlaceOrder.PlaceOrder_Foreground
    End Sub

    Private Sub rdoBackground_CheckedChanged(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles rdoBackground.CheckedChanged
        m_WaterOrder = PXC_WaterPlaceOrder.PlaceOrder_Background
    End Sub

    Private Sub udAngle_ValueChanged(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles udAngle.ValueChanged
        ' m_WaterAngle follows the spinner, but btnOK_Click reads udAngle directly.
        m_WaterAngle = CInt(udAngle.Value)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles btnOK.Click
        ' In VB, a Nothing string compares equal to "", so both paths must have been chosen;
        ' otherwise the click does nothing.
        If m_strFileName <> "" And m_strToOutput <> "" Then
            Try
                Dim ret As Int32 = 0
                Dim wk As PXC_Watermark = New PXC_Watermark()

                If chkTransparency.Checked Then
                    wk.m_Opacity = 127
                Else
                    wk.m_Opacity = 255
                End If
                ' The structure reports its own marshalled size to the native call. Marshal.SizeOf
                ' measures the layout, not the field values, so the order of this line does not
                ' matter.
                wk.m_Size = System.Runtime.InteropServices.Marshal.SizeOf(wk)
                wk.m_Type = m_WaterType
                ' The angle is capped, so a spinner value of 400 is sent as 360.
                If udAngle.Value > 360 Then
                    wk.m_Angle = 360
                Else
                    wk.m_Angle = CInt(udAngle.Value)
                End If
                wk.m_PlaceType = m_WaterPlace
                wk.m_PlaceOrder = m_WaterOrder

                ' For text watermark.
                Dim strText As String = ""
                If m_WaterType = PXC_WaterType.WaterType_Text Then
                    strText = txtWaterText.Text
                    wk.m_FontName = New Short(63) {}
                    ' The font name goes into a fixed 64-element buffer, the index being the list
                    ' selection.
                    XCPro35_Defs.StringToShortArr(m_FontNames(m_FontID), wk.m_FontName)
                    wk.m_FontSize = Convert.ToInt32(txtFontSize.Text)

                    wk.m_Mode = m_TRModes(m_ModeID)

                    wk.m_LineWidth = Convert.ToInt32(txtLineWidth.Text)

                    ' The colour comes from colorDlg itself rather than m_Color. It is packed as R
                    ' | G<<8 | B<<16, e.g. R=255, G=128, B=0 gives 255 + 32768 = 33023.
                    Dim R As Byte = colorDlg.Color.R
                    Dim G As Byte = colorDlg.Color.G
                    Dim B As Byte = colorDlg.Color.B

                    wk.m_FColor = R
                    wk.m_FColor = wk.m_FColor Or (Convert.ToInt32(G) << 8)
                    wk.m_FColor = wk.m_FColor Or (Convert.ToInt32(B) << 16)
                Else
                    ' For image watermark.
                    wk.m_FileName = New Short(259) {}
                    XCPro35_Defs.StringToShortArr(m_ImageFileName, wk.m_FileName)

                    Dim nPage As Int32 = Convert.ToInt32(udPageNum.Value)
                    If nPage > m_PagesCount Then

                        nPage = m_PagesCount
                    End If
                    ' For image watermarks, the place type is replaced by the zero-based page
                    ' number from the spinner. Values above the page count are clamped first: with
                    ' 5 pages, a value of 7 becomes 5 and is sent as 4.
                    wk.m_PlaceType = CType((nPage - 1), PXC_WaterPlaceType)
                    wk.m_ImagePageNumber = 0
                    wk.m_Width = Convert.ToInt32(txtWidth.Text)
                    wk.m_Height = Convert.ToInt32(txtHeight.Text)
                    wk.m_TransColor = -1
                    If m_bKeepAspect = True Then
                        ' The Boolean is passed to the structure as 1 or 0.
                        wk.m_bKeepAspect = 1
                    Else
                        wk.m_bKeepAspect = 0
                    End If
                End If

                ' Add watermark.
                wk.m_Text = New Short(255) {}
                XCPro35_Defs.StringToShortArr(strText, wk.m_Text)
                ret = PXCp_AddWatermark(m_pdf, wk)

                ' Write document.
                If IS_DS_SUCCESSFUL(ret) Then ret = PXCp_WriteDocumentW( _
                    m_pdf, _
                    m_strToOutput, _
                    PXCp_CreationDisposition.PXCp_CreationDisposition_Overwrite, _
                    0)

                ' A failure is shown and the dialog ends without OK, because the document may
                ' already hold the watermark.
                If IS_DS_FAILED(ret) Then
                    ShowDSErrorString(Me, ret)
                    DialogResult = DialogResult.Cancel
                    Return
                End If

                ' On success the handle is freed before Close, so the Closed handler finds m_pdf
                ' at zero and does not free it twice.
                PXCp_Delete(m_pdf)
                m_pdf = 0
                Me.Close()
            Catch ex As Exception
                ' The dialog stays open, so the value can be corrected.
                MessageBox.Show(ex.Message, "PDF Toolbox", MessageBoxButtons.OK, MessageBoxIcon.[Error])
                Return
            End Try

            DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub btnTextColor_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles btnTextColor.Click
        If DialogResult.OK = colorDlg.ShowDialog(Me) Then
            ' The chosen colour is kept in m_Color and shown on the label; the colour dialog
            ' itself remains the source read by btnOK_Click.
            m_Color = colorDlg.Color
            lblTextColor.BackColor = m_Color
        End If
    End Sub

    Private Sub lstFont_SelectedIndexChanged(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles lstFont.SelectedIndexChanged
        Dim nSel As Int32 = lstFont.SelectedIndex()
        If nSel >= 0 Then
            txtFont.Text = lstFont.SelectedItem.ToString()
            m_FontID = nSel
        End If
    End Sub

    Private Sub lstTextMode_SelectedIndexChanged(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles lstTextMode.SelectedIndexChanged
        Dim nSel As Int32 = lstTextMode.SelectedIndex()
        If nSel >= 0 Then
            txtTextMode.Text = lstTextMode.SelectedItem.ToString()
            m_ModeID = nSel
        End If
    End Sub

    Private Sub btnImageFile_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles btnImageFile.Click
        ' The path returned here is used as the image file name when OK builds an image watermark.
        m_ImageFileName = XCPro35_Defs.GetSelectedImage(openFileDlg)
        txtImageFile.Text = m_ImageFileName
    End Sub

    Private Sub btnOutputPDF_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles btnOutputPDF.Click
        saveFileDlg.Filter = "PDF Files|*.pdf"
        If DialogResult.OK = saveFileDlg.ShowDialog() Then
            ' OK becomes usable only after an output path has been chosen.
            m_strToOutput = saveFileDlg.FileName
            txtOutputPDF.Text = m_strToOutput
            btnOK.Enabled = True
        End If
    End Sub

    Private Sub chkKeepAspect_CheckedChanged(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles chkKeepAspect.CheckedChanged
        ' This value is converted to 1 or 0 when OK builds an image watermark.
        m_bKeepAspect = chkKeepAspect.Checked
    End Sub

    ''' <summary>
    ''' Returns the chosen output path so a caller can use the written file after the dialog ends.
    ''' It is Nothing if no output was ever chosen.
    ''' </summary>
    Public Function GetOutputStr() As String
        Return m_strToOutput
    End Function


    Private Sub btnCancel_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closing raises Closed, which frees any document still held.
        Me.Close()
    End Sub

    Private Sub frmWatermark_Closed(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Release the document if the dialog closes without writing it.
        If m_pdf <> 0 Then
            PXCp_Delete(m_pdf)
            m_pdf = 0
        End If
    End Sub
End Class
