Imports System
Imports System.Runtime.InteropServices

''' <summary>
''' Declarations for the native xcscan30 library. SXC_CreateWiaObject returns an object handle,
''' which is 0 on failure. Every other function takes that handle and returns one of the WIA_ codes
''' below.
''' </summary>
Public Class WIA_Def
    ''' <summary>
    ''' Length of each fixed character buffer in WIA_Device_Information2: &amp;H100 is 256 chars.
    ''' </summary>
    Public Const WIA_CHARS_COUNT As Integer = &H100

    ''' <summary>
    ''' 0 means success and every error code is negative. TraceError maps each code to a log
    ''' message.
    ''' </summary>
    Public Const WIA_OK As Integer = 0
    Public Const WIA_ERR As Integer = -1
    Public Const WIA_ERR_NO_DEV_MAN As Integer = -2
    Public Const WIA_ERR_NO_DEV_ITEM As Integer = -3
    Public Const WIA_ERR_INVALID_ARG As Integer = -4

    'int __declspec(dllexport) SXC_CreateWiaObject(char* key, char* DevCode);
    Public Declare Function SXC_CreateWiaObject Lib "xcscan30" (ByVal key As String, ByVal DevCode As String) As Integer
    'int __declspec(dllexport) SXC_DeleteWiaObject(int wiaObject);
    Public Declare Function SXC_DeleteWiaObject Lib "xcscan30" (ByVal wiaObject As Integer) As Integer
    'int __declspec(dllexport) SXC_CreateWIAManager(int wiaObject);
    Public Declare Function SXC_CreateWIAManager Lib "xcscan30" (ByVal wiaObject As Integer) As Integer

    'int __declspec(dllexport) SXC_WIASelectDeviceGUI(int wiaObject, HWND hParentWnd);
    Public Declare Function SXC_WIASelectDeviceGUI Lib "xcscan30" (ByVal wiaObject As Integer, ByVal hParentWnd As IntPtr) As Integer

    'int __declspec(dllexport) SXC_WIASelectDeviceByID(int wiaObject, const char* DevID);
    Public Declare Function SXC_WIASelectDeviceByID Lib "xcscan30" (ByVal wiaObject As Integer, ByVal DevID As String) As Integer
    ''' <summary>
    ''' Marshals DevID explicitly as an ANSI char*. A Declare without Unicode or Auto does the same
    ''' for a plain String.
    ''' </summary>
    Public Declare Function SXC_WIASelectDeviceByID2 Lib "xcscan30" (ByVal wiaObject As Integer, <MarshalAs(UnmanagedType.LPStr)> ByVal DevID As String) As Integer

    'int __declspec(dllexport) SXC_WIAGetDeviceNumber(int wiaObject, int *DevCount);
    Public Declare Function SXC_WIAGetDeviceNumber Lib "xcscan30" (ByVal wiaObject As Integer, ByRef DevCount As Integer) As Integer

    ''' <summary>
    ''' Field order must match the native struct. The string fields are pointers to wide strings,
    ''' read back as String when the call returns.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure WIA_Device_Information
        <MarshalAs(UnmanagedType.LPWStr)> Public VendorDecsription As String 'Vendor description
        <MarshalAs(UnmanagedType.LPWStr)> Public DeviceDecsription As String 'Device description 
        Public DeviceType As Integer                                       'Device type
        <MarshalAs(UnmanagedType.LPWStr)> Public DeviceName As String       'Device name
        <MarshalAs(UnmanagedType.LPWStr)> Public DeviceID As String
        <MarshalAs(UnmanagedType.LPWStr)> Public DriverVersion As String    'Driver file version
        <MarshalAs(UnmanagedType.LPWStr)> Public WIAVersion As String       'WIA STI library version 
    End Structure

    ''' <summary>
    ''' Same fields as WIA_Device_Information, but each string is a 256-char array stored inline, so
    ''' the struct has a fixed size.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure WIA_Device_Information2
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=WIA_CHARS_COUNT)> Public VendorDecsription() As Char 'Vendor description
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=WIA_CHARS_COUNT)> Public DeviceDecsription() As Char 'Device description 
        Public DeviceType As Integer                                       'Device type
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=WIA_CHARS_COUNT)> Public DeviceName() As Char       'Device name
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=WIA_CHARS_COUNT)> Public DeviceID() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=WIA_CHARS_COUNT)> Public DriverVersion() As Char    'Driver file version
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=WIA_CHARS_COUNT)> Public WIAVersion() As Char       'WIA STI library version 
    End Structure

    'int __declspec(dllexport) SXC_WIAGetDeviceInfo(int wiaObject, WIA_Device_Information* pInfo);
    Public Declare Function SXC_WIAGetDeviceInfo Lib "xcscan30" (ByVal wiaObject As Integer, ByRef pInfo As WIA_Device_Information) As Integer
    ''' <summary>
    ''' Variant of SXC_WIAGetDeviceInfo that fills the inline-buffer layout.
    ''' </summary>
    Public Declare Function SXC_WIAGetDeviceInfo2 Lib "xcscan30" (ByVal wiaObject As Integer, ByRef pInfo As WIA_Device_Information2) As Integer
    'int __declspec(dllexport) SXC_WIAGetAllDevices(int wiaObject, WIA_Device_Information* pInfo, int Count);
    Public Declare Function SXC_WIAGetAllDevices Lib "xcscan30" (ByVal wiaObject As Integer, <[In](), Out()> ByVal pInfo() As WIA_Device_Information, ByVal Count As Integer) As Integer
    ''' <summary>
    ''' Count is the number of entries the caller hands over, as passed by WiaHelper.GetAllDevices.
    ''' </summary>
    Public Declare Function SXC_WIAGetAllDevices2 Lib "xcscan30" (ByVal wiaObject As Integer, <[In](), Out()> ByVal pInfo() As WIA_Device_Information2, ByVal Count As Integer) As Integer
    'int __declspec(dllexport) SXC_WIASetColorMode(int wiaObject, int mode);
    Public Declare Function SXC_WIASetColorMode Lib "xcscan30" (ByVal wiaObject As Integer, ByVal mode As Integer) As Integer

    'Progress status
    Public Delegate Sub Get_Data_Func(ByVal userData As Integer, ByVal pData As IntPtr, ByVal DataSize As Integer)
    ''' <summary>
    ''' PerCents arrives as a fraction, and WiaScaner multiplies it by 100 before display. The
    ''' Integer result goes back to the native transfer.
    ''' </summary>
    Public Delegate Function Progress_Func(ByVal userData As Integer, ByVal PerCents As Single) As Integer

    'int __declspec(dllexport) SXC_WIADoTransfer(int wiaObject, Get_Data_Func pProc, int userData, int MaxCount, Progress_Func pProgress, int progressUserData);
    Public Declare Function SXC_WIADoTransfer Lib "xcscan30" (ByVal wiaObject As Integer, ByVal pProc As Get_Data_Func, ByVal userData As Integer, ByVal MaxCount As Integer, ByVal pProgress As Progress_Func, ByVal progressUserData As Integer) As Integer
    'int __declspec(dllexport) SXC_WIADoTransferGUI(int wiaObject, Get_Data_Func pProc, int userData, int MaxCount, Progress_Func pProgress, int progressUserData);
    Public Declare Function SXC_WIADoTransferGUI Lib "xcscan30" (ByVal wiaObject As Integer, ByVal pProc As Get_Data_Func, ByVal userData As Integer, ByVal MaxCount As Integer, ByVal pProgress As Progress_Func, ByVal progressUserData As Integer) As Integer

    'int __declspec(dllexport) SXC_WIAGetMinMax_XRes(int wiaObject, int* XRes_min, int* XRes_max);
    Public Declare Function SXC_WIAGetMinMax_XRes Lib "xcscan30" (ByVal wiaObject As Integer, ByRef XRes_min As Integer, ByRef XRes_max As Integer) As Integer
    'int __declspec(dllexport) SXC_WIAGetMinMax_YRes(int wiaObject, int* YRes_min, int* YRes_max);
    Public Declare Function SXC_WIAGetMinMax_YRes Lib "xcscan30" (ByVal wiaObject As Integer, ByRef YRes_min As Integer, ByRef YRes_max As Integer) As Integer
    'int __declspec(dllexport) SXC_WIAGetCurXYRes(int wiaObject, int* XRes, int* YRes);
    Public Declare Function SXC_WIAGetCurXYRes Lib "xcscan30" (ByVal wiaObject As Integer, ByRef XRes As Integer, ByRef YRes As Integer) As Integer
    'int __declspec(dllexport) SXC_WIASetCurXYRes(int wiaObject, int XRes, int YRes);
    Public Declare Function SXC_WIASetCurXYRes Lib "xcscan30" (ByVal wiaObject As Integer, ByVal XRes As Integer, ByVal YRes As Integer) As Integer
    'int __declspec(dllexport) SXC_WIAGetOpticalXRes(int wiaObject, int* XRes_max);
    Public Declare Function SXC_WIAGetOpticalXRes Lib "xcscan30" (ByVal wiaObject As Integer, ByRef XRes_max As Integer) As Integer
    'int __declspec(dllexport) SXC_WIAGetOpticalYRes(int wiaObject, int* YRes_max);
    Public Declare Function SXC_WIAGetOpticalYRes Lib "xcscan30" (ByVal wiaObject As Integer, ByRef YRes_max As Integer) As Integer
    'int __declspec(dllexport) SXC_WIAGetMaxWH(int wiaObject, int* Width_max, int* Height_max);
    Public Declare Function SXC_WIAGetMaxWH Lib "xcscan30" (ByVal wiaObject As Integer, ByRef Width_max As Integer, ByRef Height_max As Integer) As Integer

    ''' <summary>
    ''' Three Integer fields in native order, passed through unchanged.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure WIA_Handling_Information
        Public Capabilites As Integer
        Public Status As Integer
        Public Capacity As Integer
    End Structure

    'int __declspec(dllexport) SXC_WIAGetHandlingInfo(int wiaObject, WIA_Handling_Information* pHandling);
    Public Declare Function SXC_WIAGetHandlingInfo Lib "xcscan30" (ByVal wiaObject As Integer, ByRef pHandling As WIA_Handling_Information) As Integer

    'int __declspec(dllexport) SXC_WIASelectHandler(int wiaObject, int mode);
    Public Declare Function SXC_WIASelectHandler Lib "xcscan30" (ByVal wiaObject As Integer, ByVal mode As Integer) As Integer

    ''' <summary>
    ''' Passed ByRef to SXC_WIASetScanGeometry, so the field order must match the native struct.
    ''' XPos/YPos give the start corner and Width/Height the size of the area.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure WIA_Scan_Geometry
        Public XRes As Integer 'current horizontal resolution
        Public YRes As Integer 'current vertical resolution
        Public XPos As Integer 'horizontal start posiiton
        Public YPos As Integer 'vertical start posiiton
        Public Width As Integer 'scan area specific width
        Public Height As Integer 'scan area specific height
    End Structure

    'int __declspec(dllexport) SXC_WIASetScanGeometry(int wiaObject, WIA_Scan_Geometry* pGeometry);
    Public Declare Function SXC_WIASetScanGeometry Lib "xcscan30" (ByVal wiaObject As Integer, ByRef pGeometry As WIA_Scan_Geometry) As Integer
End Class
