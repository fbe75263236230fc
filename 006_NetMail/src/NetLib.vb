' Declares the managed side of a native mail and transfer library through platform invoke, with
' one-byte-packed structures for server, proxy and SMTP settings, enums for the numeric codes, a
' callback delegate and shared functions. Mail_Init and xTP_Init write an Integer handle through
' their ByRef first argument, and the Mail or xTP functions that follow take that handle by value.
' Each text setter has an A form, where strings keep the DllImport default ANSI marshalling, and a
' W form that marks some strings LPWStr. Under Option Strict, enum values passed to the Integer
' flags parameters need CInt.
Option Strict On
Option Explicit On 

Imports System
Imports System.Runtime.InteropServices

Public Class NetLib

    ''' <summary>
    ''' Zero is the success code to compare the Integer results against.
    ''' </summary>
    Public Const S_OK As Integer = 0
    ' Structures define
    <StructLayoutAttribute(LayoutKind.Sequential, Pack:=1)> _
    Public Structure NXC_ServerInfoA
        ''' <summary>
        ''' With Pack:=1 this structure takes 4+4+256+4+128+128 = 524 bytes unmanaged, the value
        ''' Marshal.SizeOf gives for it.
        ''' </summary>
        Dim dwSize As Integer
        ''' <summary>
        ''' An enum field is marshalled as its underlying Integer, 4 bytes.
        ''' </summary>
        Dim serviceType As NXC_Services
        ''' <summary>
        ''' The marshaller copies a fixed 256-byte block inline here, so the array is expected to be
        ''' allocated at that length, with the text as bytes.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=256)> _
        Dim szServerAddress() As Byte
        Dim nPort As Integer
        ''' <summary>
        ''' Copied inline as a fixed 128-byte block, like the password field below it.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=128)> _
        Dim szUser() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=128)> _
        Dim szPassword() As Byte
    End Structure

    <StructLayoutAttribute(LayoutKind.Sequential, Pack:=1)> _
    Public Structure NXC_ProxyInfoA
        ''' <summary>
        ''' For this layout Marshal.SizeOf gives 4+256+4+128+128 = 520 bytes.
        ''' </summary>
        Dim dwSize As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=256)> _
        Dim szServerAddress() As Byte
        Dim nPort As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=128)> _
        Dim szUser() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=128)> _
        Dim szPassword() As Byte
    End Structure

    <StructLayoutAttribute(LayoutKind.Sequential, Pack:=1)> _
    Public Structure NXC_SMTPInfoA
        ''' <summary>
        ''' Marshal.SizeOf gives 4+256+4+128+128+4 = 524 bytes for this structure.
        ''' </summary>
        Dim dwSize As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=256)> _
        Dim szServerAddress() As Byte
        Dim nPort As Integer
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=128)> _
        Dim szUser() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=128)> _
        Dim szPassword() As Byte
        ''' <summary>
        ''' Holds NXC_MailFlags bits, which combine by Or; needing both authentication and TLS gives
        ''' 1 Or 2 = 3.
        ''' </summary>
        Dim nFlags As Integer
    End Structure

    ' Enums Define
    Enum NXC_Services
        ''' <summary>
        ''' Given to xTP_Init through the serviceType field of the server structure.
        ''' </summary>
        Service_HTTP = 0
        Service_HTTPS = 1
        Service_FTP = 2
    End Enum

    Enum NXC_ProxyTypes
        ''' <summary>
        ''' Passed as xTP_Init's proxyType; value 2 is not declared, so Proxy is 3.
        ''' </summary>
        ProxyType_PreConfig = 0
        ProxyType_Direct = 1
        ProxyType_Proxy = 3
    End Enum

    Enum NXC_xTPSendFlags
        ''' <summary>
        ''' A bit value for the flags argument of xTP_Send, passed with CInt.
        ''' </summary>
        SFlag_FTP_PassiveMode = 1
    End Enum

    Enum NXC_MailPriority
        ''' <summary>
        ''' No explicit values, so Low, Normal and High are 0, 1 and 2.
        ''' </summary>
        MailPriority_Low
        MailPriority_Normal
        MailPriority_High
    End Enum

    Enum NXC_MailRecipient
        ''' <summary>
        ''' Passed as recp_type to the SetRecipient and SetRecipients calls.
        ''' </summary>
        Recipient_Author = 0
        Recipient_To = 1
        Recipient_Cc = 2
        Recipient_BCc = 3
    End Enum

    Enum NXC_MailType
        ''' <summary>
        ''' Passed as the type argument of Mail_Init, next to the SMTP settings structure.
        ''' </summary>
        MailType_Client = 0
        MailType_SMTP = 1
    End Enum

    Enum NXC_MailFlags
        ''' <summary>
        ''' Bit values for the nFlags field of NXC_SMTPInfoA.
        ''' </summary>
        Flags_NeedAuth = 1
        Flags_NeedTLS = 2
    End Enum

    Enum NXC_MailSendFlags
        ''' <summary>
        ''' A bit value for the flags argument of Mail_Send.
        ''' </summary>
        SFlag_MAPI_SendDialog = 8
    End Enum


    Enum NXC_CallbackStage
        ''' <summary>
        ''' Only Start is set, so Processing is 2 and Finish is 3.
        ''' </summary>
        NXC_CallbackStage_Start = 1
        NXC_CallbackStage_Processing
        NXC_CallbackStage_Finish
    End Enum
    
    ' Callback define
    Public Delegate Function UserCallBackFunc(ByVal state As Integer, ByVal level As Integer, ByVal param as Integer) As Boolean

    ' Functions Define

    ' DLL Import
    <DllImport("netlib30")> Public Shared Function NXC_Mail_Init(ByRef mail As Integer, ByVal type As NXC_MailType, ByRef smtp As NXC_SMTPInfoA) As Integer
    End Function

    ''' <summary>
    ''' Takes the handle that Mail_Init wrote, the same handle every other Mail function takes
    ''' first.
    ''' </summary>
    <DllImport("netlib30")> Public Shared Sub NXC_Mail_Free(ByVal mail As Integer)
    End Sub

    ''' <summary>
    ''' The delegate reaches native code only as a function pointer, so the delegate object must
    ''' stay referenced on the managed side for as long as callbacks can arrive; clb_param is an
    ''' Integer passed with the registration.
    ''' </summary>
    <DllImport("netlib30")> Public Shared Function NXC_Mail_SetCallback(ByVal mail As Integer, ByVal clb_fn As UserCallBackFunc, ByVal clb_param As Integer) As Integer
    End Function

    <DllImport("netlib30")> Public Shared Function NXC_Mail_SetRecipientA(ByVal mail As Integer, ByVal recp_type As NXC_MailRecipient, ByVal recp_email As String, ByVal recp_nick As String) As Integer
    End Function

    ''' <summary>
    ''' Here the address goes as an ANSI string and only the nick as a wide string.
    ''' </summary>
    <DllImport("netlib30")> Public Shared Function NXC_Mail_SetRecipientW(ByVal mail As Integer, ByVal recp_type As NXC_MailRecipient, <MarshalAs(UnmanagedType.LPStr)> ByVal recp_email As String, <MarshalAs(UnmanagedType.LPWStr)> ByVal recp_nick As String) As Integer
    End Function

    <DllImport("netlib30")> Public Shared Function NXC_Mail_SetRecipientsA(ByVal mail As Integer, ByVal recp_type As NXC_MailRecipient, ByVal recps As String) As Integer
    End Function

    ''' <summary>
    ''' All recipients go in one wide string; unlike SetRecipientW there is no separate nick
    ''' argument.
    ''' </summary>
    <DllImport("netlib30")> Public Shared Function NXC_Mail_SetRecipientsW(ByVal mail As Integer, ByVal recp_type As NXC_MailRecipient, <MarshalAs(UnmanagedType.LPWStr)> ByVal recps As String) As Integer
    End Function

    <DllImport("netlib30")> Public Shared Function NXC_Mail_SetHeaderA(ByVal mail As Integer, ByVal name As String, ByVal svalue As String) As Integer
    End Function

    ''' <summary>
    ''' The header name keeps the default ANSI marshalling; only the value is wide.
    ''' </summary>
    <DllImport("netlib30")> Public Shared Function NXC_Mail_SetHeaderW(ByVal mail As Integer, ByVal name As String, <MarshalAs(UnmanagedType.LPWStr)> ByVal svalue As String) As Integer
    End Function

    <DllImport("netlib30")> Public Shared Function NXC_Mail_SetSubjectA(ByVal mail As Integer, ByVal lpszSubject As String) As Integer
    End Function

    <DllImport("netlib30")> Public Shared Function NXC_Mail_SetSubjectW(ByVal mail As Integer, <MarshalAs(UnmanagedType.LPWStr)> ByVal lpwszSubject As String) As Integer
    End Function

    <DllImport("netlib30")> Public Shared Function NXC_Mail_SetPriority(ByVal mail As Integer, ByVal dwPriority As NXC_MailPriority) As Integer
    End Function

    <DllImport("netlib30")> Public Shared Function NXC_Mail_AddAttachmentA(ByVal mail As Integer, ByVal lpszFile As String, ByVal lpszAlias As String, ByVal lpszMime As String) As Integer
    End Function

    ''' <summary>
    ''' File and alias are wide, but the MIME type is marked LPStr and goes as ANSI.
    ''' </summary>
    <DllImport("netlib30")> Public Shared Function NXC_Mail_AddAttachmentW(ByVal mail As Integer, <MarshalAs(UnmanagedType.LPWStr)> ByVal lpwszFile As String, <MarshalAs(UnmanagedType.LPWStr)> ByVal lpwszAlias As String, <MarshalAs(UnmanagedType.LPStr)> ByVal lpwszMime As String) As Integer
    End Function

    <DllImport("netlib30")> Public Shared Function NXC_Mail_SetContentA(ByVal mail As Integer, ByVal lpContent As String) As Integer
    End Function

    <DllImport("netlib30")> Public Shared Function NXC_Mail_SetContentW(ByVal mail As Integer, <MarshalAs(UnmanagedType.LPWStr)> ByVal lpContent As String) As Integer
    End Function

    ''' <summary>
    ''' The flags Integer takes NXC_MailSendFlags values such as 8, passed with CInt.
    ''' </summary>
    <DllImport("netlib30")> Public Shared Function NXC_Mail_Send(ByVal mail As Integer, ByVal flags As Integer) As Integer
    End Function

    ''' <summary>
    ''' The server and proxy structures go by reference, so their byte arrays need their full
    ''' SizeConst lengths before the call.
    ''' </summary>
    <DllImport("netlib30")> Public Shared Function NXC_xTP_Init(ByRef xtp As Integer, ByRef server As NXC_ServerInfoA, ByVal proxyType As NXC_ProxyTypes, ByRef proxy As NXC_ProxyInfoA) As Integer
    End Function

    <DllImport("netlib30")> Public Shared Sub NXC_xTP_Free(ByVal xtp As Integer)
    End Sub

    <DllImport("netlib30")> Public Shared Function NXC_xTP_SetCallback(ByVal xtp As Integer, ByVal clb_fn As UserCallBackFunc, ByVal clb_param As Integer) As Integer
    End Function

    <DllImport("netlib30")> Public Shared Function NXC_xTP_SetHeaderA(ByVal xtp As Integer, ByVal name As String, ByVal svalue As String) As Integer
    End Function

    ''' <summary>
    ''' Unlike the other W forms in this class, both name and value here are wide strings.
    ''' </summary>
    <DllImport("netlib30")> Public Shared Function NXC_xTP_SetHeaderW(ByVal xtp As Integer, <MarshalAs(UnmanagedType.LPWStr)> ByVal name As String, <MarshalAs(UnmanagedType.LPWStr)> ByVal svalue As String) As Integer
    End Function

    <DllImport("netlib30")> Public Shared Function NXC_xTP_SetFieldA(ByVal xtp As Integer, ByVal name As String, ByVal value As String) As Integer
    End Function

    <DllImport("netlib30")> Public Shared Function NXC_xTP_SetFieldW(ByVal xtp As Integer, ByVal name As String, <MarshalAs(UnmanagedType.LPWStr)> ByVal value As String) As Integer
    End Function

    <DllImport("netlib30")> Public Shared Function NXC_xTP_AddFileA(ByVal xtp As Integer, ByVal field_name As String, ByVal file_name As String, ByVal dest_name As String) As Integer
    End Function

    ''' <summary>
    ''' The field name keeps ANSI marshalling, while the local and destination file names are wide.
    ''' </summary>
    <DllImport("netlib30")> Public Shared Function NXC_xTP_AddFileW(ByVal xtp As Integer, ByVal field_name As String, <MarshalAs(UnmanagedType.LPWStr)> ByVal file_name As String, <MarshalAs(UnmanagedType.LPWStr)> ByVal dest_name As String) As Integer
    End Function

    <DllImport("netlib30")> Public Shared Function NXC_xTP_Send(ByVal xtp As Integer, ByVal flags As Integer) As Integer
    End Function

    ''' <summary>
    ''' A Byte array is blittable, so it is pinned and the native side writes straight into it;
    ''' maxlen is expected to be no more than buf.Length.
    ''' </summary>
    <DllImport("netlib30")> Public Shared Function NXC_Err_FormatSeverity(ByVal errorcode As Integer, ByVal buf() As Byte, ByVal maxlen As Integer) As Integer
    End Function

    <DllImport("netlib30")> Public Shared Function NXC_Err_FormatFacility(ByVal errorcode As Integer, ByVal buf() As Byte, ByVal maxlen As Integer) As Integer
    End Function

    ''' <summary>
    ''' Uses the same buffer contract as FormatSeverity and FormatFacility.
    ''' </summary>
    <DllImport("netlib30")> Public Shared Function NXC_Err_FormatErrorCode(ByVal errorcode As Integer, ByVal buf() As Byte, ByVal maxlen As Integer) As Integer
    End Function

End Class
