' Lets the user pick a PDF and a text output file, then writes the text of every page to that file
' using compose options chosen in three combo boxes. btnPDF_Click manages the library handle
' m_pdf: it frees any earlier handle, creates a new one, reads the document and stores its page
' count, and the form's Closed handler frees it last. btnOK_Click relies on that step and on the
' output path set by btnTxt_Click. It wraps the page loop between PXCp_ET_Prepare and
' PXCp_ET_Finish.
Imports XcPro35Demo.XCPro35_Defs
Imports System.Runtime.InteropServices
Imports System.IO

Public Class frmTextExtraction
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    Private m_strInputFile As String
    Private m_strOutputFile As String
    ''' <summary>
    ''' Page count filled when a PDF is opened; it bounds the page loop in btnOK_Click.
    ''' </summary>
    Private m_PagesCount As Int32
    ''' <summary>
    ''' Filled from the library's current settings, then overwritten field by field from the combo
    ''' selections before extraction.
    ''' </summary>
    Private m_TextComposeOptions As PXP_TETextComposeOptions
    Private m_ComposeMethod As PXP_TE_TextComposeMethod
    Private m_AddSpaces As PXP_TE_AddSpaces
    Private m_UndecodedChars As PXP_TE_UnecodedCharacters
    Private m_pdf As Int32


    Private Sub frmTextExtraction_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Item order matters: btnOK_Click maps each SelectedIndex (0, 1, otherwise) to an enum
        ' value, so reordering these strings changes which option is sent.
        cmbCompose.Items.AddRange(New Object() {"Preserve order", "Preserve positions"})
        cmbCompose.SelectedIndex = 0
        cmbSpaces.Items.AddRange(New Object() {"None", "Single", "Proportional"})
        cmbSpaces.SelectedIndex = 0
        cmbUndecodedChars.Items.AddRange(New Object() {"Remove", "Keep Original", "Replace"})
        cmbUndecodedChars.SelectedIndex = 0
    End Sub

    Private Sub frmTextExtraction_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Releases the handle opened by btnPDF_Click; resetting it to 0 marks it as already
        ' released.
        If m_pdf <> 0 Then
            PXCp_Delete(m_pdf)
            m_pdf = 0
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim r As Int32

        'check input
        If m_strInputFile = "" OrElse Dir(m_strInputFile) = "" Then
            MsgBox("Can't find input file, please select it!")
            Return
        ElseIf m_strOutputFile = "" Then
            MsgBox("Can't find output file, please select it!")
            Return
        ElseIf txtUndecoded.Text.Length <> 1 Then
            MsgBox("Replace by needs one character, please enter it!")
            Return
        End If

        'init library
        r = PXCp_ET_Prepare(m_pdf)
        ' Extraction must be prepared before any per-page call; after this point both exit paths
        ' call PXCp_ET_Finish.
        If IS_DS_FAILED(r) Then
            ShowDSErrorString(Me, r)
            Return
        End If

        'read current settings
        r = PXCp_ET_GetCurrentComposeParams(m_pdf, m_TextComposeOptions)

        'set text compose options from the selected values
        m_TextComposeOptions.ComposeMethod = IIf(cmbCompose.SelectedIndex = 0, PXP_TE_TextComposeMethod.TETCM_PreserveOrder, PXP_TE_TextComposeMethod.TETCM_PreservePositions)

        If cmbSpaces.SelectedIndex = 0 Then
            m_TextComposeOptions.AddSpaces = PXP_TE_AddSpaces.TEAS_None
        ElseIf cmbSpaces.SelectedIndex = 1 Then
            m_TextComposeOptions.AddSpaces = PXP_TE_AddSpaces.TEAS_Single
        Else
            m_TextComposeOptions.AddSpaces = PXP_TE_AddSpaces.TEAS_Proportional
        End If

        If cmbUndecodedChars.SelectedIndex = 0 Then
            m_TextComposeOptions.Undecoded = PXP_TE_UnecodedCharacters.TEUC_Remove
        ElseIf cmbUndecodedChars.SelectedIndex = 1 Then
            m_TextComposeOptions.Undecoded = PXP_TE_UnecodedCharacters.TEUC_KeepOriginal
        Else
            m_TextComposeOptions.Undecoded = PXP_TE_UnecodedCharacters.TEUC_Replace
        End If

        ' Convert.ToChar needs exactly one character here, which the input check made sure of.
        m_TextComposeOptions.ReplaceBy = Convert.ToChar(txtUndecoded.Text)


        Try
            Dim writer As New StreamWriter(m_strOutputFile)
            'pages output
            Dim i As Int32
            ' Page indexes are zero-based, so the separator prints i + 2, the one-based number of
            ' the next page: with 3 pages, index 0 is followed by "2", index 1 by "3", and nothing
            ' follows the last page.
            For i = 0 To m_PagesCount - 1
                'output page content according to specified options
                Dim pText As IntPtr
                Dim textLen As Int32
                'this code get text information using Unicode (in purpose of text analize)
                r = PXCp_ET_GetPageContentAsTextW(m_pdf, i, m_TextComposeOptions, pText, textLen)
                ' The length argument makes PtrToStringUni copy exactly textLen UTF-16 characters
                ' rather than stopping at a terminator.
                writer.Write(Marshal.PtrToStringUni(pText, textLen))

                If i < m_PagesCount - 1 Then
                    ' WriteLine of a NewLine emits two line breaks, leaving a blank line above and
                    ' below the separator text.
                    writer.WriteLine(System.Environment.NewLine)
                    writer.WriteLine(String.Format("------------------------- {0} -------------------------", i + 2))
                    writer.WriteLine(System.Environment.NewLine)
                End If
            Next
            writer.Close()
        Catch ex As Exception
            ' r holds the last library result, so a failed library call shows its error text, and
            ' any other failure its message; the operation is not reported as complete.
            If IS_DS_FAILED(r) Then ShowDSErrorString(Me, r) Else MsgBox(ex.Message)
            PXCp_ET_Finish(m_pdf)
            Return
        End Try

        'finish operation
        PXCp_ET_Finish(m_pdf)

        MsgBox("Operation has been complete successful", MsgBoxStyle.OKOnly, Application.ProductName)
        If chkRun.Checked Then
            ' Wait is False, so Notepad opens without blocking the form; the added quotes keep a
            ' path with spaces as one argument.
            Shell("Notepad.exe """ + m_strOutputFile + """", AppWinStyle.NormalFocus, False, -1)
        End If
    End Sub


    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnPDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPDF.Click
        Dim r As Int32

        'close PDF file
        If m_pdf <> 0 Then
            PXCp_Delete(m_pdf)
            m_pdf = 0
        End If

        If openFileDlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            If openFileDlg.FileName = "" Then Return
            m_strInputFile = openFileDlg.FileName
            txtPDF.Text = m_strInputFile

            'open again
            r = PXCp_Init(m_pdf, g_RegKey, g_DevCode) 'initialization
            If IS_DS_FAILED(r) Then GoTo Finish

            'READ - open an existing file for reading
            r = PXCp_ReadDocumentW(m_pdf, m_strInputFile, 0)

            'get pages count in PDF document
            PXCp_GetPagesCount(m_pdf, m_PagesCount)

            If IS_DS_FAILED(r) Then GoTo Finish
            Return
        End If

' Reached when initialization or reading fails; the error text is shown only while m_pdf is
' nonzero.
Finish:
        If m_pdf <> 0 Then ShowDSErrorString(Me, r)
    End Sub

    Private Sub btnTxt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTxt.Click
        If saveFileDlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' Only the path is stored here; btnOK_Click creates the file with a StreamWriter,
            ' which replaces any existing content.
            m_strOutputFile = saveFileDlg.FileName
            txtTxt.Text = m_strOutputFile
        End If
    End Sub

End Class
