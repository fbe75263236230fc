' Lets a user open a PDF, enter a rectangle and save a copy in which one chosen page gets that
' rectangle as its crop box. Opening a file creates a document handle kept in m_pdf, reads the
' page count and the first page's box, and fills the size and margin boxes. Choosing an output
' path enables OK, which parses the four values, sets the crop box, writes the document and
' releases the handle. A failed open goes through OnError, which drops the handle and disables the
' inputs.
Option Strict On
Option Explicit On 

Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

Partial Public Class frmCropPage
    Inherits System.Windows.Forms.Form

#Region "Methods of the class"

    ''' <summary>
    ''' Handle of the open document; zero means none is held, and each path that deletes it sets it
    ''' back to zero.
    ''' </summary>
    Private m_pdf As Integer
    Private m_PagesCount As Integer
    ''' <summary>
    ''' Output path; it stays empty until a save file is picked, and OK refuses to run while it is
    ''' empty.
    ''' </summary>
    Private m_strToOutput As String
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

  Private Sub btnInputPDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInputPDF.Click
    openFileDlg.Filter = "PDF Files|*.pdf"
    If DialogResult.OK = openFileDlg.ShowDialog() Then
      Try
        Dim strPath As String = openFileDlg.FileName
        txtInputPDF.Text = strPath
        ' A handle from an earlier pick is released first, so opening a second file doesn't keep
        ' the old document alive.
        If (m_pdf <> 0) Then
          XCPro35_Defs.PXCp_Delete(m_pdf)
          m_pdf = 0
        End If
        Dim status As Integer
        status = XCPro35_Defs.PXCp_Init(m_pdf, XCPro35_Defs.g_RegKey, XCPro35_Defs.g_DevCode)
        status = XCPro35_Defs.PXCp_ReadDocumentW(m_pdf, strPath, 0)
        ' A failed read throws, so the catch below resets the form through OnError.
        If PXCp_Error.IS_DS_FAILED(status) Then Throw New Exception(PXCp_Error.ShowDSErrorString(status))
        status = XCPro35_Defs.PXCp_GetPagesCount(m_pdf, m_PagesCount)
        txtPages.Text = m_PagesCount.ToString()
        udPageNum.Maximum = m_PagesCount
        txtInputPDF.Text = strPath

        Dim rc As XCPro35_Defs.PXC_RectF
        status = XCPro35_Defs.PXCp_PageGetBox(m_pdf, 0, XCPro35_Defs.PXC_PageBox.PB_CropBox, rc)
        ' For this one status code the first page's media box is read instead of its crop box.
        If (status = -2112936170) Then
          status = XCPro35_Defs.PXCp_PageGetBox(m_pdf, 0, XCPro35_Defs.PXC_PageBox.PB_MediaBox, rc)
        End If
        ' Size comes from the box corners: a box with left 0, right 612, bottom 0 and top 792
        ' shows 612 by 792.
        txtPageWidth.Text = (rc.right - rc.left).ToString()
        txtPageHeight.Text = (rc.top - rc.bottom).ToString()
        ' Default margins span the full size, so pressing OK without edits sets a box from 0,0 to
        ' width,height.
        txtLeft.Text = "0"
        txtTop.Text = "0"
        txtRight.Text = txtPageWidth.Text
        txtBottom.Text = txtPageHeight.Text

        EnableAll(True)
      Catch exn As Exception
        OnError()
        MessageBox.Show(exn.Message, "PDF Toolbox", MessageBoxButtons.OK, MessageBoxIcon.Error)
      End Try
    End If
  End Sub

  Private Sub OnError()
    If (m_pdf > 0) Then
      XCPro35_Defs.PXCp_Delete(m_pdf)
      m_pdf = 0
    End If
    m_pdf = 0
    m_PagesCount = 0
    m_strToOutput = ""
    EnableAll(False)
  End Sub

    ''' <summary>
    ''' Labels, Cancel and the input button stay usable either way, so a new file can always be
    ''' picked; OK is switched off on every call and only turned on by choosing an output file.
    ''' </summary>
    Sub EnableAll(ByVal bEnable As Boolean)
        Dim ctrl As Control
    For Each ctrl In Me.Controls
      ctrl.Enabled = bEnable
      If TypeOf (ctrl) Is Label Or ctrl.Name = "btnCancel" Or ctrl.Name = "btnInputPDF" Then
        ctrl.Enabled = True
      End If
            btnOK.Enabled = False
        Next ctrl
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
        If (m_strToOutput.Length = 0) Then
            MessageBox.Show(Me, "Setup output file")
            Return
        End If
        ' The spinner counts pages from one and the library from zero, so a spinner value of 3
        ' sets page index 2.
        Dim page As Integer = CInt(udPageNum.Value - 1)
        If (page > m_PagesCount) Then
            MessageBox.Show("Number of page should be in a range from 1 up to " + page.ToString())
            Return
        End If
        Dim rc As XCPro35_Defs.PXC_RectF
        ' A margin that is no number is shown, and nothing is written.
        Try
            rc.left = Convert.ToDouble(txtLeft.Text)
            rc.top = Convert.ToDouble(txtTop.Text)
            rc.right = Convert.ToDouble(txtRight.Text)
            rc.bottom = Convert.ToDouble(txtBottom.Text)
        Catch exn As Exception
            MessageBox.Show(exn.Message, "PDF Toolbox", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.DialogResult = DialogResult.None
            Return
        End Try
    ' Only the chosen page's crop box changes; the write below runs only if that succeeded, and it
    ' saves the whole document.
    Dim status As Integer = XCPro35_Defs.PXCp_PageSetBox(m_pdf, page, XCPro35_Defs.PXC_PageBox.PB_CropBox, rc)
    If PXCp_Error.IS_DS_SUCCESSFUL(status) Then status = XCPro35_Defs.PXCp_WriteDocumentW(m_pdf, m_strToOutput, XCPro35_Defs.PXCp_CreationDisposition.PXCp_CreationDisposition_Overwrite, 0)
    ' A failure is shown and the dialog does not end with OK.
    If PXCp_Error.IS_DS_FAILED(status) Then
      PXCp_Error.ShowDSErrorString(Me, status)
      Me.DialogResult = DialogResult.None
      Return
    End If
    ' The document is released only after a successful write; on failure it stays open, so OK can
    ' be tried again with other values.
    XCPro35_Defs.PXCp_Delete(m_pdf)
    m_pdf = 0
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmCropPage_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        EnableAll(False)
    End Sub

  ''' <summary>
  ''' Gives the caller the chosen output path, which is empty if none was picked or after an open
  ''' failure.
  ''' </summary>
  Function GetOutputStr() As String
    Return m_strToOutput
  End Function
#End Region

End Class
