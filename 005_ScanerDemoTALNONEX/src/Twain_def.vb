' Declares the managed side of the xcscan30 native library: result and condition constants,
' power-of-two flag values, packed structures that mirror native layouts, and Declare entry
' points. Every entry point except SXC_CreateTwainObject takes an Int32 twObject as its first
' argument and returns an Int32 status. Values come back through ByRef parameters or
' caller-supplied memory. A Get_Data_Func delegate registered with SXC_SetProc is the route by
' which native code calls back into managed code.
Imports System.Runtime.InteropServices
Imports System
'Twain API enums and structs definitions for 4.0 version
Public Class Twain_Def

    ''' <summary>
    ''' Under CharSet.Ansi each Char in these fixed arrays marshals to one byte, so every array
    ''' sized by this constant takes exactly 34 bytes inline.
    ''' </summary>
    Public Const TWAIN_CHARS_COUNT As Int32 = 34
    ''' <summary>
    ''' When passed to SXC_SetProc the delegate is turned into a native function pointer, so the
    ''' managed instance must stay referenced for as long as native code may call it, otherwise the
    ''' garbage collector can reclaim it.
    ''' </summary>
    Public Delegate Sub Get_Data_Func(ByVal userData As Int32, ByVal pData As IntPtr, ByVal DataSize As Int32)

#Region "Twain conditions code definitions"

    ''' <summary>
    ''' Condition codes run from 0 to 23, but 7 and 8 have no constant in this list.
    ''' </summary>
    Public Const TWCC_SUCCESS As Int32 = 0
    Public Const TWCC_BUMMER As Int32 = 1
    Public Const TWCC_LOWMEMORY As Int32 = 2
    Public Const TWCC_NODS As Int32 = 3
    Public Const TWCC_MAXCONNECTIONS As Int32 = 4
    Public Const TWCC_OPERATIONERROR As Int32 = 5
    Public Const TWCC_BADCAP As Int32 = 6
    Public Const TWCC_BADPROTOCOL As Int32 = 9
    Public Const TWCC_BADVALUE As Int32 = 10
    Public Const TWCC_SEQERROR As Int32 = 11
    Public Const TWCC_BADDEST As Int32 = 12
    Public Const TWCC_CAPUNSUPPORTED As Int32 = 13
    Public Const TWCC_CAPBADOPERATION As Int32 = 14
    Public Const TWCC_CAPSEQERROR As Int32 = 15
    Public Const TWCC_DENIED As Int32 = 16
    Public Const TWCC_FILEEXISTS As Int32 = 17
    Public Const TWCC_FILENOTFOUND As Int32 = 18
    Public Const TWCC_NOTEMPTY As Int32 = 19
    Public Const TWCC_PAPERJAM As Int32 = 20
    Public Const TWCC_PAPERDOUBLEFEED As Int32 = 21
    Public Const TWCC_FILEWRITEERROR As Int32 = 22
    Public Const TWCC_CHECKDEVICEONLINE As Int32 = 23

#End Region

#Region "SXC_xxx functions declarations and results"

    ''' <summary>
    ''' Zero means success and every other value declared here is negative, so a result can be
    ''' checked against Twain_Ok or tested for being below zero.
    ''' </summary>
    Public Const Twain_Ok As Int32 = 0
    Public Const Twain_Err As Int32 = -1
    Public Const Twain_Err_NoDll As Int32 = -2
    Public Const Twain_Err_BadDll As Int32 = -3
    Public Const Twain_Err_NO_DSM As Int32 = -4
    Public Const Twain_Err_NO_DS As Int32 = -5
    Public Const Twain_Err_Canceled As Int32 = -6
    Public Const Twain_Err_Failure As Int32 = -7
    Public Const Twain_Err_InvalidArg As Int32 = -8
    Public Const Twain_Err_SetFailed As Int32 = -9
    Public Const Twain_Err_WrongSeq As Int32 = -10
    Public Const Twain_Err_Unsupported As Int32 = -11
    Public Const Twain_Err_NO_DS_Sel As Int32 = -12

#End Region

