''' <summary>
''' Lists the TWAIN data sources the helper reports in a combo box, shows the identity fields of the
''' chosen one, and on Select passes that identity back to the helper. The load handler fills
''' m_DSData once. The selection handler, ShowData and the Select handler all index that same array
''' with the combo's index, so the combo's items must stay in the array's order.
''' </summary>
Public Class frmBrowseDS

    ' twain helper class
    Private m_helper As TwainHelper
    ''' <summary>
    ''' Filled by the helper during load; entry i describes combo item i and the source that Select
    ''' would pass back.
    ''' </summary>
    Private m_DSData() As Twain_Def.TW_IDENTITY_4

    Public Sub New(ByVal theHelper As TwainHelper)
        InitializeComponent()
        m_helper = theHelper
    End Sub

    Private Sub frmBrowseDS_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Common.AddBtnDlgRes(btnSel, btnCancel)
            btnSel.DialogResult = System.Windows.Forms.DialogResult.OK
            btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Dim num As Integer
            ' The loop and every later array read rely on the helper setting num and m_DSData;
            ' with no sources, reading m_DSData(0) throws and the error box is shown instead.
            m_helper.GetNumberOfSources(num)
            m_helper.GetSoucresInfo(num, m_DSData)
            For i As Integer = 0 To num - 1
                ' ProductName is a char array; New String takes every element, including any
                ' trailing zero characters.
                cmbDS.Items.Add(New String(m_DSData(i).ProductName))
            Next
            cmbDS.Text = New String(m_DSData(0).ProductName)
            Me.ShowData(0)
            btnSel.Focus()
        Catch ex As System.Exception
            Common.ErrorBox(Me, ex.Message)
        End Try
    End Sub

    Private Sub cmbDS_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbDS.SelectedIndexChanged
        ShowData(-1)
    End Sub

    Private Sub ShowData(ByVal selected As Integer)
        Try
            ' The value -1 means use the combo's current selection. If nothing is selected, the
            ' index stays -1, the array read throws and the error box is shown.
            Dim index As Integer = If(selected = -1, cmbDS.SelectedIndex, selected)
            txtManufactureName.Text = New String(m_DSData(index).Manufacturer)
            txtProdFamily.Text = New String(m_DSData(index).ProductFamily)
            txtProdName.Text = New String(m_DSData(index).ProductName)
            ' A version with MajorNum 2 and MinorNum 1 shows as "2.1"; the protocol fields below
            ' are formatted the same way.
            txtSoftVer.Text = String.Format("{0}.{1}", m_DSData(index).Version.MajorNum, m_DSData(index).Version.MinorNum)
            txtSoftInfo.Text = New String(m_DSData(index).Version.Info)
            txtProtoVer.Text = String.Format("{0}.{1}", m_DSData(index).ProtocolMajor, m_DSData(index).ProtocolMinor)
            txtDSUI.Text = m_DSData(index).Id.ToString()
        Catch ex As System.Exception
            Common.ErrorBox(Me, ex.Message)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnSel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSel.Click
        Try
            Dim index As Integer = cmbDS.SelectedIndex
            Common.InfoBox(Me, String.Format("Selecting device # {0}" & vbLf & "Product Family name is: {1}", index, New String(m_DSData(index).ProductFamily)))
            m_helper.SelectSourceByID(m_DSData(index))
            Me.Close()
        Catch ex As System.Exception
            Common.ErrorBox(Me, ex.Message)
            ' A failed selection closes the dialog as Cancel, not with Select's fixed OK result.
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        End Try
    End Sub
End Class
