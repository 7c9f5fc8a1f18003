' Declares TelraRixToolSDK.dll's entry points for several signature-pad models as Shared P/Invoke
' stubs, one region per export prefix, plus the enums, structures and delegates they share. The
' class keeps no managed state beyond constants. Apart from the AboutBox subs, each declaration
' takes a DEVICE_TYPE_ID first to say which device it addresses. Results come back in three ways:
' as Integer or Boolean codes, through caller-owned buffers such as StringBuilder, tagPACKETS,
' tagPPAXIS and DisplayStringList, or as raw IntPtr text that goes back to the DLL through the
' Free declaration with the same prefix. Callback delegates carry data from the DLL into managed
' code.
Imports System
Imports System.Runtime.InteropServices

''' <summary>
''' This class holds every declaration for TelraRixToolSDK.dll as Shared members, grouped by pad model
''' under each model's own export prefix, with a DEVICE_TYPE_ID first in every device call. Every
''' import states Cdecl because DllImport otherwise assumes Winapi, which is stdcall on x86 and
''' would leave the stack unbalanced after each call. ExactSpelling makes the loader look the name
''' up exactly as written, with no A or W suffix. Because SetLastError is set,
''' Marshal.GetLastWin32Error is meaningful right after a call. The DLL must match the bitness of
''' the process.
''' </summary>
Public Class ImportDll
#Region "黑白触摸屏控制设置参数"
    ''' <summary>
    ''' Selector codes numbered 1 through 8. They have the same Integer type as the nIndex argument
    ''' of the getDeviceInfo declarations, so one of them can be passed there unchanged. The
    ''' getDeviceInfo overload chosen then has to match the kind of data the DLL writes for that
    ''' code.
    ''' </summary>
    Public Const HW_GET_STATUS As Integer = 1
    ''' <summary>
    ''' 2 and 3 sit next to each other, so code that steps through the axis selectors can go from
    ''' HW_GET_AXIS_X to HW_GET_AXIS_Y by adding 1.
    ''' </summary>
    Public Const HW_GET_AXIS_X As Integer = 2
    Public Const HW_GET_AXIS_Y As Integer = 3
    Public Const HW_GET_PRESSURE As Integer = 4
    ''' <summary>
    ''' 5 and 6 follow the pressure selector, and the driver-version selector comes next at 7.
    ''' </summary>
    Public Const HW_GET_VENDOR As Integer = 5
    Public Const HW_GET_PRODUCT As Integer = 6
    Public Const HW_GET_DRV_VER As Integer = 7
    ''' <summary>
    ''' 8 is the highest selector here. A new code added after it would take 9 only if it is written
    ''' out explicitly, because these are separate constants and not an enum.
    ''' </summary>
    Public Const HW_CLOSE As Integer = 8

    ''' <summary>
    ''' Lengths tied to PPL398 identification strings. A StringBuilder passed to the DLL is
    ''' marshalled as a native buffer sized from its Capacity, so the builder for one of these
    ''' strings needs at least this capacity before the call.
    ''' </summary>
    Public Const PPL398_SIGN_API_VERSION_LENGTH As Integer = 8
    ''' <summary>
    ''' 10 characters for a pad ID. The GetHWPadID declarations carry no length argument, so nothing
    ''' in the call tells the DLL how large the buffer is, and the caller's Capacity is the only
    ''' size in play.
    ''' </summary>
    Public Const PPL398_SIGN_API_PAD_ID_LENGTH As Integer = 10
    ''' <summary>
    ''' 32 is more than three times the pad ID length. Under CharSet.Ansi each character takes one
    ''' byte of native buffer, so 32 characters means 32 bytes plus the terminator.
    ''' </summary>
    Public Const PPL398_SIGN_API_ID_BUFFER_LENGTH As Integer = 32

#End Region

