' Shared entry points for native transfer callbacks, which pass image data and progress on to the
' WiaHelper last given to Init. Any exception is discarded, so none travels back into the native
' caller.
Imports System
Imports System.Drawing.Imaging

Public Class WiaCallbackClass
    Private Shared m_wh As WiaHelper

    ''' <summary>
    ''' Each WiaHelper construction overwrites m_wh, so callbacks reach only the newest helper.
    ''' </summary>
    Public Shared Sub Init(ByVal wh As WiaHelper)
        m_wh = wh
    End Sub

    Public Shared Sub CallbackFunc_GetData(ByVal userData As Integer, ByVal pData As IntPtr, ByVal DataSize As Integer)
        Try
            m_wh.AddLog("Got data from scaner. DataSize is: " + DataSize.ToString())

            ' A zero size or a null pointer marks the end of the transfer, and that callback is
            ' not forwarded.
            If DataSize = 0 Or pData = IntPtr.Zero Then
                m_wh.AddLog("End of data transfer")
                Return
            End If


            m_wh.DoSendScanerMsg(ScanerCallbackManager.ScanerOperation.Operation_ScanComplete, userData, 0, pData, DataSize)
        Catch ex As Exception
        End Try
    End Sub

    Public Shared Function CallbackFunc_Progress(ByVal userData As Integer, ByVal PerCents As Single) As Integer
        Try
            m_wh.DoSendScanerMsg(ScanerCallbackManager.ScanerOperation.Operation_Progress, userData, PerCents, IntPtr.Zero, 0)
        Catch ex As Exception
        End Try

        Return 0
    End Function
End Class
