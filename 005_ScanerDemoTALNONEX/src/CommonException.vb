''' <summary>
''' Carries an error message plus the name of the library function that raised it.
''' </summary>
Public NotInheritable Class CommonException
    Inherits ApplicationException
    Public Sub New(ByVal libfunc As String, ByVal message As String)
        MyBase.New(message)
        FunctionName = libfunc
    End Sub

    Public ReadOnly FunctionName As String
End Class
