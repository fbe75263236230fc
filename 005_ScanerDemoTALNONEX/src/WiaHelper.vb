' Wraps a native WIA scanning object, held as an integer handle in m_object, where 0 means no
' object exists. Construction builds the callback delegates and, if asked, creates the object. The
' operation wrappers then check the handle, log, call the matching SXC_ function and pass its
' result code to TraceError, throwing CommonException on failure. Scans hand the native side
' m_GetDataProc and m_ProgressProc, which route through the shared WiaCallbackClass back to this
' instance's DoSendScanerMsg. DeleteWiaObject or Dispose release the handle; after that, the
' methods that use the device throw EmptyWIAObjectException until CreateWiaObject runs again.
Imports System

Public Class WiaHelper
    Inherits ScanerCallbackManager
    Implements IDisposable

    ''' <summary>
    ''' Native object handle, where 0 means none exists; the methods that use the device throw
    ''' EmptyWIAObjectException while it is 0.
    ''' </summary>
    Private m_object As Integer
    Private m_log As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Window whose handle owns the device selection UI; only the three-argument constructor sets
    ''' it, as it does m_log.
    ''' </summary>
    Private m_Parent As System.Windows.Forms.Form
    Private m_Caller As Caller

    'Functions to change internal data to native
    '--------------------------------------------------------------------
    Private m_GetDataProc As WIA_Def.Get_Data_Func
    ''' <summary>
    ''' This field and m_GetDataProc hold the delegates handed to native code, which keeps them
    ''' reachable for as long as the helper is, so the garbage collector cannot reclaim them while
    ''' native code may still call them.
    ''' </summary>
    Private m_ProgressProc As WIA_Def.Progress_Func

    Public Sub InitWiaHelper(ByVal bInit As Boolean)
        m_Caller = New Caller(False)
        ' Registers this instance as the target of the shared callbacks before any scan can start.
        WiaCallbackClass.Init(Me)

        m_GetDataProc = New WIA_Def.Get_Data_Func(AddressOf WiaCallbackClass.CallbackFunc_GetData)
        m_ProgressProc = New WIA_Def.Progress_Func(AddressOf WiaCallbackClass.CallbackFunc_Progress)

        ' With bInit True the native object is created at once through m_Caller; otherwise
        ' CreateWiaObject has to run before any device operation.
        If bInit Then
            m_Caller.CallDemoFunc(m_Parent, AddressOf CreateWiaObject)
        End If
    End Sub

    ''' <summary>
    ''' Leaves m_log and m_Parent unset, so SelectDeviceUI, which reads m_Parent.Handle, needs the
    ''' other constructor.
    ''' </summary>
    Public Sub New(ByVal bInit As Boolean)
        InitWiaHelper(bInit)
    End Sub

    Public Sub New(ByVal bInit As Boolean, ByVal parent As System.Windows.Forms.Form, ByVal logWnd As System.Windows.Forms.TextBox)
        ' The fields are set before InitWiaHelper so that the object creation it may run already
        ' has the log box and the parent.
        m_log = logWnd
        m_Parent = parent

        InitWiaHelper(bInit)
    End Sub

    ''' <summary>
    ''' Releases the native object if present; a repeated call finds m_object at 0 and makes no
    ''' native call.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        If m_object <> 0 Then
            DeleteWiaObject()
        End If

        m_object = 0
        GC.SuppressFinalize(Me)
    End Sub

    Public Sub AddLog(ByVal s As String)
        Common.AppendToTextBox(m_log, s)
    End Sub

    'WIA procedures
    '-----------------------------------------------------------------------------
    Public Sub CreateWiaObject()
        Dim hLockKey As String = "Enter here real unlock key"
        Dim DevCode As String = "Enter here real dev code"
        Dim nRes As Integer

        AddLog("Trying to create WIA object:")
        m_object = WIA_Def.SXC_CreateWiaObject(hLockKey, DevCode)
        Debuggi.WriteLine("SXC_CreateWiaObject", m_object, False)

        ' A 0 handle means creation failed; m_object stays 0, so later wrappers throw
        ' EmptyWIAObjectException.
        If m_object = 0 Then
            AddLog("ERROR")
            Throw New CommonException("SXC_CreateWiaObject", "Can't create WIA object")
        End If
        AddLog("SUCCESS")

        AddLog("Initializing WIA library...")
        ' If manager creation fails, the object is deleted before the throw, so m_object never
        ' keeps a handle whose manager failed to start.
        nRes = WIA_Def.SXC_CreateWIAManager(m_object)
        Debuggi.WriteLine("SXC_CreateWiaManager", m_object, False)
        If Not TraceError(nRes) Then
            DeleteWiaObject()
            Throw New CommonException("SXC_CreateWiaManager", "Can't initialize WIA object")
        End If
    End Sub

    Public Sub DeleteWiaObject()
        Dim nRes As Integer

        ' m_object is reset to 0 whatever nRes is, so the handle is dropped even when native
        ' deletion reports an error.
        If m_object <> 0 Then
            nRes = WIA_Def.SXC_DeleteWiaObject(m_object)
            Debuggi.WriteLine("SXC_DeleteWiaObject", nRes, False)
            m_object = 0
        End If
    End Sub

    Public Sub SelectDeviceUI()
        Dim nRes As Integer

        If m_object = 0 Then
            Throw New EmptyWIAObjectException
        End If

        AddLog("Selecting device UI...")
        ' Passes the parent form's window handle as the owner of the native selection dialog.
        nRes = WIA_Def.SXC_WIASelectDeviceGUI(m_object, m_Parent.Handle)
        Debuggi.WriteLine("SXC_WIASelectDeviceGUI", nRes, False)
        If Not TraceError(nRes) Then
            Throw New CommonException("SXC_WIASelectDeviceGUI", "Can't select device using UI")
        End If
    End Sub

    Public Sub SelectDeviceByID(ByVal DevID As String)
        Dim nRes As Integer

        If m_object = 0 Then
            Throw New EmptyWIAObjectException
        End If

        AddLog("Selecting device by ID...")
        ' Uses the LPStr-marshalled declaration, so DevID reaches native code as an ANSI string.
        nRes = WIA_Def.SXC_WIASelectDeviceByID2(m_object, DevID)
        Debuggi.WriteLine("SXC_WIASelectDeviceByID2", nRes, False)
        If Not TraceError(nRes) Then
            Throw New CommonException("SXC_WIASelectDeviceByID2", "Can't select device by ID")
        End If
    End Sub

    Public Sub GetDevicesNumber(ByRef DevNum As Integer)
        Dim nRes As Integer

        If m_object = 0 Then
            Throw New EmptyWIAObjectException
        End If

        AddLog("Getting Devices number...")
        ' DevNum is passed ByRef straight through, so the caller's variable holds whatever the
        ' native call wrote, even when an exception follows.
        nRes = WIA_Def.SXC_WIAGetDeviceNumber(m_object, DevNum)
        Debuggi.WriteLine("SXC_WIAGetDeviceNumber", nRes, False)
        If Not TraceError(nRes) Then
            Throw New CommonException("SXC_WIAGetDeviceNumber", "Can't retrieve devices count")
        End If
    End Sub

    Public Sub GetDeviceInfo(ByRef pInfo As WIA_Def.WIA_Device_Information)
        Dim nRes As Integer

        If m_object = 0 Then
            Throw New EmptyWIAObjectException
        End If

        AddLog("Getting Device information...")
        ' pInfo is filled in place, and its string fields are marshalled from native
        ' wide-character pointers.
        nRes = WIA_Def.SXC_WIAGetDeviceInfo(m_object, pInfo)
        Debuggi.WriteLine("SXC_WIAGetDeviceInfo", nRes, False)
        If Not TraceError(nRes) Then
            Throw New CommonException("SXC_WIAGetDeviceInfo", "Can't retrieve device information")
        End If
    End Sub

    Public Sub GetAllDevices(ByVal DevNum As Integer, ByRef pInfo() As WIA_Def.WIA_Device_Information)
        Dim nRes As Integer

        If m_object = 0 Then
            Throw New EmptyWIAObjectException
        End If

        AddLog("Getting all devices...")

        ' Info(DevNum - 1) declares indexes 0 to DevNum - 1, the DevNum entries the native call is
        ' told of and fills. For example, DevNum 3 gives 3 elements.
        Dim Info(DevNum - 1) As WIA_Def.WIA_Device_Information
        ' DevNum sets both the array length and the Count argument, so the native side is never
        ' told of more entries than the buffer holds. The In and Out attributes on the declaration
        ' make the marshaller copy the filled entries back into Info.
        nRes = WIA_Def.SXC_WIAGetAllDevices(m_object, Info, DevNum)

        Debuggi.WriteLine("SXC_GetSourcesInfo", nRes)
        ' pInfo receives the array before the result check, so a caller that catches the exception
        ' still gets the buffer, which may be unfilled.
        pInfo = Info
        If Not TraceError(nRes) Then
            Throw New CommonException("SXC_WIAGetAllDevices", "Can't retrieve devices")
        End If
    End Sub

    Public Sub SetColorMode(ByVal mode As Integer)
        Dim nRes As Integer

        If m_object = 0 Then
            Throw New EmptyWIAObjectException
        End If

        AddLog("Setting color mode...")
        ' The mode value is passed through unchecked; only the result code given to TraceError
        ' decides success.
        nRes = WIA_Def.SXC_WIASetColorMode(m_object, mode)
        Debuggi.WriteLine("SXC_WIASetColorMode", nRes, False)
        If Not TraceError(nRes) Then
            Throw New CommonException("SXC_WIASetColorMode", "Can't set color mode")
        End If
    End Sub

    Public Sub Scan()
        Dim nRes As Integer

        If m_object = 0 Then
            Throw New EmptyWIAObjectException
        End If

        AddLog("Scanning...")
        ' Passes userData 0 and MaxCount 1. Data and progress reach this helper only through the
        ' stored delegates, and the 0 shows up as userdata in the scan-complete message.
        nRes = WIA_Def.SXC_WIADoTransfer(m_object, m_GetDataProc, 0, 1, m_ProgressProc, 0)
        Debuggi.WriteLine("SXC_WIADoTransfer", nRes, False)
        If Not TraceError(nRes) Then
            Throw New CommonException("SXC_WIADoTransfer", "Can't do transfer")
        End If
    End Sub

    Public Sub ScanUI()
        Dim nRes As Integer

        If m_object = 0 Then
            Throw New EmptyWIAObjectException
        End If

        AddLog("Scanning...")
        ' Same arguments as Scan; only the native entry point differs, since this is the GUI
        ' variant.
        nRes = WIA_Def.SXC_WIADoTransferGUI(m_object, m_GetDataProc, 0, 1, m_ProgressProc, 0)
        Debuggi.WriteLine("SXC_WIADoTransferGUI", nRes, False)
        If Not TraceError(nRes) Then
            Throw New CommonException("SXC_WIADoTransferGUI", "Can't do transfer")
        End If
    End Sub

    Public Sub Scan(ByVal bUI As Boolean)
        ' True selects the native GUI transfer and False the one without a UI.
        If bUI Then
            Me.ScanUI()
        Else
            Me.Scan()
        End If
    End Sub

    Public Sub GetMinMax_XRes(ByRef minVal As Integer, ByRef maxVal As Integer)
        Dim nRes As Integer

        If m_object = 0 Then
            Throw New EmptyWIAObjectException
        End If

        AddLog("Getting minimal & maximal X resolution...")
        ' minVal and maxVal are ByRef all the way to native code, which writes them directly.
        nRes = WIA_Def.SXC_WIAGetMinMax_XRes(m_object, minVal, maxVal)
        Debuggi.WriteLine("SXC_WIAGetMinMax_XRes", nRes, False)
        If Not TraceError(nRes) Then
            Throw New CommonException("SXC_WIAGetMinMax_XRes", "Can't retrieve max & min X resolution")
        End If
    End Sub

    Public Sub GetMinMax_YRes(ByRef minVal As Integer, ByRef maxVal As Integer)
        Dim nRes As Integer

        If m_object = 0 Then
            Throw New EmptyWIAObjectException
        End If

        AddLog("Getting minimal & maximal Y resolution...")
        nRes = WIA_Def.SXC_WIAGetMinMax_YRes(m_object, minVal, maxVal)
        Debuggi.WriteLine("SXC_WIAGetMinMax_YRes", nRes, False)
        If Not TraceError(nRes) Then
            Throw New CommonException("SXC_WIAGetMinMax_YRes", "Can't retrieve max & min Y resolution")
        End If
    End Sub

    Public Sub GetCurXYRes(ByRef xRes As Integer, ByRef yRes As Integer)
        Dim nRes As Integer

        If m_object = 0 Then
            Throw New EmptyWIAObjectException
        End If

        AddLog("Getting current X & Y resolution...")
        nRes = WIA_Def.SXC_WIAGetCurXYRes(m_object, xRes, yRes)
        Debuggi.WriteLine("SXC_WIAGetCurXYRes", nRes, False)
        If Not TraceError(nRes) Then
            Throw New CommonException("SXC_WIAGetCurXYRes", "Can't retrieve current X & Y resolution")
        End If
    End Sub

    Public Sub SetCurXYRes(ByVal xRes As Integer, ByVal yRes As Integer)
        Dim nRes As Integer

        If m_object = 0 Then
            Throw New EmptyWIAObjectException
        End If

        AddLog("Setting current X & Y resolution...")
        ' No range check is made here; any rejection comes only from the native result code.
        nRes = WIA_Def.SXC_WIASetCurXYRes(m_object, xRes, yRes)
        Debuggi.WriteLine("SXC_WIASetCurXYRes", nRes, False)
        If Not TraceError(nRes) Then
            Throw New CommonException("SXC_WIASetCurXYRes", "Can't set current X & Y resolution")
        End If
    End Sub

    Public Sub GetOpticalXRes(ByRef val As Integer)
        Dim nRes As Integer

        If m_object = 0 Then
            Throw New EmptyWIAObjectException
        End If

        AddLog("Getting optical X resolution...")
        nRes = WIA_Def.SXC_WIAGetOpticalXRes(m_object, val)
        Debuggi.WriteLine("SXC_WIAGetOpticalXRes", nRes, False)
        If Not TraceError(nRes) Then
            Throw New CommonException("SXC_WIAGetOpticalXRes", "Can't retrieve optical X resolution")
        End If
    End Sub

    Public Sub GetOpticalYRes(ByRef val As Integer)
        Dim nRes As Integer

        If m_object = 0 Then
            Throw New EmptyWIAObjectException
        End If

        AddLog("Getting optical Y resolution...")
        nRes = WIA_Def.SXC_WIAGetOpticalYRes(m_object, val)
        Debuggi.WriteLine("SXC_WIAGetOpticalYRes", nRes, False)
        If Not TraceError(nRes) Then
            Throw New CommonException("SXC_WIAGetOpticalYRes", "Can't retrieve optical Y resolution")
        End If
    End Sub

    Public Sub GetMaxWH(ByRef w As Integer, ByRef h As Integer)
        Dim nRes As Integer

        If m_object = 0 Then
            Throw New EmptyWIAObjectException
        End If

        AddLog("Getting maximal width & height...")
        nRes = WIA_Def.SXC_WIAGetMaxWH(m_object, w, h)
        Debuggi.WriteLine("SXC_WIAGetMaxWH", nRes, False)
        If Not TraceError(nRes) Then
            Throw New CommonException("SXC_WIAGetMaxWH", "Can't retrieve width & height")
        End If
    End Sub

    Public Sub GetHandlingInfo(ByRef pHandling As WIA_Def.WIA_Handling_Information)
        Dim nRes As Integer

        If m_object = 0 Then
            Throw New EmptyWIAObjectException
        End If

        AddLog("Getting handling information...")
        ' The three integer fields of the Sequential struct map one to one, by position, onto the
        ' native structure.
        nRes = WIA_Def.SXC_WIAGetHandlingInfo(m_object, pHandling)
        Debuggi.WriteLine("SXC_WIAGetHandlingInfo", nRes, False)
        If Not TraceError(nRes) Then
            Throw New CommonException("SXC_WIAGetHandlingInfo", "Can't retrieve handling information")
        End If
    End Sub

    Public Sub SelectHandler(ByVal mode As Integer)
        Dim nRes As Integer

        If m_object = 0 Then
            Throw New EmptyWIAObjectException
        End If

        AddLog("Selecting handler...")
        nRes = WIA_Def.SXC_WIASelectHandler(m_object, mode)

        Debuggi.WriteLine("SXC_WIASelectHandler", nRes, False)
        If Not TraceError(nRes) Then
            Throw New CommonException("SXC_WIASelectHandler", "Can't selecting handler")
        End If
    End Sub

    Public Sub SetScanGeometry(ByRef pScanGeom As WIA_Def.WIA_Scan_Geometry)
        Dim nRes As Integer

        If m_object = 0 Then
            Throw New EmptyWIAObjectException
        End If

        AddLog("Setting scanning geometry...")
        ' Passed ByRef, so native code receives a pointer to the caller's struct; the field order
        ' XRes, YRes, XPos, YPos, Width, Height has to match the native layout.
        nRes = WIA_Def.SXC_WIASetScanGeometry(m_object, pScanGeom)
        Debuggi.WriteLine("SXC_WIASetScanGeometry", nRes, False)
        If Not TraceError(nRes) Then
            Throw New CommonException("SXC_WIASetScanGeometry", "Can't setting scanning geometry")
        End If
    End Sub

    ''' <summary>
    ''' Logs a message for the given code and returns False for a negative (error) code. A code
    ''' outside the known WIA_ values leaves ErrorStr empty, so an empty line is logged.
    ''' </summary>
    Public Function TraceError(ByVal hr As Integer) As Boolean
        ' Any non-negative code counts as success: hr = 2 returns True, and hr = -4 returns False
        ' after logging WIA: Invalid Argument.
        Dim bRet As Boolean = (hr >= WIA_Def.WIA_OK)
        Dim ErrorStr As String = ""

        ' WIA_OK returns early, so the success line is its only log entry.
        If hr = WIA_Def.WIA_OK Then
            AddLog("  >>> Operation Successful")
            Return bRet
        ElseIf hr = WIA_Def.WIA_ERR Then
            ErrorStr = "WIA: Unknown Error"
        ElseIf hr = WIA_Def.WIA_ERR_NO_DEV_MAN Then
            ErrorStr = "WIA: Invalid Device Name"
        ElseIf hr = WIA_Def.WIA_ERR_NO_DEV_ITEM Then
            ErrorStr = "WIA: Invalid Device Item"
        ElseIf hr = WIA_Def.WIA_ERR_INVALID_ARG Then
            ErrorStr = "WIA: Invalid Argument"
        End If

        AddLog(ErrorStr)

        Return bRet
    End Function
End Class