#Region "签批板品牌句柄的定义"
    ''' <summary>
    ''' 签批板品牌句柄的定义
    ''' </summary>
    Public Enum DEVICE_TYPE_ID As Integer
        ''' <summary>
        ''' The members after NONE_DEVICE take consecutive values: PPNature_DEVICE is 1,
        ''' PPL398_DEVICE 2 and so on up to PPL1000_DEVICE at 9. These numbers are what the DLL
        ''' receives as deviceID, sent as a 4-byte int because the enum is As Integer. Inserting or
        ''' reordering a member shifts every value after it.
        ''' </summary>
        NONE_DEVICE = 0
        ''' <summary>
        ''' 1. Nothing on the managed side ties an enum member to a region's export prefix, so
        ''' passing another member to a PPNature_ call is not rejected before the DLL sees it.
        ''' </summary>
        PPNature_DEVICE
        ''' <summary>
        ''' 2.
        ''' </summary>
        PPL398_DEVICE
        ''' <summary>
        ''' 3. The enum order is not the order of the regions in the class, so a model's value can't
        ''' be read from where its declarations sit.
        ''' </summary>
        PPLC700_DEVICE
        ''' <summary>
        ''' 4.
        ''' </summary>
        PPE640_DEVICE
        ''' <summary>
        ''' 5.
        ''' </summary>
        PPL500_DEVICE
        ''' <summary>
        ''' 6.
        ''' </summary>
        PPL401F_DEVICE
        ''' <summary>
        ''' 7.
        ''' </summary>
        PPL501F_DEVICE
        ''' <summary>
        ''' 8. W300_HOTKEY at the end of the class is a separate enum whose values start again at 0.
        ''' </summary>
        PPW300_DEVICE
        ''' <summary>
        ''' 9, the last and largest value.
        ''' </summary>
        PPL1000_DEVICE
    End Enum

    ''' <summary>
    ''' Cdecl on the delegate tells the marshaller how native code will call it, so the thunk built
    ''' for a delegate instance cleans up its argument the way the DLL expects. The thunk does not
    ''' keep the delegate alive. A delegate passed only as a call argument can be collected once the
    ''' registering call returns, and a later callback would then jump into freed code. The single
    ''' Integer arrives as 4 bytes on both x86 and x64.
    ''' </summary>
    <UnmanagedFunctionPointer(CallingConvention.Cdecl)>
    Public Delegate Sub SignatureStatusCallback(ByVal lParam As Integer)

    ''' <summary>
    ''' UIntPtr is pointer-sized, so wParam and lParam are 4 bytes in a 32-bit process and 8 in a
    ''' 64-bit one. SignatureStatusCallback's Integer stays 4 bytes either way.
    ''' </summary>
    <UnmanagedFunctionPointer(CallingConvention.Cdecl)>
    Public Delegate Sub NOTIFYREALTIMESIGNDATA(ByVal wParam As UIntPtr, ByVal lParam As UIntPtr)
#End Region

#Region " 触摸板品牌请 calling convention"
    ''' <summary>
    '''触摸板品牌请 calling convention
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPNature_InitialDevice(ByVal deviceID As DEVICE_TYPE_ID, ByVal hWnd As IntPtr) As IntPtr
    End Function


    ''' <summary>
    '''触摸板品牌unInit calling convention
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPNature_UnInitialDevice(ByVal deviceID As DEVICE_TYPE_ID) As Integer
    End Function

    ''' <summary>
    ''' PPNature_InitialDevice takes only a window handle. This is the PPNature declaration that
    ''' accepts the x, y, width and height that the other models' InitialDevice take as arguments.
    ''' All four are signed 4-byte ints, passed in that order after the selector.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPNature_SetCanvasSize(ByVal deviceID As DEVICE_TYPE_ID, ByVal x As Integer, ByVal y As Integer, ByVal nCanvasWidth As Integer, ByVal nCanvasHeight As Integer) As Integer
    End Function

    ''' <summary>
    ''' ByRef IntPtr passes the address of a pointer-sized slot, so the DLL can store 4 bytes there
    ''' in a 32-bit process or 8 in a 64-bit one. Whether the slot then holds a number or an address
    ''' depends on nIndex and can't be seen from the signature.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPNature_getDeviceInfo(ByVal deviceID As DEVICE_TYPE_ID, ByVal nIndex As Integer, ByRef lpOutput As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' This is a second view of the same export, reached through EntryPoint because ExactSpelling
    ''' would otherwise look for an export literally named PPNature_getDeviceInfoPPAXIS. ByRef
    ''' tagPPAXIS passes the address of an 8-byte block, with axMin at offset 0 and axMax at 4,
    ''' which the DLL fills in place.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", EntryPoint:="PPNature_getDeviceInfo", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPNature_getDeviceInfoPPAXIS(ByVal deviceID As DEVICE_TYPE_ID, ByVal nIndex As Integer, ByRef lpOutput As tagPPAXIS) As Integer
    End Function

    ''' <summary>
    ''' This is the third view of the same export. The StringBuilder goes as a pointer to a
    ''' narrow-character buffer sized from its Capacity and is copied back into the builder after
    ''' the call. The nIndex chosen decides which of the three overloads fits what the DLL writes.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", EntryPoint:="PPNature_getDeviceInfo", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPNature_getDeviceInfoString(ByVal deviceID As DEVICE_TYPE_ID, ByVal nIndex As Integer, ByVal lpOutput As Text.StringBuilder) As Integer
    End Function

    ''' <summary>
    ''' Unicode makes ImageName travel as UTF-16. A path such as C:\a.png (8 characters) becomes an
    ''' 18-byte buffer including the 2-byte terminator, and non-ASCII characters in the path
    ''' survive. The Ansi declarations nearby would convert through the system code page instead.
    ''' ulFormat goes as an unsigned 32-bit value and dpi as a signed one.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPNature_SaveDrawingImage(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulFormat As System.UInt32, ByVal ImageName As System.Text.StringBuilder, ByVal dpi As Integer) As Integer
    End Function

    ''' <summary>
    ''' The count is a plain Integer that the marshaller neither checks nor converts, so a negative
    ''' value reaches the caller as is. getPackets below fills exactly one tagPACKETS per call.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPNature_GetTotalPacketsNumber(ByVal deviceID As DEVICE_TYPE_ID) As Integer
    End Function

    ''' <summary>
    ''' ByRef tagPACKETS passes the address of a 20-byte block: four 4-byte Integers (btn, X, Y,
    ''' Press), then bStrokeEnd, which as a Boolean field is marshalled as a 4-byte BOOL. Because of
    ''' that Boolean the structure is not blittable, so the marshaller copies it in before the call
    ''' and back out after it.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPNature_getPackets(ByVal deviceID As DEVICE_TYPE_ID, ByRef InputReport As ImportDll.tagPACKETS) As Integer
    End Function

    ''' <summary>
    ''' The selector is the only argument, and the effect lies entirely inside the DLL. The Integer
    ''' result can be cast to ERROR_ID to give it a name when it is one of that enum's values.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPNature_Clear(ByVal deviceID As DEVICE_TYPE_ID) As Integer
    End Function

    ''' <summary>
    ''' IntPtr instead of String matters here. A String return would make the marshaller copy the
    ''' text and then free the native block with CoTaskMemFree, which clashes with the DLL's own
    ''' release export. The caller copies the text out first, then passes the same pointer to
    ''' PPNature_PacketsBase64EncodeFree once and does not touch it afterwards.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPNature_PacketsBase64Encode(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulFormat As System.UInt32) As IntPtr
    End Function

    ''' <summary>
    ''' Hands the pointer from PPNature_PacketsBase64Encode back to the DLL. No string is marshalled
    ''' here, so the Unicode setting has no effect. After this call the pointer value is stale and
    ''' must not be read or passed in again.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Sub PPNature_PacketsBase64EncodeFree(ByVal deviceID As DEVICE_TYPE_ID, ByVal pMem As IntPtr)
    End Sub

    ''' <summary>
    ''' Both builders travel as UTF-16 buffers and are copied back after the call, so their contents
    ''' afterwards are whatever the DLL left in them. As a sizing example, a 4,000-character
    ''' EncodeStr needs at least 8,002 native bytes including its terminator.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPNature_Base64Decode(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulFormat As System.UInt32, ByVal EncodeStr As System.Text.StringBuilder, ByVal SaveFileStr As System.Text.StringBuilder) As Integer
    End Function

    ''' <summary>
    ''' Same signature as GetTotalPacketsNumber but a separate export. Mixing up the two names
    ''' compiles cleanly, because the types are identical.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPNature_GetTotalDecodePacketsNumber(ByVal deviceID As DEVICE_TYPE_ID) As Integer
    End Function

    ''' <summary>
    ''' lIndex and lGetInkDataType are both signed 4-byte ints, and any value of either reaches the
    ''' DLL unchecked, so range checks belong to the caller. No structure or buffer is filled: the
    ''' single Integer result is everything the call returns.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPNature_GetDecodePacketsData(ByVal deviceID As DEVICE_TYPE_ID, ByVal lIndex As Integer, ByVal lGetInkDataType As Integer) As Integer
    End Function

    ''' <summary>
    ''' The color goes as three separate UInt32 arguments rather than one packed value, each 4
    ''' bytes, in R, G, B order after the selector. Passing a negative VB Integer variable here
    ''' throws OverflowException under VB's default overflow checking, before the DLL is reached.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPNature_SetPenColor(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulR As UInt32, ByVal ulG As UInt32, ByVal ulB As UInt32) As Integer
    End Function

    ''' <summary>
    ''' ulPenID is an unsigned number. The class defines no names for its values, so the number goes
    ''' to the DLL exactly as given.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPNature_SetPenStyle(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulPenID As UInt32) As Integer
    End Function

    ''' <summary>
    ''' The width goes as an unsigned 32-bit value. 0 is not treated specially on the managed side.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPNature_SetPenWidth(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulWidth As UInt32) As Integer
    End Function

    ''' <summary>
    ''' bClipBlank is declared as Integer, not Boolean, so the exact number passed reaches the DLL.
    ''' With Option Strict Off a VB Boolean converts to -1 for True, not 1, which is worth knowing
    ''' if the DLL tests for a particular value. The two margins are unsigned.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPNature_SetSaveCenterImageClip(ByVal deviceID As DEVICE_TYPE_ID, ByVal bClipBlank As Integer, ByVal ulHorMargin As UInt32, ByVal ulVerMargin As UInt32) As Integer
    End Function

    ''' <summary>
    ''' Takes no deviceID and returns nothing, so there is neither a device to choose nor a result
    ''' code to check.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Sub PPNature_AboutBox()
    End Sub

    ''' <summary>
    ''' Returns a pointer to text the DLL allocated, and PPNature_FreeInkPointTime must receive this
    ''' exact pointer. The Ansi setting does not affect an IntPtr result, so the text's character
    ''' width has to be known separately when reading it. Marshal.PtrToStringAnsi returns Nothing
    ''' for IntPtr.Zero.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPNature_GetInkPointTime(ByVal deviceID As DEVICE_TYPE_ID, ByVal lIndex As Integer) As IntPtr
    End Function

    ''' <summary>
    ''' Takes exactly the IntPtr that PPNature_GetInkPointTime returned. After this call that value
    ''' no longer refers to readable text.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Sub PPNature_FreeInkPointTime(ByVal deviceID As DEVICE_TYPE_ID, ByVal pTimeString As IntPtr)
    End Sub

    ''' <summary>
    ''' The argument order differs from SaveDrawingImage: fps comes before the file name here, while
    ''' dpi comes after it there. Because the neighbouring types differ, swapping them is a compile
    ''' error rather than a silent mix-up.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPNature_SaveDrawingVideo(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulFormat As System.UInt32, ByVal fps As Integer, ByVal ImageName As System.Text.StringBuilder) As Integer
    End Function

    ''' <summary>
    ''' bEnable is a Boolean, marshalled by default as a 4-byte BOOL, so True arrives as 1 and False
    ''' as 0. This differs from the Integer flags such as bClipBlank, where a converted True would
    ''' be -1.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPNature_EnableSaveVideoData(ByVal deviceID As DEVICE_TYPE_ID, ByVal bEnable As Boolean) As Integer
    End Function

#End Region

#Region "PPL398"
    ''' <summary>
    '''触摸板品牌请  calling convention
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL398_InitialDevice(ByVal deviceID As DEVICE_TYPE_ID, ByVal hWnd As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal nCanvasWidth As Integer, ByVal nCanvasHeight As Integer) As Boolean
    End Function


    ''' <summary>
    ''' Undoes PPL398_InitialDevice for the selector. InitialDevice reports through a Boolean, while
    ''' this call returns an Integer code.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL398_UnInitialDevice(ByVal deviceID As DEVICE_TYPE_ID) As Integer
    End Function

    ''' <summary>
    ''' Same five-argument shape as PPNature_SetCanvasSize. For PPL398 the canvas rectangle is also
    ''' given to InitialDevice, so this is a second place where it is supplied.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL398_SetCanvasSize(ByVal deviceID As DEVICE_TYPE_ID, ByVal x As Integer, ByVal y As Integer, ByVal nCanvasWidth As Integer, ByVal nCanvasHeight As Integer) As Integer
    End Function

    ''' <summary>
    ''' The slot is pointer-sized. On x64 the DLL may write 8 bytes, and IntPtr matches that width,
    ''' whereas an Integer slot would not.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL398_getDeviceInfo(ByVal deviceID As DEVICE_TYPE_ID, ByVal nIndex As Integer, ByRef lpOutput As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' Same export as PPL398_getDeviceInfo. The separate managed name exists so the output can be
    ''' declared as a tagPPAXIS and filled field by field.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", EntryPoint:="PPL398_getDeviceInfo", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL398_getDeviceInfoPPAXIS(ByVal deviceID As DEVICE_TYPE_ID, ByVal nIndex As Integer, ByRef lpOutput As tagPPAXIS) As Integer
    End Function

    ''' <summary>
    ''' String view of the same export. The call carries no buffer length, so the builder's Capacity
    ''' must already cover the longest text the DLL writes for the nIndex chosen.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", EntryPoint:="PPL398_getDeviceInfo", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL398_getDeviceInfoString(ByVal deviceID As DEVICE_TYPE_ID, ByVal nIndex As Integer, ByVal lpOutput As Text.StringBuilder) As Integer
    End Function

    ''' <summary>
    ''' No length travels with padID, so the builder is sized beforehand.
    ''' PPL398_SIGN_API_PAD_ID_LENGTH (10) is the pad ID length this class defines.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL398_GetHWPadID(ByVal deviceID As DEVICE_TYPE_ID, ByVal padID As Text.StringBuilder) As Integer
    End Function

    ''' <summary>
    ''' bufferLen tells the DLL the real size of buffer and should equal its Capacity. idLen comes
    ''' back ByRef with the length the DLL reports.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL398_GetHWPenID(ByVal deviceID As DEVICE_TYPE_ID, ByVal buffer As Text.StringBuilder, ByVal bufferLen As UInt32, ByRef idLen As UInt32) As Integer
    End Function

    ''' <summary>
    ''' version carries no size argument either. PPL398_SIGN_API_VERSION_LENGTH (8) is the length
    ''' constant defined alongside it.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL398_GetHWVersionID(ByVal deviceID As DEVICE_TYPE_ID, ByVal version As Text.StringBuilder) As Integer
    End Function

    ''' <summary>
    ''' bVal is an Integer sent as is. With Option Strict On, passing a Boolean needs an explicit
    ''' conversion, and CInt(True) yields -1.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL398_DisplayHWVersion(ByVal deviceID As DEVICE_TYPE_ID, ByVal bVal As Integer) As Integer
    End Function

    ''' <summary>
    ''' OpenLed and CloseLed have identical signatures and differ only in the export name. An edit
    ''' that swaps the two names changes behaviour with no compile error.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL398_OpenLed(ByVal deviceID As DEVICE_TYPE_ID) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL398_CloseLed(ByVal deviceID As DEVICE_TYPE_ID) As Integer
    End Function

    ''' <summary>
    ''' Declared like PPNature_GetTotalPacketsNumber, differing only in the PPL398_ export prefix.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL398_GetTotalPacketsNumber(ByVal deviceID As DEVICE_TYPE_ID) As Integer
    End Function

    ''' <summary>
    ''' tagPACKETS has no StructLayout attribute, so it uses VB's default sequential layout. The
    ''' field order btn, X, Y, Press, bStrokeEnd is therefore the native order, and reordering the
    ''' fields changes where the DLL's writes land.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL398_getPackets(ByVal deviceID As DEVICE_TYPE_ID, ByRef InputReport As ImportDll.tagPACKETS) As Integer
    End Function

    ''' <summary>
    ''' Unicode image path with dpi last. dpi is signed, and the marshaller passes a negative value
    ''' through without complaint.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL398_SaveDrawingImage(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulFormat As System.UInt32, ByVal ImageName As System.Text.StringBuilder, ByVal dpi As Integer) As Integer
    End Function

    ''' <summary>
    ''' This registers a SignatureStatusCallback with the DLL. The same delegate instance must stay
    ''' referenced while this registration is in place.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL398_SignatureStatusCallback(ByVal deviceID As DEVICE_TYPE_ID, ByVal pfnStatusCallback As ImportDll.SignatureStatusCallback) As Integer
    End Function


    ''' <summary>
    ''' The Integer result can be read through ERROR_ID. For example, -14 cast to ERROR_ID reads as
    ''' RET_PST_DEVICENOREADY.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL398_Clear(ByVal deviceID As DEVICE_TYPE_ID) As Integer
    End Function

    ''' <summary>
    ''' Same ownership as PPNature_PacketsBase64Encode: the text belongs to the DLL until
    ''' PPL398_PacketsBase64EncodeFree releases it, so a managed copy must be taken before that
    ''' call.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL398_PacketsBase64Encode(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulFormat As System.UInt32) As IntPtr
    End Function

    ''' <summary>
    ''' Takes a pointer from PPL398_PacketsBase64Encode. A pointer from another prefix's encode call
    ''' or from GetInkPointTime belongs to a different release export.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Sub PPL398_PacketsBase64EncodeFree(ByVal deviceID As DEVICE_TYPE_ID, ByVal pMem As IntPtr)
    End Sub


    ''' <summary>
    ''' Both StringBuilders are in/out UTF-16 buffers. Reusing one builder for EncodeStr and
    ''' SaveFileStr would hand the DLL the same memory twice.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL398_Base64Decode(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulFormat As System.UInt32, ByVal EncodeStr As System.Text.StringBuilder, ByVal SaveFileStr As System.Text.StringBuilder) As Integer
    End Function

    ''' <summary>
    ''' A count for the decode side. It is returned as a signed Integer, so a negative result stays
    ''' negative in VB.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL398_GetTotalDecodePacketsNumber(ByVal deviceID As DEVICE_TYPE_ID) As Integer
    End Function

    ''' <summary>
    ''' Any signed lIndex reaches the DLL as given, so keeping it in range is the caller's job.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL398_GetDecodePacketsData(ByVal deviceID As DEVICE_TYPE_ID, ByVal lIndex As Integer, ByVal lGetInkDataType As Integer) As Integer
    End Function


    ''' <summary>
    ''' R, G and B are separate UInt32 values, each 4 bytes wide.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL398_SetPenColor(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulR As UInt32, ByVal ulG As UInt32, ByVal ulB As UInt32) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL398_SetPenStyle(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulPenID As UInt32) As Integer
    End Function

    ''' <summary>
    ''' CertPathOut is a UTF-16 buffer, and despite the Out in its name it is marshalled in both
    ''' directions, like every StringBuilder by default. nIndex is a plain signed Integer.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL398_ReadDeviceData(ByVal deviceID As DEVICE_TYPE_ID, ByVal CertPathOut As Text.StringBuilder, ByVal nIndex As Integer) As Integer
    End Function

    ''' <summary>
    ''' Same parameters as PPL398_ReadDeviceData. Because a builder's contents travel both ways,
    ''' reusing one builder after a Read call sends whatever Read left in it.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL398_SaveDeviceData(ByVal deviceID As DEVICE_TYPE_ID, ByVal CertPathOut As Text.StringBuilder, ByVal nIndex As Integer) As Integer
    End Function

    ''' <summary>
    ''' Has no string argument, so the Unicode setting changes nothing in how this call is
    ''' marshalled.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL398_ClearDeviceData(ByVal deviceID As DEVICE_TYPE_ID, ByVal nIndex As Integer) As Integer
    End Function

    ''' <summary>
    ''' One signed flag and two unsigned margins, 12 bytes of arguments after the selector, just as
    ''' in the PPNature version.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL398_SetSaveCenterImageClip(ByVal deviceID As DEVICE_TYPE_ID, ByVal bClipBlank As Integer, ByVal ulHorMargin As UInt32, ByVal ulVerMargin As UInt32) As Integer
    End Function

    ''' <summary>
    ''' Takes no deviceID, so the call does not depend on which model is selected.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Sub PPL398_AboutBox()
    End Sub

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL398_SetPenWidth(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulWidth As UInt32) As Integer
    End Function

    ''' <summary>
    ''' Returns a DLL-owned pointer that goes back through PPL398_FreeInkPointTime once its text has
    ''' been copied out.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL398_GetInkPointTime(ByVal deviceID As DEVICE_TYPE_ID, ByVal lIndex As Integer) As IntPtr
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Sub PPL398_FreeInkPointTime(ByVal deviceID As DEVICE_TYPE_ID, ByVal pTimeString As IntPtr)
    End Sub

    ''' <summary>
    ''' Registers a NOTIFYREALTIMESIGNDATA, whose two UIntPtr arguments widen to 8 bytes each in a
    ''' 64-bit process. The marshaller builds the native thunk from the very delegate object passed
    ''' here, so that object, not merely an equal delegate, is what has to stay reachable.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL398_RealTimeSignatureDataCallback(ByVal deviceID As DEVICE_TYPE_ID, ByVal pfnRealTimeSignDataCallback As ImportDll.NOTIFYREALTIMESIGNDATA) As Integer
    End Function

    ''' <summary>
    ''' fps is a signed Integer sent before the Unicode file name.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL398_SaveDrawingVideo(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulFormat As System.UInt32, ByVal fps As Integer, ByVal ImageName As System.Text.StringBuilder) As Integer
    End Function

    ''' <summary>
    ''' True arrives as a 4-byte 1 and False as 0.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL398_EnableSaveVideoData(ByVal deviceID As DEVICE_TYPE_ID, ByVal bEnable As Boolean) As Integer
    End Function


#End Region

#Region "PPL500"
    ''' <summary>
    '''触摸板品牌请  calling convention
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL500_InitialDevice(ByVal deviceID As DEVICE_TYPE_ID, ByVal hWnd As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal nCanvasWidth As Integer, ByVal nCanvasHeight As Integer) As Boolean
    End Function


    ''' <summary>
    ''' Undoes PPL500_InitialDevice, whose result is a Boolean rather than this Integer code.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL500_UnInitialDevice(ByVal deviceID As DEVICE_TYPE_ID) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL500_SetCanvasSize(ByVal deviceID As DEVICE_TYPE_ID, ByVal x As Integer, ByVal y As Integer, ByVal nCanvasWidth As Integer, ByVal nCanvasHeight As Integer) As Integer
    End Function

    ''' <summary>
    ''' Pointer-sized output slot, written by the DLL in place.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL500_getDeviceInfo(ByVal deviceID As DEVICE_TYPE_ID, ByVal nIndex As Integer, ByRef lpOutput As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' The PPAXIS view of PPL500_getDeviceInfo. tagPPAXIS relies on VB's default sequential layout:
    ''' axMin first, then axMax, 8 bytes in all.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", EntryPoint:="PPL500_getDeviceInfo", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL500_getDeviceInfoPPAXIS(ByVal deviceID As DEVICE_TYPE_ID, ByVal nIndex As Integer, ByRef lpOutput As tagPPAXIS) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", EntryPoint:="PPL500_getDeviceInfo", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL500_getDeviceInfoString(ByVal deviceID As DEVICE_TYPE_ID, ByVal nIndex As Integer, ByVal lpOutput As Text.StringBuilder) As Integer
    End Function

    ''' <summary>
    ''' The builder's Capacity is the only buffer size the DLL can rely on, since no length argument
    ''' is passed.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL500_GetHWPadID(ByVal deviceID As DEVICE_TYPE_ID, ByVal padID As Text.StringBuilder) As Integer
    End Function

    ''' <summary>
    ''' Explicit buffer and length pair. idLen is ByRef, so the DLL writes a UInt32 back into the
    ''' caller's variable.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL500_GetHWPenID(ByVal deviceID As DEVICE_TYPE_ID, ByVal buffer As Text.StringBuilder, ByVal bufferLen As UInt32, ByRef idLen As UInt32) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL500_GetHWVersionID(ByVal deviceID As DEVICE_TYPE_ID, ByVal version As Text.StringBuilder) As Integer
    End Function

    ''' <summary>
    ''' bVal is an Integer, not a Boolean, so the number given is passed unchanged.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL500_DisplayHWVersion(ByVal deviceID As DEVICE_TYPE_ID, ByVal bVal As Integer) As Integer
    End Function

    ''' <summary>
    ''' Same pair pattern as PPL398's LED calls: identical signatures, different export names.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL500_OpenLed(ByVal deviceID As DEVICE_TYPE_ID) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL500_CloseLed(ByVal deviceID As DEVICE_TYPE_ID) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL500_GetTotalPacketsNumber(ByVal deviceID As DEVICE_TYPE_ID) As Integer
    End Function

    ''' <summary>
    ''' One tagPACKETS per call, copied in and back out because of its Boolean field.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL500_getPackets(ByVal deviceID As DEVICE_TYPE_ID, ByRef InputReport As ImportDll.tagPACKETS) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL500_SaveDrawingImage(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulFormat As System.UInt32, ByVal ImageName As System.Text.StringBuilder, ByVal dpi As Integer) As Integer
    End Function

    ''' <summary>
    ''' Registers a status callback for the PPL500 selector. Each prefix has its own registration
    ''' export, so registering through one prefix does not register through another.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL500_SignatureStatusCallback(ByVal deviceID As DEVICE_TYPE_ID, ByVal pfnStatusCallback As ImportDll.SignatureStatusCallback) As Integer
    End Function


    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL500_Clear(ByVal deviceID As DEVICE_TYPE_ID) As Integer
    End Function

    ''' <summary>
    ''' The returned text stays in DLL memory until PPL500_PacketsBase64EncodeFree receives the
    ''' pointer.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL500_PacketsBase64Encode(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulFormat As System.UInt32) As IntPtr
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Sub PPL500_PacketsBase64EncodeFree(ByVal deviceID As DEVICE_TYPE_ID, ByVal pMem As IntPtr)
    End Sub


    ''' <summary>
    ''' Unicode buffers for both strings. Each character costs two native bytes.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL500_Base64Decode(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulFormat As System.UInt32, ByVal EncodeStr As System.Text.StringBuilder, ByVal SaveFileStr As System.Text.StringBuilder) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL500_GetTotalDecodePacketsNumber(ByVal deviceID As DEVICE_TYPE_ID) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL500_GetDecodePacketsData(ByVal deviceID As DEVICE_TYPE_ID, ByVal lIndex As Integer, ByVal lGetInkDataType As Integer) As Integer
    End Function


    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL500_SetPenColor(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulR As UInt32, ByVal ulG As UInt32, ByVal ulB As UInt32) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL500_SetPenStyle(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulPenID As UInt32) As Integer
    End Function

    ''' <summary>
    ''' UTF-16 buffer passed in both directions, with nIndex as a signed int.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL500_ReadDeviceData(ByVal deviceID As DEVICE_TYPE_ID, ByVal CertPathOut As Text.StringBuilder, ByVal nIndex As Integer) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL500_SaveDeviceData(ByVal deviceID As DEVICE_TYPE_ID, ByVal CertPathOut As Text.StringBuilder, ByVal nIndex As Integer) As Integer
    End Function

    ''' <summary>
    ''' No string argument, so CharSet does not affect this call.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL500_ClearDeviceData(ByVal deviceID As DEVICE_TYPE_ID, ByVal nIndex As Integer) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL500_SetSaveCenterImageClip(ByVal deviceID As DEVICE_TYPE_ID, ByVal bClipBlank As Integer, ByVal ulHorMargin As UInt32, ByVal ulVerMargin As UInt32) As Integer
    End Function

    ''' <summary>
    ''' Parameterless sub with no result to check.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Sub PPL500_AboutBox()
    End Sub

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL500_SetPenWidth(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulWidth As UInt32) As Integer
    End Function

    ''' <summary>
    ''' IntPtr result. The matching release is PPL500_FreeInkPointTime.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL500_GetInkPointTime(ByVal deviceID As DEVICE_TYPE_ID, ByVal lIndex As Integer) As IntPtr
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Sub PPL500_FreeInkPointTime(ByVal deviceID As DEVICE_TYPE_ID, ByVal pTimeString As IntPtr)
    End Sub

    ''' <summary>
    ''' Registers the real-time delegate. Its UIntPtr arguments are pointer-sized, unlike the single
    ''' Integer of SignatureStatusCallback.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL500_RealTimeSignatureDataCallback(ByVal deviceID As DEVICE_TYPE_ID, ByVal pfnRealTimeSignDataCallback As ImportDll.NOTIFYREALTIMESIGNDATA) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL500_SaveDrawingVideo(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulFormat As System.UInt32, ByVal fps As Integer, ByVal ImageName As System.Text.StringBuilder) As Integer
    End Function

    ''' <summary>
    ''' The Boolean becomes a 4-byte BOOL.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL500_EnableSaveVideoData(ByVal deviceID As DEVICE_TYPE_ID, ByVal bEnable As Boolean) As Integer
    End Function
#End Region

#Region "PPL501F"
    ''' <summary>
    '''触摸板品牌请  calling convention
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Sub PPL501F_AboutBox()
    End Sub

    ''' <summary>
    ''' This region opens with PPL501F_AboutBox and continues with InitialDevice. The region's order
    ''' has no effect on binding, since each stub is resolved by its export name.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL501F_InitialDevice(ByVal deviceID As DEVICE_TYPE_ID, ByVal hWnd As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal nCanvasWidth As Integer, ByVal nCanvasHeight As Integer) As Boolean
    End Function

    ''' <summary>
    ''' Integer result, in contrast to InitialDevice's Boolean.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL501F_UnInitialDevice(ByVal deviceID As DEVICE_TYPE_ID) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL501F_SetPenColor(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulR As UInt32, ByVal ulG As UInt32, ByVal ulB As UInt32) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL501F_SetPenStyle(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulPenID As UInt32) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL501F_Clear(ByVal deviceID As DEVICE_TYPE_ID) As Integer
    End Function

    ''' <summary>
    ''' DLL-owned Base64 text that goes back through PPL501F_PacketsBase64EncodeFree.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL501F_PacketsBase64Encode(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulFormat As System.UInt32) As IntPtr
    End Function

    ''' <summary>
    ''' Release call for the encode pointer. It takes no strings, so Unicode has no effect.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Sub PPL501F_PacketsBase64EncodeFree(ByVal deviceID As DEVICE_TYPE_ID, ByVal pMem As IntPtr)
    End Sub

    ''' <summary>
    ''' Two UTF-16 in/out buffers after the unsigned format number.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL501F_Base64Decode(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulFormat As System.UInt32, ByVal EncodeStr As System.Text.StringBuilder, ByVal SaveFileStr As System.Text.StringBuilder) As Integer
    End Function

    ''' <summary>
    ''' Both index arguments are signed 4-byte ints, passed unchecked.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL501F_GetDecodePacketsData(ByVal deviceID As DEVICE_TYPE_ID, ByVal lIndex As Integer, ByVal lGetInkDataType As Integer) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL501F_GetTotalDecodePacketsNumber(ByVal deviceID As DEVICE_TYPE_ID) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL501F_GetTotalPacketsNumber(ByVal deviceID As DEVICE_TYPE_ID) As Integer
    End Function

    ''' <summary>
    ''' The Integer flag is sent as given, and the two margins as UInt32.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL501F_SetSaveCenterImageClip(ByVal deviceID As DEVICE_TYPE_ID, ByVal bClipBlank As Integer, ByVal ulHorMargin As UInt32, ByVal ulVerMargin As UInt32) As Integer
    End Function

    ''' <summary>
    ''' The file name travels as UTF-16, and dpi follows it.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL501F_SaveDrawingImage(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulFormat As System.UInt32, ByVal ImageName As System.Text.StringBuilder, ByVal dpi As Integer) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL501F_SaveDrawingVideo(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulFormat As System.UInt32, ByVal fps As Integer, ByVal ImageName As System.Text.StringBuilder) As Integer
    End Function

    ''' <summary>
    ''' Fills one 20-byte tagPACKETS per call.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL501F_getPackets(ByVal deviceID As DEVICE_TYPE_ID, ByRef InputReport As ImportDll.tagPACKETS) As Integer
    End Function

    ''' <summary>
    ''' CertPathOut is in/out even though its name says Out.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL501F_SaveDeviceData(ByVal deviceID As DEVICE_TYPE_ID, ByVal CertPathOut As Text.StringBuilder, ByVal nIndex As Integer) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL501F_ReadDeviceData(ByVal deviceID As DEVICE_TYPE_ID, ByVal CertPathOut As Text.StringBuilder, ByVal nIndex As Integer) As Integer
    End Function

    ''' <summary>
    ''' Pointer-sized output slot, 8 bytes on x64.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL501F_getDeviceInfo(ByVal deviceID As DEVICE_TYPE_ID, ByVal nIndex As Integer, ByRef lpOutput As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' PPAXIS view of the same export, reached through EntryPoint.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", EntryPoint:="PPL501F_getDeviceInfo", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL501F_getDeviceInfoPPAXIS(ByVal deviceID As DEVICE_TYPE_ID, ByVal nIndex As Integer, ByRef lpOutput As tagPPAXIS) As Integer
    End Function

    ''' <summary>
    ''' String view. Capacity must cover the DLL's text for the nIndex chosen.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", EntryPoint:="PPL501F_getDeviceInfo", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL501F_getDeviceInfoString(ByVal deviceID As DEVICE_TYPE_ID, ByVal nIndex As Integer, ByVal lpOutput As Text.StringBuilder) As Integer
    End Function

    ''' <summary>
    ''' The registered delegate instance has to outlive the registration, for the reason noted at
    ''' SignatureStatusCallback's declaration.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL501F_SignatureStatusCallback(ByVal deviceID As DEVICE_TYPE_ID, ByVal pfnStatusCallback As ImportDll.SignatureStatusCallback) As Integer
    End Function

    ''' <summary>
    ''' bufferLen travels by value and idLen by reference. The two are separate numbers, so the one
    ''' the DLL writes back need not equal the one sent.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL501F_GetHWPenID(ByVal deviceID As DEVICE_TYPE_ID, ByVal buffer As Text.StringBuilder, ByVal bufferLen As UInt32, ByRef idLen As UInt32) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL501F_GetHWVersionID(ByVal deviceID As DEVICE_TYPE_ID, ByVal version As Text.StringBuilder) As Integer
    End Function

    ''' <summary>
    ''' No length argument: size the builder beforehand.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL501F_GetHWPadID(ByVal deviceID As DEVICE_TYPE_ID, ByVal padID As Text.StringBuilder) As Integer
    End Function

    ''' <summary>
    ''' No strings, so CharSet does not matter here.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL501F_ClearDeviceData(ByVal deviceID As DEVICE_TYPE_ID, ByVal nIndex As Integer) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL501F_SetPenWidth(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulWidth As UInt32) As Integer
    End Function

    ''' <summary>
    ''' IntPtr result, released through PPL501F_FreeInkPointTime.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL501F_GetInkPointTime(ByVal deviceID As DEVICE_TYPE_ID, ByVal lIndex As Integer) As IntPtr
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Sub PPL501F_FreeInkPointTime(ByVal deviceID As DEVICE_TYPE_ID, ByVal pTimeString As IntPtr)
    End Sub

    ''' <summary>
    ''' UIntPtr callback arguments follow the process bitness.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL501F_RealTimeSignatureDataCallback(ByVal deviceID As DEVICE_TYPE_ID, ByVal pfnRealTimeSignDataCallback As ImportDll.NOTIFYREALTIMESIGNDATA) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL501F_EnableSaveVideoData(ByVal deviceID As DEVICE_TYPE_ID, ByVal bEnable As Boolean) As Integer
    End Function

    ''' <summary>
    ''' Takes its own hWnd plus a left, top, width, height rectangle, four signed ints in that
    ''' order. This is the same shape as the canvas arguments of InitialDevice, but with a separate
    ''' window handle.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL501F_SetDisplayedFPImageAt(ByVal deviceID As DEVICE_TYPE_ID, ByVal hWnd As IntPtr, ByVal lFPLeft As Integer, ByVal lFPTop As Integer, ByVal lFPWidth As Integer, ByVal lFPHeight As Integer) As Integer
    End Function

    ''' <summary>
    ''' Returns an IntPtr to DLL-owned text. nImageType is a plain Integer and bFPImageOnly a 4-byte
    ''' BOOL. This pointer has its own release export, PPL501F_FreeFPImageBase64Data, separate from
    ''' the one for packet encoding.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL501F_GetFPImageBase64Data(ByVal deviceID As DEVICE_TYPE_ID, ByVal nImageType As Integer, ByVal bFPImageOnly As Boolean) As IntPtr
    End Function

    ''' <summary>
    ''' Releases the pointer from PPL501F_GetFPImageBase64Data. After this call that value must not
    ''' be read.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Sub PPL501F_FreeFPImageBase64Data(ByVal deviceID As DEVICE_TYPE_ID, ByVal pMem As IntPtr)
    End Sub

    ''' <summary>
    ''' The Boolean becomes a 4-byte BOOL, 1 for True.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL501F_EnableCaptureFPImage(ByVal deviceID As DEVICE_TYPE_ID, ByVal bEnable As Boolean) As Integer
    End Function
#End Region

#Region "PPW300"
    ''' <summary>
    '''触摸板品牌请  calling convention
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPW300_InitialDevice(ByVal deviceID As DEVICE_TYPE_ID, ByVal hWnd As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal nCanvasWidth As Integer, ByVal nCanvasHeight As Integer) As Boolean
    End Function

    ''' <summary>
    ''' Integer result, in contrast to PPW300_InitialDevice's Boolean.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPW300_UnInitialDevice(ByVal deviceID As DEVICE_TYPE_ID) As Integer
    End Function

    ''' <summary>
    ''' No device selector and no result.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Sub PPW300_AboutBox()
    End Sub

    ''' <summary>
    ''' Three UInt32 components in R, G, B order.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPW300_SetPenColor(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulR As UInt32, ByVal ulG As UInt32, ByVal ulB As UInt32) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPW300_SetPenStyle(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulPenID As UInt32) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPW300_Clear(ByVal deviceID As DEVICE_TYPE_ID) As Integer
    End Function

    ''' <summary>
    ''' DLL-owned result that goes back through PPW300_PacketsBase64EncodeFree.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPW300_PacketsBase64Encode(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulFormat As System.UInt32) As IntPtr
    End Function

    ''' <summary>
    ''' Release call: exactly one call per pointer returned by PPW300_PacketsBase64Encode.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Sub PPW300_PacketsBase64EncodeFree(ByVal deviceID As DEVICE_TYPE_ID, ByVal pMem As IntPtr)
    End Sub

    ''' <summary>
    ''' Both builders are UTF-16 and marshalled in both directions.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPW300_Base64Decode(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulFormat As System.UInt32, ByVal EncodeStr As System.Text.StringBuilder, ByVal SaveFileStr As System.Text.StringBuilder) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPW300_GetDecodePacketsData(ByVal deviceID As DEVICE_TYPE_ID, ByVal lIndex As Integer, ByVal lGetInkDataType As Integer) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPW300_GetTotalDecodePacketsNumber(ByVal deviceID As DEVICE_TYPE_ID) As Integer
    End Function

    ''' <summary>
    ''' Signed Integer count for live packets, distinct from the decode count just above.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPW300_GetTotalPacketsNumber(ByVal deviceID As DEVICE_TYPE_ID) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPW300_SetSaveCenterImageClip(ByVal deviceID As DEVICE_TYPE_ID, ByVal bClipBlank As Integer, ByVal ulHorMargin As UInt32, ByVal ulVerMargin As UInt32) As Integer
    End Function

    ''' <summary>
    ''' Unicode path with the dpi last.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPW300_SaveDrawingImage(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulFormat As System.UInt32, ByVal ImageName As System.Text.StringBuilder, ByVal dpi As Integer) As Integer
    End Function

    ''' <summary>
    ''' One tagPACKETS per call, 20 bytes native.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPW300_getPackets(ByVal deviceID As DEVICE_TYPE_ID, ByRef InputReport As ImportDll.tagPACKETS) As Integer
    End Function

    ''' <summary>
    ''' The text pointer returned here goes to PPW300_FreeInkPointTime.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPW300_GetInkPointTime(ByVal deviceID As DEVICE_TYPE_ID, ByVal lIndex As Integer) As IntPtr
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Sub PPW300_FreeInkPointTime(ByVal deviceID As DEVICE_TYPE_ID, ByVal pTimeString As IntPtr)
    End Sub

    ''' <summary>
    ''' ByRef IntPtr output, pointer-sized.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPW300_getDeviceInfo(ByVal deviceID As DEVICE_TYPE_ID, ByVal nIndex As Integer, ByRef lpOutput As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' PPAXIS view, 8 bytes filled in place.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", EntryPoint:="PPW300_getDeviceInfo", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPW300_getDeviceInfoPPAXIS(ByVal deviceID As DEVICE_TYPE_ID, ByVal nIndex As Integer, ByRef lpOutput As tagPPAXIS) As Integer
    End Function

    ''' <summary>
    ''' String view, with no length argument.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", EntryPoint:="PPW300_getDeviceInfo", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPW300_getDeviceInfoString(ByVal deviceID As DEVICE_TYPE_ID, ByVal nIndex As Integer, ByVal lpOutput As Text.StringBuilder) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPW300_SetPenWidth(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulWidth As UInt32) As Integer
    End Function
    ''' <summary>
    ''' fps comes before the file name, unlike dpi in SaveDrawingImage.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPW300_SaveDrawingVideo(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulFormat As System.UInt32, ByVal fps As Integer, ByVal ImageName As System.Text.StringBuilder) As Integer
    End Function

    ''' <summary>
    ''' The Boolean becomes a 4-byte BOOL.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPW300_EnableSaveVideoData(ByVal deviceID As DEVICE_TYPE_ID, ByVal bEnable As Boolean) As Integer
    End Function

    ''' <summary>
    ''' The status delegate passed here has to stay reachable while it is registered.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPW300_SignatureStatusCallback(ByVal deviceID As DEVICE_TYPE_ID, ByVal pfnStatusCallback As ImportDll.SignatureStatusCallback) As Integer
    End Function

    ''' <summary>
    ''' PPW300 registers both callback kinds. Each delegate instance needs its own reference kept
    ''' alive.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPW300_RealTimeSignatureDataCallback(ByVal deviceID As DEVICE_TYPE_ID, ByVal pfnRealTimeSignDataCallback As ImportDll.NOTIFYREALTIMESIGNDATA) As Integer
    End Function
#End Region

#Region "PPL1000"
    ''' <summary>
    ''' Boolean result, marshalled from a 4-byte BOOL where any nonzero value becomes True.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL1000_InitialDevice(ByVal deviceID As DEVICE_TYPE_ID, ByVal hWnd As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal nCanvasWidth As Integer, ByVal nCanvasHeight As Integer) As Boolean
    End Function

    ''' <summary>
    ''' Integer code that can be cast to ERROR_ID.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL1000_UnInitialDevice(ByVal deviceID As DEVICE_TYPE_ID) As Integer
    End Function

    ''' <summary>
    ''' Parameterless, like the AboutBox subs of the other prefixes.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Sub PPL1000_AboutBox()
    End Sub

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL1000_SetPenColor(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulR As UInt32, ByVal ulG As UInt32, ByVal ulB As UInt32) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL1000_SetPenStyle(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulPenID As UInt32) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL1000_Clear(ByVal deviceID As DEVICE_TYPE_ID) As Integer
    End Function

    ''' <summary>
    ''' The pointer returned here stays valid until PPL1000_PacketsBase64EncodeFree receives it.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL1000_PacketsBase64Encode(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulFormat As System.UInt32) As IntPtr
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Sub PPL1000_PacketsBase64EncodeFree(ByVal deviceID As DEVICE_TYPE_ID, ByVal pMem As IntPtr)
    End Sub

    ''' <summary>
    ''' UTF-16 buffers in both directions, after an unsigned format number.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL1000_Base64Decode(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulFormat As System.UInt32, ByVal EncodeStr As System.Text.StringBuilder, ByVal SaveFileStr As System.Text.StringBuilder) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL1000_GetDecodePacketsData(ByVal deviceID As DEVICE_TYPE_ID, ByVal lIndex As Integer, ByVal lGetInkDataType As Integer) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL1000_GetTotalDecodePacketsNumber(ByVal deviceID As DEVICE_TYPE_ID) As Integer
    End Function

    ''' <summary>
    ''' Live packet count as a signed Integer.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL1000_GetTotalPacketsNumber(ByVal deviceID As DEVICE_TYPE_ID) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL1000_SetSaveCenterImageClip(ByVal deviceID As DEVICE_TYPE_ID, ByVal bClipBlank As Integer, ByVal ulHorMargin As UInt32, ByVal ulVerMargin As UInt32) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL1000_SaveDrawingImage(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulFormat As System.UInt32, ByVal ImageName As System.Text.StringBuilder, ByVal dpi As Integer) As Integer
    End Function

    ''' <summary>
    ''' 20-byte structure, copied in and back out.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL1000_getPackets(ByVal deviceID As DEVICE_TYPE_ID, ByRef InputReport As ImportDll.tagPACKETS) As Integer
    End Function

    ''' <summary>
    ''' Its text pointer goes to PPL1000_FreeInkPointTime.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL1000_GetInkPointTime(ByVal deviceID As DEVICE_TYPE_ID, ByVal lIndex As Integer) As IntPtr
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Sub PPL1000_FreeInkPointTime(ByVal deviceID As DEVICE_TYPE_ID, ByVal pTimeString As IntPtr)
    End Sub

    ''' <summary>
    ''' Pointer-sized output slot.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL1000_getDeviceInfo(ByVal deviceID As DEVICE_TYPE_ID, ByVal nIndex As Integer, ByRef lpOutput As IntPtr) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", EntryPoint:="PPL1000_getDeviceInfo", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL1000_getDeviceInfoPPAXIS(ByVal deviceID As DEVICE_TYPE_ID, ByVal nIndex As Integer, ByRef lpOutput As tagPPAXIS) As Integer
    End Function

    ''' <summary>
    ''' String view of the same export. Size the builder beforehand.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", EntryPoint:="PPL1000_getDeviceInfo", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL1000_getDeviceInfoString(ByVal deviceID As DEVICE_TYPE_ID, ByVal nIndex As Integer, ByVal lpOutput As Text.StringBuilder) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL1000_SetPenWidth(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulWidth As UInt32) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL1000_SaveDrawingVideo(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulFormat As System.UInt32, ByVal fps As Integer, ByVal ImageName As System.Text.StringBuilder) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL1000_EnableSaveVideoData(ByVal deviceID As DEVICE_TYPE_ID, ByVal bEnable As Boolean) As Integer
    End Function

    ''' <summary>
    ''' No length argument accompanies padID.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL1000_GetHWPadID(ByVal deviceID As DEVICE_TYPE_ID, ByVal padID As Text.StringBuilder) As Integer
    End Function

    ''' <summary>
    ''' bEnable is a 4-byte BOOL. Unicode has no effect, since no string is passed.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL1000_EnableMouse(ByVal deviceID As DEVICE_TYPE_ID, ByVal bEnable As Boolean) As Integer
    End Function

    ''' <summary>
    ''' Window handle plus a four-Integer rectangle, in left, top, width, height order.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL1000_SetDisplayedFPImageAt(ByVal deviceID As DEVICE_TYPE_ID, ByVal hWnd As IntPtr, ByVal lFPLeft As Integer, ByVal lFPTop As Integer, ByVal lFPWidth As Integer, ByVal lFPHeight As Integer) As Integer
    End Function

    ''' <summary>
    ''' Returns a DLL-owned pointer, released through PPL1000_FreeFPImageBase64Data.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL1000_GetFPImageBase64Data(ByVal deviceID As DEVICE_TYPE_ID, ByVal nImageType As Integer, ByVal bFPImageOnly As Boolean) As IntPtr
    End Function

    ''' <summary>
    ''' Release call: pass the exact IntPtr that PPL1000_GetFPImageBase64Data returned.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Sub PPL1000_FreeFPImageBase64Data(ByVal deviceID As DEVICE_TYPE_ID, ByVal pMem As IntPtr)
    End Sub

    ''' <summary>
    ''' The Boolean is marshalled as a 4-byte BOOL.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL1000_EnableCaptureFPImage(ByVal deviceID As DEVICE_TYPE_ID, ByVal bEnable As Boolean) As Integer
    End Function

    ''' <summary>
    ''' nMinimumScore is a signed 4-byte int, and any value, including a negative one, reaches the
    ''' DLL as given.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL1000_SetCaptureFPImageThresholdValue(ByVal deviceID As DEVICE_TYPE_ID, ByVal nMinimumScore As Integer) As Integer
    End Function

    ''' <summary>
    ''' Registers the status delegate for PPL1000. The instance has to stay referenced for as long
    ''' as it is registered.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL1000_SignatureStatusCallback(ByVal deviceID As DEVICE_TYPE_ID, ByVal pfnStatusCallback As ImportDll.SignatureStatusCallback) As Integer
    End Function

#End Region

#Region "PPLC700"
    ''' <summary>
    ''' Boolean result from a 4-byte BOOL.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPLC700_InitialDevice(ByVal deviceID As DEVICE_TYPE_ID, ByVal hWnd As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal nCanvasWidth As Integer, ByVal nCanvasHeight As Integer) As Boolean
    End Function

    ''' <summary>
    ''' Integer result, castable to ERROR_ID.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPLC700_UnInitialDevice(ByVal deviceID As DEVICE_TYPE_ID) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Sub PPLC700_AboutBox()
    End Sub

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPLC700_SetPenColor(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulR As UInt32, ByVal ulG As UInt32, ByVal ulB As UInt32) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPLC700_SetPenStyle(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulPenID As UInt32) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPLC700_Clear(ByVal deviceID As DEVICE_TYPE_ID) As Integer
    End Function

    ''' <summary>
    ''' DLL-owned text, released through PPLC700_PacketsBase64EncodeFree.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPLC700_PacketsBase64Encode(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulFormat As System.UInt32) As IntPtr
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Sub PPLC700_PacketsBase64EncodeFree(ByVal deviceID As DEVICE_TYPE_ID, ByVal pMem As IntPtr)
    End Sub

    ''' <summary>
    ''' Two UTF-16 in/out buffers.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPLC700_Base64Decode(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulFormat As System.UInt32, ByVal EncodeStr As System.Text.StringBuilder, ByVal SaveFileStr As System.Text.StringBuilder) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPLC700_GetDecodePacketsData(ByVal deviceID As DEVICE_TYPE_ID, ByVal lIndex As Integer, ByVal lGetInkDataType As Integer) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPLC700_GetTotalDecodePacketsNumber(ByVal deviceID As DEVICE_TYPE_ID) As Integer
    End Function

    ''' <summary>
    ''' Live packet count.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPLC700_GetTotalPacketsNumber(ByVal deviceID As DEVICE_TYPE_ID) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPLC700_SetSaveCenterImageClip(ByVal deviceID As DEVICE_TYPE_ID, ByVal bClipBlank As Integer, ByVal ulHorMargin As UInt32, ByVal ulVerMargin As UInt32) As Integer
    End Function

    ''' <summary>
    ''' Unicode path with the dpi last.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPLC700_SaveDrawingImage(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulFormat As System.UInt32, ByVal ImageName As System.Text.StringBuilder, ByVal dpi As Integer) As Integer
    End Function

    ''' <summary>
    ''' Fills one tagPACKETS per call.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPLC700_getPackets(ByVal deviceID As DEVICE_TYPE_ID, ByRef InputReport As ImportDll.tagPACKETS) As Integer
    End Function

    ''' <summary>
    ''' Pointer returned for PPLC700_FreeInkPointTime.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPLC700_GetInkPointTime(ByVal deviceID As DEVICE_TYPE_ID, ByVal lIndex As Integer) As IntPtr
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Sub PPLC700_FreeInkPointTime(ByVal deviceID As DEVICE_TYPE_ID, ByVal pTimeString As IntPtr)
    End Sub

    ''' <summary>
    ''' Pointer-sized output slot.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPLC700_getDeviceInfo(ByVal deviceID As DEVICE_TYPE_ID, ByVal nIndex As Integer, ByRef lpOutput As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' PPAXIS view, reached through EntryPoint.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", EntryPoint:="PPLC700_getDeviceInfo", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPLC700_getDeviceInfoPPAXIS(ByVal deviceID As DEVICE_TYPE_ID, ByVal nIndex As Integer, ByRef lpOutput As tagPPAXIS) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", EntryPoint:="PPLC700_getDeviceInfo", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPLC700_getDeviceInfoString(ByVal deviceID As DEVICE_TYPE_ID, ByVal nIndex As Integer, ByVal lpOutput As Text.StringBuilder) As Integer
    End Function

    ''' <summary>
    ''' padID has no length argument, so Capacity is the only bound.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPLC700_GetHWPadID(ByVal deviceID As DEVICE_TYPE_ID, ByVal padID As Text.StringBuilder) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPLC700_SetPenWidth(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulWidth As UInt32) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPLC700_SaveDrawingVideo(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulFormat As System.UInt32, ByVal fps As Integer, ByVal ImageName As System.Text.StringBuilder) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPLC700_EnableSaveVideoData(ByVal deviceID As DEVICE_TYPE_ID, ByVal bEnable As Boolean) As Integer
    End Function

    ''' <summary>
    ''' The status delegate instance has to stay reachable while registered.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPLC700_SignatureStatusCallback(ByVal deviceID As DEVICE_TYPE_ID, ByVal pfnStatusCallback As ImportDll.SignatureStatusCallback) As Integer
    End Function

    ''' <summary>
    ''' The real-time delegate has UIntPtr arguments that are 8 bytes on x64.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPLC700_RealTimeSignatureDataCallback(ByVal deviceID As DEVICE_TYPE_ID, ByVal pfnRealTimeSignDataCallback As ImportDll.NOTIFYREALTIMESIGNDATA) As Integer
    End Function
#End Region

#Region "PPE640"
    ''' <summary>
    ''' Boolean result, with any nonzero native value read as True.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPE640_InitialDevice(ByVal deviceID As DEVICE_TYPE_ID, ByVal hWnd As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal nCanvasWidth As Integer, ByVal nCanvasHeight As Integer) As Boolean
    End Function

    ''' <summary>
    ''' Integer code.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPE640_UnInitialDevice(ByVal deviceID As DEVICE_TYPE_ID) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Sub PPE640_AboutBox()
    End Sub

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPE640_SetPenColor(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulR As UInt32, ByVal ulG As UInt32, ByVal ulB As UInt32) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPE640_SetPenStyle(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulPenID As UInt32) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPE640_Clear(ByVal deviceID As DEVICE_TYPE_ID) As Integer
    End Function

    ''' <summary>
    ''' DLL-owned text, released through PPE640_PacketsBase64EncodeFree.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPE640_PacketsBase64Encode(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulFormat As System.UInt32) As IntPtr
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Sub PPE640_PacketsBase64EncodeFree(ByVal deviceID As DEVICE_TYPE_ID, ByVal pMem As IntPtr)
    End Sub

    ''' <summary>
    ''' UTF-16 buffers marshalled both ways.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPE640_Base64Decode(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulFormat As System.UInt32, ByVal EncodeStr As System.Text.StringBuilder, ByVal SaveFileStr As System.Text.StringBuilder) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPE640_GetDecodePacketsData(ByVal deviceID As DEVICE_TYPE_ID, ByVal lIndex As Integer, ByVal lGetInkDataType As Integer) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPE640_GetTotalDecodePacketsNumber(ByVal deviceID As DEVICE_TYPE_ID) As Integer
    End Function

    ''' <summary>
    ''' Signed Integer packet count.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPE640_GetTotalPacketsNumber(ByVal deviceID As DEVICE_TYPE_ID) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPE640_SetSaveCenterImageClip(ByVal deviceID As DEVICE_TYPE_ID, ByVal bClipBlank As Integer, ByVal ulHorMargin As UInt32, ByVal ulVerMargin As UInt32) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPE640_SaveDrawingImage(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulFormat As System.UInt32, ByVal ImageName As System.Text.StringBuilder, ByVal dpi As Integer) As Integer
    End Function

    ''' <summary>
    ''' Fills one 20-byte tagPACKETS.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPE640_getPackets(ByVal deviceID As DEVICE_TYPE_ID, ByRef InputReport As ImportDll.tagPACKETS) As Integer
    End Function

    ''' <summary>
    ''' IntPtr text for PPE640_FreeInkPointTime.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPE640_GetInkPointTime(ByVal deviceID As DEVICE_TYPE_ID, ByVal lIndex As Integer) As IntPtr
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Sub PPE640_FreeInkPointTime(ByVal deviceID As DEVICE_TYPE_ID, ByVal pTimeString As IntPtr)
    End Sub

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPE640_getDeviceInfo(ByVal deviceID As DEVICE_TYPE_ID, ByVal nIndex As Integer, ByRef lpOutput As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' PPAXIS view, 8 bytes filled in place.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", EntryPoint:="PPE640_getDeviceInfo", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPE640_getDeviceInfoPPAXIS(ByVal deviceID As DEVICE_TYPE_ID, ByVal nIndex As Integer, ByRef lpOutput As tagPPAXIS) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", EntryPoint:="PPE640_getDeviceInfo", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPE640_getDeviceInfoString(ByVal deviceID As DEVICE_TYPE_ID, ByVal nIndex As Integer, ByVal lpOutput As Text.StringBuilder) As Integer
    End Function

    ''' <summary>
    ''' Builder capacity sets the buffer size, with no length passed.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPE640_GetHWPadID(ByVal deviceID As DEVICE_TYPE_ID, ByVal padID As Text.StringBuilder) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPE640_SetPenWidth(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulWidth As UInt32) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPE640_SaveDrawingVideo(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulFormat As System.UInt32, ByVal fps As Integer, ByVal ImageName As System.Text.StringBuilder) As Integer
    End Function

    ''' <summary>
    ''' Boolean sent as a 4-byte BOOL.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPE640_EnableSaveVideoData(ByVal deviceID As DEVICE_TYPE_ID, ByVal bEnable As Boolean) As Integer
    End Function

    ''' <summary>
    ''' Keep the delegate instance referenced while it is registered.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPE640_SignatureStatusCallback(ByVal deviceID As DEVICE_TYPE_ID, ByVal pfnStatusCallback As ImportDll.SignatureStatusCallback) As Integer
    End Function

    ''' <summary>
    ''' Real-time callback whose arguments are pointer-sized.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPE640_RealTimeSignatureDataCallback(ByVal deviceID As DEVICE_TYPE_ID, ByVal pfnRealTimeSignDataCallback As ImportDll.NOTIFYREALTIMESIGNDATA) As Integer
    End Function
#End Region

#Region "PPL401F calling convention"

    ''' <summary>
    ''' No selector and no result.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Sub PPL401F_AboutBox()
    End Sub


    ''' <summary>
    ''' Boolean result read from a 4-byte BOOL.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL401F_InitialDevice(ByVal deviceID As DEVICE_TYPE_ID, ByVal hWnd As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal nCanvasWidth As Integer, ByVal nCanvasHeight As Integer) As Boolean
    End Function

    ''' <summary>
    ''' Integer result, castable to ERROR_ID.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL401F_UnInitialDevice(ByVal deviceID As DEVICE_TYPE_ID) As Integer
    End Function


    ''' <summary>
    ''' R, G and B as separate UInt32 arguments.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL401F_SetPenColor(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulR As UInt32, ByVal ulG As UInt32, ByVal ulB As UInt32) As Integer
    End Function


    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL401F_SetPenStyle(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulPenID As UInt32) As Integer
    End Function


    ''' <summary>
    ''' Integer result for the selector passed.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL401F_Clear(ByVal deviceID As DEVICE_TYPE_ID) As Integer
    End Function

    '/*
    '	parameter	:	1 - ulFormat - 1 for bitmap, 0 for metafile.

    '	Return value	:	Return a "string memory pointer", which is base 64 encoded.
    '					:	The "string memory pointer" is existed in memory, so please
    '	:	don't forget to call PPLC700_PacketsBase64EncodeFree to free
    '	:	the string memory.

    '*/
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL401F_PacketsBase64Encode(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulFormat As System.UInt32) As IntPtr
    End Function

    '	/*
    '	:	parameter	:	1 - pMem	The memory pointer needs to free

    '	:	Return value	:	NONE

    '	*/
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Sub PPL401F_PacketsBase64EncodeFree(ByVal deviceID As DEVICE_TYPE_ID, ByVal pMem As IntPtr)
    End Sub

    ''' <summary>
    ''' EncodeStr and SaveFileStr are both UTF-16 in/out buffers.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL401F_Base64Decode(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulFormat As System.UInt32, ByVal EncodeStr As System.Text.StringBuilder, ByVal SaveFileStr As System.Text.StringBuilder) As Integer
    End Function

    '/*
    '	:	parameter	:	1 - deviceID: The device ID

    '	:	Return value	:	-1. Meaning was failed.
    '	0. still waiting for decode
    '	1. decode was completed.
    '*/
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL401F_GetDecodePacketsData(ByVal deviceID As DEVICE_TYPE_ID, ByVal lIndex As Integer, ByVal lGetInkDataType As Integer) As Integer
    End Function


    '/*
    '	:	parameter	:	1 - deviceID

    '	:	Return value	:	succeed return value is >=0, it's packet numbers. If the packet number is -1 meaning failed.
    '	*/
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL401F_GetTotalDecodePacketsNumber(ByVal deviceID As DEVICE_TYPE_ID) As Integer
    End Function

    ''' <summary>
    ''' Live packet count, separate from the decode count above.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL401F_GetTotalPacketsNumber(ByVal deviceID As DEVICE_TYPE_ID) As Integer
    End Function

    ''' <summary>
    ''' Integer flag and two UInt32 margins.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL401F_SetSaveCenterImageClip(ByVal deviceID As DEVICE_TYPE_ID, ByVal bClipBlank As Integer, ByVal ulHorMargin As UInt32, ByVal ulVerMargin As UInt32) As Integer
    End Function

    ''' <summary>
    ''' Unicode image path, then dpi.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL401F_SaveDrawingImage(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulFormat As System.UInt32, ByVal ImageName As System.Text.StringBuilder, ByVal dpi As Integer) As Integer
    End Function

    ''' <summary>
    ''' fps comes before the Unicode file name.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL401F_SaveDrawingVideo(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulFormat As System.UInt32, ByVal fps As Integer, ByVal ImageName As System.Text.StringBuilder) As Integer
    End Function


    ''' <summary>
    ''' Fills one tagPACKETS per call.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL401F_getPackets(ByVal deviceID As DEVICE_TYPE_ID, ByRef InputReport As ImportDll.tagPACKETS) As Integer
    End Function

    '' L401F, L501F
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL401F_getDeviceInfo(ByVal deviceID As DEVICE_TYPE_ID, ByVal nIndex As Integer, ByRef lpOutput As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' PPAXIS view of PPL401F_getDeviceInfo.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", EntryPoint:="PPL401F_getDeviceInfo", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL401F_getDeviceInfoPPAXIS(ByVal deviceID As DEVICE_TYPE_ID, ByVal nIndex As Integer, ByRef lpOutput As tagPPAXIS) As Integer
    End Function

    ''' <summary>
    ''' String view. Its Capacity must cover the text for the nIndex chosen.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", EntryPoint:="PPL401F_getDeviceInfo", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL401F_getDeviceInfoString(ByVal deviceID As DEVICE_TYPE_ID, ByVal nIndex As Integer, ByVal lpOutput As Text.StringBuilder) As Integer
    End Function

    ''' <summary>
    ''' The registered delegate must outlive its registration.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL401F_SignatureStatusCallback(ByVal deviceID As DEVICE_TYPE_ID, ByVal pfnStatusCallback As ImportDll.SignatureStatusCallback) As Integer
    End Function

    ''' <summary>
    ''' The buffer and its length travel together, and idLen is written back ByRef.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL401F_GetHWPenID(ByVal deviceID As DEVICE_TYPE_ID, ByVal buffer As Text.StringBuilder, ByVal bufferLen As UInt32, ByRef idLen As UInt32) As Integer
    End Function


    ''' <summary>
    ''' No size argument accompanies version.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL401F_GetHWVersionID(ByVal deviceID As DEVICE_TYPE_ID, ByVal version As Text.StringBuilder) As Integer
    End Function


    ''' <summary>
    ''' No size argument accompanies padID.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL401F_GetHWPadID(ByVal deviceID As DEVICE_TYPE_ID, ByVal padID As Text.StringBuilder) As Integer
    End Function

    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL401F_SetPenWidth(ByVal deviceID As DEVICE_TYPE_ID, ByVal ulWidth As UInt32) As Integer
    End Function

    ''' <summary>
    ''' IntPtr text, released through PPL401F_FreeInkPointTime.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL401F_GetInkPointTime(ByVal deviceID As DEVICE_TYPE_ID, ByVal lIndex As Integer) As IntPtr
    End Function


    ''' <summary>
    ''' Takes only the pointer that PPL401F_GetInkPointTime returned.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Sub PPL401F_FreeInkPointTime(ByVal deviceID As DEVICE_TYPE_ID, ByVal pTimeString As IntPtr)
    End Sub

    ''' <summary>
    ''' Delegate with two pointer-sized arguments.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL401F_RealTimeSignatureDataCallback(ByVal deviceID As DEVICE_TYPE_ID, ByVal pfnRealTimeSignDataCallback As ImportDll.NOTIFYREALTIMESIGNDATA) As Integer
    End Function

    ''' <summary>
    ''' Boolean becomes a 4-byte BOOL.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL401F_EnableSaveVideoData(ByVal deviceID As DEVICE_TYPE_ID, ByVal bEnable As Boolean) As Integer
    End Function

    ''' <summary>
    ''' Separate window handle and a four-Integer rectangle.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL401F_SetDisplayedFPImageAt(ByVal deviceID As DEVICE_TYPE_ID, ByVal hWnd As IntPtr, ByVal lFPLeft As Integer, ByVal lFPTop As Integer, ByVal lFPWidth As Integer, ByVal lFPHeight As Integer) As Integer
    End Function

    ''' <summary>
    ''' DLL-owned text, released through PPL401F_FreeFPImageBase64Data.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL401F_GetFPImageBase64Data(ByVal deviceID As DEVICE_TYPE_ID, ByVal nImageType As Integer, ByVal bFPImageOnly As Boolean) As IntPtr
    End Function

    ''' <summary>
    ''' Releases the image pointer. Feature data has its own release export below.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Sub PPL401F_FreeFPImageBase64Data(ByVal deviceID As DEVICE_TYPE_ID, ByVal pMem As IntPtr)
    End Sub

    ''' <summary>
    ''' Boolean sent as 1 or 0.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL401F_EnableCaptureFPImage(ByVal deviceID As DEVICE_TYPE_ID, ByVal bEnable As Boolean) As Integer
    End Function

    ''' <summary>
    ''' Selector-only call that returns a DLL-owned pointer, which goes back through
    ''' PPL401F_FreeFPFeatureBase64Data.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL401F_GetFPFeatureBase64Data(ByVal deviceID As DEVICE_TYPE_ID) As IntPtr
    End Function

    ''' <summary>
    ''' Releases the pointer from PPL401F_GetFPFeatureBase64Data. Unicode has no effect, since no
    ''' string is passed.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Sub PPL401F_FreeFPFeatureBase64Data(ByVal deviceID As DEVICE_TYPE_ID, ByVal pMem As IntPtr)
    End Sub

#End Region

#Region "PPL1500 Support L1500A and L1500B"
    ''' <summary>
    ''' Declared As Integer, so an Align field takes 4 bytes in DisplayString.
    ''' </summary>
    Public Enum AlignType As Integer
        ''' <summary>
        ''' 0, which DisplayStringList.Create gives every item.
        ''' </summary>
        ALIGN_LEFT = 0
        ''' <summary>
        ''' 1.
        ''' </summary>
        ALIGN_CENTER = 1
        ''' <summary>
        ''' 2.
        ''' </summary>
        ALIGN_RIGHT = 2
    End Enum

    ''' <summary>
    ''' Pack 4 with Unicode text gives a fixed 212-byte native layout: Str takes 101 UTF-16
    ''' characters (202 bytes) at offset 0, Align is padded to offset 204, DisplayWidth sits at 208,
    ''' and the total is 212, already a multiple of 4.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=4, CharSet:=CharSet.Unicode)>
    Public Structure DisplayString
        ''' <summary>
        ''' ByValTStr embeds the text inline at a fixed size of 101 characters. One slot holds the
        ''' terminator, so at most 100 characters are kept and a longer string is cut off when
        ''' marshalled.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=MAX_W2_DISPLEY_STRING_BUFFER_LEN)>
        Public Str As String
        ''' <summary>
        ''' AlignType value, sent as 4 bytes.
        ''' </summary>
        Public Align As AlignType
        ''' <summary>
        ''' Signed Integer. Create sets it to 18 for every item.
        ''' </summary>
        Public DisplayWidth As Integer

    End Structure
    ''' <summary>
    ''' 50 items per list. The constant is Private, but the public structures below use it in their
    ''' marshalling attributes.
    ''' </summary>
    Private Const MAX_DISPLAYSTRING_NUMBER As Integer = 50
    ''' <summary>
    ''' (50 * 2) + 1 = 101 characters. This fixes Str's inline size, and therefore the 212-byte item
    ''' size.
    ''' </summary>
    Private Const MAX_W2_DISPLEY_STRING_BUFFER_LEN As Integer = (MAX_DISPLAYSTRING_NUMBER * 2) + 1

    ''' <summary>
    ''' ActualLength at offset 0, then 50 inline DisplayString items of 212 bytes from offset 4. The
    ''' native block is 4 + 50 * 212 = 10,604 bytes.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=4)>
    Public Structure DisplayStringList
        ''' <summary>
        ''' Signed count, set to 0 by Create.
        ''' </summary>
        Public ActualLength As Integer
        ''' <summary>
        ''' ByValArray embeds all 50 items inline. The managed array has to hold exactly SizeConst
        ''' elements, because marshalling throws when an embedded array's length differs from the
        ''' declared one.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=MAX_DISPLAYSTRING_NUMBER)>
        Public Items As DisplayString()

        ''' <summary>
        ''' Builds a list in the shape the marshaller needs. A structure declared with Dim alone
        ''' leaves Items as Nothing, whereas this fills all 50 slots.
        ''' </summary>
        Public Shared Function Create() As DisplayStringList
            ' A structure local, so the value is copied out on Return.
            Dim list As DisplayStringList
            ' No item is counted yet.
            list.ActualLength = 0
            ' VB array bounds are upper bounds, so MAX_DISPLAYSTRING_NUMBER - 1 = 49 gives indices
            ' 0 to 49, exactly 50 elements, matching SizeConst.
            list.Items = New DisplayString(MAX_DISPLAYSTRING_NUMBER - 1) {}

            ' Walks all 50 items and gives each the same defaults.
            For i As Integer = 0 To list.Items.Length - 1
                ' A non-Nothing string for each item's Str.
                list.Items(i).Str = String.Empty
                ' ALIGN_LEFT is 0.
                list.Items(i).Align = ImportDll.AlignType.ALIGN_LEFT
                ' 18 for every item, a value the caller can overwrite per item.
                list.Items(i).DisplayWidth = 18
            Next

            ' The caller receives its own copy, with all 50 items set up.
            Return list
        End Function
    End Structure

    ''' <summary>
    ''' ByRef passes the address of the 10,604-byte native copy and copies it back after the call.
    ''' The three colour components are Bytes, one byte each, after the selector.
    ''' </summary>
    <DllImport("TelraRixToolSDK.dll", ExactSpelling:=True, CharSet:=CharSet.Unicode, SetLastError:=True, CallingConvention:=CallingConvention.Cdecl)>
    Public Shared Function PPL401F_SendTextToDevice(ByVal deviceID As DEVICE_TYPE_ID, ByRef displayStringList As DisplayStringList, ByVal cbR As Byte, ByVal cbG As Byte, ByVal cbB As Byte) As Integer
    End Function

#End Region

#Region "PP error code rewrite"
    ''' <summary>
    ''' Names the result codes: 0 for success and -1 to -18 for failures. Casting an Integer result
    ''' to ERROR_ID gives its name when it is one of these values, for example -7 reads as
    ''' RET_PST_PARAM.
    ''' </summary>
    Public Enum ERROR_ID As Integer
        ''' <summary>
        ''' The only non-negative member.
        ''' </summary>
        RET_PST_SUCCESS = 0

        ''' <summary>
        ''' -1, the first failure code.
        ''' </summary>
        RET_PST_FAIL = -1
        RET_PST_MAINWINNOEXIST = -2
        RET_PST_SIGNWINNOEXIST = -3
        RET_PST_SIGN_OUTOFMEMORY = -4
        RET_PST_SIGN_GDIAPIERROR = -5
        RET_PST_SAVEFAIL = -6
        ''' <summary>
        ''' -7.
        ''' </summary>
        RET_PST_PARAM = -7
        ''' <summary>
        ''' -8.
        ''' </summary>
        RET_PST_INKEMPTY = -8
        RET_PST_BmpFileGet = -9
        RET_PST_DIBConv = -10
        RET_PST_DECODECTRLERROR = -11

        ''' <summary>
        ''' -12. The numbering continues without gaps from -11.
        ''' </summary>
        RET_PST_CALLBACKNULL = -12
        ''' <summary>
        ''' -13.
        ''' </summary>
        RET_PST_DEVICEERROR = -13
        ''' <summary>
        ''' -14.
        ''' </summary>
        RET_PST_DEVICENOREADY = -14
        ''' <summary>
        ''' -15.
        ''' </summary>
        RET_PST_DEVICEISWORKING = -15
        RET_PST_APINOTSUPPORT_IN_THIS_OS = -16
        RET_PST_LOAD_PPAVMODDLL_FAIL = -17
        ''' <summary>
        ''' -18, the lowest value in the enum.
        ''' </summary>
        RET_PST_NOT_ENABLE_SAVE_VIDEO_DATA = -18
    End Enum
#End Region

#Region "Mouse x,y axis range structure"
    ''' <summary>
    ''' No StructLayout attribute, so VB's default sequential layout applies: two 4-byte ints, 8
    ''' bytes in all. This is the block the getDeviceInfoPPAXIS overloads pass ByRef.
    ''' </summary>
    Public Structure tagPPAXIS
        ''' <summary>
        ''' Offset 0.
        ''' </summary>
        Public axMin As Integer
        ''' <summary>
        ''' Offset 4.
        ''' </summary>
        Public axMax As Integer
    End Structure
#End Region

#Region "signature data packet structure"
    ''' <summary>
    ''' VB's default sequential layout: btn, X, Y and Press at offsets 0, 4, 8 and 12, then
    ''' bStrokeEnd at 16, 20 bytes in all.
    ''' </summary>
    Public Structure tagPACKETS
        ''' <summary>
        ''' 4-byte signed int.
        ''' </summary>
        Public btn As Integer
        ''' <summary>
        ''' 4-byte signed int.
        ''' </summary>
        Public X As Integer
        ''' <summary>
        ''' 4-byte signed int.
        ''' </summary>
        Public Y As Integer
        ''' <summary>
        ''' 4-byte signed int.
        ''' </summary>
        Public Press As Integer
        ''' <summary>
        ''' A Boolean field is marshalled as a 4-byte BOOL, nonzero read as True. That field is what
        ''' makes the structure non-blittable, so it is copied in both directions.
        ''' </summary>
        Public bStrokeEnd As Boolean
    End Structure
    ''' <summary>
    ''' PPW300 hot key simulate enum
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum W300_HOTKEY As Integer
        ''' <summary>
        ''' 0. The members after it count up to 4.
        ''' </summary>
        W300_CLEAN_KEY_CLICK = 0
        ''' <summary>
        ''' 1.
        ''' </summary>
        W300_LEFT_KEY_CLICK
        ''' <summary>
        ''' 2.
        ''' </summary>
        W300_MIDDLE_KEY_CLICK
        ''' <summary>
        ''' 3.
        ''' </summary>
        W300_RIGHT_KEY_CLICK
        ''' <summary>
        ''' 4, the last value.
        ''' </summary>
        W300_EXTRA_KEY_CLICK
    End Enum

#End Region


End Class
