' A sealed exception type that adds no members beyond a parameterless constructor and a message
' constructor, both passed straight to System.Exception.
Imports System
Imports System.Drawing.Imaging
Public NotInheritable Class TwainCreateObjectException
    Inherits System.Exception
    ' ************************************************* 
    '  New
    ' ************************************************* 
    Public Sub New()
        MyBase.New()
    End Sub

    ' ************************************************* 
    '  New
    ' ************************************************* 
    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

End Class
