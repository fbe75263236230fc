' Lets the user load a PDF, pick one page by number and save a copy of the document without that
' page. Choosing an input file releases any previously loaded document handle, loads the new one
' and sets the page selector's range to the document's page count. Choosing an output path is what
' enables OK. OK removes the page from the loaded document, writes the result with overwrite, and
' then releases the handle. A failure while loading resets the handle, page count and output path
' through OnError and disables the editing controls.
Partial Public Class frmRemove

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Private Sub btnInputPDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInputPDF.Click
        openFileDlg.Filter = "PDF Files|*.pdf"
        If System.Windows.Forms.DialogResult.OK = openFileDlg.ShowDialog Then
            Dim PXCpRetCode As Integer
            Try
                Dim strPath As String
                strPath = openFileDlg.FileName
                txtInputPDF.Text = strPath
                ' A handle left from an earlier load is freed before Init assigns a new one, so
                ' each document is held only once.
                If m_pdf Then
                    PXCp_Delete(m_pdf)
                    m_pdf = 0
                End If
                PXCpRetCode = PXCp_Init(m_pdf, g_RegKey, g_DevCode)
                PXCpRetCode = PXCp_ReadDocumentW(m_pdf, strPath, 0)
                If IS_DS_FAILED(PXCpRetCode) Then Throw New Exception(ShowDSErrorString(PXCpRetCode))

                PXCpRetCode = PXCp_GetPagesCount(m_pdf, m_PagesCount)
                txtPages.Text = m_PagesCount.ToString
                ' The spinner is one-based and runs from 1 to the page count, so a 10-page file
                ' allows values 1 through 10.
                udPage.Maximum = m_PagesCount
                udPage.Value = 1
                txtInputPDF.Text = strPath
                EnableAll(True)
            Catch e1 As Exception
                OnError()
                MessageBox.Show(e1.Message, "PDF Toolbox", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    Public Sub EnableAll(ByVal bEnable As Boolean)
        Dim ctl As System.Windows.Forms.Control
        For Each ctl In Me.Controls
            ctl.Enabled = bEnable
            ' Labels, Cancel and the input button are re-enabled even when everything else is
            ' disabled, so the user can still pick a file or leave.
            If TypeOf ctl Is Label Or ctl.Name = "btnCancel" Or ctl.Name = "btnInputPDF" Then
                ctl.Enabled = True
            End If
            ' OK is switched off on every call and is enabled again only by choosing an output
            ' path.
            btnOK.Enabled = False
        Next
    End Sub

    Private Sub OnError()
        ' Only a positive handle is passed to PXCp_Delete.
        If m_pdf > 0 Then
            PXCp_Delete(m_pdf)
            m_pdf = 0
        End If
        m_pdf = 0
        m_PagesCount = 0
        m_strToOutput = ""
        EnableAll(False)
    End Sub

    Private m_pdf As Integer
    Private m_PagesCount As Integer
    Private m_strToOutput As String

    Private Sub btnOutputPDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOutputPDF.Click
        saveFileDlg.Filter = "PDF Files|*.pdf"
        If System.Windows.Forms.DialogResult.OK = saveFileDlg.ShowDialog Then
            m_strToOutput = saveFileDlg.FileName
            txtOutputPDF.Text = m_strToOutput
            btnOK.Enabled = True
        End If
    End Sub


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim PXCpRetCode As Integer
        If m_strToOutput.Length = 0 Then
            MessageBox.Show(Me, "Setup output file")
            Exit Sub
        End If
        Dim nPage As Integer
        ' The engine takes a zero-based index, so page 3 in the spinner becomes index 2.
        nPage = udPage.Value - 1
        PXCpRetCode = PXCp_RemovePage(m_pdf, nPage)
        If IS_DS_SUCCESSFUL(PXCpRetCode) Then PXCpRetCode = PXCp_WriteDocumentW(m_pdf, m_strToOutput, PXCp_CreationDisposition.PXCp_CreationDisposition_Overwrite, CType(0, PXCp_Accesses))
        PXCp_Delete(m_pdf)
        m_pdf = 0
        ' The document is released either way, so a failure ends the dialog with Cancel.
        If IS_DS_FAILED(PXCpRetCode) Then
            ShowDSErrorString(Me, PXCpRetCode)
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub


    Private Sub frmRemove_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        EnableAll(False)
    End Sub

    ''' <summary>
    ''' Returns the saved path for the caller; it is empty after OnError has reset the form.
    ''' </summary>
    Public Function GetOutputStr() As String
        Return m_strToOutput
    End Function

End Class
