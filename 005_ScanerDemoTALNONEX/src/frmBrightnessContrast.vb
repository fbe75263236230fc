Public Class frmBrightnessContrast

    ''' <summary>
    ''' theHelper is not checked; if it is Nothing, the catches in Load disable both sliders.
    ''' </summary>
    Public Sub New(ByVal theHelper As TwainHelper)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        btnCancel.DialogResult = DialogResult.Cancel

        m_helper = theHelper
    End Sub

#Region "Control handlers"

    ' Handles the Load event raised by the form.
    ' Init "Brightness" and "Contrast" controls
    ' with capability parameters
    Private Sub frmBrightnessContrast_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim vMin As Single
        Dim vMax As Single
        Dim vCur As Single
        Dim vDef As Single

        ' Initialize the values of brightness components
        Try

            ' Get the brightness parameter values
            ' and init the corresponding edit fields
            m_helper.GetBrightnessInfo(vMin, vMax, vCur, vDef)
            ' Range is set before Value, since a Value outside Minimum..Maximum throws and would
            ' disable the slider. Convert.ToInt32 rounds half to even: 2.5 becomes 2, 3.5 becomes
            ' 4.
            trackBrightness.Minimum = Convert.ToInt32(vMin)
            trackBrightness.Maximum = Convert.ToInt32(vMax)
            trackBrightness.Value = Convert.ToInt32(vCur)
        Catch
            ' Suppose that the brightness control is disabled by the scanner
            trackBrightness.Enabled = False
        End Try

        ' Initialize the values of contrast components
        Try
            m_helper.GetContrastInfo(vMin, vMax, vCur, vDef)
            trackContrast.Minimum = Convert.ToInt32(vMin)
            trackContrast.Maximum = Convert.ToInt32(vMax)
            trackContrast.Value = Convert.ToInt32(vCur)
        Catch
            ' Suppose that the contrast control is disabled by the scanner
            trackContrast.Enabled = False
        End Try
    End Sub

    ' Handles the click event raised by the "Set" button.
    ' Can modifies only the brightness and contrast values.
    Private Sub btnSet_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSet.Click
        Try
            ' Brightness goes first; if SetContrast then fails, brightness stays applied and the
            ' dialog stays open.
            ' A slider disabled at load, whose value was never read, is not sent.
            If trackBrightness.Enabled Then m_helper.SetBrightness(trackBrightness.Value)
            If trackContrast.Enabled Then m_helper.SetContrast(trackContrast.Value)
            Me.Close()
        Catch exp As Exception
            Common.ErrorBox(Me, exp.Message)
        End Try
    End Sub
#End Region

#Region "Private fields"
    Private m_helper As TwainHelper
#End Region

End Class
