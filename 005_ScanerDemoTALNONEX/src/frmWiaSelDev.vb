Public Class frmWiaSelDev
    Inherits System.Windows.Forms.Form
    'modal dialog which shows device information to user
    'also it selects device
    'before it is used user set device ID
    'Constructor need one parameter - reference of WiaHelper
    'because of that in Load function it fetch all information about
    'devices in system. After that we can when user select any ID
    'use function thatshow information.
    Dim m_helper As WiaHelper
    Dim m_pInfo() As WIA_Def.WIA_Device_Information

    Public Sub New(ByVal theHelper As WiaHelper)
        m_helper = theHelper
        InitializeComponent()
    End Sub

    Private Sub btnSel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSel.Click
        'set device ID for next usage
        m_helper.SelectDeviceByID(m_pInfo(cmbDevID.SelectedIndex).DeviceID)
        ' No DialogResult is set here, so the choice reaches the caller through m_helper, not
        ' through the dialog result.
        Me.Close()
    End Sub

    Private Sub frmWiaSelDev_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Clicking Cancel closes the modal dialog with a Cancel result.
            btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel

            Dim num As Int32
            m_helper.GetDevicesNumber(num)
            ' With no devices the dialog closes before m_pInfo is filled, so Select is never
            ' reached with an empty array.
            If num = 0 Then
                Common.InfoBox(Me, "There is no device to select.")
                Me.Close()
                Exit Sub
            End If

            m_helper.GetAllDevices(num, m_pInfo)
            Dim info As WIA_Def.WIA_Device_Information
            For Each info In m_pInfo
                If info.DeviceDecsription IsNot Nothing Then
                    cmbDevID.Items.Add(info.DeviceDecsription)
                Else
                    ' A device without a description keeps its place, so the combo index stays
                    ' the index into m_pInfo.
                    cmbDevID.Items.Add(String.Empty)
                End If
            Next

            cmbDevID.Text = cmbDevID.Items(0).ToString()
            ShowData(0)
        Catch ex As Exception
            ' Errors are shown, not rethrown, and the dialog closes, as it has no device to select.
            Common.ErrorBox(Me, ex.Message)
            Me.Close()
        End Try
    End Sub

    Private Sub ShowData(ByVal index As Integer)
        'Show information about device to the user
        'index - this is zero-based index of selected device
        'which match index for cmbDevID.SelectedIndex
        Try
            txtVendorDesc.Text = m_pInfo(index).VendorDecsription
            txtDevDesc.Text = m_pInfo(index).DeviceDecsription
            txtDevType.Text = m_pInfo(index).DeviceType.ToString()
            txtDevName.Text = m_pInfo(index).DeviceName
            txtDevID.Text = m_pInfo(index).DeviceID
            txtDriverVer.Text = m_pInfo(index).DriverVersion
            txtWiaVer.Text = m_pInfo(index).WIAVersion
        Catch ex As Exception
            Common.ErrorBox(Me, ex.Message)
        End Try
    End Sub

    Private Sub cmbDevID_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDevID.SelectedIndexChanged
        ShowData(cmbDevID.SelectedIndex)
    End Sub
End Class