#Region "Constants declarations"

    ''' <summary>
    ''' The unit values are distinct powers of two, so several fit in one Int32 mask; for example, 1
    ''' Or 4 = 5 holds inches and picas, and each unit is tested with And.
    ''' </summary>
    Public Const UNITS_INCHES As Int32 = 1
    Public Const UNITS_CENTIMETERS As Int32 = 2
    Public Const UNITS_PICAS As Int32 = 4
    Public Const UNITS_POINTS As Int32 = 8
    Public Const UNITS_TWIPS As Int32 = 16
    Public Const UNITS_PIXELS As Int32 = 32

    ''' <summary>
    ''' Pixel types follow the same power-of-two scheme, so they can be combined into a mask in the
    ''' same way.
    ''' </summary>
    Public Const PT_BW As Int32 = 1
    Public Const PT_GRAY As Int32 = 2
    Public Const PT_RGB As Int32 = 4
    Public Const PT_PALETTE As Int32 = 8

    ''' <summary>
    ''' These are flag bits, not bit counts: BITS_1 through BITS_16 equal their depth, but BITS_24
    ''' is 32 and BITS_32 is 64, so a plain depth number matches these values only up to 16.
    ''' </summary>
    Public Const BITS_1 As Int32 = 1
    Public Const BITS_2 As Int32 = 2
    Public Const BITS_4 As Int32 = 4
    Public Const BITS_8 As Int32 = 8
    Public Const BITS_16 As Int32 = 16
    Public Const BITS_24 As Int32 = 32
    Public Const BITS_32 As Int32 = 64

#End Region

#Region "Structures declarations"

    ''' <summary>
    ''' Pack:=2 caps field alignment at two bytes, so four Int16 fields (8 bytes) plus the 34-byte
    ''' Info array give 42 bytes with no padding.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
    Public Structure TW_VERSION_4
        Dim MajorNum As Int16
        Dim MinorNum As Int16
        Dim Language As Int16
        Dim Country As Int16
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=TWAIN_CHARS_COUNT)> Dim Info As Char()
    End Structure

    ''' <summary>
    ''' With Pack:=2 the offsets are Id 0, Version 4, ProtocolMajor 46, ProtocolMinor 48,
    ''' SupportedGroups 50, and name arrays at 54, 88 and 122, for 156 bytes in all. Default packing
    ''' would move SupportedGroups to 52 and break the match with the native layout.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
    Public Structure TW_IDENTITY_4
        Dim Id As Int32
        Dim Version As TW_VERSION_4
        Dim ProtocolMajor As Int16
        Dim ProtocolMinor As Int16
        Dim SupportedGroups As Int32
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=TWAIN_CHARS_COUNT)> Dim Manufacturer As Char()
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=TWAIN_CHARS_COUNT)> Dim ProductFamily As Char()
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=TWAIN_CHARS_COUNT)> Dim ProductName As Char()
    End Structure

    ''' <summary>
    ''' Four Singles at offsets 0, 4, 8 and 12 make a 16-byte frame, with no padding under any
    ''' packing.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2, CharSet:=CharSet.Ansi)> _
    Public Structure twFrame
        Dim Left As Single
        Dim Top As Single
        Dim Right As Single
        Dim Bottom As Single
    End Structure

#End Region

