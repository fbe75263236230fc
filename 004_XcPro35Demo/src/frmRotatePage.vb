' Lets the user rotate one page of a PDF and save the result to a new file. Picking an input file
' opens it through the PXCp library into the handle m_pdf, shows its page count and enables the
' page, angle and output controls. OK stays disabled until an output path is chosen. OK then
' rotates the chosen page, writes the document with overwrite, frees the handle and closes with
' OK. A failed load goes through OnError, which frees the handle, clears the paths and disables
' the controls again.
Option Explicit On 

Imports System

Public Class frmRotatePage
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Library document handle; zero means no document is open.
    ''' </summary>
    Dim m_pdf As Integer
    Dim m_strFileName As String
    Dim m_strToOutput As String
    Dim m_bEnabled As Boolean
    Dim m_PagesCount As Integer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Resets every piece of state, so a failed load leaves nothing half-loaded and the user must
    ''' pick the files again.
    ''' </summary>
    Private Sub OnError()
        If (m_pdf > 0) Then
            PXCp_Delete(m_pdf)
            m_pdf = 0
        End If
        m_pdf = 0
        m_PagesCount = 0
        m_strFileName = ""
        m_strToOutput = ""
        DisableAll()
    End Sub
    Private Sub btnInputPDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInputPDF.Click
        openFileDlg.Filter = "PDF Files|*.pdf"
        If (System.Windows.Forms.DialogResult.OK = openFileDlg.ShowDialog()) Then
            Try
                m_strFileName = openFileDlg.FileName
                txtInputPDF.Text = m_strFileName

                ' Frees the previous document before a new one is loaded, so choosing another
                ' input does not leave the old handle open.
                If (Not m_pdf = 0) Then
                    PXCp_Delete(m_pdf)
                    m_pdf = 0
                End If
                Dim iret As Integer = PXCp_Init(m_pdf, g_RegKey, g_DevCode)

                iret = PXCp_ReadDocumentW(m_pdf, m_strFileName, 0)
                If IS_DS_FAILED(iret) Then Throw New System.Exception(ShowDSErrorString(iret))
                iret = PXCp_GetPagesCount(m_pdf, m_PagesCount)
                txtPages.Text = m_PagesCount.ToString
                ' Caps the page spinner at the page count, so it cannot name a page past the end.
                udPageNum.Maximum = New Decimal(m_PagesCount)

                If (Not m_bEnabled) Then
                    EnableAll()
                End If
            Catch ex As System.Exception
                Me.OnError()
                System.Windows.Forms.MessageBox.Show(ex.Message, "PDF Toolbox", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Hand)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' OK is not enabled here; it is enabled only after an output path is chosen.
    ''' </summary>
    Private Sub EnableAll()
        label2.Enabled = True
        label3.Enabled = True
        label5.Enabled = True
        label6.Enabled = True

        udPageNum.Enabled = True

        udAngle.Enabled = True

        btnOutputPDF.Enabled = True
        m_bEnabled = True
    End Sub
    Private Sub DisableAll()
        label2.Enabled = False
        label3.Enabled = False
        label5.Enabled = False
        label6.Enabled = False

        udPageNum.Enabled = False

        udAngle.Enabled = False

        btnOutputPDF.Enabled = False
        btnOK.Enabled = False

        m_bEnabled = False
    End Sub

    Private Sub btnOutputPDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOutputPDF.Click
        saveFileDlg.Filter = "PDF Files|*.pdf"
        If (System.Windows.Forms.DialogResult.OK = saveFileDlg.ShowDialog()) Then
            m_strToOutput = saveFileDlg.FileName
            txtOutputPDF.Text = m_strToOutput
            btnOK.Enabled = True
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The spinner counts from one and the call gets one less, so page 3 in the control is
        ' passed as 2.
        Dim iPageNum As Integer = CInt(Decimal.Subtract(udPageNum.Value, Decimal.One))
        Dim iAngle As Integer = CInt(udAngle.Value)
        Dim iret As Integer = PXCp_PageSetRotate(m_pdf, iPageNum, iAngle)
        If IS_DS_SUCCESSFUL(iret) Then iret = PXCp_WriteDocumentW(m_pdf, m_strToOutput, PXCp_CreationDisposition.PXCp_CreationDisposition_Overwrite, 0)
        ' A failure is shown and the dialog does not end with OK.
        If IS_DS_FAILED(iret) Then
            ShowDSErrorString(Me, iret)
            Me.DialogResult = System.Windows.Forms.DialogResult.None
            Return
        End If
        ' The handle is freed only after a successful write; after a failure it stays open so OK
        ' can be tried again.
        PXCp_Delete(m_pdf)
        m_pdf = 0

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub


    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmRotatePage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DisableAll()
    End Sub
    ''' <summary>
    ''' Lets the caller read the saved path after the dialog closes; it is empty after OnError.
    ''' </summary>
    Public Function GetOutputStr() As String
        Return m_strToOutput
    End Function

End Class
