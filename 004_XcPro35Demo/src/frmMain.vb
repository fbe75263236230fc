' Main window of a PDF tool demo: the user picks one operation with a radio button, then presses
' Next to run it in its own dialog. Each radio handler stores a numeric operation code in
' m_Selected and enables or disables the chkRun box for that operation. btnNext_Click maps the
' code to a dialog, shows it modally, and reads the dialog's output file path where it provides
' one. When the dialog returns OK, chkRun is checked and a path came back, ViewPdf opens that file
' through the Windows shell.
Imports System.Runtime.InteropServices

Partial Public Class frmMain

	''' <summary>
	''' Operation code from 1 to 13, set only by the radio handlers and read by btnNext_Click; it
	''' stays 0 until a radio handler runs.
	''' </summary>
	Dim m_Selected As Integer

	''' <summary>
	''' Win32 shell call that asks Windows to act on a file with its associated application; the
	''' window handle is passed as 0, so no owner window is given.
	''' </summary>
	<DllImport("shell32", EntryPoint:="ShellExecute")> Public Shared Function ShellExecute(ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
	End Function


	''' <summary>
	''' Entry point that runs the message loop on the My.Forms default instance of this form.
	''' </summary>
	<STAThread()> Public Shared Sub Main()
		System.Windows.Forms.Application.Run(My.Forms.frmMain)
	End Sub

	Public Sub New()
		InitializeComponent()
	End Sub


	''' <summary>
	''' Each radio handler sets its code without testing Checked, so m_Selected holds the code of
	''' whichever handler ran last.
	''' </summary>
	Private Sub optMerge_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optMerge.CheckedChanged
		m_Selected = 1
		chkRun.Enabled = True
	End Sub

	Private Sub optOptimization_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optOptimization.CheckedChanged
		m_Selected = 2
		chkRun.Enabled = False
	End Sub

	Private Sub optExtractPages_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optExtractPages.CheckedChanged
		m_Selected = 3
		chkRun.Enabled = True
	End Sub

	Private Sub optExtractImages_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optExtractImages.CheckedChanged
		m_Selected = 4
		chkRun.Enabled = False
	End Sub

	Private Sub optPageInfo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPageInfo.CheckedChanged
		m_Selected = 5
		chkRun.Enabled = False
	End Sub

	Private Sub optRotatePage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optRotatePage.CheckedChanged
		m_Selected = 6
		chkRun.Enabled = True
	End Sub

	Private Sub rdoOutlines_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoOutlines.CheckedChanged
		m_Selected = 7
		chkRun.Enabled = True
	End Sub

	Private Sub optAddWatermark_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAddWatermark.CheckedChanged
		m_Selected = 8
		chkRun.Enabled = True
	End Sub

	Private Sub optPDFVer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPDFVer.CheckedChanged
		m_Selected = 9
		chkRun.Enabled = False
	End Sub

	Private Sub optCropPage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCropPage.CheckedChanged
		m_Selected = 10
		chkRun.Enabled = True
	End Sub

	Private Sub optCopyPage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCopyPage.CheckedChanged
		m_Selected = 11
		chkRun.Enabled = True
	End Sub

	Private Sub optRemovePage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optRemovePage.CheckedChanged
		m_Selected = 12
		chkRun.Enabled = True
	End Sub

	''' <summary>
	''' Shows the dialog for the selected operation and may open that dialog's output afterwards.
	''' </summary>
	Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
		Dim sForm As System.Windows.Forms.Form
		Dim sOutput As String = ""
		Dim res As System.Windows.Forms.DialogResult

		' Starting from OK means that with code 0 no dialog opens, but the later check still runs;
		' sOutput is empty, so nothing is viewed.
		res = System.Windows.Forms.DialogResult.OK

		' Codes 2, 5, 9 and 13 never set an output path, so Next never views a file for them.
		Select Case m_Selected
			Case 1
				sForm = New frmMerge
				res = sForm.ShowDialog(Me)
				sOutput = (CType(sForm, frmMerge)).GetOutputStr
			Case 2
				sForm = New frmOptimization
				res = sForm.ShowDialog(Me)
				sOutput = ""
			Case 3
				sForm = New frmExtractPages()
				res = sForm.ShowDialog(Me)
				sOutput = (CType(sForm, frmExtractPages)).GetOutputStr
			Case 4
				sForm = New frmExtractImages()
				res = sForm.ShowDialog(Me)
				sOutput = (CType(sForm, frmExtractImages)).GetOutputStr
			Case 5
				sForm = New frmPageInfo
				res = sForm.ShowDialog(Me)
				sOutput = ""
			Case 6
				sForm = New frmRotatePage()
				res = sForm.ShowDialog(Me)
				sOutput = (CType(sForm, frmRotatePage)).GetOutputStr
			Case 7
				sForm = New frmOutlines()
				res = sForm.ShowDialog(Me)
				sOutput = (CType(sForm, frmOutlines)).GetOutputStr
			Case 8
				sForm = New frmWatermark()
				res = sForm.ShowDialog(Me)
				sOutput = (CType(sForm, frmWatermark)).GetOutputStr
			Case 9
				sForm = New frmPDFVer()
				res = sForm.ShowDialog(Me)
				sOutput = ""
			Case 10
				sForm = New frmCropPage()
				res = sForm.ShowDialog(Me)
				sOutput = (CType(sForm, frmCropPage)).GetOutputStr
			Case 11
				sForm = New frmCopyPage()
				res = sForm.ShowDialog(Me)
				sOutput = (CType(sForm, frmCopyPage)).GetOutputStr
			Case 12
				sForm = New frmRemove()
				res = sForm.ShowDialog(Me)
				sOutput = (CType(sForm, frmRemove)).GetOutputStr
			Case 13
				sForm = New frmTextExtraction()
				res = sForm.ShowDialog(Me)
				sOutput = ""
		End Select
		' For example, with code 1, an OK result, chkRun checked and a non-empty path from
		' frmMerge, the merged file is opened.
		If (res = System.Windows.Forms.DialogResult.OK) Then
			If (chkRun.Checked And sOutput <> "") Then

				ViewPdf(sOutput)
			End If
		End If
	End Sub

	''' <summary>
	''' Uses the "open" verb and show-command 1, which shows the viewer window normally.
	''' </summary>
	Public Sub ViewPdf(ByVal filename As String)
		ShellExecute(0, "open", filename, "", "", 1)
	End Sub


	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		Me.Close()
	End Sub

	Private Sub btnAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbout.Click
		Dim dlg As New frmAbout
		dlg.ShowDialog(Me)
	End Sub

	''' <summary>
	''' Text extraction has code 13 and produces no output path, so chkRun is disabled.
	''' </summary>
	Private Sub rdoTextExtract_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoTextExtract.CheckedChanged
		m_Selected = 13
		chkRun.Enabled = False
	End Sub
End Class
'end frmMain
