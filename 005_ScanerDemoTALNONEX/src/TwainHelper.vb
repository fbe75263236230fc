' Wraps a native TWAIN library handle, kept as an Integer in m_object, so that forms can open,
' configure and run a scanner through Twain_Def calls. Most TwainHelper operations follow one
' pattern. They refuse to run while the handle is 0, log a step to the text box, call the native
' function and write its result to Debuggi. The result then goes to TraceError, which logs
' readable text, and the method throws CommonException on a negative code. Setup has a required
' order: InitTwainHelper registers this object with TwainCallbackClass and builds the callback
' delegate, then CreateTwainObject creates the handle, initialises TWAIN and hands that delegate
' to SXC_SetProc. TwainScaner is the IScaner front end: Init builds the helper and subscribes to
' its ScanerMsg event so that completed scans open child forms, while the other commands forward
' to the helper once it exists.
Imports System.Runtime.InteropServices


Public Class TwainHelper
    Inherits ScanerCallbackManager
    Implements System.IDisposable

#Region "VARIABLES"

    ''' <summary>
    ''' Native TWAIN object handle; 0 means no object exists. Most public operations throw
    ''' EmptyTwainObjectException while it is 0, and DeleteTwainObject simply returns.
    ''' </summary>
    Private m_object As Integer
    ''' <summary>
    ''' Target of every AddLog call; stays Nothing when the one-argument constructor is used.
    ''' </summary>
    Private m_log As TextBox
    ''' <summary>
    ''' Parent form handed to m_Caller.CallDemoFunc when the native object is created during
    ''' construction; Nothing with the one-argument constructor.
    ''' </summary>
    Private m_Parent As Form
    Private m_Caller As Caller

#End Region 'VARIABLES

#Region "TWAIN CALLBACK"

    ''' <summary>
    ''' Delegate handed to SXC_SetProc. Holding it in a field keeps it referenced for the lifetime
    ''' of this helper rather than only during that call, which matters because a delegate passed to
    ''' native code is only protected from garbage collection while managed code still references
    ''' it.
    ''' </summary>
    Private m_CallbackFunc As Twain_Def.Get_Data_Func

    ''' <summary>
    ''' Registers this object with TwainCallbackClass and builds the delegate first, because
    ''' CreateTwainObject passes m_CallbackFunc to SXC_SetProc and would otherwise pass Nothing;
    ''' with bInit False the handle stays 0 until CreateTwainObject is called separately.
    ''' </summary>
    Public Sub InitTwainHelper(ByVal bInit As Boolean)

        m_Caller = New Caller(False)

        '::: Initialize TwainCallbackClass with link to current object
        TwainCallbackClass.Init(Me)

        '::: Initialize Callback function for current object
        m_CallbackFunc = New Twain_Def.Get_Data_Func(AddressOf TwainCallbackClass.CallbackFunc)

        ' CreateTwainObject is run through m_Caller.CallDemoFunc together with the parent form
        ' rather than being called directly.
        If bInit Then m_Caller.CallDemoFunc(m_Parent, AddressOf Me.CreateTwainObject)

    End Sub

#End Region 'TWAIN CALLBACK

#Region "INITIALIZATION, CONSTRUCTION, DESTRUCTION"


    ''' <summary>
    ''' Leaves m_log and m_Parent as Nothing, so AddLog and CallDemoFunc receive Nothing for them.
    ''' </summary>
    Public Sub New(ByVal bInit As Boolean)
        InitTwainHelper(bInit)
    End Sub
    ''' <summary>
    ''' The log box and parent are stored before InitTwainHelper because, with bInit True,
    ''' CreateTwainObject logs to m_log and is dispatched with m_Parent during construction.
    ''' </summary>
    Public Sub New(ByVal bInit As Boolean, ByVal parent As Form, ByVal logWnd As TextBox)
        Me.m_log = logWnd
        Me.m_Parent = parent
        InitTwainHelper(bInit)
    End Sub

    ''' <summary>
    ''' Releases the native object if one exists. Zeroing m_object again afterwards means any later
    ''' call on this instance sees no handle and throws EmptyTwainObjectException instead of using a
    ''' deleted one.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        If Me.m_object <> 0 Then
            DeleteTwainObject()
        End If
        Me.m_object = 0
        GC.SuppressFinalize(Me)
    End Sub

#End Region 'INITIALIZATION, CONSTRUCTION, DESTRUCTION

#Region "INITIALIZATION AND DESTRUCTION CALLS"

    ''' <summary>
    ''' Every log line in this class goes through Common.AppendToTextBox with m_log.
    ''' </summary>
    Sub AddLog(ByVal s As String)
        Common.AppendToTextBox(Me.m_log, s)
    End Sub

    ''' <summary>
    ''' Shows the native library's own source-selection dialog; a negative result is logged by
    ''' TraceError and then turned into CommonException.
    ''' </summary>
    Public Sub SelectTwainSourceUI()

        ' Same guard as every operation below: without a handle nothing is logged and no native
        ' call is made.
        If Me.m_object = 0 Then
            Throw New EmptyTwainObjectException
        End If
        Dim error_code As Integer

        Me.AddLog("Select source UI...")
        error_code = Twain_Def.SXC_SelectSourceGUI(Me.m_object)

        Debuggi.WriteLine("SXC_SelectSourceGUI", error_code)

        If Not Me.TraceError(error_code) Then
            Throw New CommonException("SXC_SelectSourceGUI", "Can't select source via UI")
        End If

        Me.AddLog("Source selected succesfuly!")


    End Sub
    ''' <summary>
    ''' Creates the native handle from m_key and m_dev, initialises TWAIN on it and installs the
    ''' callback, in that order. A zero handle throws at once. If SXC_InitTwain fails, the handle is
    ''' deleted before throwing, so m_object never keeps a half-initialised object.
    ''' </summary>
    Public Sub CreateTwainObject()

        Dim error_code As Integer

        Dim m_key As String = "Enter here real unlock key"
        Dim m_dev As String = "Enter here real dev code"

        Me.AddLog("Trying to create TWAIN object:")
        Me.m_object = Twain_Def.SXC_CreateTwainObject(m_key, m_dev)

        Debuggi.WriteLine("SXC_CreateTwainObject", Me.m_object, False)

        ' SXC_CreateTwainObject signals failure with a 0 handle rather than a negative code, so
        ' TraceError is not used for this step.
        If Me.m_object = 0 Then
            Me.AddLog("ERROR")
            Throw New CommonException("SXC_CreateTwainObject", "Can't create TWAIN object")
        End If

        Me.AddLog("SUCCESS")


        '::: Initialize TWAIN 
        Me.AddLog("Initializing TWAIN library...")
        ' Initialisation needs the handle just created, so it cannot run before the check above.
        error_code = Twain_Def.SXC_InitTwain(Me.m_object)

        Debuggi.WriteLine("SXC_InitTwain", Me.m_object, False)

        If Not Me.TraceError(error_code) Then
            Me.DeleteTwainObject()
            Throw New CommonException("SXC_InitTwain", "Can't initialize TWAIN object")
        End If


        '::: Set call back function
        error_code = Twain_Def.SXC_SetProc(Me.m_object, Me.m_CallbackFunc, 0)
        ' The SXC_SetProc result is only written to Debuggi; unlike the steps above it does not go
        ' through TraceError, so a failure here raises no exception and logs nothing.
        Debuggi.WriteLine("SXC_Proc", error_code)

    End Sub
    ''' <summary>
    ''' Returns at once when no handle exists, so calling it again, or from Dispose after Uninit,
    ''' does nothing. The native result is only written to Debuggi, and m_object is cleared whatever
    ''' that result is.
    ''' </summary>
    Public Sub DeleteTwainObject()

        Dim error_code As Integer

        If Me.m_object = 0 Then Return

        error_code = Twain_Def.SXC_DeleteTwainObject(Me.m_object)

        Debuggi.WriteLine("SXC_DeleteTwainObject", error_code, False)

        Me.m_object = 0

    End Sub

