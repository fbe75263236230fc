' Collects PDF files into a list with their page counts and merges them into one output PDF.
' Selecting a file opens it through the PXCp calls only to read its page count, then enables the
' list and output controls. Choosing an output path enables OK. OK opens the first listed file as
' the base, appends all pages of each later file, writes the result over the chosen path and
' closes the dialog with OK. GetOutputStr hands the chosen path back afterwards.
Imports System
Imports System.ComponentModel
Imports System.Windows.Forms

Public Class frmMerge

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Set by btnOutputPDF_Click and cleared by OnError.
    ''' </summary>
    Private m_strToOutput As String

    ''' <summary>
    ''' The row text is the full path, which btnOK_Click reads back as the file to open; the second
    ''' column holds the page count as text.
    ''' </summary>
    Public Sub AddToList(ByVal strFileName As String, ByVal PagesCount As Integer)

        Dim item As New ListViewItem

        item.Text = strFileName
        item.SubItems.Add(PagesCount.ToString())

        lstView.Items.Add(item)

    End Sub

    ''' <summary>
    ''' Also disables OK, so after a failed selection the user must add a file and pick the output
    ''' path again.
    ''' </summary>
    Private Sub OnError()
        m_strToOutput = ""
        DisableAll()
    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click

        openFileDlg.Filter = "PDF Files|*.pdf"

        If DialogResult.OK = openFileDlg.ShowDialog() Then
            Try

                Dim pagesCount As Integer = 0
                Dim hDoc As Integer = 0
                Dim nRet As Integer

                Dim strFileName As String

                strFileName = openFileDlg.FileName

                nRet = PXCp_Init(hDoc, g_RegKey, g_DevCode)

                nRet = PXCp_ReadDocumentW(hDoc, strFileName, 0)

                If IS_DS_FAILED(nRet) Then
                    ' The handle is released before the throw, so a failed read does not leave it
                    ' open.
                    PXCp_Delete(hDoc)
                    Throw New Exception(ShowDSErrorString(nRet))
                End If

                nRet = PXCp_GetPagesCount(hDoc, pagesCount)

                AddToList(strFileName, pagesCount)

                EnableAll()

                PXCp_Delete(hDoc)

            Catch ex As Exception
                OnError()
                MessageBox.Show(ex.Message, "PDF Toolbox", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click

        ' Only a single selected row is removed; with none or several selected, the error message
        ' is shown instead.
        If lstView.SelectedItems.Count = 1 Then
            Dim item As ListViewItem = lstView.SelectedItems.Item(0)
            lstView.Items.Remove(item)
        Else
            MessageBox.Show("Please select item", "PDF Toolbox", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

    Private Sub btnRemoveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveAll.Click

        lstView.Items.Clear()

    End Sub

    Private Sub btnOutputPDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOutputPDF.Click

        saveFileDlg.Filter = "PDF Files|*.pdf"

        If DialogResult.OK = saveFileDlg.ShowDialog() Then
            m_strToOutput = saveFileDlg.FileName
            txtOutputPDF.Text = m_strToOutput
            btnOK.Enabled = True
        End If

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Try
            If lstView.Items.Count < 2 Then
                MessageBox.Show("Must be at least two files to merge", "PDF Toolbox", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If

            Dim idxItem As Integer

            Dim hDoc As Integer = 0
            Dim nRet As Integer

            nRet = PXCp_Init(hDoc, g_RegKey, g_DevCode)

            ' The first row is the base document; its result stays in nRet so the loop's first
            ' check stops the merge if it failed to load.
            nRet = PXCp_ReadDocumentW(hDoc, lstView.Items.Item(0).Text, 0)

            Dim strFileName As String
            Dim hAppend As Integer
            Dim pageCountAppend As Integer

            ' For files of 2, 3 and 4 pages, the base starts with 2 pages, grows to 5, then to 9.
            For idxItem = 1 To lstView.Items.Count - 1
                ' The first failure, of the base or of an appended file, ends the merge.
                If IS_DS_FAILED(nRet) Then Exit For
                nRet = PXCp_Init(hAppend, g_RegKey, g_DevCode)

                strFileName = lstView.Items.Item(idxItem).Text

                nRet = PXCp_ReadDocumentW(hAppend, strFileName, 0)

                Dim copyPageRange(1) As PXCp_CopyPageRange

                ' The range covers every page, zero-based: a 3-page file gives StartPage 0 and
                ' EndPage 2. Only the first array element is used, since the count passed is 1.
                copyPageRange(0).StartPage = 0
                If IS_DS_SUCCESSFUL(nRet) Then nRet = PXCp_GetPagesCount(hAppend, pageCountAppend)
                copyPageRange(0).EndPage = pageCountAppend - 1
                copyPageRange(0).InsertBefore = -1

                If IS_DS_SUCCESSFUL(nRet) Then nRet = PXCp_InsertPagesTo(hAppend, hDoc, copyPageRange, 1, 0)

                PXCp_Delete(hAppend)
            Next

            ' The file is written only if the last step succeeded; the base handle is released
            ' before any error is raised.
            If IS_DS_SUCCESSFUL(nRet) Then nRet = PXCp_WriteDocumentW(hDoc, m_strToOutput, PXCp_CreationDisposition.PXCp_CreationDisposition_Overwrite, 0)

            PXCp_Delete(hDoc)

            If IS_DS_FAILED(nRet) Then Throw New Exception(ShowDSErrorString(nRet))

        Catch ex As Exception
            MessageBox.Show(ex.Message, "PDF Toolbox", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' The dialog does not end with OK after a failure.
            Me.DialogResult = Windows.Forms.DialogResult.None
            ' Returning here skips Close, so the form stays open for another try.
            Return
        End Try
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub DoResize()
        ' The divisions give Doubles that are rounded on assignment: a 400-pixel list gives widths
        ' of 300 and 96.
        colFileName.Width = lstView.Width * 3 / 4
        colPages.Width = lstView.Width / 4 - 4
    End Sub

    ''' <summary>
    ''' OK is not enabled here; it waits for an output path from btnOutputPDF_Click.
    ''' </summary>
    Public Sub EnableAll()
        lstView.Enabled = True
        btnRemove.Enabled = True
        btnRemoveAll.Enabled = True
        lblOutputPDF.Enabled = True
        btnOutputPDF.Enabled = True
    End Sub

    Public Sub DisableAll()
        lstView.Enabled = False
        btnRemove.Enabled = False
        btnRemoveAll.Enabled = False
        lblOutputPDF.Enabled = False
        btnOutputPDF.Enabled = False
        btnOK.Enabled = False
    End Sub

    Private Sub frmMerge_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        DoResize()

        ' Only the select button stays usable, so a file must be added before anything else.
        DisableAll()

    End Sub

    ''' <summary>
    ''' Returns the last chosen path, or the cleared value after OnError.
    ''' </summary>
    Public Function GetOutputStr() As String
        Return m_strToOutput
    End Function
End Class
