Public Class frmAbout

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ' Handles the click event raised by the OK button.
    ' Close the "About" window.
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' Under ShowDialog this hides the form and returns DialogResult.Cancel.
        Me.Close()
    End Sub
End Class