#End Region 'INITIALIZATION AND DESTRUCTION CALLS

#Region "INITIALIZATION AND DESTRUCTION CALLS"

    ''' <summary>
    ''' Enables the data source, giving it the parent form's window handle. bShowUI decides whether
    ''' the source shows its own interface: TwainScaner.ScanUI passes True and TwainScaner.Scan
    ''' passes False. The log text reads "using UI" in both cases.
    ''' </summary>
    Public Sub Scan(ByVal Parent As Form, ByVal bShowUI As Boolean)

        If Me.m_object = 0 Then
            Throw New EmptyTwainObjectException
        End If

        Dim error_code As Integer

        Me.AddLog("Start scaning using UI...")
        error_code = Twain_Def.SXC_EnableSource(Me.m_object, Parent.Handle, bShowUI)

        Debuggi.WriteLine("SXC_EnableSource", error_code)

        If Not Me.TraceError(error_code) Then
            Throw New CommonException("SXC_EnableSource", "Can't Enable Source")
        End If

    End Sub

    ''' <summary>
    ''' Opens the currently selected data source, following the same check, call and trace steps as
    ''' the other operations.
    ''' </summary>
    Public Sub OpenSource()

        If Me.m_object = 0 Then
            Throw New EmptyTwainObjectException
        End If

        Dim error_code As Integer

        Me.AddLog("Open Data Source...")
        error_code = Twain_Def.SXC_OpenSource(Me.m_object)

        Debuggi.WriteLine("SXC_OpenSource", error_code)

        If Not Me.TraceError(error_code) Then
            Throw New CommonException("SXC_OpenSource", "Can't open source")
        End If

    End Sub

#End Region 'INITIALIZATION AND DESTRUCTION CALLS

#Region "DEALING WITH SOURCE, SELECTION, CONTROL, ... "

    ''' <summary>
    ''' Logs four yes/no states in a fixed order: manager open, source selected, source open and
    ''' source enabled. The single bOpen variable is reused as the ByRef output of all four queries,
    ''' so each message reflects only the call just made. The first failing query throws and skips
    ''' the rest.
    ''' </summary>
    Public Sub GetDS_Status()

        If Me.m_object = 0 Then
            Throw New EmptyTwainObjectException
        End If

        Dim error_code As Integer
        Dim bOpen As Boolean = False

        Me.AddLog("Is Data Source Manager Opened?   ")
        error_code = Twain_Def.SXC_IsDSMOpened(Me.m_object, bOpen)

        Debuggi.WriteLine("SXC_IsDSMOpened", error_code)

        If Not Me.TraceError(error_code) Then
            Throw New CommonException("SXC_IsDSMOpened", "Can't retrieve manager ""OPEN"" status")
        End If

        If bOpen Then
            Me.AddLog("Opened")
        Else
            Me.AddLog("Not Opened")
        End If

        Me.AddLog("Is Data Source selected?   ")
        error_code = Twain_Def.SXC_IsDSSelected(Me.m_object, bOpen)

        Debuggi.WriteLine("SXC_IsDSSelected", error_code)

        If Not Me.TraceError(error_code) Then
            Throw New CommonException("SXC_IsDSSelected", "Can't retrieve DS ""SELECT"" status")
        End If

        If bOpen Then
            Me.AddLog("Selected")
        Else
            Me.AddLog("Not Selected")
        End If

        Me.AddLog("Is Data Source Opened?   ")
        error_code = Twain_Def.SXC_IsDSOpened(Me.m_object, bOpen)

        Debuggi.WriteLine("SXC_IsDSOpened", error_code)

        If Not Me.TraceError(error_code) Then
            Throw New CommonException("SXC_IsDSOpened", "Can't retrieve DS ""OPEN"" status")
        End If

        If bOpen Then
            Me.AddLog("Opened")
        Else
            Me.AddLog("Not Opened")
        End If

        Me.AddLog("Is Data Source Enabled?   ")
        error_code = Twain_Def.SXC_IsDSEnabled(Me.m_object, bOpen)

        Debuggi.WriteLine("SXC_IsDSEnabled", error_code)

        If Not Me.TraceError(error_code) Then
            Throw New CommonException("SXC_IsDSEnabled", "Can't retrieve DS ""ENABLE"" status")
        End If

        If bOpen Then
            Me.AddLog("Enabled")
        Else
            Me.AddLog("Not Enabled")
        End If


    End Sub
    ''' <summary>
    ''' Asks the native library to select its default data source.
    ''' </summary>
    Public Sub SelectDefaultDS()

        If Me.m_object = 0 Then
            Throw New EmptyTwainObjectException
        End If

        Dim error_code As Integer

        Me.AddLog("Selecting default TWAIN data source...")
        error_code = Twain_Def.SXC_SelectDefaultSource(Me.m_object)

        Debuggi.WriteLine("SXC_SelectDefaultSource", error_code)

        If Not Me.TraceError(error_code) Then
            Throw New CommonException("SXC_SelectDefaultSource", "Can't select default TWAIN source")
        End If

    End Sub

    ''' <summary>
    ''' Returns the source count through SrcNum, which is assigned only after TraceError accepts the
    ''' result; on failure SrcNum keeps the value the caller passed in.
    ''' </summary>
    Public Sub GetNumberOfSources(ByRef SrcNum As Integer)

        If Me.m_object = 0 Then
            Throw New EmptyTwainObjectException
        End If

        Dim error_code As Integer
        Dim TotSources As Integer

        Me.AddLog("Number of sources...")
        error_code = Twain_Def.SXC_GetNumberOfSources(Me.m_object, TotSources)

        Debuggi.WriteLine("SXC_GetNumberOfSources", error_code)

        If Not Me.TraceError(error_code) Then
            Throw New CommonException("SXC_GetNumberOfSources", "Can't retrieve a number of sources")
        End If

        Me.AddLog("Total number os TWAIN sources are: " & TotSources.ToString)
        SrcNum = TotSources

    End Sub

    ''' <summary>
    ''' Reads SrcNum TW_IDENTITY_4 records. It reserves unmanaged memory for them, lets
    ''' SXC_GetSourcesInfo fill it, then copies each record into a managed struct. The block is
    ''' freed before the result code is checked, so it is released even when the call fails, and
    ''' pData is assigned before the possible exception.
    ''' </summary>
    Public Sub GetSoucresInfo(ByVal SrcNum As Integer, ByRef pData() As Twain_Def.TW_IDENTITY_4)

        If Me.m_object = 0 Then
            Throw New EmptyTwainObjectException
        End If

        Dim error_code As Integer
        Dim i As Integer
        Dim basePtr As Long
        Dim ptr As IntPtr
        Dim src As IntPtr

        Dim idents(SrcNum) As Twain_Def.TW_IDENTITY_4
        Dim iLen As Integer
        Me.AddLog("Getting data sources information...")

        ' Each element of the managed array gets its own TW_VERSION_4 before the record size is
        ' measured and the native call is made.
        For i = 0 To SrcNum - 1
            idents(i).Version = New Twain_Def.TW_VERSION_4()
        Next


        ' iLen is the unmanaged size of one record, so the block holds SrcNum records back to
        ' back; for example SrcNum = 3 reserves 3 * iLen bytes.
        iLen = Marshal.SizeOf(idents(0))
        src = Marshal.AllocHGlobal(iLen * SrcNum)
        error_code = Twain_Def.SXC_GetSourcesInfo(Me.m_object, SrcNum, src)


        Debuggi.WriteLine("SXC_GetSourcesInfo", error_code)
        ' Walks the block with a 64-bit address: record 0 is read at src, record 1 at src + iLen
        ' and record 2 at src + 2 * iLen. Long arithmetic keeps full addresses in 64-bit
        ' processes.
        basePtr = src.ToInt64()
        For i = 0 To SrcNum - 1
            ptr = New System.IntPtr(basePtr)
            idents(i) = CType(System.Runtime.InteropServices.Marshal.PtrToStructure(ptr, GetType(Twain_Def.TW_IDENTITY_4)), Twain_Def.TW_IDENTITY_4)
            basePtr = basePtr + iLen
        Next

        ' Release global pointer
        Marshal.FreeHGlobal(src)

        ' pData is handed back before the result is checked, so the caller's array is replaced
        ' even when the exception below is thrown.
        pData = idents

        If Not Me.TraceError(error_code) Then
            Throw New CommonException("SXC_GetSourcesInfo", "Can't retrieve source information")
        End If


    End Sub
    ''' <summary>
    ''' Selects a source by its identity record, such as one returned by GetSoucresInfo; the struct
    ''' is passed ByRef straight to SXC_SelectSourceByIdentity.
    ''' </summary>
    Public Sub SelectSourceByID(ByRef identity As Twain_Def.TW_IDENTITY_4)

        If Me.m_object = 0 Then
            Throw New EmptyTwainObjectException
        End If

        Dim error_code As Integer

        Me.AddLog("Seelcting source by its identity...")
        error_code = Twain_Def.SXC_SelectSourceByIdentity(Me.m_object, identity)
        Debuggi.WriteLine("SXC_SelectSourceByIdentity", error_code)

        If Not Me.TraceError(error_code) Then
            Throw New CommonException("SXC_SelectSourceByIdentity", "Can't select source by identity")
        End If

    End Sub
    ''' <summary>
    ''' Closes the current data source; a failure is logged and then thrown as CommonException.
    ''' </summary>
    Public Sub CloseDS()

        If Me.m_object = 0 Then
            Throw New EmptyTwainObjectException
        End If

        Dim error_code As Integer

        Me.AddLog("Closing current data source...")
        error_code = Twain_Def.SXC_CloseDS(Me.m_object)

        Debuggi.WriteLine("SXC_CloseDS", error_code)

        If Not Me.TraceError(error_code) Then
            Throw New CommonException("SXC_CloseDS", "Can't close surrent data source")
        End If

    End Sub

#End Region 'DEALING WITH SOURCE, SELECTION, CONTROL, ... 

#Region "DEALING WITH CAPABILITIES"

#Region "BIT AND UNITS"

    ''' <summary>
    ''' All three outputs are written by SXC_GetUnits through the ByRef arguments. This method adds
    ''' only the handle check, logging and error tracing.
    ''' </summary>
    Public Sub GetUnits(ByRef Supported As Integer, ByRef Current As Integer, ByRef Def As Integer)
        Dim error_code As Integer

        If Me.m_object = 0 Then
            Throw New EmptyTwainObjectException
        End If


        Me.AddLog("Get units...")
        error_code = Twain_Def.SXC_GetUnits(Me.m_object, Supported, Current, Def)

        Debuggi.WriteLine("SXC_GetUnits", error_code)

        If Not Me.TraceError(error_code) Then
            Throw New CommonException("SXC_GetUnits", "Can't retrieve units")
        End If

    End Sub
    ''' <summary>
    ''' The units value is passed on unchanged; any negative code from the call becomes
    ''' CommonException after TraceError has logged it.
    ''' </summary>
    Public Sub SetUnits(ByVal units As Integer)

        If Me.m_object = 0 Then
            Throw New EmptyTwainObjectException
        End If

        Dim error_code As Integer

        Me.AddLog("Set units...")
        error_code = Twain_Def.SXC_SetUnits(Me.m_object, units)

        Debuggi.WriteLine("SXC_SetUnits", error_code)

        If Not Me.TraceError(error_code) Then
            Throw New CommonException("SXC_SetUnits", "Can't set units")
        End If

    End Sub

#End Region 'BIT AND UNITS

#Region "GET MAX HEIGHT OR WIDTH"

    ''' <summary>
    ''' Maximum width comes back as a Single through the ByRef argument, filled directly by the
    ''' native call.
    ''' </summary>
    Public Sub GetMaxWidth(ByRef mVal As Single)

        If Me.m_object = 0 Then
            Throw New EmptyTwainObjectException
        End If

        Dim error_code As Integer

        Me.AddLog("Get maximum width...")
        error_code = Twain_Def.SXC_GetMaxWidth(Me.m_object, mVal)

        Debuggi.WriteLine("SXC_GetMaxWidth", error_code)

        If Not Me.TraceError(error_code) Then
            Throw New CommonException("SXC_GetMaxWidth", "Can't retrieve maximal width")
        End If

    End Sub
    ''' <summary>
    ''' Mirror of GetMaxWidth; only the native function and the messages differ.
    ''' </summary>
    Public Sub GetMaxHeight(ByRef mVal As Single)

        If Me.m_object = 0 Then
            Throw New EmptyTwainObjectException
        End If

        Dim error_code As Integer

        Me.AddLog("Get maximum height...")
        error_code = Twain_Def.SXC_GetMaxHeight(Me.m_object, mVal)

        Debuggi.WriteLine("SXC_GetMaxHeight", error_code)

        If Not Me.TraceError(error_code) Then
            Throw New CommonException("SXC_GetMaxHeight", "Can't retrieve maximal height")
        End If

    End Sub

