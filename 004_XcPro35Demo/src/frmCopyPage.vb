' A dialog that copies a chosen page range from one PDF into a new PDF file through PXCp library
' calls. Picking an input file loads it into the m_pdf handle, shows its page count and sets the
' bounds of the two up-down controls. Picking an output path stores it and enables OK. OK turns
' the 1-based range into a 0-based one, copies those pages into a fresh document, writes it with
' overwrite and releases the handles. OnError resets the shared fields and disables the controls.
Imports System.Runtime.InteropServices
Imports System.IO

Public Class frmCopyPage

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Zero means no document is loaded, and every release resets it to zero so later checks skip a
    ''' second delete.
    ''' </summary>
    Private m_pdf As Int32      'Handle to PDF library 
    Private m_PagesCount As Int32      'Number pages in the PDF document
    ''' <summary>
    ''' An empty string means no output file has been chosen yet. GetOutputStr returns this path to
    ''' the caller.
    ''' </summary>
    Private m_strToOutput As String  'Path to Ouput file
    Private Sub btnInputPDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInputPDF.Click
        Dim strPath As String
        openFileDlg.Filter = "PDF Files|*.pdf"
        If DialogResult.OK = openFileDlg.ShowDialog Then
            Try
                strPath = openFileDlg.FileName
                txtInputPDF.Text = strPath
                ' Any previously loaded document is released before the handle is initialised
                ' again, so reopening does not leak it.
                If 0 <> m_pdf Then
                    PXCp_Delete(m_pdf)
                    m_pdf = 0
                End If
                Dim lRes As Int32
                lRes = PXCp_Init(m_pdf, g_RegKey, g_DevCode)
                lRes = PXCp_ReadDocumentW(m_pdf, strPath, 0)
                ' A failed read becomes an exception, so the catch block resets the state and
                ' shows the message.
                If IS_DS_FAILED(lRes) Then Throw New Exception(ShowDSErrorString(lRes))
                lRes = PXCp_GetPagesCount(m_pdf, m_PagesCount)
                txtPages.Text = m_PagesCount.ToString
                ' The up-down controls are limited to the page count, so a 12-page file starts
                ' with the range 1 to 12.
                udPageFrom.Maximum = m_PagesCount
                udPageFrom.Value = 1
                udPageTo.Maximum = m_PagesCount
                udPageTo.Value = m_PagesCount
                txtInputPDF.Text = strPath
                EnableAll(True)
            Catch err As Exception
                OnError()
                MessageBox.Show(err.Message, "PDF Toolbox", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End Try
        End If
    End Sub
    Public Sub EnableAll(ByVal bEnable As Boolean)
        Dim ctrl As Control
        For Each ctrl In Me.Controls
            ctrl.Enabled = bEnable
            ' Labels, Cancel and the input button stay enabled even when everything else is
            ' disabled, so the user can still pick a file or leave.
            If ((TypeOf (ctrl) Is Label) Or (ctrl.Name = "btnCancel") Or (ctrl.Name = "btnInputPDF")) Then
                ctrl.Enabled = True
            End If
            ' OK stays disabled here until an output path is chosen in btnOutputPDF_Click.
            btnOK.Enabled = False
        Next
    End Sub

    Private Sub OnError()
        If 0 < m_pdf Then
            PXCp_Delete(m_pdf)
            m_pdf = 0
        End If
        m_pdf = 0
        m_PagesCount = 0
        m_strToOutput = ""
        EnableAll(False)
    End Sub
    Private Sub btnOutputPDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOutputPDF.Click
        saveFileDlg.Filter = "PDF Files|*.pdf"
        If DialogResult.OK = saveFileDlg.ShowDialog Then
            m_strToOutput = saveFileDlg.FileName
            txtOutputPDF.Text = m_strToOutput
            btnOK.Enabled = True
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If (0 = m_strToOutput.Length) Then
            MessageBox.Show(Me, "Setup output file")
            Return
        End If
        ' The up-down values are 1-based but the copy range is 0-based, so pages 3 to 5 become 2
        ' to 4.
        Dim iStart As Int32 = CInt(udPageFrom.Value - 1)
        Dim iEnd As Int32 = CInt(udPageTo.Value - 1)
        If (iStart > m_PagesCount) Then
            MessageBox.Show("Number of page should be in a range from 1 up to " + iStart.ToString)
            Return
        End If
        If (iEnd > m_PagesCount) Then
            MessageBox.Show("Number of page should be in a range from 1 up to " + iStart.ToString)
            Return
        End If
        If (iStart > iEnd) Then
            MessageBox.Show("Start page number can't be larger than End page number")
            Return
        End If
        Dim hDest As Int32
        Dim lRes As Int32
        lRes = PXCp_Init(hDest, g_RegKey, g_DevCode)
        Dim copyPageRange(0) As PXCp_CopyPageRange
        copyPageRange(0).StartPage = iStart
        copyPageRange(0).EndPage = iEnd
        copyPageRange(0).InsertBefore = -1
        ' The selected pages from m_pdf end up in hDest, the freshly initialised document that is
        ' written out next.
        lRes = PXCp_InsertPagesTo(m_pdf, hDest, copyPageRange, 1, 0)
        ' The write is attempted only if the insert succeeded, so lRes holds the first failure.
        If IS_DS_SUCCESSFUL(lRes) Then lRes = PXCp_WriteDocumentW(hDest, m_strToOutput, PXCp_CreationDisposition.PXCp_CreationDisposition_Overwrite, 0)
        ' The destination handle is released whether or not the write worked.
        PXCp_Delete(hDest)
        ' A failure is shown and the dialog does not end with OK.
        If IS_DS_FAILED(lRes) Then
            ShowDSErrorString(Me, lRes)
            Me.DialogResult = DialogResult.None
            Return
        End If
        ' On success the source handle is released and zeroed, so the form no longer holds a
        ' document.
        PXCp_Delete(m_pdf)
        m_pdf = 0
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmCopyPage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The form opens with only labels, Cancel and the input button enabled.
        EnableAll(False)
    End Sub
#Region " Accessors "
    Public Function GetOutputStr() As String
        Return m_strToOutput
    End Function
#End Region
End Class
