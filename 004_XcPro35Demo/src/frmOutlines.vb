' Opens a PDF, shows its outline entries in a TreeView, lets the user add, edit or delete entries
' through frmAddOutline, and saves the result to a chosen output file. One native document handle
' in m_pdf is created when an input file is chosen, and every handler then uses it. Each
' TreeNode's Tag holds the native handle of its outline item, so the button handlers can act on
' the selected node. The expected order is input file, then edits, then output file, then OK; OK
' writes the document and releases the handle, and a failed open or closing the form also releases
' it.
Option Strict On
Option Explicit On 

Imports VB = Microsoft.VisualBasic
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Runtime.InteropServices


Partial Public Class frmOutlines
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Native document handle from PXCp_Init; 0 means no document is open, and OnError, btnOK_Click
    ''' and frmOutlines_Closed reset it to 0 after PXCp_Delete so it is never released twice.
    ''' </summary>
    Private m_pdf As Int32
    ''' <summary>
    ''' Page count of the open document, passed to frmAddOutline so page destinations can be checked
    ''' against it.
    ''' </summary>
    Private m_PagesCount As Integer
    Private m_strFileName As String
    ''' <summary>
    ''' Output path chosen in btnOutputPDF_Click, used by btnOK_Click and returned by GetOutputStr;
    ''' empty until chosen and after OnError.
    ''' </summary>
    Private m_strToOutput As String


    ''' <summary>
    ''' Rolls the form back to its no-document state after a failed open: releases any native
    ''' handle, clears the paths and page count, and disables the editing controls.
    ''' </summary>
    Private Sub OnError()
        If m_pdf > 0 Then
            XCPro35_Defs.PXCp_Delete(m_pdf)
            m_pdf = 0
        End If
        m_pdf = 0
        m_PagesCount = 0
        m_strFileName = ""
        m_strToOutput = ""
        DisableAll()
    End Sub
    ''------------------------------------------------------------------------------------------
    '' Event handler for the Browse button: we ask the user for a PDF file in standard File
    '' dialog box, and create a ComponentsPro document with it. Then populate the treeView
    '' with all the existing outline items.     
    ''------------------------------------------------------------------------------------------
    Private Sub btnInputPDF_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles btnInputPDF.Click

        ' Only the filter is set here, so the dialog keeps the folder and file name from its
        ' previous use.
        openFileDlg.Filter = "PDF Files|*.pdf"
       

        Dim nRoot As Int32
        If DialogResult.OK = openFileDlg.ShowDialog() Then
            Try
                m_strFileName = openFileDlg.FileName
                txtInputPDF.Text = m_strFileName
                ' A handle from an earlier file is released before PXCp_Init writes a new one into
                ' m_pdf; otherwise the old native document would be left without an owner.
                If m_pdf > 0 Then
                    XCPro35_Defs.PXCp_Delete(m_pdf)
                End If
                Dim nStatus As Integer
                nStatus = XCPro35_Defs.PXCp_Init(m_pdf, XCPro35_Defs.g_RegKey, XCPro35_Defs.g_DevCode)

                nStatus = XCPro35_Defs.PXCp_ReadDocumentW(m_pdf, m_strFileName, 0)
                ' A read failure throws, so the Catch block below runs OnError and shows the error
                ' text; the tree and controls are therefore only touched for a document that
                ' loaded.
                If (PXCp_Error.IS_DS_FAILED(nStatus)) Then Throw New System.Exception(PXCp_Error.ShowDSErrorString(nStatus))
                nStatus = XCPro35_Defs.PXCp_GetPagesCount(m_pdf, m_PagesCount)
                ' The old outline is cleared and controls enabled before reading, so a document
                ' whose root item cannot be fetched still opens with an empty tree.
                treeView.Nodes.Clear()
                EnableAll()


                nStatus = XCPro35_Defs.PXCp_GetRootBMItem(m_pdf, nRoot)
                If (PXCp_Error.IS_DS_SUCCESSFUL(nStatus)) Then
                    ' Walks the whole outline from the root: ReadOutline recurses into children
                    ' and siblings itself, so one call fills the tree.
                    ReadOutline(nRoot, Nothing, Nothing)
                End If
            Catch exc As System.Exception
                OnError()
                System.Windows.Forms.MessageBox.Show(exc.Message, _
                                                     "PDF Toolbox", _
                                                     System.Windows.Forms.MessageBoxButtons.OK, _
                                                     System.Windows.Forms.MessageBoxIcon.Error)
            End Try
        End If
    End Sub
    ''------------------------------------------------------------------------------------------
    '' Reads particular PDF outline entry and child/sibling entries (if exist) 
    ''------------------------------------------------------------------------------------------
    Public Function ReadOutline(ByVal bmHandle As Int32, ByVal NodeParent As TreeNode, ByVal NodeInsertAfter As TreeNode) As TreeNode

        ' Builds one tree node for an outline item, then recurses into its first child (under the
        ' new node) and its next sibling (under the same parent). Returns the node for this item,
        ' or Nothing when the item has no title or its info cannot be read.
        Dim bmInfo As New XCPro35_Defs.PXCp_BMInfo()
        bmInfo.cbSize = System.Runtime.InteropServices.Marshal.SizeOf(bmInfo)
        ' The same mask value is used by every PXCp_BMInfo call in this form.
        bmInfo.Mask = 118
        Dim bmChild As Int32
        Dim bmNext As Int32
        Dim nStatus As Int32
        ' First call only reports sizes: TitleW is not set yet, so this fills LengthOfTitle for
        ' the buffer allocated below.
        nStatus = XCPro35_Defs.PXCp_BMGetItemInfo(m_pdf, bmHandle, bmInfo)
        If (PXCp_Error.IS_DS_FAILED(nStatus)) Then
            Return Nothing
        End If

        Dim NewNode As TreeNode = Nothing

        If bmInfo.LengthOfTitle <> 0 Then
            ' Makes a placeholder string of exactly the title length, so the unmanaged copy is a
            ' writable UTF-16 buffer of the right size. For a title of length 5 this is "HHHHH",
            ' 10 bytes plus a null terminator.
            Dim strTitle As String = New String("H"c, bmInfo.LengthOfTitle)

            bmInfo.TitleW = System.Runtime.InteropServices.Marshal.StringToHGlobalUni(strTitle)

            ' Second call with TitleW set, so the library writes the title into the buffer;
            ' PtrToStringUni below reads it back up to the null terminator.
            nStatus = XCPro35_Defs.PXCp_BMGetItemInfo(m_pdf, bmHandle, bmInfo)
            If (PXCp_Error.IS_DS_FAILED(nStatus)) Then
                Return Nothing
            End If
            strTitle = System.Runtime.InteropServices.Marshal.PtrToStringUni(bmInfo.TitleW)

            ' With no parent the node goes at the top level of the tree; this holds for the root
            ' call and for siblings of top-level items.
            If NodeParent Is Nothing Then
                NewNode = treeView.Nodes.Add(strTitle)
            Else
                NewNode = NodeParent.Nodes.Add(strTitle)
            End If
            ' The item handle is kept in Tag; the New, Edit and Delete handlers read it back with
            ' CInt(Selected.Tag).
            NewNode.Tag = bmHandle
        End If

        nStatus = XCPro35_Defs.PXCp_BMGetItem(m_pdf, bmHandle, XCPro35_Defs.PXCp_OutlinePos.PBM_CHILD, bmChild)
        If (PXCp_Error.IS_DS_SUCCESSFUL(nStatus)) Then
            ' Children are added under NewNode. If this item had no title, NewNode is Nothing, so
            ' its children appear at the top level of the tree.
            ReadOutline(bmChild, NewNode, Nothing)
        End If

        nStatus = XCPro35_Defs.PXCp_BMGetItem(m_pdf, bmHandle, XCPro35_Defs.PXCp_OutlinePos.PBM_NEXT, bmNext)
        If (PXCp_Error.IS_DS_SUCCESSFUL(nStatus)) Then
            ' Siblings share this item's parent, so a chain of N siblings is read by N nested
            ' calls.
            ReadOutline(bmNext, NodeParent, Nothing)
        End If

        ' Expand or collapse is applied only after the child recursion has added the child nodes,
        ' so the open state read from bOpen has children to show or hide.
        If NewNode IsNot Nothing Then
            If bmInfo.bOpen = 1 Then
                NewNode.Expand()
            Else
                NewNode.Collapse()
            End If
        End If
        Return NewNode
    End Function
    ''------------------------------------------------------------------------------------------
    '' Event handler for the "New" button: it populates the dialog with a corresponding UI
    '' which user can use to create a new outline item. After that we just create a new item
    '' with supplied information.
    ''------------------------------------------------------------------------------------------
    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        Dim Selected As TreeNode = treeView.SelectedNode
        If Selected Is Nothing Then
            System.Windows.Forms.MessageBox.Show(Me, "Select node to delete", Me.Text)
            Return
        End If

        ' False puts frmAddOutline in create mode, unlike the True passed by btnEdit_Click.
        Dim bmAdd As New frmAddOutline(False, m_PagesCount)

        Dim NewItemHandle As Integer
        If DialogResult.OK = bmAdd.ShowDialog(Me) Then
            Dim bmInfo As New XCPro35_Defs.PXCp_BMInfo()
            Dim dest As New XCPro35_Defs.PXCp_BMDestination()

            bmInfo.cbSize = System.Runtime.InteropServices.Marshal.SizeOf(bmInfo)
            ' Same mask as when reading, so the insert uses the title, open state, style, color
            ' and destination fields set below.
            bmInfo.Mask = 118

            dest.DestType = bmAdd.m_OutlineDest
            dest.Mask = 0
            dest.Left = bmAdd.m_Left
            dest.Top = bmAdd.m_Top
            dest.Right = bmAdd.m_Right
            dest.Bottom = bmAdd.m_Bottom
            dest.Zoom = bmAdd.m_Zoom
            ' A destination points either to a page or to a URL; the URL is copied to unmanaged
            ' memory only in the second case, and LengthOfURL stays 0 otherwise.
            If bmAdd.m_bPointPage Then
                dest.PageNumber = bmAdd.m_Page
            Else
                dest.URL = System.Runtime.InteropServices.Marshal.StringToHGlobalUni(bmAdd.m_Url)
                dest.LengthOfURL = bmAdd.m_Url.Length
            End If
            bmInfo.TitleW = System.Runtime.InteropServices.Marshal.StringToHGlobalUni(bmAdd.m_sTitle)
            bmInfo.LengthOfTitle = bmAdd.m_sTitle.Length
            bmInfo.bOpen = bmAdd.m_bOpen
            bmInfo.Style = bmAdd.m_Style
            bmInfo.Color = bmAdd.m_nColor
            bmInfo.Destination = dest
            Dim status As Int32
            ' The selected item's handle is the reference point for PBM_APPEND, and the new item's
            ' handle comes back in NewItemHandle.
            status = XCPro35_Defs.PXCp_BMInsertItem(m_pdf, CInt(Selected.Tag), XCPro35_Defs.PXCp_OutlinePos.PBM_APPEND, NewItemHandle, bmInfo)
            ' The unmanaged title and URL copies are needed only during the native call and are
            ' freed right after it. The URL is freed only when LengthOfURL shows it was allocated.
            System.Runtime.InteropServices.Marshal.FreeHGlobal(bmInfo.TitleW)
            If dest.LengthOfURL <> 0 Then
                System.Runtime.InteropServices.Marshal.FreeHGlobal(bmInfo.Destination.URL)
            End If

            ' The new node is added as a child of the selected node, and its Tag gets the new
            ' handle so it can later be edited or deleted.
            Dim newNode As TreeNode = Selected.Nodes.Add(bmAdd.m_sTitle)
            newNode.Tag = NewItemHandle
        End If
    End Sub
    ''------------------------------------------------------------------------------------------
    '' Event handler for the Delete button: it removes the selected outline entry from the actual
    '' PDF document as well as from the TreeView
    ''------------------------------------------------------------------------------------------
    Private Sub btnDelete_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim Selected As TreeNode = treeView.SelectedNode
        If Selected Is Nothing Then
            System.Windows.Forms.MessageBox.Show(Me, "Select node to delete", Me.Text)
            Return
        End If

        Dim status As Int32
        ' The item is removed from the native outline first, using the handle kept in the node's
        ' Tag, and then from the tree.
        status = XCPro35_Defs.PXCp_BMDeleteItem(m_pdf, CInt(Selected.Tag))
        treeView.Nodes.Remove(Selected)
    End Sub
    ''------------------------------------------------------------------------------------------
    '' Event handler for the "Edit" button: it loads the selected outline entry with all information
    '' to the UI for editing and updates the PDF document with the new information (if "OK" button was
    '' clicked
    ''------------------------------------------------------------------------------------------
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        Dim Selected As TreeNode = treeView.SelectedNode
        If Selected Is Nothing Then
            System.Windows.Forms.MessageBox.Show(Me, "Select node to delete", Me.Text)
            Return
        End If


        Dim bmInfo As New XCPro35_Defs.PXCp_BMInfo()
        bmInfo.cbSize = System.Runtime.InteropServices.Marshal.SizeOf(bmInfo)
        bmInfo.Mask = 118

        Dim status As Int32
        ' Reads the current item first so the dialog opens pre-filled; on failure the error is
        ' shown and nothing is changed.
        status = XCPro35_Defs.PXCp_BMGetItemInfo(m_pdf, CInt(Selected.Tag), bmInfo)
        If (PXCp_Error.IS_DS_FAILED(status)) Then
            PXCp_Error.ShowDSErrorString(Me, status)
            Return
        End If
        Dim strTitle As String = ""
        If bmInfo.LengthOfTitle > 0 Then
            ' Same two-step title read as in ReadOutline: size first, then a buffer of that length
            ' for the second call to fill.
            strTitle = New String("H"c, bmInfo.LengthOfTitle)
            bmInfo.TitleW = System.Runtime.InteropServices.Marshal.StringToHGlobalUni(strTitle)
            status = XCPro35_Defs.PXCp_BMGetItemInfo(m_pdf, CInt(Selected.Tag), bmInfo)
            strTitle = System.Runtime.InteropServices.Marshal.PtrToStringUni(bmInfo.TitleW)
        End If


        ' True puts frmAddOutline in edit mode, with every field copied from the current item
        ' before it is shown.
        Dim bmEdit As New frmAddOutline(True, m_PagesCount)
        bmEdit.m_sTitle = strTitle
        bmEdit.m_bOpen = bmInfo.bOpen
        bmEdit.m_Style = bmInfo.Style
        bmEdit.m_nColor = bmInfo.Color
        bmEdit.m_OutlineDest = bmInfo.Destination.DestType
        bmEdit.m_Page = bmInfo.Destination.PageNumber
        bmEdit.m_Left = bmInfo.Destination.Left
        bmEdit.m_Top = bmInfo.Destination.Top
        bmEdit.m_Right = bmInfo.Destination.Right
        bmEdit.m_Bottom = bmInfo.Destination.Bottom
        bmEdit.m_Zoom = bmInfo.Destination.Zoom
        ' The current URL pointer is read back as a string; for an item with no URL pointer,
        ' PtrToStringUni on a zero pointer returns Nothing.
        bmEdit.m_Url = System.Runtime.InteropServices.Marshal.PtrToStringUni(bmInfo.Destination.URL)

        If DialogResult.OK = bmEdit.ShowDialog(Me) Then
            ' A fresh destination replaces the old one, so a page destination edited into a URL
            ' destination does not keep the old page number, and the other way round.
            Dim dest As New XCPro35_Defs.PXCp_BMDestination()
            dest.DestType = bmEdit.m_OutlineDest
            dest.Mask = 0
            dest.Left = bmEdit.m_Left
            dest.Top = bmEdit.m_Top
            dest.Right = bmEdit.m_Right
            dest.Bottom = bmEdit.m_Bottom
            dest.Zoom = bmEdit.m_Zoom
            If bmEdit.m_bPointPage Then
                dest.PageNumber = bmEdit.m_Page
            Else
                dest.URL = System.Runtime.InteropServices.Marshal.StringToHGlobalUni(bmEdit.m_Url)
                dest.LengthOfURL = bmEdit.m_Url.Length
            End If
            bmInfo.TitleW = System.Runtime.InteropServices.Marshal.StringToHGlobalUni(bmEdit.m_sTitle)
            ' The node text is updated right away from the dialog title, before the native update
            ' below.
            Selected.Text = bmEdit.m_sTitle
            bmInfo.LengthOfTitle = bmEdit.m_sTitle.Length
            bmInfo.bOpen = bmEdit.m_bOpen
            bmInfo.Style = bmEdit.m_Style
            bmInfo.Color = bmEdit.m_nColor
            bmInfo.Destination = dest

            ' Writes the edited values back to the item named by the node's Tag; the unmanaged
            ' strings are freed afterwards, as in btnNew_Click.
            status = XCPro35_Defs.PXCp_BMSetItemInfo(m_pdf, CInt(Selected.Tag), bmInfo)
            System.Runtime.InteropServices.Marshal.FreeHGlobal(bmInfo.TitleW)
            If dest.LengthOfURL <> 0 Then
                System.Runtime.InteropServices.Marshal.FreeHGlobal(bmInfo.Destination.URL)
            End If
        End If
    End Sub
    ''------------------------------------------------------------------------------------------
    '' Event handler for the output file selection button
    ''------------------------------------------------------------------------------------------
    Private Sub btnOutputPDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOutputPDF.Click

        saveFileDlg.Filter = "PDF Files|*.pdf"

        If DialogResult.OK = saveFileDlg.ShowDialog() Then
            m_strToOutput = saveFileDlg.FileName
            txtOutputPDF.Text = m_strToOutput
            ' OK stays disabled until an output path exists, so btnOK_Click always has a file name
            ' to write to.
            btnOK.Enabled = True
        End If
    End Sub
    ''------------------------------------------------------------------------------------------
    '' Enables all buttons and TreeView after succesfull document open
    ''------------------------------------------------------------------------------------------
    Private Sub EnableAll()
        Dim c As Control
        ' Controls are visited in Controls order and enabled one by one. The loop stops at the
        ' first control with one of the listed names, so only controls before it in that order are
        ' enabled.
        For Each c In Me.Controls
            If c.Name = "label1" Or _
               c.Name = "txtInputPDF" Or _
               c.Name = "btnInputPDF" Or _
               c.Name = "btnCancel" Or _
               c.Name = "btnOK" Then
                Exit For
            End If
            c.Enabled = True
        Next c
    End Sub
    ''------------------------------------------------------------------------------------------
    '' Disables all buttons and TreeView on form load or after a failed document open
    ''------------------------------------------------------------------------------------------
    Private Sub DisableAll()
        Dim c As Control
        ' Same walk as EnableAll. The loop stops at the first listed control, and btnOK is not in
        ' this list, so it can also be disabled.
        For Each c In Me.Controls
            If c.Name = "label1" Or _
               c.Name = "txtInputPDF" Or _
               c.Name = "btnInputPDF" Or _
               c.Name = "btnCancel" Then
                Exit For
            End If
            c.Enabled = False
        Next c
    End Sub
    ''------------------------------------------------------------------------------------------
    '' Event handler for the OK button. It serializes the document and disposes it
    ''------------------------------------------------------------------------------------------
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim nStatus As Integer = 0

        ' An existing file at the output path is overwritten. A failure is shown and the dialog
        ' stays open with the edited outline. Else the handle is released and cleared, so
        ' frmOutlines_Closed does not call PXCp_Delete on it.
        nStatus = XCPro35_Defs.PXCp_WriteDocumentW(m_pdf, m_strToOutput, XCPro35_Defs.PXCp_CreationDisposition.PXCp_CreationDisposition_Overwrite, 0)
        If (PXCp_Error.IS_DS_FAILED(nStatus)) Then
            PXCp_Error.ShowDSErrorString(Me, nStatus)
            Return
        End If
        XCPro35_Defs.PXCp_Delete(m_pdf)
        m_pdf = 0
        Me.DialogResult = DialogResult.OK
    End Sub
    ''------------------------------------------------------------------------------------------
    '' This function will be used in parent dialog to get the name of the output file 
    ''------------------------------------------------------------------------------------------
    Public Function GetOutputStr() As String
        ' Called by the parent form after this dialog returns OK; the string is empty if no output
        ' file was chosen.
        Return m_strToOutput
    End Function
    ''------------------------------------------------------------------------------------------
    '' Event handler for the cancel button
    ''------------------------------------------------------------------------------------------
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closing without saving still fires frmOutlines_Closed, which releases the open document.
        Me.Close()
    End Sub
    ''------------------------------------------------------------------------------------------
    '' Form loading event handler
    ''------------------------------------------------------------------------------------------
    Private Sub frmOutlines_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Editing controls start disabled until an input PDF has loaded.
        DisableAll()
    End Sub
    ''------------------------------------------------------------------------------------------
    '' Form closing event handler
    ''------------------------------------------------------------------------------------------
    Private Sub frmOutlines_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Releases the native document if btnOK_Click or OnError has not already done so; both set
        ' m_pdf to 0, so no handle is released twice.
        If m_pdf <> 0 Then
            XCPro35_Defs.PXCp_Delete(m_pdf)
            m_pdf = 0
        End If
    End Sub
End Class
