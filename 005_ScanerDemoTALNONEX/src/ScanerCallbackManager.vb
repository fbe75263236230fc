' Turns scan notifications into a .NET event. DoSendScanerMsg packs its arguments into a
' ScanerCallbackEventArgs and passes them to OnScanerMsg, which raises ScanerMsg synchronously on
' the calling thread.
Imports System

Public Class ScanerCallbackManager

#Region "Enums and constants"
    Public Enum ScanerOperation
        Operation_ScanComplete
        Operation_Progress
    End Enum

#End Region

#Region "Events"
    Public Event ScanerMsg(ByVal sender As Object, ByVal args As ScanerCallbackEventArgs)
#End Region

    Public Class ScanerCallbackEventArgs
        Inherits EventArgs

        Public ReadOnly userdata As Int32
        ''' <summary>
        ''' Only the address is stored, not the bytes it points to, so a handler must read them
        ''' while the native side still keeps them valid.
        ''' </summary>
        Public ReadOnly data As IntPtr
        Public ReadOnly datasize As Int32
        Public ReadOnly op_code As ScanerOperation
        Public ReadOnly percents As Single

        Public Sub New(ByVal _opcode As ScanerOperation, ByVal _UserData As Int32, ByVal _Percents As Single, ByVal _Data As IntPtr, ByVal _DataSize As Int32)
            op_code = _opcode
            userdata = _UserData
            data = _Data
            datasize = _DataSize
            percents = _Percents
        End Sub
    End Class

#Region "Internal Methods"
    Protected Sub OnScanerMsg(ByVal e As ScanerCallbackEventArgs)
        ' An exception from a handler is caught and dropped here, so it never reaches
        ' DoSendScanerMsg's caller, and handlers after the one that threw are not invoked.
        Try
            RaiseEvent ScanerMsg(Me, e)
        Catch exc As Exception
        End Try
    End Sub

    Public Sub DoSendScanerMsg(ByVal op_code As ScanerOperation, ByVal nUserData As Int32, ByVal Percents As Single,
                               ByVal pData As IntPtr, ByVal DataSize As Int32)
        Dim args As New ScanerCallbackEventArgs(op_code, nUserData, Percents, pData, DataSize)
        OnScanerMsg(args)
    End Sub
#End Region
End Class
