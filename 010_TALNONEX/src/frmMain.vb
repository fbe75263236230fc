' Windows form that builds one document through the native TALNONEX_Funcs calls and saves it to a
' path the user picks. The save dialog handler stores that path in m_DstFileName, and the OK
' handler reads it. On OK, a document handle is created and given its info fields, link analysis
' and compression settings. The handle then goes to the one example routine chosen by the radio
' buttons, and is written to disk and released. frmMain_Load sets the field to an empty string, so
' it is not Nothing when OK is clicked.
Imports System.Runtime.InteropServices

Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Win32 call that changes the process working directory. It returns False on failure, and the
    ''' OK handler ignores that result.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="SetCurrentDirectory")> _
    Public Shared Function SetCurrentDirectory( _
        ByVal lpPathName As String) As Boolean
    End Function

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment for modal dialogs such as the save-file
    ''' dialog. Application.Run keeps the message loop running until this form closes.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        Application.Run(New frmMain())
    End Sub

    Public Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub


    Private Sub btnAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbout.Click
        Dim cAbout As New frmAbout
        cAbout.ShowDialog(Me)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim hDoc As Integer
        Dim nSaveFlags As Integer

        ' The Length check depends on frmMain_Load having set the field to an empty string. If the
        ' field were still Nothing, this line would throw.
        If m_DstFileName.Length = 0 Then
            System.Windows.Forms.MessageBox.Show(Me, "Please select destination File")
            Exit Sub
        End If

        'this will fix hardcoded paths for accessing image files
        SetCurrentDirectory(System.Windows.Forms.Application.StartupPath)

        hDoc = 0
        ' If creation fails, the handler returns without writing, releasing or showing any
        ' message.
        If Common.IS_DS_FAILED(TALNONEX_Funcs.PXC_NewDocument(hDoc, "<YOUR REG KEY>", "<YOUR DEV CODE>")) Then
            Exit Sub
        End If

        'Set some document info
        TALNONEX_Funcs.PXC_SetDocumentInfoA(hDoc, TALNONEX_Funcs.PXC_StdInfoField.InfoField_Author, "Sample Publisher")
        TALNONEX_Funcs.PXC_SetDocumentInfoA(hDoc, TALNONEX_Funcs.PXC_StdInfoField.InfoField_Title, "PDF-XChange 3.0 Examples")
        TALNONEX_Funcs.PXC_SetDocumentInfoA(hDoc, TALNONEX_Funcs.PXC_StdInfoField.InfoField_Creator, "PDF-XChange 3.0")
        TALNONEX_Funcs.PXC_SetDocumentInfoA(hDoc, TALNONEX_Funcs.PXC_StdInfoField.InfoField_Keywords, "PDF-XChange; Examples; 3.0; C#")

        'Enable Link Analyzer
        TALNONEX_Funcs.PXC_EnableLinkAnalyzer(hDoc, True)

        'Set compression parameters
        TALNONEX_Funcs.PXC_SetCompression(hDoc, False, False, TALNONEX_Funcs.PXC_CompressionType.ComprType_C_Auto, 75, TALNONEX_Funcs.PXC_CompressionType.ComprType_C_Auto, TALNONEX_Funcs.PXC_CompressionType.ComprType_C_Auto)

        ' The checks run in a fixed order and the first checked button wins. If none is checked,
        ' no example runs and a document with only info and settings is still written.
        If rdoArcs.Checked Then
            ex_arcs.Ex_Arcs(hDoc)
        Else
            If rdoPolygons.Checked Then
                ex_curves.Ex_Curves(hDoc)
            Else
                If rdoFilling.Checked Then
                    ex_filling.Ex_Filling(hDoc)
                Else
                    If rdoStrokes.Checked Then
                        ex_strokes.Ex_Stroke(hDoc)
                    Else
                        If rdoText.Checked Then
                            ex_text.Ex_Text(hDoc)
                        Else
                            If rdoCS.Checked Then
                                ex_ctrans.Ex_CTrans(hDoc)
                            Else
                                If rdoImages.Checked Then
                                    ex_images.Ex_Images(hDoc)
                                Else
                                    If rdoWater.Checked Then
                                        ex_water.Ex_Water(hDoc)
                                    Else
                                        If rdoOutlines.Checked Then
                                            ex_outlines.Ex_Outlines(hDoc)
                                        Else
                                            If rdoPageTrans.Checked Then
                                                ex_page_trans.Ex_Transition(hDoc)
                                            Else
                                                If rdoPageDur.Checked Then
                                                    ex_dur.Ex_Dur(hDoc)
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

        'Save opened document

        nSaveFlags = 0
        ' nSaveFlags stays 0 unless chkRun is checked, in which case it becomes 0 Or 8 = 8.
        If chkRun.Checked Then
            nSaveFlags = nSaveFlags Or 8
        End If

        ' The result is captured before the release, and the handle is released whether or not the
        ' write succeeded.
        Dim res As Long = TALNONEX_Funcs.PXC_WriteDocumentExA(hDoc, m_DstFileName, m_DstFileName.Length, nSaveFlags, "")
        TALNONEX_Funcs.PXC_ReleaseDocument(hDoc)
        If Common.IS_DS_FAILED(res) Then
            System.Windows.Forms.MessageBox.Show(Me, "Could not write destination File")
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' This is the form passed to Application.Run, so closing it ends Main.
        Me.Close()
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' These defaults ensure one example is selected and the checkbox starts checked.
        rdoArcs.Checked = True
        chkRun.Checked = True
        m_DstFileName = ""
    End Sub

    Private Sub btnDstFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDstFile.Click
        ' If the dialog is cancelled, both the stored path and the text box stay unchanged.
        If saveFileDlg.ShowDialog(Me) = DialogResult.OK Then
            m_DstFileName = saveFileDlg.FileName
            txtDstFile.Text = m_DstFileName
        End If
    End Sub

    Private m_DstFileName As String
End Class