#End Region 'GET MAX HEIGHT OR WIDTH

#Region "GET | SET RESOLUTION"

    ''' <summary>
    ''' Optical resolution along X, returned through Val; GetYOpticalRes below is the same for Y.
    ''' </summary>
    Public Sub GetXOpticalRes(ByRef Val As Single)

        If Me.m_object = 0 Then
            Throw New EmptyTwainObjectException
        End If

        Dim error_code As Integer

        Me.AddLog("Get X optical resolution...")
        error_code = Twain_Def.SXC_GetXOpticalRes(Me.m_object, Val)

        Debuggi.WriteLine("SXC_GetXOpticalRes", error_code)

        If Not Me.TraceError(error_code) Then
            Throw New CommonException("SXC_GetXOpticalRes", "Can't retrieve X optical resolution")
        End If

    End Sub
    Public Sub GetYOpticalRes(ByRef Val As Single)

        If Me.m_object = 0 Then
            Throw New EmptyTwainObjectException
        End If

        Dim error_code As Integer

        Me.AddLog("Get Y optical resolution...")
        error_code = Twain_Def.SXC_GetYOpticalRes(Me.m_object, Val)

        Debuggi.WriteLine("SXC_GetYOpticalRes", error_code)

        If Not Me.TraceError(error_code) Then
            Throw New CommonException("SXC_GetYOpticalRes", "Can't retrieve Y optical resolution")
        End If

    End Sub
    ''' <summary>
    ''' One call returns the minimum, maximum, current and default X resolution; GetYResolutionInfo
    ''' differs only in the native function it calls.
    ''' </summary>
    Public Sub GetXResolutionInfo(ByRef Min_val As Single, ByRef Max_val As Single, ByRef Current As Single, ByRef Def As Single)

        If Me.m_object = 0 Then
            Throw New EmptyTwainObjectException
        End If

        Dim error_code As Integer

        Me.AddLog("Get X resolution information...")
        error_code = Twain_Def.SXC_GetXResolutionInfo(Me.m_object, Min_val, Max_val, Current, Def)

        Debuggi.WriteLine("SXC_GetXResolutionInfo", error_code)

        If Not Me.TraceError(error_code) Then
            Throw New CommonException("SXC_GetXResolutionInfo", "Can't retrieve X resolution information")
        End If

    End Sub
    Public Sub GetYResolutionInfo(ByRef Min_val As Single, ByRef Max_val As Single, ByRef Current As Single, ByRef Def As Single)

        If Me.m_object = 0 Then
            Throw New EmptyTwainObjectException
        End If

        Dim error_code As Integer

        Me.AddLog("Get Y resolution information...")
        error_code = Twain_Def.SXC_GetYResolutionInfo(Me.m_object, Min_val, Max_val, Current, Def)

        Debuggi.WriteLine("SXC_GetYResolutionInfo", error_code)

        If Not Me.TraceError(error_code) Then
            Throw New CommonException("SXC_GetYResolutionInfo", "Can't retrieve Y resolution information")
        End If

    End Sub
    ''' <summary>
    ''' Sets X resolution to res; the Y setter below works the same way.
    ''' </summary>
    Public Sub SetXResolution(ByVal res As Single)

        If Me.m_object = 0 Then
            Throw New EmptyTwainObjectException
        End If

        Dim error_code As Integer

        Me.AddLog("Set X resolution...")
        error_code = Twain_Def.SXC_SetXResolution(Me.m_object, res)

        Debuggi.WriteLine("SXC_SetXResolution", error_code)

        If Not Me.TraceError(error_code) Then
            Throw New CommonException("SXC_SetXResolution", "Can't set X resolution")
        End If

    End Sub
    Public Sub SetYResolution(ByVal res As Single)

        If Me.m_object = 0 Then
            Throw New EmptyTwainObjectException
        End If

        Dim error_code As Integer

        Me.AddLog("Set Y resolution...")
        error_code = Twain_Def.SXC_SetYResolution(Me.m_object, res)

        Debuggi.WriteLine("SXC_SetYResolution", error_code)

        If Not Me.TraceError(error_code) Then
            Throw New CommonException("SXC_SetYResolution", "Can't set Y resolution")
        End If

    End Sub

