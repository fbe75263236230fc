Public Class Caller
#Region "Fields and properties"
    Private m_prodname As String = Application.ProductName
    Private m_bCatch As Boolean
#End Region

#Region "Constructor"
    ''' <summary>
    ''' bCatch chooses whether CallDemoFunc reports exceptions in a message box or passes them on.
    ''' </summary>
    Public Sub New(ByVal bCatch As Boolean)
        m_bCatch = bCatch
    End Sub
#End Region

#Region "Call demonstration function"
    ' Declare a type Function wich represents a demonstration function
    Public Delegate Sub DemoFunc()

    Public Sub ShowMsg(ByVal theParent As Form, ByVal message As String)
        MessageBox.Show(theParent, message, m_prodname, MessageBoxButtons.OK, MessageBoxIcon.Stop)
    End Sub
    Public Sub CallDemoFunc(ByVal theParent As Form, ByVal pFunc As DemoFunc)
        Try            ' Handle an exception occurs during the call of a demonstration function (pFunc)
            ' and then call the function with passing a pointer to it
            pFunc()
        Catch ex As Exception
            ' When catching, the error is shown and swallowed, so the caller sees a normal return.
            If (m_bCatch) Then
                ShowMsg(theParent, ex.Message)
            Else
                ' Bare Throw keeps the original stack trace.
                Throw
            End If
        End Try
    End Sub
#End Region

End Class
