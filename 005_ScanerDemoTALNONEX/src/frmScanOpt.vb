''' <summary>
''' Shows a TWAIN scanner's settings in a dialog and sends the user's edits back through the
''' TwainHelper passed to the constructor. Initialize wires the Cancel button and then calls
''' LoadAllInformation, which fills each group of controls by querying the helper; until it is
''' called, the fields stay as the designer left them. Three tables pair capability bit values with
''' display names: the loaders use them to list only supported choices, and the Set handlers use
''' them to turn the chosen name back into a value. Load failures are swallowed, while Set failures
''' are shown to the user through ErrorBox.
''' </summary>
Public Class frmScanOpt
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New(ByVal theHelper As TwainHelper)
        MyBase.New()

        ' The helper is stored before InitializeComponent so it is ready when Initialize later
        ' runs the loaders.
        m_helper = theHelper
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

#Region " Constants "

    ''' <summary>
    ''' The order of entries sets the order of the combo items, and each name must match the combo
    ''' text exactly.
    ''' </summary>
    Private m_UnitsData As UnitsInfo() = New UnitsInfo() {New UnitsInfo(Twain_Def.UNITS_INCHES, "Inches"), _
                                                              New UnitsInfo(Twain_Def.UNITS_CENTIMETERS, "Centimeters"), _
                                                              New UnitsInfo(Twain_Def.UNITS_PICAS, "Picas"), _
                                                              New UnitsInfo(Twain_Def.UNITS_POINTS, "Points"), _
                                                              New UnitsInfo(Twain_Def.UNITS_TWIPS, "Twips"), _
                                                              New UnitsInfo(Twain_Def.UNITS_PIXELS, "Pixels")}

    ''' <summary>
    ''' btnSetPixType_Click finds the value by comparing the combo text with these names, so the two
    ''' must match.
    ''' </summary>
    Private m_PixelTypeData As UnitsInfo() = New UnitsInfo() {New UnitsInfo(Twain_Def.PT_BW, "Black & White"), _
                                                                  New UnitsInfo(Twain_Def.PT_GRAY, "Gray"), _
                                                                  New UnitsInfo(Twain_Def.PT_RGB, "RGB"), _
                                                                  New UnitsInfo(Twain_Def.PT_PALETTE, "Palette")}

    ''' <summary>
    ''' The names here are the lookup keys that btnSetBitDepth_Click uses.
    ''' </summary>
    Private m_BppData As UnitsInfo() = New UnitsInfo() {New UnitsInfo(Twain_Def.BITS_1, "1 bpp"), _
                                                         New UnitsInfo(Twain_Def.BITS_2, "2 bpp"), _
                                                         New UnitsInfo(Twain_Def.BITS_4, "4 bpp"), _
                                                         New UnitsInfo(Twain_Def.BITS_8, "8 bpp"), _
                                                         New UnitsInfo(Twain_Def.BITS_16, "16 bpp"), _
                                                         New UnitsInfo(Twain_Def.BITS_24, "24 bpp"), _
                                                         New UnitsInfo(Twain_Def.BITS_32, "32 bpp")}


    ''' <summary>
    ''' Shown in an optical-resolution box when the helper cannot report that value.
    ''' </summary>
    Private Const NotDefined As String = "N/D"

#End Region

#Region " Types "
    ''' <summary>
    ''' Holds one capability value and its display name; it serves the unit, pixel type and bit
    ''' depth tables alike.
    ''' </summary>
    Private Structure UnitsInfo
        Public bits As Integer
        Public name As String

        Public Sub New(ByVal b As Integer, ByVal n As String)
            bits = b
            name = n
        End Sub
    End Structure

#End Region

#Region " Attributes "
    Private m_helper As TwainHelper
#End Region

#Region " Methods "
    Public Sub Initialize()
        ' Setting DialogResult makes a Cancel click close the dialog when it is shown modally.
        btnCancel.DialogResult = DialogResult.Cancel

        LoadAllInformation()
    End Sub

    ''' <summary>
    ''' Each loader has its own error handling, so one failing query does not stop the loaders after
    ''' it.
    ''' </summary>
    Private Sub LoadAllInformation()
        LoadUnits()
        LoadReadOnly()
        LoadXYResolution()
        LoadImageLayout()
        LoadPixelType()
        LoadBpp()
        LoadMPInfo()
    End Sub

    Private Sub LoadUnits()
        Dim ui As UnitsInfo
        Dim value As Integer, supported As Integer, defValue As Integer
        Try
            ' Clearing first means a reload through btnReload does not add the items a second
            ' time.
            cmbUnits.Items.Clear()
            m_helper.GetUnits(supported, value, defValue)
            Dim i As Integer = -1
            For Each ui In m_UnitsData
                ' An entry is listed only if all its bits are set in the supported mask. For
                ' example, if supported were 5 and an entry had bits 4, then 5 And 4 = 4 and the
                ' entry is added. An entry with bits 2 gives 0 and is skipped.
                If (supported And ui.bits) = ui.bits Then
                    cmbUnits.Items.Add(ui.name)
                    ' i holds the combo index of the current value, which is its position among
                    ' the listed items and not its position in m_UnitsData.
                    If (value = ui.bits) Then
                        i = cmbUnits.Items.Count - 1
                    End If
                End If
            Next
            If (i >= cmbUnits.Items.Count) Then
                i = 0
            End If
            ' If the current value matched no listed entry, i stays -1 and the selection is left
            ' unset.
            If (i > -1) Then
                cmbUnits.SelectedIndex = i
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub LoadReadOnly()
        Dim value As Single
        Try
            ' The same value variable is reused for all four queries; a query that throws leaves
            ' its text box as it was.
            m_helper.GetMaxWidth(value)
            txtMaxWidth.Text = value.ToString()
        Catch ex As Exception
        End Try
        Try
            m_helper.GetMaxHeight(value)
            txtMaxHeight.Text = value.ToString()
        Catch ex As Exception
        End Try
        Try
            m_helper.GetXOpticalRes(value)
            txtXOpticalRes.Text = value.ToString()
        Catch ex As Exception
            ' Only the optical resolutions fall back to N/D and a disabled box; the maximum sizes
            ' just keep their previous text.
            txtXOpticalRes.Text = NotDefined
            txtXOpticalRes.Enabled = False
        End Try
        Try
            m_helper.GetYOpticalRes(value)
            txtYOpticalRes.Text = value.ToString()
        Catch ex As Exception
            txtYOpticalRes.Text = NotDefined
            txtYOpticalRes.Enabled = False
        End Try
    End Sub

    Private Sub LoadXYResolution()
        Dim defValue As Single, curValue As Single, maxValue As Single, minValue As Single
        Try
            ' Only the current value is shown. The minimum, maximum and default values are read
            ' but not used.
            m_helper.GetXResolutionInfo(minValue, maxValue, curValue, defValue)
            txtXRes.Text = curValue.ToString()
        Catch ex As Exception
        End Try
        Try
            m_helper.GetYResolutionInfo(minValue, maxValue, curValue, defValue)
            txtYRes.Text = curValue.ToString()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub LoadImageLayout()
        Dim fr As Twain_Def.twFrame
        Try
            fr = New Twain_Def.twFrame()
            ' The helper fills the frame in place, and its four edges go to the four text boxes.
            m_helper.GetImLayout(fr)
            txtLeft.Text = fr.Left.ToString()
            txtTop.Text = fr.Top.ToString()
            txtRight.Text = fr.Right.ToString()
            txtBottom.Text = fr.Bottom.ToString()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub LoadPixelType()
        Dim ui As UnitsInfo
        Dim value As Integer, supported As Integer, defValue As Integer
        Try
            cmbPixType.Items.Clear()
            m_helper.GetPixelTypeInfo(supported, value, defValue)
            Dim i As Integer = -1
            For Each ui In m_PixelTypeData
                ' This uses the same bitmask test and index tracking as LoadUnits, applied to the
                ' pixel type table.
                If (supported And ui.bits) = ui.bits Then
                    cmbPixType.Items.Add(ui.name)
                    If (value = ui.bits) Then
                        i = cmbPixType.Items.Count - 1
                    End If
                End If
            Next
            If (i >= cmbPixType.Items.Count) Then
                i = 0
            End If
            If (i > -1) Then
                cmbPixType.SelectedIndex = i
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub LoadBpp()
        Dim ui As UnitsInfo
        Dim value As Integer, supported As Integer, defValue As Integer
        Try
            cmbBitDepth.Items.Clear()
            m_helper.GetBitsDepth(supported, value, defValue)
            Dim i As Integer = -1
            For Each ui In m_BppData
                ' Bit depths are filtered the same way, so a depth the mask does not report never
                ' appears in the list.
                If (supported And ui.bits) = ui.bits Then
                    cmbBitDepth.Items.Add(ui.name)
                    If (value = ui.bits) Then
                        i = cmbBitDepth.Items.Count - 1
                    End If
                End If
            Next
            If (i >= cmbBitDepth.Items.Count) Then
                i = 0
            End If
            If (i > -1) Then
                cmbBitDepth.SelectedIndex = i
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub LoadMPInfo()
        Dim hasFeeder As Boolean
        Try
            ' The defaults are set before HasFeeder is called, so they appear even if that query
            ' throws.
            chkFeeder.Checked = True
            txtImgCount.Text = "1"
            m_helper.HasFeeder(hasFeeder)
            ' The group is only ever disabled here and never enabled again, so a reload keeps it
            ' disabled once it has been turned off.
            If (Not hasFeeder) Then
                grpMultyScan.Enabled = False
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region " Events "
    Private Sub btnSetXRes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetXRes.Click
        Dim value As Single
        Try
            ' Convert.ToSingle parses with the current culture. Empty or non-numeric text throws,
            ' and the message is shown in ErrorBox.
            value = Convert.ToSingle(txtXRes.Text)
            m_helper.SetXResolution(value)
        Catch ex As Exception
            ErrorBox(Me, ex.Message)
        End Try
    End Sub

    Private Sub btnSetYRes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetYRes.Click
        Dim value As Single
        Try
            value = Convert.ToSingle(txtYRes.Text)
            m_helper.SetYResolution(value)
        Catch ex As Exception
            ErrorBox(Me, ex.Message)
        End Try
    End Sub

    Private Sub btnSetPixType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetPixType.Click
        Try
            Dim i As Integer
            ' If the combo text matches no name, for example when nothing is selected, -1 is
            ' passed to SetPixelType.
            Dim val As Integer = -1
            Dim curSelectedType As String = cmbPixType.Text
            For i = 0 To m_PixelTypeData.Length - 1
                If (curSelectedType = m_PixelTypeData(i).name) Then
                    val = m_PixelTypeData(i).bits
                End If
            Next
            ' The helper's handling of the value, including a rejection, decides what happens; any
            ' exception it throws is reported.
            m_helper.SetPixelType(val)
        Catch ex As Exception
            ErrorBox(Me, ex.Message)
        End Try
    End Sub

    Private Sub btnSetBitDepth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetBitDepth.Click
        Try
            Dim i As Integer
            Dim val As Integer = -1
            Dim curSelectedDepth As String = cmbBitDepth.Text
            For i = 0 To m_BppData.Length - 1
                If (curSelectedDepth = m_BppData(i).name) Then
                    val = m_BppData(i).bits
                End If
            Next
            m_helper.SetBitsDepth(val)
        Catch ex As Exception
            ErrorBox(Me, ex.Message)
        End Try
    End Sub

    Private Sub btnSetImgLayout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetImgLayout.Click
        Dim fr As Twain_Def.twFrame
        Try
            fr = New Twain_Def.twFrame()
            ' All four edges are parsed before SetImLayout is called, so one bad field means no
            ' layout is sent.
            fr.Left = Convert.ToSingle(txtLeft.Text)
            fr.Top = Convert.ToSingle(txtTop.Text)
            fr.Right = Convert.ToSingle(txtRight.Text)
            fr.Bottom = Convert.ToSingle(txtBottom.Text)
            m_helper.SetImLayout(fr)
        Catch ex As Exception
            ErrorBox(Me, ex.Message)
        End Try
    End Sub

    Private Sub btnSetMulty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetMulty.Click
        Try
            Dim useFeeder As Boolean = chkFeeder.Checked
            ' Only the checkbox is sent; txtImgCount is not read here.
            m_helper.SelectFeeder(useFeeder)
        Catch ex As Exception
            ErrorBox(Me, ex.Message)
        End Try
    End Sub

    Private Sub btnReload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReload.Click
        ' This re-queries the helper after Set calls, so the dialog shows the values the scanner
        ' actually accepted.
        LoadAllInformation()
    End Sub

#End Region

End Class
