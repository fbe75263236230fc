'This class used to exclude "Debug.WriteLine()" and "Debug.Assert()" calls from the project
Public Class Debuggi
    ''' <summary>
    ''' Empty bodies produce no output, but callers still evaluate the arguments.
    ''' </summary>
    Public Shared Sub WriteLine(ByVal s As String)
    End Sub
    Public Shared Sub WriteLine(ByVal s As String, ByVal code As Integer)
        WriteLine(s, code, True)
    End Sub
    Public Shared Sub WriteLine(ByVal s As String, ByVal code As Integer, ByVal bMustBeNull As Boolean)
    End Sub
End Class