#End Region 'GET | SET RESOLUTION

#Region "DEALING WITH IMAGE LAYOUT"

    ''' <summary>
    ''' The twFrame is passed ByRef and filled by SXC_GetImageLayout.
    ''' </summary>
    Public Sub GetImLayout(ByRef pFrame As Twain_Def.twFrame)

        If Me.m_object = 0 Then
            Throw New EmptyTwainObjectException
        End If

        Dim error_code As Integer

        Me.AddLog("Get Image layout...")
        error_code = Twain_Def.SXC_GetImageLayout(Me.m_object, pFrame)

        Debuggi.WriteLine("SXC_GetImageLayout", error_code)

        If Not Me.TraceError(error_code) Then
            Throw New CommonException("SXC_GetImageLayout", "Can't retrieve image layout")
        End If

    End Sub
    ''' <summary>
    ''' The frame is passed ByRef here too, so anything the native call writes back into it is
    ''' visible to the caller.
    ''' </summary>
    Public Sub SetImLayout(ByRef pFrame As Twain_Def.twFrame)

        If Me.m_object = 0 Then
            Throw New EmptyTwainObjectException
        End If

        Dim error_code As Integer

        Me.AddLog("Set Image layout...")
        error_code = Twain_Def.SXC_SetImageLayout(Me.m_object, pFrame)

        Debuggi.WriteLine("SXC_SetImageLayout", error_code)

        If Not Me.TraceError(error_code) Then
            Throw New CommonException("SXC_SetImageLayout", "Can't set image layout")
        End If

    End Sub

#End Region 'DEALING WITH IMAGE LAYOUT

#Region "BPP and PIXEL TYPE"

    ''' <summary>
    ''' Supported, current and default pixel type come back as Integers through ByRef arguments.
    ''' </summary>
    Public Sub GetPixelTypeInfo(ByRef Supported As Integer, ByRef Current As Integer, ByRef Def As Integer)

        If Me.m_object = 0 Then
            Throw New EmptyTwainObjectException
        End If

        Dim error_code As Integer

        Me.AddLog("Get pixel type information...")
        error_code = Twain_Def.SXC_GetPixelTypeInfo(Me.m_object, Supported, Current, Def)

        Debuggi.WriteLine("SXC_GetPixelTypeInfo", error_code)

        If Not Me.TraceError(error_code) Then
            Throw New CommonException("SXC_GetPixelTypeInfo", "Can't retreive pixel type information")
        End If

    End Sub
    ''' <summary>
    ''' Pixeltype is passed on as given; a negative result throws after logging.
    ''' </summary>
    Public Sub SetPixelType(ByVal Pixeltype As Integer)

        If Me.m_object = 0 Then
            Throw New EmptyTwainObjectException
        End If

        Dim error_code As Integer

        Me.AddLog("Set pixel type ...")
        error_code = Twain_Def.SXC_SetPixelType(Me.m_object, Pixeltype)

        Debuggi.WriteLine("SXC_SetPixelType", error_code)

        If Not Me.TraceError(error_code) Then
            Throw New CommonException("SXC_SetPixelType", "Can't set pixel type")
        End If

    End Sub
    ''' <summary>
    ''' Bit-depth counterpart of GetPixelTypeInfo, with the same three ByRef outputs.
    ''' </summary>
    Public Sub GetBitsDepth(ByRef Supported As Integer, ByRef Current As Integer, ByRef Def As Integer)

        If Me.m_object = 0 Then
            Throw New EmptyTwainObjectException
        End If

        Dim error_code As Integer

        Me.AddLog("Get bpp information...")
        error_code = Twain_Def.SXC_GetBitsDepth(Me.m_object, Supported, Current, Def)

        Debuggi.WriteLine("SXC_GetBitsDepth", error_code)

        If Not Me.TraceError(error_code) Then
            Throw New CommonException("SXC_GetBitsDepth", "Can't retrieve bits depth")
        End If

    End Sub
    ''' <summary>
    ''' Sets the bit depth to bpp, with the same tracing and throw on a negative result.
    ''' </summary>
    Public Sub SetBitsDepth(ByVal bpp As Integer)

        If Me.m_object = 0 Then
            Throw New EmptyTwainObjectException
        End If

        Dim error_code As Integer

        Me.AddLog("Set bits depth...")
        error_code = Twain_Def.SXC_SetBitsDepth(Me.m_object, bpp)

        Debuggi.WriteLine("SXC_SetBitsDepth", error_code)

        If Not Me.TraceError(error_code) Then
            Throw New CommonException("SXC_SetBitsDepth", "Can't set bits depth")
        End If

    End Sub

#End Region 'BPP and PIXEL TYPE

#Region "DEALING WITH FEEDER AND IMAGE COUNT"

    ''' <summary>
    ''' _has receives the feeder flag directly from SXC_HasFeeder.
    ''' </summary>
    Public Sub HasFeeder(ByRef _has As Boolean)

        If Me.m_object = 0 Then
            Throw New EmptyTwainObjectException
        End If

        Dim error_code As Integer

        Me.AddLog("Has scaner feeder?...")
        error_code = Twain_Def.SXC_HasFeeder(Me.m_object, _has)

        Debuggi.WriteLine("SXC_HasFeeder", error_code)

        If Not Me.TraceError(error_code) Then
            Throw New CommonException("SXC_HasFeeder", "Can't determine whether scaner has Feeder")
        End If

    End Sub
    ''' <summary>
    ''' Sel is passed on as given to SXC_SelectFeeder.
    ''' </summary>
    Public Sub SelectFeeder(ByVal Sel As Boolean)

        If Me.m_object = 0 Then
            Throw New EmptyTwainObjectException
        End If

        Dim error_code As Integer

        Me.AddLog("Select feeder...")
        error_code = Twain_Def.SXC_SelectFeeder(Me.m_object, Sel)

        Debuggi.WriteLine("SXC_SelectFeeder", error_code)

        If Not Me.TraceError(error_code) Then
            Throw New CommonException("SXC_SelectFeeder", "Can't select Feeder")
        End If

    End Sub
    ''' <summary>
    ''' imCount is passed on unchanged to the native image-count setter.
    ''' </summary>
    Public Sub SetImageCount(ByVal imCount As Integer)

        If Me.m_object = 0 Then
            Throw New EmptyTwainObjectException
        End If

        Dim error_code As Integer

        Me.AddLog("Set images count...")
        error_code = Twain_Def.SXC_SetImageCount(Me.m_object, imCount)

        Debuggi.WriteLine("SXC_SetImageCount", error_code)

        If Not Me.TraceError(error_code) Then
            Throw New CommonException("SXC_SetImageCount", "Can't set image count")
        End If

    End Sub

