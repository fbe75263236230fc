' A dialog that loads a PDF, takes a page selection typed by the user such as "1,3,5-7", and saves
' those pages as a new PDF file. Choosing an input file loads it into a library handle kept in
' m_pdf, shows its page count and size, and enables the rest of the form. Choosing an output file
' enables OK. OK turns the selection text into sorted, unique page numbers, copies them into a
' second document, writes that document with overwrite, and closes the dialog. m_pdf uses 0 for
' "no document loaded" and is released on error, after a successful save, and when the form
' closes.
Imports System.ComponentModel

Public Class frmExtractPages

    ''' <summary>
    ''' Library handle of the loaded source document, or 0 when none is loaded.
    ''' </summary>
    Private m_pdf As Integer
    Private m_strFileName As String
    Private m_strToOutput As String
    ''' <summary>
    ''' Set by EnableAll and cleared by DisableAll, so the controls are enabled only on the first
    ''' successful load.
    ''' </summary>
    Private m_bEnabled As Boolean

    Private m_PagesCount As Integer
    Private m_FileSize As Integer

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub btnInputPDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInputPDF.Click
        Me.openFileDlg.Filter = "PDF Files|*.pdf"
        If (DialogResult.OK = openFileDlg.ShowDialog()) Then
            Try
                m_strFileName = openFileDlg.FileName
                txtInputPDF.Text = m_strFileName
                ' Releases the previous document before another is loaded into the same handle.
                If Not m_pdf = 0 Then
                    PXCp_Delete(m_pdf)
                    m_pdf = 0
                End If
                m_FileSize = GetFileSize(m_strFileName)

                Dim retval As Integer
                retval = PXCp_Init(m_pdf, g_RegKey, g_DevCode)
                retval = PXCp_ReadDocumentW(m_pdf, m_strFileName, 0)
                ' Only the read result is checked; a failure throws into the Catch, where OnError
                ' resets the form's state.
                If IS_DS_FAILED(retval) Then Throw New Exception(ShowDSErrorString(retval))
                retval = PXCp_GetPagesCount(m_pdf, m_PagesCount)

                txtPages.Text = m_PagesCount.ToString
                txtSize.Text = GetSeparatedString(m_FileSize.ToString)
                If Not m_bEnabled Then
                    EnableAll()
                End If
            Catch ex As System.Exception
                OnError()
                MessageBox.Show(ex.Message, "PDF Toolbox", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

    End Sub

    Private Sub EnableAll()
        Dim ctl As Control
        For Each ctl In Me.Controls
            ' The listed controls are skipped; btnOK stays as it is until an output file is chosen.
            If ctl.Name = "label1" Or ctl.Name = "txtInputPDF" Or ctl.Name = "btnInputPDF" Or ctl.Name = "btnCancel" Or ctl.Name = "btnOK" Then Continue For
            ctl.Enabled = True
        Next ctl
        m_bEnabled = True
    End Sub

    Private Sub DisableAll()
        Dim ctl As Control
        For Each ctl In Me.Controls
            ' Same skipped controls as EnableAll, but btnOK is not in this list, so it is
            ' disabled.
            If ctl.Name = "label1" Or ctl.Name = "txtInputPDF" Or ctl.Name = "btnInputPDF" Or ctl.Name = "btnCancel" Then Continue For
            ctl.Enabled = False
        Next ctl
        m_bEnabled = False
    End Sub

    ''' <summary>
    ''' Clears the handle, the page count and both paths, then disables the controls. btnOK_Click
    ''' needs both paths to be non-empty, so OK stays inert until the user picks new files.
    ''' </summary>
    Private Sub OnError()
        If m_pdf > 0 Then
            PXCp_Delete(m_pdf)
            m_pdf = 0
        End If
        m_pdf = 0
        m_PagesCount = 0
        m_strFileName = ""
        m_strToOutput = ""
        DisableAll()
    End Sub

    Private Sub btnOutputPDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOutputPDF.Click
        Me.saveFileDlg.Filter = "PDF Files|*.pdf"
        If (DialogResult.OK = saveFileDlg.ShowDialog()) Then
            m_strToOutput = saveFileDlg.FileName
            txtOutputPDF.Text = m_strToOutput
            btnOK.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Returns the chosen output path, or an empty string after an error reset.
    ''' </summary>
    Public Function GetOutputStr() As String
        GetOutputStr = m_strToOutput
    End Function

    ''' <summary>
    ''' Grows arr when no more than count slots remain after index. ByRef hands the caller the new
    ''' array, with the old items at its start. Example: length 4, index 2, count 2 gives 2 &lt;= 2,
    ''' so arr becomes 13 elements long (upper bound (4+2)*2 = 12).
    ''' </summary>
    Private Sub prepare_array(ByRef arr() As Integer, ByVal index As Integer, ByVal count As Integer)
        Dim l As Integer = arr.Length
        If l - index <= count Then
            Dim temp() As Integer
            ReDim temp((l + count) * 2)
            arr.CopyTo(temp, 0)
            arr = temp
        End If
    End Sub

    ''' <summary>
    ''' Drops one leading and one trailing comma, then keeps only letters, digits, commas and
    ''' hyphens. Example: ",1; 2-3," gives "12-3", because the semicolon and the space are removed
    ''' before the digits join.
    ''' </summary>
    Private Function DoFilter(ByVal str As String) As String
        If str(0) = "," Then
            str = str.Substring(1, str.Length - 1)
        End If
        If str(str.Length - 1) = "," Then
            str = str.Remove(str.Length - 1, 1)
        End If
        Dim l As Integer = str.Length
        Dim i As Integer
        Dim result As String = ""
        For i = 0 To l - 1
            If (str(i) >= "0"c And str(i) <= "9"c) Or (str(i) >= "a"c And str(i) <= "z"c) Or (str(i) >= "A"c And str(i) <= "Z"c) Or str(i) = ","c Or str(i) = "-"c Then
                result += str(i)
            End If
        Next i
        Return result

    End Function

    ''' <summary>
    ''' Keeps only the digits and parses them, so "p12a" gives 12. Text with no digits gives 0,
    ''' which GetPagesArray treats as "no page".
    ''' </summary>
    Private Function DoIntFilter(ByVal str As String) As Integer
        Dim l As Integer = str.Length
        Dim i As Integer
        Dim result As String = ""
        For i = 0 To l - 1
            If str(i) >= "0"c And str(i) <= "9"c Then
                result += str(i)
            End If
        Next i
        If result = "" Then
            result = "0"
        End If
        Return Integer.Parse(result)
    End Function

    ''' <summary>
    ''' Returns sorted page numbers from 1, capped at max_value; items giving no page number are
    ''' left out and duplicates are kept. Example with max_value 6: "1,2,5-7,x" gives 1,2,5,6.
    ''' </summary>
    Private Function GetPagesArray(ByVal strPages As String, ByVal max_value As Integer) As Integer()
        Dim buf As New List(Of Integer)
        Dim iPage As Integer
        Dim list() As String = strPages.Split(","c)
        Dim item As String
        For Each item In list
            If (item.IndexOf("-") > -1) Then
                'this parameter had hyphen, that mean this
                '   parameter will range interval of pages.
                Dim act_page As Integer = 0
                Dim old_page As Integer = 0
                Dim act_page_str() As String = item.Split("-"c)
                ' An item such as "5-" splits into "5" and "", so its end becomes 0 and the item
                ' adds nothing.
                If (act_page_str.Length > 1) Then
                    old_page = DoIntFilter(act_page_str(0))
                    ' Both ends are capped at the page count, so "5-9" on a six-page file gives 5
                    ' and 6.
                    If old_page > max_value Then
                        old_page = max_value
                    End If
                    act_page = DoIntFilter(act_page_str(1))
                    If act_page > max_value Then
                        act_page = max_value
                    End If
                End If
                ' A reversed range such as "6-3" adds nothing because the loop does not run. A
                ' missing start such as "-3" begins at 1.
                If act_page > 0 Then
                    'if act_page equal 0, we will decide that parameter have not correct value.
                    For i As Integer = Math.Max(old_page, 1) To act_page
                        buf.Add(i)
                    Next i
                End If
            Else
                ' A plain item is capped the same way: "9" on a six-page file gives 6.
                iPage = DoIntFilter(item)
                If iPage > max_value Then
                    iPage = max_value
                End If
                If iPage > 0 Then buf.Add(iPage)
            End If
        Next item
        ' Sorting puts equal numbers side by side, which RemoveIdentity relies on.
        buf.Sort()
        Return buf.ToArray()
    End Function

    'after using this function the size of originally sorted array decrease by identical items.
    Private Sub RemoveIdentity(ByRef arr As Integer())
        ' Works in two passes: first it counts the places where a value differs from the one
        ' before, then it copies the first value of each run. Example: 1,2,2,5 counts 3 and gives
        ' 1,2,5. It reads arr(0), so it needs at least one element; btnOK_Click returns before the
        ' call when the list is empty.
        Dim len As Integer = arr.Length
        Dim i As Integer
        Dim arr_len As Integer = 1                                          'init the length of generic array.

        'the block of code below calculate the length of generic array on the basis of source array.
        For i = 1 To len - 1
            If arr(i - 1) <> arr(i) Then
                arr_len += 1
            End If
        Next i
        'end calculate block of code.

        Dim gener(arr_len - 1) As Integer
        gener(0) = arr(0)
        arr_len = 1
        For i = 1 To len - 1
            If arr(i - 1) <> arr(i) Then
                gener(arr_len) = arr(i)
                arr_len += 1
            End If
        Next i
        arr = gener
    End Sub