#Region "SXC_xxx functions declarations"

    ''' <summary>
    ''' Only this entry point takes no twObject. LPStr sends each string as a null-terminated
    ''' single-byte buffer.
    ''' </summary>
    Public Declare Function SXC_CreateTwainObject Lib "xcscan30" (<MarshalAs(UnmanagedType.LPStr)> ByVal key As String, <MarshalAs(UnmanagedType.LPStr)> ByVal DevCode As String) As Int32
    Public Declare Function SXC_DeleteTwainObject Lib "xcscan30" (ByVal twObject As Int32) As Int32
    Public Declare Function SXC_InitTwain Lib "xcscan30" (ByVal twObject As Int32) As Int32
    Public Declare Function SXC_CloseDSM Lib "xcscan30" (ByVal twObject As Int32) As Int32
    Public Declare Function SXC_CloseDS Lib "xcscan30" (ByVal twObject As Int32) As Int32
    Public Declare Function SXC_SelectDefaultSource Lib "xcscan30" (ByVal twObject As Int32) As Int32
    Public Declare Function SXC_SelectSourceGUI Lib "xcscan30" (ByVal twObject As Int32) As Int32
    Public Declare Function SXC_GetNumberOfSources Lib "xcscan30" (ByVal twObject As Int32, ByRef SrcNum As Int32) As Int32
    ''' <summary>
    ''' pIdentities is passed through as a raw pointer, so the caller allocates and frees the
    ''' memory. If it holds one 156-byte TW_IDENTITY_4 per source, 3 sources need 468 bytes, read
    ''' back entry by entry with Marshal.PtrToStructure.
    ''' </summary>
    Public Declare Function SXC_GetSourcesInfo Lib "xcscan30" (ByVal twObject As Int32, ByVal SrcNum As Int32, ByVal pIdentities As IntPtr) As Int32
    ''' <summary>
    ''' ByRef sends a pointer to a marshaled copy of the 156-byte structure.
    ''' </summary>
    Public Declare Function SXC_SelectSourceByIdentity Lib "xcscan30" (ByVal twObject As Int32, ByRef pIdentitie As TW_IDENTITY_4) As Int32
    Public Declare Function SXC_OpenSource Lib "xcscan30" (ByVal twObject As Int32) As Int32
    ''' <summary>
    ''' A Boolean parameter in a Declare marshals by default as a 4-byte Win32 BOOL, so ShowGUI
    ''' arrives as 0 or nonzero.
    ''' </summary>
    Public Declare Function SXC_EnableSource Lib "xcscan30" (ByVal twObject As Int32, ByVal hWndParent As IntPtr, ByVal ShowGUI As Boolean) As Int32
    ''' <summary>
    ''' Each ByRef Boolean is a pointer to a 4-byte BOOL, and any nonzero value the native side
    ''' writes reads back as True.
    ''' </summary>
    Public Declare Function SXC_IsDSMOpened Lib "xcscan30" (ByVal twObject As Int32, ByRef _is As Boolean) As Int32
    Public Declare Function SXC_IsDSOpened Lib "xcscan30" (ByVal twObject As Int32, ByRef _is As Boolean) As Int32
    Public Declare Function SXC_IsDSSelected Lib "xcscan30" (ByVal twObject As Int32, ByRef _is As Boolean) As Int32
    Public Declare Function SXC_IsDSEnabled Lib "xcscan30" (ByVal twObject As Int32, ByRef _is As Boolean) As Int32

    ''' <summary>
    ''' The status comes back through a pointer to a 16-bit value, not the 32-bit width used for the
    ''' other outputs.
    ''' </summary>
    Public Declare Function SXC_GetCurStatus Lib "xcscan30" (ByVal twObject As Int32, ByRef pCurrentStaus As Int16) As Int32
    Public Declare Function SXC_SetProc Lib "xcscan30" (ByVal twObject As Int32, ByVal pProc As Get_Data_Func, ByVal userData As Int32) As Int32
    Public Declare Function SXC_DisableSource Lib "xcscan30" (ByVal twObject As Int32) As Int32

    ''' <summary>
    ''' The three outputs are written through pointers; a Supported value can be tested with And
    ''' against the UNITS_ flags.
    ''' </summary>
    Public Declare Function SXC_GetUnits Lib "xcscan30" (ByVal twObject As Int32, ByRef Supported As Int32, ByRef Current As Int32, ByRef [Def] As Int32) As Int32
    Public Declare Function SXC_SetUnits Lib "xcscan30" (ByVal twObject As Int32, ByVal Units As Int32) As Int32

    Public Declare Function SXC_GetMaxWidth Lib "xcscan30" (ByVal twObject As Int32, ByRef Width_max As Single) As Int32
    Public Declare Function SXC_GetMaxHeight Lib "xcscan30" (ByVal twObject As Int32, ByRef Height_max As Single) As Int32

    Public Declare Function SXC_GetXOpticalRes Lib "xcscan30" (ByVal twObject As Int32, ByRef XOptical_max As Single) As Int32
    Public Declare Function SXC_GetYOpticalRes Lib "xcscan30" (ByVal twObject As Int32, ByRef YOptical_max As Single) As Int32

    ''' <summary>
    ''' Each Info call fills four Singles through pointers, in this order: lower bound, upper bound,
    ''' current and default.
    ''' </summary>
    Public Declare Function SXC_GetXResolutionInfo Lib "xcscan30" (ByVal twObject As Int32, ByRef Min_val As Single, ByRef Max_val As Single, _
                                                             ByRef Current As Single, ByRef [Def] As Single) As Int32
    Public Declare Function SXC_GetYResolutionInfo Lib "xcscan30" (ByVal twObject As Int32, ByRef Min_val As Single, ByRef Max_val As Single, _
                                                             ByRef Current As Single, ByRef [Def] As Single) As Int32
    Public Declare Function SXC_SetXResolution Lib "xcscan30" (ByVal twObject As Int32, ByVal XRes As Single) As Int32
    Public Declare Function SXC_SetYResolution Lib "xcscan30" (ByVal twObject As Int32, ByVal YRes As Single) As Int32

    ''' <summary>
    ''' Both calls pass the frame by pointer; the Get call overwrites the caller's structure in
    ''' place.
    ''' </summary>
    Public Declare Function SXC_SetImageLayout Lib "xcscan30" (ByVal twObject As Int32, ByRef pFrame As twFrame) As Int32
    Public Declare Function SXC_GetImageLayout Lib "xcscan30" (ByVal twObject As Int32, ByRef pFrame As twFrame) As Int32

    ''' <summary>
    ''' This uses the same three-output pattern as SXC_GetUnits, with values comparable to the PT_
    ''' flags.
    ''' </summary>
    Public Declare Function SXC_GetPixelTypeInfo Lib "xcscan30" (ByVal twObject As Int32, ByRef Supported As Int32, ByRef Current As Int32, ByRef [Def] As Int32) As Int32
    Public Declare Function SXC_SetPixelType Lib "xcscan30" (ByVal twObject As Int32, ByVal PixelType As Int32) As Int32

    ''' <summary>
    ''' Supported and Current here are in the BITS_ flag encoding if they follow the constants
    ''' above, where 24-bit is 32.
    ''' </summary>
    Public Declare Function SXC_GetBitsDepth Lib "xcscan30" (ByVal twObject As Int32, ByRef Supported As Int32, ByRef Current As Int32, ByRef [Def] As Int32) As Int32
    Public Declare Function SXC_SetBitsDepth Lib "xcscan30" (ByVal twObject As Int32, ByVal Depth As Int32) As Int32

    ''' <summary>
    ''' hasFeader is read back as a 4-byte BOOL, like the other Boolean outputs.
    ''' </summary>
    Public Declare Function SXC_HasFeeder Lib "xcscan30" (ByVal twObject As Int32, ByRef hasFeader As Boolean) As Int32
    Public Declare Function SXC_SelectFeeder Lib "xcscan30" (ByVal twObject As Int32, ByVal SelFeeder As Boolean) As Int32

    Public Declare Function SXC_SetImageCount Lib "xcscan30" (ByVal twObject As Int32, ByVal imCount As Int32) As Int32
    Public Declare Function SXC_SetShowIndicators Lib "xcscan30" (ByVal twObject As Int32, ByVal Show As Boolean) As Int32


    ''' <summary>
    ''' Brightness and contrast report the same four-value set as the resolution Info calls.
    ''' </summary>
    Public Declare Function SXC_GetBrightness Lib "xcscan30" (ByVal twObject As Int32, ByRef Min_val As Single, ByRef Max_val As Single, _
                                                             ByRef Current As Single, ByRef [Def] As Single) As Int32

    Public Declare Function SXC_GetContrast Lib "xcscan30" (ByVal twObject As Int32, ByRef Min_val As Single, ByRef Max_val As Single, _
                                                             ByRef Current As Single, ByRef [Def] As Single) As Int32


    ''' <summary>
    ''' Each setter sends a single Single by value; the Int32 result is the only sign of whether the
    ''' value was accepted.
    ''' </summary>
    Public Declare Function SXC_SetBrightness Lib "xcscan30" (ByVal twObject As Int32, ByVal Brightness As Single) As Int32
    Public Declare Function SXC_SetContrast Lib "xcscan30" (ByVal twObject As Int32, ByVal Contrast As Single) As Int32

#End Region

End Class