#End Region 'DEALING WITH FEEDER AND IMAGE COUNT

#Region "BRIGHTNESS AND CONTRAST"

    ''' <summary>
    ''' Minimum, maximum, current and default brightness in one call; GetContrastInfo below has the
    ''' same shape.
    ''' </summary>
    Public Sub GetBrightnessInfo(ByRef Min_val As Single, ByRef Max_val As Single, ByRef Current As Single, ByRef Def As Single)

        If Me.m_object = 0 Then
            Throw New EmptyTwainObjectException
        End If

        Dim error_code As Integer

        Me.AddLog("Getting Brightness information...")
        error_code = Twain_Def.SXC_GetBrightness(Me.m_object, Min_val, Max_val, Current, Def)

        Debuggi.WriteLine("SXC_GetBrightness", error_code)

        If Not Me.TraceError(error_code) Then
            Throw New CommonException("SXC_GetBrightness", "Can't retrieve brightness")
        End If

    End Sub
    Public Sub GetContrastInfo(ByRef Min_val As Single, ByRef Max_val As Single, ByRef Current As Single, ByRef Def As Single)

        If Me.m_object = 0 Then
            Throw New EmptyTwainObjectException
        End If

        Dim error_code As Integer

        Me.AddLog("Getting contrast information...")
        error_code = Twain_Def.SXC_GetContrast(Me.m_object, Min_val, Max_val, Current, Def)

        Debuggi.WriteLine("SXC_GetContrast", error_code)

        If Not Me.TraceError(error_code) Then
            Throw New CommonException("SXC_GetContrast", "Can't retrieve contrast")
        End If

    End Sub
    ''' <summary>
    ''' Brightness and contrast setters take a single Single value and trace the result like every
    ''' other setter.
    ''' </summary>
    Public Sub SetBrightness(ByVal val As Single)

        If Me.m_object = 0 Then
            Throw New EmptyTwainObjectException
        End If

        Dim error_code As Integer

        Me.AddLog("Set brightness...")
        error_code = Twain_Def.SXC_SetBrightness(Me.m_object, val)

        Debuggi.WriteLine("SXC_SetBrightness", error_code)

        If Not Me.TraceError(error_code) Then
            Throw New CommonException("SXC_SetBrightness", "Can't set brightness")
        End If

    End Sub
    Public Sub SetContrast(ByVal val As Single)

        If Me.m_object = 0 Then
            Throw New EmptyTwainObjectException
        End If

        Dim error_code As Integer

        Me.AddLog("Set contrast...")
        error_code = Twain_Def.SXC_SetContrast(Me.m_object, val)

        Debuggi.WriteLine("SXC_SetContrast", error_code)

        If Not Me.TraceError(error_code) Then
            Throw New CommonException("SXC_SetContrast", "Can't set contrast")
        End If

    End Sub

