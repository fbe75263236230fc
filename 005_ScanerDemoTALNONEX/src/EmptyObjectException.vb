''' <summary>
''' Signals use of an object that was not created, with a default message when none is given.
''' </summary>
Public Class EmptyObjectException
    Inherits ApplicationException
    Public Sub New()
        MyBase.New("The object is not created")
    End Sub
    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
End Class
