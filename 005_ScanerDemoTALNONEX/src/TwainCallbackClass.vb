' Receives data from native code through a shared helper that Init must set first. It logs each
' delivery and forwards non-empty data as an Operation_ScanComplete message, with the percent
' value fixed at 0.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Windows.Forms

Public Class TwainCallbackClass
    Private Shared m_th As TwainHelper

#Region "Callback helper functions declaration"
    Public Shared Sub Init(ByVal th As TwainHelper)
        m_th = th
    End Sub

    Public Shared Sub CallbackFunc(ByVal userData As Int32, ByVal pData As IntPtr, ByVal DataSize As Int32)
        Try
            m_th.AddLog("Got data from scaner. DataSize is: " + DataSize.ToString())

            ' Either a zero size or a null pointer counts as the end of the transfer; that case is
            ' only logged and never forwarded.
            If DataSize = 0 Or pData = IntPtr.Zero Then
                m_th.AddLog("End of data transfer")
                Return
            End If
            m_th.DoSendScanerMsg(ScanerCallbackManager.ScanerOperation.Operation_ScanComplete, userData, 0, pData, DataSize)
        Catch exc As Exception
        End Try
    End Sub
#End Region

End Class