#End Region 'BRIGHTNESS AND CONTRAST

#End Region 'DEALING WITH CAPABILITIES

#Region "ERRORS PROCESSING"

    ''' <summary>
    ''' Maps a native result to success. Any code of 0 or more counts as success and logs a fixed
    ''' line. A negative code is turned into text by GetErrorText and logged, and False is returned
    ''' so the caller throws. For example, hr = -5 logs the "No Data Source" line followed by the
    ''' last-status line.
    ''' </summary>
    Public Function TraceError(ByVal hr As Integer) As Boolean
        If hr >= 0 Then
            Me.AddLog("  >>> Operation Successful")
            Return True
        End If

        Dim err As String = ""
        GetErrorText(hr, err)
        Me.AddLog(err)

        Return False

    End Function
    ''' <summary>
    ''' Codes -1 to -12 get named messages, and any other code shows its number. Every result ends
    ''' with a line break followed by the TWAIN status text from TraceLastStatus, so one log entry
    ''' carries both.
    ''' </summary>
    Public Sub GetErrorText(ByVal hr As Integer, ByRef err As String)
        Select Case hr

            Case -1
                err = "  >>> 'Twain_Err': General error in TWAIN library"
            Case -2
                err = "  >>> 'Twain_Err_NoDll': there is no TWAIN_32.dll installed in the system"
            Case -3
                err = "  >>> 'Twain_Err_BadDll': TWAIN_32.dll is corrupted and dosen't containe proper functions"
            Case -4
                err = "  >>> 'Twain_Err_NO_DSM': No Data Source Manager"
            Case -5
                err = "  >>> 'Twain_Err_NO_DS': No Data Source"
            Case -6
                err = "  >>> 'Twain_Err_Canceled': Operation canseled by the user"
            Case -7
                err = "  >>> 'Twain_Err_Failure': Operation failed"
            Case -8
                err = "  >>> 'Twain_Err_InvalidArg': Invalid argument"
            Case -9
                err = "  >>> 'Twain_Err_SetFailed': Set capability failed"
            Case -10
                err = "  >>> 'Twain_Err_WrongSeq': Wrong sequanca"
            Case -11
                err = "  >>> 'Twain_Err_Unsupported': Unsupported capability"
            Case -12
                err = "  >>> 'Twain_Err_NO_DS_Sel': No Data Source selected"

            Case Else
                err = "  >>> Unknown Error (code: " & hr.ToString & ")"

        End Select

        ' The line break comes before the status text so that the two appear on separate lines in
        ' the log.
        err &= vbCrLf
        TraceLastStatus(err)


    End Sub
    ''' <summary>
    ''' Appends a description of the status code returned by SXC_GetCurStatus for the current
    ''' handle. The prefix is added before the Select, so status 0 leaves the prefix with nothing
    ''' after it, and unlisted codes such as 7 or 8 get a generic ending. Case order does not matter
    ''' here: 19 and 20 each match only their own text.
    ''' </summary>
    Public Sub TraceLastStatus(ByRef str As String)
        Dim statusCode As Short = 0
        Dim error_code As Integer

        ' Getting last status code recorded
        error_code = Twain_Def.SXC_GetCurStatus(Me.m_object, statusCode)

        Debuggi.WriteLine("SXC_GetStatus", error_code)

        str &= "   >>> Last TWAIN call status is: "

        Select Case statusCode
            Case 1
                str &= "TWCC_BUMMER   -> Failure due to unknown causes"
            Case 2
                str &= "TWCC_LOWMEMORY   -> Not enough memory to perform operation"
            Case 3
                str &= "TWCC_NODS   -> No Data Source"
            Case 4
                str &= "TWCC_MAXCONNECTIONS   -> DS is connected to max possible applications"
            Case 5
                str &= "TWCC_OPERATIONERROR   -> DS or DSM reported error, application shouldn't"
            Case 6
                str &= "TWCC_BADCAP   -> Unknown capability"
            Case 9
                str &= "TWCC_BADPROTOCOL   -> Unrecognized MSG DG DAT combination"
            Case 10
                str &= "TWCC_BADVALUE   -> Data parameter out of range"
            Case 11
                str &= "TWCC_SEQERROR   -> DG DAT MSG out of expected sequence"
            Case 12
                str &= "TWCC_BADDEST   -> Unknown destination Application/Source in DSM_Entry"
            Case 13
                str &= "TWCC_CAPUNSUPPORTED   -> Capability not supported by source"
            Case 14
                str &= "TWCC_CAPBADOPERATION   -> Operation not supported by capability"
            Case 15
                str &= "TWCC_CAPSEQERROR   -> Capability has dependancy on other capability"
            Case 16
                str &= "TWCC_DENIED   -> File System operation is denied (file is protected)"
            Case 17
                str &= "TWCC_FILEEXISTS   -> Operation failed because file already exists"
            Case 18
                str &= "TWCC_FILENOTFOUND   -> File not found"
            Case 20
                str &= "TWCC_PAPERJAM   -> The feeder is jammed"
            Case 19
                str &= "TWCC_NOTEMPTY   -> Operation failed because directory is not empty"
            Case 21
                str &= "TWCC_PAPERDOUBLEFEED   -> The feeder detected multiple pages"
            Case 22
                str &= "TWCC_FILEWRITEERROR   -> Error writing the file (meant for things like disk full conditions)"
            Case 23
                str &= "TWCC_CHECKDEVICEONLINE   -> The device went offline prior to or during this operation"

            Case 0
                Return
            Case Else
                str &= "   -> something unexpectable !?"

        End Select


    End Sub

#End Region 'ERRORS PROCESSING

End Class


''' <summary>
''' Exposes TwainHelper through IScaner for the demo's forms. Init creates the helper, and until
''' then every command stops at ShowErrIfNeed.
''' </summary>
Public Class TwainScaner
    Implements IScaner
    Implements System.IDisposable

    ''' <summary>
    ''' Nothing until Init succeeds; ShowErrIfNeed relies on this to block commands.
    ''' </summary>
    Private m_helper As TwainHelper
    Private m_parent As Form
    Private m_Caller As Caller
    Private m_log As TextBox

    Public Sub New(ByVal logWnd As TextBox, ByVal parent As Form)
        m_Caller = New Caller(False)
        Me.m_parent = parent
        Me.m_log = logWnd
    End Sub

    ''' <summary>
    ''' Disposes the helper if Init created one, which deletes any native handle it still holds.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        If m_helper IsNot Nothing Then
            m_helper.Dispose()
        End If
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Returns True after showing an error box when no helper exists, so callers return early. The
    ''' helper stays non-Nothing after Uninit, so this check does not detect a deleted handle.
    ''' </summary>
    Private Function ShowErrIfNeed() As Boolean
        If m_helper Is Nothing Then
            Common.ErrorBox(m_parent, "You must create TWAIN object before using")
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Constructing the helper with True creates the native object right away. The ScanerMsg
    ''' handler is attached only afterwards, so OnScan sees only events raised after construction.
    ''' If construction throws, m_helper is not assigned and the exception reaches the caller
    ''' unchanged.
    ''' </summary>
    Public Sub Init() Implements IScaner.Init
        Try
            m_helper = New TwainHelper(True, Me.m_parent, Me.m_log)
            AddHandler m_helper.ScanerMsg, New ScanerCallbackManager.ScanerMsgEventHandler(AddressOf OnScan)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the native object through m_Caller but keeps m_helper. Later commands therefore pass
    ''' ShowErrIfNeed and then reach TwainHelper methods that throw EmptyTwainObjectException
    ''' because the handle is 0.
    ''' </summary>
    Public Sub Uninit() Implements IScaner.Uninit
        If ShowErrIfNeed() Then
            Return
        End If
        m_Caller.CallDemoFunc(m_parent, New Caller.DemoFunc(AddressOf m_helper.DeleteTwainObject))
    End Sub

    ''' <summary>
    ''' Commands that wrap a parameterless helper method are dispatched through
    ''' m_Caller.CallDemoFunc with the parent form, like the next four.
    ''' </summary>
    Public Sub SelectDataSourceUI() Implements IScaner.SelectDataSourceUI
        If ShowErrIfNeed() Then
            Return
        End If
        m_Caller.CallDemoFunc(m_parent, New Caller.DemoFunc(AddressOf m_helper.SelectTwainSourceUI))
    End Sub

    Public Sub SelectDefaultDataSource()
        If ShowErrIfNeed() Then
            Return
        End If
        m_Caller.CallDemoFunc(m_parent, New Caller.DemoFunc(AddressOf m_helper.SelectDefaultDS))
    End Sub

    Public Sub OpenDataSource()
        If ShowErrIfNeed() Then
            Return
        End If
        m_Caller.CallDemoFunc(m_parent, New Caller.DemoFunc(AddressOf m_helper.OpenSource))
    End Sub

    Public Sub CloseDataSource()
        If ShowErrIfNeed() Then
            Return
        End If
        m_Caller.CallDemoFunc(m_parent, New Caller.DemoFunc(AddressOf m_helper.CloseDS))
    End Sub

    Public Sub GetOSEStat()
        If ShowErrIfNeed() Then
            Return
        End If
        m_Caller.CallDemoFunc(m_parent, New Caller.DemoFunc(AddressOf m_helper.GetDS_Status))
    End Sub

    ''' <summary>
    ''' frmBrowseDS is given the helper itself and shown modally over the parent; exceptions pass to
    ''' the caller unchanged.
    ''' </summary>
    Public Sub SelectDataSourceByID() Implements IScaner.SelectDataSourceByID
        If ShowErrIfNeed() Then
            Return
        End If
        Try
            Dim frm As New frmBrowseDS(m_helper)
            frm.ShowDialog(Me.m_parent)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Calls the helper directly rather than through m_Caller, so a CommonException from enabling
    ''' the source reaches the caller of ScanUI.
    ''' </summary>
    Public Sub ScanUI() Implements IScaner.ScanUI
        If ShowErrIfNeed() Then
            Return
        End If
        Try
            m_helper.Scan(Me.m_parent, True)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Same as ScanUI except that False asks the source not to show its own interface.
    ''' </summary>
    Public Sub Scan() Implements IScaner.Scan
        If ShowErrIfNeed() Then
            Return
        End If
        Try
            m_helper.Scan(Me.m_parent, False)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Opens an MDI child of the parent form for one scan result, passing the callback's userdata,
    ''' data pointer and size to frmChild.Initialize before showing it.
    ''' </summary>
    Public Sub ShowScanForm(ByVal userdata As Integer, ByVal data As IntPtr, ByVal DataSize As Integer) Implements IScaner.ShowScanForm

        Dim child As New frmChild()
        child.MdiParent = Me.m_parent
        child.Initialize(userdata, data, DataSize)
        child.Show()
    End Sub

    ''' <summary>
    ''' Shows the source count in an info box; helper errors are logged by TraceError and then
    ''' passed on unchanged.
    ''' </summary>
    Public Sub GetNumberOfSources()


        If ShowErrIfNeed() Then
            Return
        End If
        Dim sources As Integer
        Try
            m_helper.GetNumberOfSources(sources)
            Common.InfoBox(m_parent, "Total numbers of TWAIN sources are: " & sources.ToString)
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Handler for the helper's ScanerMsg event. Only Operation_ScanComplete opens a form, and any
    ''' other operation code is ignored.
    ''' </summary>
    Protected Sub OnScan(ByVal sender As Object, ByVal e As ScanerCallbackManager.ScanerCallbackEventArgs)
        Select Case e.op_code
            Case ScanerCallbackManager.ScanerOperation.Operation_ScanComplete
                ShowScanForm(e.userdata, e.data, e.datasize)
        End Select
    End Sub
    ''' <summary>
    ''' Unlike the commands above, this one and CorrectBrightnessContrast catch any exception and
    ''' show its message in an error box instead of passing it on.
    ''' </summary>
    Public Sub GetSetScanOpt()
        If ShowErrIfNeed() Then
            Return
        End If
        Try
            Dim frm As New frmScanOpt(m_helper)
            ' frmScanOpt.Initialize runs before ShowDialog, inside the same Try, so an exception
            ' it raises is shown in the error box and the dialog never opens.
            frm.Initialize()
            frm.ShowDialog(Me.m_parent)
        Catch ex As Exception
            Common.ErrorBox(m_parent, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Opens frmBrightnessContrast on the helper modally; errors are shown to the user rather than
    ''' rethrown.
    ''' </summary>
    Public Sub CorrectBrightnessContrast()
        If ShowErrIfNeed() Then
            Return
        End If
        Try
            Dim frm As New frmBrightnessContrast(m_helper)
            frm.ShowDialog(Me.m_parent)
        Catch ex As Exception
            Common.ErrorBox(m_parent, ex.Message)
        End Try
    End Sub
End Class
 
