' Lets the user pick PDF files, reads each through the PXCp library to get its page count, and
' lists its path, page count and formatted size. Pressing OK reopens every listed file, optimizes
' fonts, removes named destinations, compresses streams, overwrites the file in place and appends
' its new size as another column. Each PXCp sequence starts with PXCp_Init filling a handle and
' ends with PXCp_Delete releasing it. EnableAll and DisableAll switch the list-related controls as
' files are added, removed, processed or fail to load.
Imports XcPro35Demo.XCPro35_Defs

Public Class frmOptimization

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click

        openFileDlg.Filter = "PDF Files|*.pdf"

        ' Only a confirmed choice is processed; cancelling the dialog leaves the list and controls
        ' as they were.
        If System.Windows.Forms.DialogResult.OK = openFileDlg.ShowDialog() Then
            Try
                Dim PagesCount As Int32 = 0
                Dim RetCode As Int32 = 0
                Dim ModelHandle As Int32 = 0
                Dim strFileName As String = openFileDlg.FileName
                Dim FileSize As Int32 = 0

                'defining of file size
                FileSize = GetFileSize(strFileName)

                'Initialization
                RetCode = PXCp_Init(ModelHandle, g_RegKey, g_DevCode)

                'Set Unicode file name
                'Read document
                RetCode = PXCp_ReadDocumentW(ModelHandle, strFileName, 0)
                ' The handle is released here before throwing, because the throw skips the
                ' PXCp_Delete at the end of the Try; the Catch then disables the list controls.
                If IS_DS_FAILED(RetCode) Then
                    PXCp_Delete(ModelHandle)
                    Throw New Exception(ShowDSErrorString(RetCode))
                End If

                'defining of pages count
                RetCode = PXCp_GetPagesCount(ModelHandle, PagesCount)

                'add parsed information to list view 
                AddToList(strFileName, FileSize, PagesCount)

                'enable all controls 
                EnableAll()
                'Quit Compressor
                PXCp_Delete(ModelHandle)
            Catch exp As Exception
                'disable all controls on the dialog
                OnError()
                MessageBox.Show(exp.Message, "PDF Toolbox", Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub
    Private Sub OnError()
        DisableAll()
    End Sub
    Public Sub EnableAll()
        lstView.Enabled = True
        btnRemove.Enabled = True
        btnRemoveAll.Enabled = True
        btnOK.Enabled = True
        btnSelect.Enabled = True
    End Sub
    ''' <summary>
    ''' btnSelect stays enabled, so after an error or an emptied list the user can still add files.
    ''' </summary>
    Public Sub DisableAll()
        lstView.Enabled = False
        btnRemove.Enabled = False
        btnRemoveAll.Enabled = False
        btnOK.Enabled = False
        btnSelect.Enabled = True
    End Sub
    ''' <summary>
    ''' Columns are filled in order: path as item text, page count, then formatted size; btnOK later
    ''' appends the optimized size as the next subitem.
    ''' </summary>
    Public Sub AddToList(ByVal strFileName As String, ByVal FileSize As Int32, _
                         ByVal PagesCount As Int32)
        Dim strFileSize As String
        Dim lstItem As New ListViewItem

        'filename
        lstItem.Text = strFileName
        'pages count
        lstItem.SubItems.Add(PagesCount.ToString)
        'File size
        strFileSize = GetSeparatedString(FileSize.ToString)
        lstItem.SubItems.Add(strFileSize)

        lstView.Items.Add(lstItem)
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        ' Removal needs exactly one selected item; with none or several, only the message is
        ' shown.
        If lstView.SelectedItems.Count = 1 Then
            Dim lstItem As ListViewItem = lstView.SelectedItems(0)
            lstView.Items.Remove(lstItem)
            ' Once the last item is gone, OK and the remove buttons are disabled, since there is
            ' nothing to process.
            If lstView.Items.Count = 0 Then
                DisableAll()
            End If
        Else
            MessageBox.Show("Please select item", "PDF Toolbox", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If

    End Sub

    Private Sub btnRemoveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveAll.Click
        lstView.Items.Clear()
        DisableAll()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            Dim idx As Int32, FileSize As Int32
            Dim ModelHandle As Int32
            Dim retcode As Int32

            ' Each file gets its own handle, which goes through Init, read, the three
            ' optimizations, write and Delete within one pass.
            For idx = 0 To lstView.Items.Count - 1
                'Initialization
                retcode = PXCp_Init(ModelHandle, g_RegKey, g_DevCode)

                'Set Unicode file name
                'Read document
                retcode = PXCp_ReadDocumentW(ModelHandle, lstView.Items(idx).Text, 0)

                'Optimize Fonts
                retcode = PXCp_OptimizeFonts(ModelHandle, PXCp_OPTIMIZE_FONTS_OPTION.PXCp_OPTIMIZE_FONTS_DEFAULT)

                'Remove named destinations
                retcode = PXCp_OptimizeRemoveNamedDests(ModelHandle)

                'Compress
                retcode = PXCp_OptimizeStreamCompression(ModelHandle)

                'Save Unicode name
                retcode = PXCp_WriteDocumentW(ModelHandle, _
                                                   lstView.Items(idx).Text, _
                                                   PXCp_CreationDisposition.PXCp_CreationDisposition_Overwrite, 0)
                'Quit Compressor
                PXCp_Delete(ModelHandle)
                ' A failing write code throws and ends the loop; files already processed keep
                ' their added size column.
                If IS_DS_FAILED(retcode) Then Throw New Exception(ShowDSErrorString(retcode))

                'Defining of file size 
                FileSize = GetFileSize(lstView.Items(idx).Text)
                'adding info about file size to the list view
                lstView.Items(idx).SubItems.Add(GetSeparatedString(FileSize.ToString))
            Next
            'disable all controls after optimization
            DisableAll()


            ' Only Remove All stays usable, and it calls DisableAll, which enables Select again
            ' for a new batch.
            btnSelect.Enabled = False
            btnRemoveAll.Enabled = True

            MessageBox.Show(Me, "Optimization complete", Text)
        Catch excpt As Exception
            MessageBox.Show(excpt.Message, "PDF Toolbox", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub frmOptimization_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The list starts empty, so every control except Select and Cancel begins disabled.
        DisableAll()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub
End Class
