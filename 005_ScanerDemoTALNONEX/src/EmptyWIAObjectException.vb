''' <summary>
''' Parameterless construction keeps the base default message and sets m_Description; the message
''' overload leaves m_Description Nothing.
''' </summary>
Public NotInheritable Class EmptyWIAObjectException
    Inherits EmptyObjectException
    Public Sub New()
        m_Description = "WIA object is not created"
    End Sub
    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

    Public ReadOnly m_Description As String
End Class