#Region "Wizard actions"

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If Not m_strFileName = "" And Not m_strToOutput = "" Then
            ' m_PagesCount caps every selected page at the last page of the loaded file.
            Dim pages As Integer() = GetPagesArray(txtSelectedPage.Text, m_PagesCount)
            If pages.Length = 0 Then
                MessageBox.Show("No page to extract is selected", "PDF Toolbox", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return
            End If
            Dim retval As Integer = -1
            Dim pdf As Integer
            RemoveIdentity(pages)

            retval = PXCp_Init(pdf, g_RegKey, g_DevCode)
            ' The array bound makes pages.Length + 1 elements. Only the first pages.Length are
            ' filled, and that count is passed to the library.
            Dim params(pages.Length) As PXCp_CopyPageRange
            Dim i As Integer

            For i = 0 To pages.Length - 1
                ' Page numbers are 1-based here but are passed reduced by one. Start and end are
                ' equal, so each entry copies a single page: page 3 gives StartPage 2 and EndPage
                ' 2.
                params(i).StartPage = pages(i) - 1
                params(i).EndPage = pages(i) - 1
                params(i).InsertBefore = -1
            Next i


            ' Copies from the loaded source into the new document. The write happens only if the
            ' copy succeeded, and the new document is released either way before the check, so the
            ' error shown is the one from whichever call failed.
            retval = PXCp_InsertPagesTo(m_pdf, pdf, params, pages.Length, 0)
            If IS_DS_SUCCESSFUL(retval) Then retval = PXCp_WriteDocumentW(pdf, m_strToOutput, PXCp_CreationDisposition.PXCp_CreationDisposition_Overwrite, 0)
            PXCp_Delete(pdf)
            ' On failure the dialog stays open with the source still loaded, so the user can
            ' change the selection or the path and retry.
            If IS_DS_FAILED(retval) Then
                ShowDSErrorString(Me, retval)
                Return
            End If

            ' Releasing the source here leaves m_pdf at 0, so the Closing handler has nothing left
            ' to free.
            PXCp_Delete(m_pdf)
            m_pdf = 0

            Me.DialogResult = DialogResult.OK
            Close()
        End If
    End Sub

#End Region

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    ''' <summary>
    ''' Runs on every close, including Cancel, so a loaded source is always released.
    ''' </summary>
    Private Sub frmExtractPages_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If m_pdf <> 0 Then
            PXCp_Delete(m_pdf)
            m_pdf = 0
        End If
    End Sub

    ''' <summary>
    ''' Heapsort that sorts the first N elements of A in place, in ascending order.
    ''' </summary>
    Private Class sorter
        ' passed an array of integers A, and the number of elements in that 
        ' array is N.  sorts the array using heapsort
        Shared Sub sort(ByVal A() As Integer, ByVal N As Integer)
            Dim i As Integer

            ' build the heap
            i = N \ 2
            Do While (i >= 0)
                PERCDOWN(A, i, N)
                i = i - 1
            Loop

            ' sort
            i = N - 1
            ' Swaps the current maximum at A(0) into place at index i, then restores the heap over
            ' the first i elements.
            Do While (i >= 1)
                Dim temp As Integer = A(0)
                A(0) = A(i)
                A(i) = temp

                PERCDOWN(A, 0, i)

                i = i - 1
            Loop
        End Sub

        Private Shared Function LeftChild(ByVal i As Integer) As Integer
            Return (2 * i + 1)
        End Function

        Private Shared Function GT(ByVal a As Integer, ByVal b As Integer) As Boolean
            Return (a > b)
        End Function

        Private Shared Function LT(ByVal a As Integer, ByVal b As Integer) As Boolean
            Return (a < b)
        End Function

        ''' <summary>
        ''' Moves A(i) down within the first N elements. The value is held in tmp, each larger child
        ''' is shifted up a level, and tmp is written once at its final slot.
        ''' </summary>
        Private Shared Sub PERCDOWN(ByVal A() As Integer, ByVal i As Integer, ByVal N As Integer)
            Dim child As Integer
            Dim tmp As Integer

            tmp = A(i)
            Do While (LeftChild(i) < N)
                child = LeftChild(i)
                ' child <> N - 1 checks that a right child exists inside the heap before comparing
                ' it with the left child.
                If (child <> N - 1 AndAlso GT(A(child + 1), A(child))) Then
                    child = child + 1
                End If
                If (LT(tmp, A(child))) Then
                    A(i) = A(child)
                Else
                    Exit Do
                End If
                i = child
            Loop
            A(i) = tmp
        End Sub

    End Class

End Class
