Imports System
Imports System.ComponentModel
Imports System.Windows.Forms

Partial Public Class frmPDFVer
    ''' <summary>
    ''' Zero means no document is held. The input and error handlers check it before deleting.
    ''' </summary>
    Private m_pdf As Integer 'PDF var

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' This holds one of the values in m_iVers, 16 to 22.
    ''' </summary>
    Private m_CurVer As PXC_SpecVersion 'Enum value of the current version

    ''' <summary>
    ''' m_sVers and m_iVers are parallel. Entry i is enum value 16 + i, so enum value minus 16 gives
    ''' the index, e.g. 19 to "Ver. 1.3".
    ''' </summary>
    Private m_sVers() As String = New String() {"Ver. 1.0", "Ver. 1.1", _
       "Ver. 1.2", "Ver. 1.3", "Ver. 1.4", "Ver. 1.5", "Ver. 1.6"} 'Array of the
    'string values of the versions

    Private m_iVers() As Integer = New Integer() {PXC_SpecVersion.PXC_SpecVersion_1_0, _
       PXC_SpecVersion.PXC_SpecVersion_1_1, PXC_SpecVersion.PXC_SpecVersion_1_2, PXC_SpecVersion.PXC_SpecVersion_1_3, _
       PXC_SpecVersion.PXC_SpecVersion_1_4, PXC_SpecVersion.PXC_SpecVersion_1_5, PXC_SpecVersion.PXC_SpecVersion_1_6}
    'Array of the enum integer values of the versions

    Private m_strToOutput As String 'Name of output file

    ' Sub, which gets list of versions, except current one, and puts it into 
    ' combobox.

    Public Sub LoadComboVersions()
        Dim i As Integer 'Counter
        cmbNewVer.Items.Clear() 'Clear list combobox
        'Add to the combobox list all values, except current one
        For i = 0 To 6
            ' The bound 6 assumes both arrays hold seven entries.
            If m_iVers(i) <> m_CurVer Then 'If not current value
                cmbNewVer.Items.Add(m_sVers(i)) 'Add to the combobox
            End If
        Next
        'By default the version next to the current one is selected
        Dim iSel As Integer = m_CurVer - PXC_SpecVersion.PXC_SpecVersion_1_0
        ' Because the current version is left out of the combo, the index of the current version
        ' in m_sVers picks the next higher version. For example, current 20 (Ver. 1.4) gives index
        ' 4, which is "Ver. 1.5". For current 22 the index 6 is past the last of six items, so it
        ' is cut back to 5 ("Ver. 1.5").
        If iSel > cmbNewVer.Items.Count - 1 Then
            iSel = cmbNewVer.Items.Count - 1
        End If
        cmbNewVer.SelectedIndex = iSel
    End Sub

    'Sub, which help us to enable/disable buttons and textboxes on form. Needs to 
    'avoid potential user mistakes, which can cause the program to crash.

    Public Sub EnableAll(ByVal bEnable As Boolean)
        Dim ctrl As Control
        For Each ctrl In Controls 'For all objects on the form
            ctrl.Enabled = bEnable 'Enable or disable object
            'Object can't be disabled
            If TypeOf ctrl Is Label Or ctrl.Name = "btnCancel" Or _
                ctrl.Name = "btnInput" Then
                ' Labels, Cancel and the input button stay enabled, so the user can always pick
                ' another file or close.
                ctrl.Enabled = True
            End If
            ' OK is disabled even when enabling. It turns on only once an output file is chosen in
            ' btnOutput_Click.
            Me.btnOK.Enabled = False
        Next
    End Sub

    Private Sub btnInput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInput.Click
        Dim strInput As String 'Name of input file
        'set filter for OpenFileDlg
        openFileDlg.Filter = "PDF Files|*.pdf"
        'show open dialog
        If DialogResult.OK = openFileDlg.ShowDialog Then
            Try
                'get name of input file
                strInput = openFileDlg.FileName
                'display name in the txtInput
                Me.txtInput.Text = strInput
                'if we already opened some file somethere before
                If m_pdf <> 0 Then
                    'delete it
                    PXCp_Delete(m_pdf)
                    m_pdf = 0
                End If
                'init PDF var
                Dim rc As Integer = PXCp_Init(m_pdf, g_RegKey, g_DevCode)

                'Read the input file into memory.
                rc = PXCp_ReadDocumentW(m_pdf, strInput, 0)
                If IS_DS_FAILED(rc) Then Throw New Exception(ShowDSErrorString(rc))

                'Get spec version
                PXCp_GetSpecVersion(m_pdf, m_CurVer)

                'Display version
                Me.txtCurVer.Text = m_sVers(m_CurVer - PXC_SpecVersion.PXC_SpecVersion_1_0)

                'Enable work with versions
                Me.cmbNewVer.Enabled = True
                'Get name of input file
                Me.txtInput.Text = strInput
                'Load values into the combo for new versions
                LoadComboVersions()
                'Enable all rest objects
                EnableAll(True)
                'Catch exceptions

            Catch ex As Exception
                'Disable all
                OnError()
                ' OnError runs first, so the document is already released and the controls
                ' disabled when the message shows.
                MessageBox.Show(ex.Message, "PDF Toolbox", System.Windows.Forms.MessageBoxButtons.OK, _
                  System.Windows.Forms.MessageBoxIcon.Error)

            End Try
        End If
    End Sub

    ' Sub, which working, then error is catching goes here.

    Private Sub OnError()
        'If we already imported document
        If m_pdf > 0 Then
            'delete it
            PXCp_Delete(m_pdf)
            m_pdf = 0
        End If
        m_pdf = 0 'set var value to zero
        EnableAll(False)
    End Sub

    ' Button to select output file

    Private Sub btnOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOutput.Click
        'set filter for saving dialog
        saveFileDlg.Filter = "PDF Files|*.pdf"
        'show save dialog
        If DialogResult.OK = saveFileDlg.ShowDialog Then
            'Get name of the output file
            Me.m_strToOutput = saveFileDlg.FileName
            'Dysplay it on the form
            Me.txtOutput.Text = m_strToOutput
            'Enable buton enable
            Me.btnOK.Enabled = True
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Assign new version.

        Dim i As Integer
        Dim rc As Integer
        Dim strNewVer As String 'String equivalent for the new version
        Dim iNewVer As Integer 'New version of the PDF file
        strNewVer = cmbNewVer.Text
        iNewVer = -1 ' We will use this value to check, if everithing alright

        ' Find out value for new ver in combo is into array of new versions.

        For i = 0 To (m_sVers.Length - 1)
            ' The match is made by text because combo indexes shift once the current version is
            ' removed, so they no longer line up with m_sVers or m_iVers.
            If m_sVers(i) = strNewVer Then
                iNewVer = i
                Exit For
            End If
        Next

        If iNewVer = -1 Then
            'The text typed into the combo is no version, or some strange situation:
            'we have written as well one new version to array m_iVers, but not the
            'string value to the array m_sVers.

            MessageBox.Show(Me, "Unknown error", Me.Text)
            Exit Sub
        Else
            'Assign enum value
            rc = PXCp_SetSpecVersion(m_pdf, m_iVers(iNewVer))

            'Save file to disk, overwriting existing file.
            If IS_DS_SUCCESSFUL(rc) Then rc = PXCp_WriteDocumentW(m_pdf, _
              m_strToOutput, PXCp_CreationDisposition.PXCp_CreationDisposition_Overwrite, 0)
            'Show a failure, and stay open with the document
            If IS_DS_FAILED(rc) Then
                ShowDSErrorString(Me, rc)
                Exit Sub
            End If
            PXCp_Delete(m_pdf)
            m_pdf = 0
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close() 'Close form
    End Sub

    Private Sub frmPDFVer_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        'If the document is still held, delete it
        If m_pdf <> 0 Then
            PXCp_Delete(m_pdf)
            m_pdf = 0
        End If
    End Sub

    Private Sub frmPDFVer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'We disabling all, because no file is loaded
        EnableAll(False)
    End Sub
End Class
