''' <summary>
''' Dialog of frmOutlines for a new or edited outline item: title, open state, style, colour and the
''' destination, either a page (0-based m_Page, destination type and coordinates) or a URL.
''' </summary>
Partial Public Class frmAddOutline
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Title shown in the text box; OK refuses to close while it is empty.
    ''' </summary>
    Public m_sTitle As String = ""
    ''' <summary>
    ''' Nonzero means the item starts expanded; OK writes back only 0 or 1.
    ''' </summary>
    Public m_bOpen As Integer
    ''' <summary>
    ''' Bit 1 is italic and bit 2 bold, so 3 means both.
    ''' </summary>
    Public m_Style As Integer
    ''' <summary>
    ''' Red in the low byte, green in bits 8-15, blue in bits 16-23; Load unpacks it for the swatch
    ''' and OK packs the chosen colour back the same way.
    ''' </summary>
    Public m_nColor As Integer
    ''' <summary>
    ''' Index into cmbDest; Load clamps it to the list, so an out-of-range value selects the nearest
    ''' end item.
    ''' </summary>
    Public m_OutlineDest As Integer = 1
    ''' <summary>
    ''' 0-based, while the page box is 1-based: 0 shows as page 1.
    ''' </summary>
    Public m_Page As Integer
    Public m_Left As Double
    Public m_Top As Double
    Public m_Right As Double
    Public m_Bottom As Double
    Public m_Zoom As Double
    Public m_Url As String
    ''' <summary>
    ''' Load overwrites this from m_Url, so set m_Url rather than this before showing the dialog.
    ''' </summary>
    Public m_bPointPage As Boolean = True
    Private m_PagesCount As Integer

    Public Sub New(ByVal bEdit As Boolean, ByVal pagesCount As Integer)
        MyBase.New()
        InitializeComponent()
        m_PagesCount = pagesCount
        If bEdit Then Me.Text = "Edit outline item" Else Me.Text = "New outline item"
    End Sub

    Private Sub frmAddOutline_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' An item read from the document points to a URL when it has one.
        m_bPointPage = String.IsNullOrEmpty(m_Url)
        txtTitle.Text = m_sTitle
        chkOpen.Checked = m_bOpen <> 0
        chkItalic.Checked = (m_Style And 1) <> 0
        chkBold.Checked = (m_Style And 2) <> 0
        lblColor.BackColor = Color.FromArgb(m_nColor And &HFF, (m_nColor >> 8) And &HFF, (m_nColor >> 16) And &HFF)
        udPage.Minimum = 1
        udPage.Maximum = Math.Max(1, m_PagesCount)
        ' With 5 pages, m_Page 9 shows page 5 and a negative m_Page shows page 1.
        udPage.Value = Math.Min(Math.Max(1, m_Page + 1), udPage.Maximum)
        cmbDest.SelectedIndex = Math.Min(Math.Max(0, m_OutlineDest), cmbDest.Items.Count - 1)
        txtLeft.Text = m_Left.ToString()
        txtTop.Text = m_Top.ToString()
        txtRight.Text = m_Right.ToString()
        txtBottom.Text = m_Bottom.ToString()
        txtZoom.Text = m_Zoom.ToString()
        txtUrl.Text = m_Url
        rdoPage.Checked = m_bPointPage
        rdoUrl.Checked = Not m_bPointPage
    End Sub

    Private Sub btnColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnColor.Click
        colorDlg.Color = lblColor.BackColor
        If colorDlg.ShowDialog(Me) = DialogResult.OK Then lblColor.BackColor = colorDlg.Color
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Returning without setting DialogResult keeps the dialog open for correction.
        If txtTitle.Text = "" Or (rdoUrl.Checked And txtUrl.Text = "") Then
            MessageBox.Show(Me, "Enter the title and the URL", Me.Text)
            Return
        End If
        ' Parsing stops at the first box that is not a number, but boxes parsed before it have
        ' already been stored.
        Try
            m_Left = Convert.ToDouble(txtLeft.Text)
            m_Top = Convert.ToDouble(txtTop.Text)
            m_Right = Convert.ToDouble(txtRight.Text)
            m_Bottom = Convert.ToDouble(txtBottom.Text)
            m_Zoom = Convert.ToDouble(txtZoom.Text)
        Catch ex As FormatException
            MessageBox.Show(Me, ex.Message, Me.Text)
            Return
        End Try
        m_sTitle = txtTitle.Text
        m_bOpen = If(chkOpen.Checked, 1, 0)
        m_Style = If(chkItalic.Checked, 1, 0) Or If(chkBold.Checked, 2, 0)
        m_nColor = lblColor.BackColor.R Or (CInt(lblColor.BackColor.G) << 8) Or (CInt(lblColor.BackColor.B) << 16)
        m_bPointPage = rdoPage.Checked
        m_Page = CInt(udPage.Value) - 1
        m_OutlineDest = cmbDest.SelectedIndex
        ' A page destination clears the URL, so the next Load again chooses the page option.
        If m_bPointPage Then m_Url = Nothing Else m_Url = txtUrl.Text
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
