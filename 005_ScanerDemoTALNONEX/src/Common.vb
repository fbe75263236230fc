''' <summary>
''' Shared Windows Forms helpers: message boxes titled with the application's product name,
''' OK/Cancel dialog-result wiring, and appending lines to a text box.
''' </summary>
Public Class Common
    Public Shared Sub ErrorBox(ByVal parent As Form, ByVal message As String)
        MessageBox.Show(parent, message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Stop)
    End Sub
    Public Shared Sub InfoBox(ByVal parent As Form, ByVal message As String)
        MessageBox.Show(parent, message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
    ''' <summary>
    ''' Any exception, such as a null button, is swallowed; if setting cOK fails, cCancel is left
    ''' unset.
    ''' </summary>
    Public Shared Sub AddBtnDlgRes(ByVal cOK As Button, ByVal cCancel As Button)
        Try
            cOK.DialogResult = DialogResult.OK
            cCancel.DialogResult = DialogResult.Cancel
        Catch exp As Exception
        End Try
    End Sub
    Public Shared Sub AppendToTextBox(ByVal txtBox As TextBox, ByVal s As String)
        If (Not txtBox Is Nothing) Then
            Try
                txtBox.AppendText(s & Environment.NewLine)
            Catch exp As Exception
                ' After a failed append the box is emptied, and s is re-added only when longer
                ' than MaxLength, e.g. MaxLength 10, length 15 drops 5 characters from index 8.
                txtBox.Clear()
                If (txtBox.MaxLength < s.Length) Then
                    s = s.Remove(txtBox.MaxLength - 2, s.Length - txtBox.MaxLength)
                    txtBox.AppendText(s & Environment.NewLine)
                End If
            End Try
        End If
    End Sub
End Class
