/*
 * Declares the managed bindings to TelraRixToolSDK.dll, grouped by device prefix (PPNature,
 * PPL398, PPL500, PPL501F, PPW300, PPL1000, PPLC700, PPE640, PPL401F), together with the structs,
 * enums, delegates and constants those imports marshal. A caller first picks one prefix and the
 * matching DEVICE_TYPE_ID. It then binds the pad to a window through that prefix's InitialDevice,
 * registers callbacks and pen settings, and reads strokes with GetTotalPacketsNumber and
 * getPackets or encodes them with PacketsBase64Encode. It finishes with UnInitialDevice. Base64
 * and ink-time pointers the DLL hands back go back through the Free import of the same prefix. The
 * class holds no fields beyond constants; all device state lives in the native library.
 */
using System;
using System.Runtime.InteropServices;
using System.Text;

namespace VelreRix
{
    /// <summary>
    /// Static holder for every native entry point of TelraRixToolSDK.dll used by the app. Each pad
    /// model has its own prefixed set of functions. Every call takes a DEVICE_TYPE_ID, which should
    /// match the prefix being called. All imports use Cdecl, so the caller clears the stack;
    /// changing the convention on any one declaration unbalances the stack after that call.
    /// </summary>
    public static class ImportDll //20190806
    {
        /// <summary>
        /// Sequential with Pack = 4 and Unicode text, so one DisplayString marshals to 212 bytes.
        /// The inline 101-character UTF-16 buffer takes 202 bytes at offsets 0 to 201, and two
        /// padding bytes lift Align to the 4-byte boundary at 204. DisplayWidth follows at 208.
        /// Changing Pack, CharSet or SizeConst moves every later offset. DisplayStringList embeds
        /// 50 of these back to back, so its whole layout shifts with any such change.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode, Pack = 4)]
        public struct DisplayString
        {
            /// <summary>
            /// ByValTStr copies the text into the fixed inline buffer rather than passing a
            /// pointer. SizeConst 101 counts characters including the terminating null, so at most
            /// 100 characters reach the native side; a 120-character string arrives as its first
            /// 100. A shorter string is null-terminated inside the buffer and the rest of the 101
            /// slots carry no text.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 101)]
            public string Str;
            /// <summary>
            /// Marshalled as the enum's underlying int, four bytes at offset 204. Only the three
            /// AlignType members are defined, and nothing on the managed side rejects other values,
            /// so a cast such as (AlignType)7 is passed through as 7.
            /// </summary>
            public AlignType Align;
            /// <summary>
            /// A plain int at offset 208, copied to native memory as is. Create fills every slot
            /// with 18, so a caller that only sets Str keeps that width for each entry it fills.
            /// </summary>
            public int DisplayWidth;
        }

        /// <summary>
        /// Sequential, Pack = 4, with no CharSet of its own; the Unicode setting that matters comes
        /// from DisplayString's own layout, which each embedded element keeps. The native size is 4
        /// + 50 × 212 = 10604 bytes: ActualLength at offset 0, then the 50 items packed back to
        /// back from offset 4. PPL401F_SendTextToDevice takes the list by ref, and the struct holds
        /// strings and an array. The marshaller therefore copies the whole block into native memory
        /// for the call and copies it back into the managed struct afterwards.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 4)]
        public struct DisplayStringList
        {
            /// <summary>
            /// The count field sent next to the fixed 50-slot array; the array itself is always
            /// marshalled in full whatever this holds. Create starts it at 0. Nothing in this
            /// struct checks it against Items.Length, so a value above 50 or below 0 travels to the
            /// native side unchanged. Keeping it between 0 and 50 is the caller's job.
            /// </summary>
            public int ActualLength;
            /// <summary>
            /// ByValArray embeds SizeConst elements inline, and the marshaller rejects an embedded
            /// array whose length differs from 50. Create builds the array at exactly that length,
            /// whereas default(DisplayStringList) or new DisplayStringList() leaves Items null.
            /// That is why lists are built through Create rather than by default construction.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 50)]
            public DisplayString[] Items;

            /// <summary>
            /// Builds a list that can be marshalled straight away: a 50-element array in which
            /// every slot has a non-null string, left alignment and width 18, with the count at 0.
            /// The loop bound comes from Items.Length, which here equals the SizeConst of 50 on the
            /// field. Changing one of the two 50s without the other leaves Create producing an
            /// array the marshaller will not accept.
            /// </summary>
            public static DisplayStringList Create()
            {
                // The object initializer sets the count and allocates the array before any slot is
                // touched. The new DisplayString elements start zeroed, with a null Str, Align 0
                // (ALIGN_LEFT) and DisplayWidth 0, until the loop below overwrites them.
                var list = new DisplayStringList
                {
                    ActualLength = 0,
                    Items = new DisplayString[50]
                };
                // Runs idx from 0 to 49, once per slot, indexing into the array so each element is
                // changed in place rather than through a copy.
                for (var idx = 0; idx < list.Items.Length; idx++)
                {
                    // string.Empty replaces the element's default null, so every slot carries a
                    // zero-length string into its ByValTStr buffer, leaving the first character of
                    // each buffer as the terminator.
                    list.Items[idx].Str = string.Empty;
                    // ALIGN_LEFT is 0, the same value the zeroed element already held, so each
                    // slot is left-aligned whether or not this assignment runs.
                    list.Items[idx].Align = AlignType.ALIGN_LEFT;
                    // Each of the 50 DisplayWidth fields gets its own 18; they are separate
                    // values, so changing one slot's width later leaves the other 49 at 18.
                    list.Items[idx].DisplayWidth = 18;
                }
                // Returned by value, so the struct is copied, but the copy holds the same Items
                // array reference. An edit to Items[3] through one copy is therefore visible
                // through every other copy of this list, while ActualLength is independent in each
                // copy.
                return list;
            }
        }

        /// <summary>
        /// Alignment codes carried in DisplayString.Align as a 4-byte int. They are numbered 0 to 2
        /// in declaration order, and DisplayStringList.Create uses the first of them for every
        /// slot.
        /// </summary>
        public enum AlignType
        {
            /// <summary>
            /// Value 0, which is also what a zero-initialised DisplayString holds in Align.
            /// </summary>
            ALIGN_LEFT = 0,
            /// <summary>
            /// Sent to the native side as 1.
            /// </summary>
            ALIGN_CENTER = 1,
            /// <summary>
            /// Sent to the native side as 2, the highest defined alignment code.
            /// </summary>
            ALIGN_RIGHT = 2,
        };

        /// <summary>
        /// Which value GetDecodePacketsData returns for a decoded point.
        /// </summary>
        public enum DecodePacketsData
        {
            /// <summary>
            /// X = 1. The GetDecodePacketsData imports declare lGetInkDataType as int, so callers
            /// cast, for example (int)DecodePacketsData.X, and pass the point index as lIndex. The
            /// value comes back as the int return of that call.
            /// </summary>
            X = 1,
            /// <summary>
            /// Y = 2. Reading X and Y with the same lIndex gives the two coordinates of one decoded
            /// point, each in its own native call.
            /// </summary>
            Y = 2,
            /// <summary>
            /// End = 3. Numbering starts at 1, so default(DecodePacketsData), which is 0, names no
            /// member of this enum.
            /// </summary>
            End = 3,
        };

        /// <summary>
        /// 向触控板发送文本信息
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="displayStringList"></param>
        /// <param name="cbR"></param>
        /// <param name="cbG"></param>
        /// <param name="cbB"></param>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL401F_SendTextToDevice", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL401F_SendTextToDevice(DEVICE_TYPE_ID deviceID, ref DisplayStringList displayStringList, byte cbR, byte cbG, byte cbB);
        /// <summary>
        /// Int-backed enum, marshalled as a 4-byte int first argument to every device import except
        /// the argument-less AboutBox calls. The ID is not stored anywhere on the managed side;
        /// each call carries it again, so a wrapper that switches devices has to change both the
        /// prefix it calls and the ID it passes.
        /// </summary>
        public enum DEVICE_TYPE_ID
        {
            /// <summary>
            /// Zero, the enum's default value, so an uninitialised DEVICE_TYPE_ID field or variable
            /// reads as NONE_DEVICE until something assigns a real device.
            /// </summary>
            NONE_DEVICE = 0x00,//2019 05 31
            /// <summary>
            /// Paired with the PPNature_ imports. In this group InitialDevice takes only the device
            /// ID and a window handle and returns IntPtr, so the canvas rectangle goes through the
            /// separate PPNature_SetCanvasSize call. Its PacketsBase64Encode takes ulFormat as
            /// uint, where the other groups take int.
            /// </summary>
            PPNature_DEVICE = 0x01,
            /// <summary>
            /// Paired with the PPL398_ imports. Their InitialDevice returns bool, which marshals
            /// from a 4-byte BOOL, and takes the window plus canvas x, y, width and height in one
            /// call. UnInitialDevice returns IntPtr. The group adds LED, calibration, firmware
            /// version display and device-data read, save and clear calls.
            /// </summary>
            PPL398_DEVICE = 0x02,
            /// <summary>
            /// Paired with the PPLC700_ imports. Their UnInitialDevice returns int, and the group
            /// includes confirm-or-cancel key status, in-memory Base64 video retrieval with its own
            /// free call, and both callback registrations.
            /// </summary>
            PPLC700_DEVICE = 0x03,
            /// <summary>
            /// Paired with the PPE640_ imports, whose functions match the PPLC700_ group one for
            /// one with the same parameter lists, so code written for one of these two groups maps
            /// across by changing the prefix and the ID.
            /// </summary>
            PPE640_DEVICE = 0x04,
            /// <summary>
            /// Paired with the PPL500_ imports. They have the same shape as the PPL398_ group, with
            /// bool InitialDevice, IntPtr UnInitialDevice, LED, calibration and device-data read,
            /// save and clear, so the two groups differ here only by prefix and ID.
            /// </summary>
            PPL500_DEVICE = 0x05,
            /// <summary>
            /// Paired with the PPL401F_ imports, the only group here with SendTextToDevice and the
            /// FPFeature Base64 get and free pair. It also carries the FPImage calls and an
            /// UnInitialDevice that returns IntPtr.
            /// </summary>
            PPL401F_DEVICE = 0x06,
            /// <summary>
            /// Paired with the PPL501F_ imports. They include GetProtectValidStatus and the four
            /// FPImage calls, with UnInitialDevice returning IntPtr and InitialDevice taking the
            /// canvas rectangle directly.
            /// </summary>
            PPL501F_DEVICE = 0x07,
            /// <summary>
            /// Paired with the PPW300_ imports. Their UnInitialDevice returns int, and the group
            /// includes confirm-or-cancel key status, in-memory Base64 video with a matching free
            /// call, and both callback registrations.
            /// </summary>
            PPW300_DEVICE = 0x08,
            /// <summary>
            /// Paired with the PPL1000_ imports, the only group here with EnableMouse and
            /// SetCaptureFPImageThresholdValue. UnInitialDevice returns int.
            /// </summary>
            PPL1000_DEVICE = 0x09,//2019 05 31
        };
        /// <summary>
        /// Status codes for the int returns. 0 is success and every listed failure is negative,
        /// from -1 down to -18, so a check of result &lt; 0 catches all of them. The imports return
        /// plain int rather than ERROR_ID, so callers cast, for example (ERROR_ID)ret. Imports that
        /// return bool or IntPtr do not report through these codes.
        /// </summary>
        public enum ERROR_ID
        {
            /// <summary>
            /// The only non-negative code listed; any int return equal to 0 maps here.
            /// </summary>
            RET_PST_SUCCESS = 0,
            /// <summary>
            /// -1, the first and least specific of the negative codes.
            /// </summary>
            RET_PST_FAIL = -1,
            RET_PST_MAINWINNOEXIST = -2,
            RET_PST_SIGNWINNOEXIST = -3,
            RET_PST_SIGN_OUTOFMEMORY = -4,
            RET_PST_SIGN_GDIAPIERROR = -5,
            RET_PST_SAVEFAIL = -6,
            RET_PST_PARAM = -7,
            RET_PST_INKEMPTY = -8,
            RET_PST_BmpFileGet = -9,
            RET_PST_DIBConv = -10,
            RET_PST_DECODECTRLERROR = -11,
            RET_PST_CALLBACKNULL = -12,
            RET_PST_DEVICEERROR = -13,
            RET_PST_DEVICENOREADY = -14,
            RET_PST_DEVICEISWORKING = -15,
            RET_PST_APINOTSUPPORT_IN_THIS_OS = -16,
            RET_PST_LOAD_PPAVMODDLL_FAIL = -17,
            /// <summary>
            /// -18, the most negative code listed, so the defined codes span -18 to 0; a return
            /// outside that span has no name here and casts to an unnamed ERROR_ID value.
            /// </summary>
            RET_PST_NOT_ENABLE_SAVE_VIDEO_DATA = -18
        };

        /// <summary>
        /// Five int-backed codes numbered 0 to 4 in declaration order; an int outside that range
        /// cast to this type yields an unnamed value rather than an error.
        /// </summary>
        public enum W300_HOTKEY
        {
            W300_CLEAN_KEY_CLICK = 0,
            W300_LEFT_KEY_CLICK = 1,
            W300_MIDDLE_KEY_CLICK = 2,
            W300_RIGHT_KEY_CLICK = 3,
            W300_EXTRA_KEY_CLICK = 4,
        };

        /// <summary>
        /// Plain int codes from 1 to 8. Each prefix's getDeviceInfo export is declared three times
        /// with different outputs: an out IntPtr, an out tagPPAXIS and a StringBuilder. The caller
        /// has to pick the declaration whose output form fits the index being asked for, because
        /// the native side writes whatever that index produces into the memory it is given.
        /// </summary>
        public const int HW_GET_STATUS = 1; //!< Get status device.
        public const int HW_GET_AXIS_X = 2; //!< Get axis-x device. 
        public const int HW_GET_AXIS_Y = 3; //!< Get axis-y device. 
        public const int HW_GET_PRESSURE = 4; //!< Get pressure device. 
        public const int HW_GET_VENDOR = 5;
        public const int HW_GET_PRODUCT = 6;
        public const int HW_GET_DRV_VER = 7; //!< Get driver version.
        public const int HW_CLOSE = 8;

        /// <summary>
        /// 返回实时签名点数据的定义(type定义)
        /// </summary>
        /// <param name="wParam"></param>
        /// <param name="lParam"></param>
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate void SignatureStatusCallback(int lParam);

        /// <summary>
        /// Cdecl delegate for the RealTimeSignatureDataCallback imports, taking two pointer-sized
        /// arguments. When an instance is passed to native code, the runtime hands over a thunk
        /// bound to that delegate object. The caller must keep the delegate referenced, for example
        /// in a static field, for as long as the DLL may call it; otherwise it can be
        /// garbage-collected and the DLL is left calling freed code. The same holds for
        /// SignatureStatusCallback instances.
        /// </summary>
        [UnmanagedFunctionPointer(CallingConvention.Cdecl)]
        public delegate void NOTIFYREALTIMESIGNDATA(IntPtr wParam, IntPtr lParam);

        /// <summary>
        /// No StructLayout attribute, so C# structs default to sequential layout: two ints, 8
        /// bytes, blittable. The getDeviceInfoPPAXIS declarations fill it through their out
        /// parameter on the same getDeviceInfo export the other two overloads call.
        /// </summary>
        public struct tagPPAXIS
        {
            public int axMin;		// Minimum Value for Logical Coordinates 
            public int axMax;		//	Maximum Value for Logical Coordinates 
        } // *LPPPAXIS;

        /// <summary>
        /// Sequential by default, laid out natively as four ints followed by bStrokeEnd. The
        /// getPackets imports take it by ref, so one instance is filled per call and can be reused
        /// across calls. The bool field makes the struct non-blittable, so the marshaller copies it
        /// into native memory and back for each call.
        /// </summary>
        public struct tagPACKETS
        {
            // Packet payload properties
            public int btn;		// Payload property "Button"
            /// <summary>
            /// X as written by the native side; nothing in this struct converts it to window
            /// coordinates.
            /// </summary>
            public int X;		// Payload property "X"
            public int Y;		// Payload property "Y"
            /// <summary>
            /// Pressure as written by the native side, an int alongside X and Y.
            /// </summary>
            public int Press;		// Payload property "NormalPressure"

            /// <summary>
            /// A C# bool field marshals as a 4-byte Win32 BOOL by default, so the struct occupies
            /// 20 bytes natively and any nonzero value from the DLL reads back as true.
            /// </summary>
            public bool bStrokeEnd; //TRUE: End of a stroke 
        }

        /// <summary>
        /// 指定为代理签名设备,并动态加载指定设备的动态连接库
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="hWnd"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPNature_InitialDevice", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPNature_InitialDevice(DEVICE_TYPE_ID deviceID, IntPtr hWnd);

        /// <summary>
        /// 卸载代理签名设备
        /// </summary>
        /// <param name="deviceID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPNature_UnInitialDevice", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPNature_UnInitialDevice(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的SetCanvasSize
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="x"></param>
        /// <param name="y"></param>
        /// <param name="ulCanvasWidth"> 签名区域宽度</param>
        /// <param name="ulCanvasHeight"> 签名区域高度</param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPNature_SetCanvasSize", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPNature_SetCanvasSize(DEVICE_TYPE_ID deviceID, int x, int y, int ulCanvasWidth, int ulCanvasHeight);

        /// <summary>
        /// 代理签名设备的getDeviceInfo
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="nIndex"></param>
        /// <param name="lpOutput"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPNature_getDeviceInfo", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPNature_getDeviceInfo(DEVICE_TYPE_ID deviceID, int nIndex, out IntPtr lpOutput);

        /// <summary>
        /// 代理签名设备的getDeviceInfoPPAXIS
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="nIndex"></param>
        /// <param name="lpOutput"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPNature_getDeviceInfo", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPNature_getDeviceInfoPPAXIS(DEVICE_TYPE_ID deviceID, int nIndex, out tagPPAXIS lpOutput);

        /// <summary>
        /// 代理签名设备的getDeviceInfoString
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="nIndex"></param>
        /// <param name="lpOutput"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPNature_getDeviceInfo", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPNature_getDeviceInfoString(DEVICE_TYPE_ID deviceID, int nIndex, StringBuilder lpOutput);

        /// <summary>
        /// 设置将签名的图形另存为图片(一个点一个点的方式时候调用)
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulFormat"></param>
        /// <param name="ImageName"></param>
        /// <param name="dpi"></param>
        /// <returns></returns>		
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPNature_SaveDrawingImage", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPNature_SaveDrawingImage(DEVICE_TYPE_ID deviceID, uint ulFormat, StringBuilder ImageName, int dpi);

        /// <summary>
        /// 代理签名设备的GetTotalPacketsNumber
        /// </summary>
        /// <param name="deviceID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPNature_GetTotalPacketsNumber", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPNature_GetTotalPacketsNumber(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的getPackets
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="lpOutput"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPNature_getPackets", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPNature_getPackets(DEVICE_TYPE_ID deviceID, ref tagPACKETS InputReport);

        /// <summary>
        /// 代理签名设备那的Clear
        /// </summary>
        /// <param name="deviceID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPNature_Clear", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPNature_Clear(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的PacketsBase64Encode
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulFormat"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPNature_PacketsBase64Encode", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPNature_PacketsBase64Encode(DEVICE_TYPE_ID deviceID, uint ulFormat);

        /// <summary>
        /// 代理签名设备的PacketsBase64EncodeFree
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="pMem"></param>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPNature_PacketsBase64EncodeFree", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPNature_PacketsBase64EncodeFree(DEVICE_TYPE_ID deviceID, IntPtr pMem);

        /// <summary>
        /// 代理签名设备的Base64Decode
        /// 将PacketsEncode后的字符串进行解码成mat文件或者成bmp图片文件
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulFormat"></param>
        /// <param name="EncodeStr"></param>
        /// <param name="SaveFileStr"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPNature_Base64Decode", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPNature_Base64Decode(DEVICE_TYPE_ID deviceID, uint ulFormat, StringBuilder EncodeStr, StringBuilder SaveFileStr);

        /// <summary>
        /// 代理签名设备的GetTotalDecodePacketsNumber
        /// </summary>
        /// <param name="deviceID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPNature_GetTotalDecodePacketsNumber", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPNature_GetTotalDecodePacketsNumber(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的GetDecodePacketsData
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="lIndex"></param>
        /// <param name="lGetInkDataType"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPNature_GetDecodePacketsData", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPNature_GetDecodePacketsData(DEVICE_TYPE_ID deviceID, int lIndex, int lGetInkDataType);

        /// <summary>
        /// 代理签名设备的SetPenColor
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulR"></param>
        /// <param name="ulG"></param>
        /// <param name="ulB"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPNature_SetPenColor", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPNature_SetPenColor(DEVICE_TYPE_ID deviceID, uint ulR, uint ulG, uint ulB);

        /// <summary>
        /// 代理签名设备的SetPenStyle
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulPenID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPNature_SetPenStyle", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPNature_SetPenStyle(DEVICE_TYPE_ID deviceID, uint ulPenID);

        /// <summary>
        /// 代理签名设备的SetPenWidth
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulPenWidth"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPNature_SetPenWidth", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPNature_SetPenWidth(DEVICE_TYPE_ID deviceID, uint ulWidth);

        /// <summary>
        /// 代理签名设备的SetSaveCenterImageClip
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="bClipBlank"></param>
        /// <param name="ulHorMargin"></param>
        /// <param name="ulVerMargin"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPNature_SetSaveCenterImageClip", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPNature_SetSaveCenterImageClip(DEVICE_TYPE_ID deviceID, int bClipBlank, uint ulHorMargin, uint ulVerMargin);

        /// <summary>
        /// 代理签名设备AboutBox
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPNature_AboutBox", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPNature_AboutBox();

        /// <summary>
        /// 获取笔迹坐标点所对应的时间字符串
        /// 输入：DLL为该点分配的的内存(缓冲区最少20bytes)
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="lIndex"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPNature_GetInkPointTime", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPNature_GetInkPointTime(DEVICE_TYPE_ID deviceID, int lIndex);

        /// <summary>
        /// 外部主程序必须调用Free这个API接口来释放资源
        /// PPNature_GetInkPointTime输入参数缓冲区
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="pTimeString"></param>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPNature_FreeInkPointTime", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPNature_FreeInkPointTime(DEVICE_TYPE_ID deviceID, IntPtr pTimeString);


        //PPNature_SaveDrawingVideo 保存动态视频
        /// <summary>
        /// 必须调用此API才能保存签名运动视频
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulFormat"></param>
        /// <param name="fps"></param>
        /// <param name="ImageName"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPNature_SaveDrawingVideo", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPNature_SaveDrawingVideo(DEVICE_TYPE_ID deviceID, uint ulFormat, int fps, StringBuilder ImageName);

        /// <summary>
        /// 使能代理签名设备的EnableSaveVideoData
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="bEnable"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPNature_EnableSaveVideoData", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPNature_EnableSaveVideoData(DEVICE_TYPE_ID deviceID, bool bEnable);


        //2019 06 03添加以上API
        /// <summary>
        /// 代理签名设备的InitialDevice
        /// 必须调用此API函数使代理设备绑定指定应用程序窗口程序.
        /// 并将所要签名的窗口坐标及宽高数值传给DLL,
        /// 当调用此函数后,esign-BasicV5.dll将会使代理设备运行.
        /// 并采集电子签名坐标数据包。
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="hWnd"></param>
        /// <param name="x"></param>
        /// <param name="y"></param>
        /// <param name="ulCanvasWidth">签名区域宽度</param>
        /// <param name="ulCanvasHeight">签名区域高度</param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL398_InitialDevice", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern bool PPL398_InitialDevice(DEVICE_TYPE_ID deviceID, IntPtr hWnd, int x, int y, int ulCanvasWidth, int ulCanvasHeight);

        /// <summary>
        /// 代理签名设备的UnInitialDevice
        /// </summary>
        /// <param name="deviceID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL398_UnInitialDevice", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPL398_UnInitialDevice(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的SetCanvasSize
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="x"></param>
        /// <param name="y"></param>
        /// <param name="ulCanvasWidth">签名区域宽度</param>
        /// <param name="ulCanvasHeight">签名区域高度</param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL398_SetCanvasSize", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL398_SetCanvasSize(DEVICE_TYPE_ID deviceID, int x, int y, int ulCanvasWidth, int ulCanvasHeight);

        /// <summary>
        /// 代理签名设备的getDeviceInfo
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="nIndex"></param>
        /// <param name="lpOutput"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL398_getDeviceInfo", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL398_getDeviceInfo(DEVICE_TYPE_ID deviceID, int nIndex, out IntPtr lpOutput);

        /// <summary>
        /// 代理签名设备的getDeviceInfoPPAXIS
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="nIndex"></param>
        /// <param name="lpOutput"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL398_getDeviceInfo", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL398_getDeviceInfoPPAXIS(DEVICE_TYPE_ID deviceID, int nIndex, out tagPPAXIS lpOutput);

        /// <summary>
        /// 代理签名设备的getDeviceInfoString
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="nIndex"></param>
        /// <param name="lpOutput"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL398_getDeviceInfo", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL398_getDeviceInfoString(DEVICE_TYPE_ID deviceID, int nIndex, StringBuilder lpOutput);

        /// <summary>
        /// 代理签名设备的GetHWPadID
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="padID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL398_GetHWPadID", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL398_GetHWPadID(DEVICE_TYPE_ID deviceID, StringBuilder padID);

        /// <summary>
        /// 代理签名设备的GetHWPenID
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="buffer"></param>
        /// <param name="bufferLen"></param>
        /// <param name="idLen"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL398_GetHWPenID", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL398_GetHWPenID(DEVICE_TYPE_ID deviceID, StringBuilder buffer, uint bufferLen, ref uint idLen);


        /// <summary>
        /// 获取签名板固件版本号
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="version"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL398_GetHWVersionID", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL398_GetHWVersionID(DEVICE_TYPE_ID deviceID, StringBuilder version);

        /// <summary>
        /// 显示或隐藏签名板上的版本号
        /// 只有8寸和10.1寸的签名板才会有版本显示功能
        /// </summary>
        /// <param name="status"></param>
        /// <param name="bVal"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL398_DisplayHWVersion", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL398_DisplayHWVersion(DEVICE_TYPE_ID deviceID, int bVal);

        /// <summary>
        /// 代理签名设备的OpenLed
        /// </summary>
        /// <param name="deviceID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL398_OpenLed", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL398_OpenLed(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的CloseLed
        /// </summary>
        /// <param name="deviceID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL398_CloseLed", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL398_CloseLed(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的GetTotalPacketsNumber
        /// 判断从触控板获取的笔迹数据的个数.
        /// 每获取一个笔迹包数据,系统会自动增轆
        /// </summary>
        /// <param name="deviceID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL398_GetTotalPacketsNumber", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL398_GetTotalPacketsNumber(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的getPackets
        /// 代理签名设备底层,自动采集笔迹数据服务。
        /// 该数据为UCS坐标点数据。
        /// 因此需要进行坐标转换服务
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="lpOutput"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL398_getPackets", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL398_getPackets(DEVICE_TYPE_ID deviceID, ref tagPACKETS InputReport);//<CallingConvention.Cdecl>

        /// <summary>
        /// 8. GetHWVersionID and GetHWPadID take no length argument, so the capacity of the
        /// StringBuilder passed in is all that bounds what the DLL can write; build it with at
        /// least this capacity for the version query.
        /// </summary>
        public const int PPL398_SIGN_API_VERSION_LENGTH = 8;
        /// <summary>
        /// 10, the matching capacity for the pad ID buffer. These StringBuilder imports set no
        /// CharSet, so the text crosses as ANSI, one byte per character, and is widened into the
        /// StringBuilder on return.
        /// </summary>
        public const int PPL398_SIGN_API_PAD_ID_LENGTH = 10;
        /// <summary>
        /// 32. GetHWPenID takes a buffer and an explicit bufferLen and reports the written length
        /// through ref idLen. Passing the same 32 as both the StringBuilder capacity and bufferLen
        /// keeps the two in step. A bufferLen larger than the capacity would let the DLL write past
        /// the marshalled buffer.
        /// </summary>
        public const int PPL398_SIGN_API_ID_BUFFER_LENGTH = 32;
        public const int ff = 7;

        /// <summary>
        /// 设置将签名的图形另存为图片(一个点一个点的方式时候调用)
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulFormat"></param>
        /// <param name="ImageName"></param>
        /// <param name="dpi"></param>
        /// <returns></returns>		
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL398_SaveDrawingImage", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL398_SaveDrawingImage(DEVICE_TYPE_ID deviceID, uint ulFormat, StringBuilder ImageName, int dpi);

        /// <summary>
        /// 代理签名设备的SignatureStatusCallback
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="pfnStatusCallback"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL398_SignatureStatusCallback", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL398_SignatureStatusCallback(DEVICE_TYPE_ID deviceID, SignatureStatusCallback pfnStatusCallback);

        /// <summary>
        /// 代理签名设备的Clear
        /// </summary>
        /// <param name="deviceID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL398_Clear", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL398_Clear(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的PacketsBase64Encode
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulFormat"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL398_PacketsBase64Encode", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPL398_PacketsBase64Encode(DEVICE_TYPE_ID deviceID, int ulFormat);

        /// <summary>
        /// 代理签名设备的PacketsBase64EncodeFree
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="pMem"></param>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL398_PacketsBase64EncodeFree", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPL398_PacketsBase64EncodeFree(DEVICE_TYPE_ID deviceID, IntPtr pMem);

        /// <summary>
        /// 代理签名设备的Base64Decode
        /// 将PacketsEncode后的字符串,进行解码成mat文件或者成bmp图片文件
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulFormat"></param>
        /// <param name="EncodeStr"></param>
        /// <param name="SaveFileStr"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL398_Base64Decode", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL398_Base64Decode(DEVICE_TYPE_ID deviceID, uint ulFormat, StringBuilder EncodeStr, StringBuilder SaveFileStr);

        /// <summary>
        /// 代理签名设备的GetTotalDecodePacketsNumber
        /// </summary>
        /// <param name="deviceID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL398_GetTotalDecodePacketsNumber", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL398_GetTotalDecodePacketsNumber(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的GetDecodePacketsData
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="lIndex"></param>
        /// <param name="lGetInkDataType"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL398_GetDecodePacketsData", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL398_GetDecodePacketsData(DEVICE_TYPE_ID deviceID, int lIndex, int lGetInkDataType);

        /// <summary>
        /// 代理签名设备的SetPenColor
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulR"></param>
        /// <param name="ulG"></param>
        /// <param name="ulB"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL398_SetPenColor", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL398_SetPenColor(DEVICE_TYPE_ID deviceID, uint ulR, uint ulG, uint ulB);

        /// <summary>
        /// 代理签名设备的SetPenStyle
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulPenID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL398_SetPenStyle", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL398_SetPenStyle(DEVICE_TYPE_ID deviceID, uint ulPenID);

        /// <summary>
        /// 代理签名设备的ReadDeviceData
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="CertPathOut"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL398_ReadDeviceData", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL398_ReadDeviceData(DEVICE_TYPE_ID deviceID, StringBuilder CertPathOut, int nIndex);


        /// <summary>
        /// 代理签名设备的SaveDeviceData
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="CertPath"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL398_SaveDeviceData", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL398_SaveDeviceData(DEVICE_TYPE_ID deviceID, StringBuilder CertPath, int nIndex);

        /// <summary>
        /// 代理签名设备的ClearDeviceData
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="index">数据索引，TELRARIX_DEVICE_DATA_INDEX_xxx</param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL398_ClearDeviceData", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL398_ClearDeviceData(DEVICE_TYPE_ID deviceID, int index);

        /// <summary>
        /// 代理签名设备的SetSaveCenterImageClip
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="bClipBlank"></param>
        /// <param name="ulHorMargin"></param>
        /// <param name="ulVerMargin"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL398_SetSaveCenterImageClip", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL398_SetSaveCenterImageClip(DEVICE_TYPE_ID deviceID, int bClipBlank, uint ulHorMargin,
            uint ulVerMargin);

        /// <summary>
        /// 代理签名设备的BeginCalibrate
        /// </summary>
        /// <param name="deviceID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL398_BeginCalibrate", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL398_BeginCalibrate(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的EndCalibrate
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="bCalibrate"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL398_EndCalibrate", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL398_EndCalibrate(DEVICE_TYPE_ID deviceID, bool bCalibrate);

        /// <summary>
        /// 代理签名设备的AboutBox
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL398_AboutBox", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPL398_AboutBox();

        /// <summary>
        /// 代理签名设备的SetPenWidth
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulPenWidth"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL398_SetPenWidth", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL398_SetPenWidth(DEVICE_TYPE_ID deviceID, uint ulWidth);

        /// <summary>
        /// 代理签名设备的GetInkPointTime
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="lIndex"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL398_GetInkPointTime", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPL398_GetInkPointTime(DEVICE_TYPE_ID deviceID, int lIndex);

        /// <summary>
        /// 外部主程序必须调用Free这个API接口来释放资源,PPLxxx_GetInkPointTime输入参数缓冲区
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="pTimeString"></param>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL398_FreeInkPointTime", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPL398_FreeInkPointTime(DEVICE_TYPE_ID deviceID, IntPtr pTimeString);

        /// <summary>
        /// 实时返回点数据
        /// RealTimeSignatureDataCallback
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="pfnRealTimeSignDataCallback"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL398_RealTimeSignatureDataCallback", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL398_RealTimeSignatureDataCallback(DEVICE_TYPE_ID deviceID,
            NOTIFYREALTIMESIGNDATA pfnRealTimeSignDataCallback);

        //PPL398_SaveDrawingVideo 保存动态视频
        /// <summary>
        /// 必须调用此API才能保存签名运动视频
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulFormat"></param>
        /// <param name="fps"></param>
        /// <param name="ImageName"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL398_SaveDrawingVideo", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL398_SaveDrawingVideo(DEVICE_TYPE_ID deviceID, uint ulFormat, int fps, StringBuilder ImageName);

        /// <summary>
        /// 使能代理签名设备的EnableSaveVideoData
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="bEnable"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL398_EnableSaveVideoData", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL398_EnableSaveVideoData(DEVICE_TYPE_ID deviceID, bool bEnable);





        /// <summary>
        /// 代理签名设备的InitialDevice
        /// 必须调用此API函数使代理设备绑定指定应用程序窗口程序.
        /// 并将所要签名的窗口坐标及宽高数值传给DLL,
        /// 当调用此函数后,esign-BasicV5.dll将会使代理设备运行.
        /// 并采集电子签名坐标数据包。
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="hWnd"></param>
        /// <param name="x"></param>
        /// <param name="y"></param>
        /// <param name="ulCanvasWidth">签名区域宽度</param>
        /// <param name="ulCanvasHeight">签名区域高度</param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL500_InitialDevice", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern bool PPL500_InitialDevice(DEVICE_TYPE_ID deviceID, IntPtr hWnd, int x, int y, int ulCanvasWidth, int ulCanvasHeight);

        /// <summary>
        /// 代理签名设备的UnInitialDevice
        /// </summary>
        /// <param name="deviceID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL500_UnInitialDevice", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPL500_UnInitialDevice(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的SetCanvasSize
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="x"></param>
        /// <param name="y"></param>
        /// <param name="ulCanvasWidth">签名区域宽度</param>
        /// <param name="ulCanvasHeight">签名区域高度</param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL500_SetCanvasSize", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL500_SetCanvasSize(DEVICE_TYPE_ID deviceID, int x, int y, int ulCanvasWidth, int ulCanvasHeight);

        /// <summary>
        /// 代理签名设备的getDeviceInfo
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="nIndex"></param>
        /// <param name="lpOutput"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL500_getDeviceInfo", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL500_getDeviceInfo(DEVICE_TYPE_ID deviceID, int nIndex, out IntPtr lpOutput);

        /// <summary>
        /// 代理签名设备的getDeviceInfoPPAXIS
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="nIndex"></param>
        /// <param name="lpOutput"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL500_getDeviceInfo", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL500_getDeviceInfoPPAXIS(DEVICE_TYPE_ID deviceID, int nIndex, out tagPPAXIS lpOutput);

        /// <summary>
        /// 代理签名设备的getDeviceInfoString
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="nIndex"></param>
        /// <param name="lpOutput"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL500_getDeviceInfo", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL500_getDeviceInfoString(DEVICE_TYPE_ID deviceID, int nIndex, StringBuilder lpOutput);

        /// <summary>
        /// 代理签名设备的GetHWPadID
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="padID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL500_GetHWPadID", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL500_GetHWPadID(DEVICE_TYPE_ID deviceID, StringBuilder padID);

        /// <summary>
        /// 代理签名设备的GetHWPenID
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="buffer"></param>
        /// <param name="bufferLen"></param>
        /// <param name="idLen"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL500_GetHWPenID", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL500_GetHWPenID(DEVICE_TYPE_ID deviceID, StringBuilder buffer, uint bufferLen, ref uint idLen);


        /// <summary>
        /// 获取签名板固件版本号
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="version"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL500_GetHWVersionID", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL500_GetHWVersionID(DEVICE_TYPE_ID deviceID, StringBuilder version);

        /// <summary>
        /// 显示或隐藏签名板上的版本号
        /// 只有8寸和10.1寸的签名板才会有版本显示功能
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="bVal"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL500_DisplayHWVersion", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL500_DisplayHWVersion(DEVICE_TYPE_ID deviceID, int bVal);

        /// <summary>
        /// 代理签名设备的OpenLed
        /// </summary>
        /// <param name="deviceID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL500_OpenLed", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL500_OpenLed(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的CloseLed
        /// </summary>
        /// <param name="deviceID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL500_CloseLed", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL500_CloseLed(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的GetTotalPacketsNumber
        /// 判断从触控板获取的笔迹数据的个数.
        /// 每获取一个笔迹包数据,系统会自动增轆
        /// </summary>
        /// <param name="deviceID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL500_GetTotalPacketsNumber", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL500_GetTotalPacketsNumber(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的getPackets
        /// 代理签名设备底层,自动采集笔迹数据服务。
        /// 该数据为UCS坐标点数据。
        /// 因此需要进行坐标转换服务
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="lpOutput"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL500_getPackets", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL500_getPackets(DEVICE_TYPE_ID deviceID, ref tagPACKETS InputReport);//<CallingConvention.Cdecl>

        /// <summary>
        /// 设置将签名的图形另存为图片(一个点一个点的方式时候调用)
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulFormat"></param>
        /// <param name="ImageName"></param>
        /// <param name="dpi"></param>
        /// <returns></returns>		
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL500_SaveDrawingImage", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL500_SaveDrawingImage(DEVICE_TYPE_ID deviceID, uint ulFormat, StringBuilder ImageName, int dpi);

        /// <summary>
        /// 代理签名设备的SignatureStatusCallback
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="pfnStatusCallback"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL500_SignatureStatusCallback", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL500_SignatureStatusCallback(DEVICE_TYPE_ID deviceID, SignatureStatusCallback pfnStatusCallback);

        /// <summary>
        /// 代理签名设备的Clear
        /// </summary>
        /// <param name="deviceID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL500_Clear", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL500_Clear(DEVICE_TYPE_ID deviceID);

        //PPL500_SaveDrawingVideo 保存动态视频
        /// <summary>
        /// 必须调用此API才能保存签名运动视频
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulFormat"></param>
        /// <param name="fps"></param>
        /// <param name="ImageName"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL500_SaveDrawingVideo", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]

        public static extern int PPL500_SaveDrawingVideo(DEVICE_TYPE_ID deviceID, uint ulFormat, int fps, StringBuilder ImageName);

        /// <summary>
        /// 代理签名设备的PacketsBase64Encode
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulFormat">输出格式</param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL500_PacketsBase64Encode", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPL500_PacketsBase64Encode(DEVICE_TYPE_ID deviceID, int ulFormat);

        /// <summary>
        /// 代理签名设备的PacketsBase64EncodeFree
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="pMem"></param>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL500_PacketsBase64EncodeFree", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPL500_PacketsBase64EncodeFree(DEVICE_TYPE_ID deviceID, IntPtr pMem);

        /// <summary>
        /// 代理签名设备的Base64Decode
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulFormat"></param>
        /// <param name="EncodeStr"></param>
        /// <param name="SaveFileStr"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL500_Base64Decode", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL500_Base64Decode(DEVICE_TYPE_ID deviceID, uint ulFormat, StringBuilder EncodeStr, StringBuilder SaveFileStr);

        /// <summary>
        /// 代理签名设备的GetTotalDecodePacketsNumber
        /// </summary>
        /// <param name="deviceID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL500_GetTotalDecodePacketsNumber", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL500_GetTotalDecodePacketsNumber(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的GetDecodePacketsData
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="lIndex"></param>
        /// <param name="lGetInkDataType"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL500_GetDecodePacketsData", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL500_GetDecodePacketsData(DEVICE_TYPE_ID deviceID, int lIndex, int lGetInkDataType);

        /// <summary>
        /// 代理签名设备的SetPenColor
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulR"></param>
        /// <param name="ulG"></param>
        /// <param name="ulB"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL500_SetPenColor", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL500_SetPenColor(DEVICE_TYPE_ID deviceID, uint ulR, uint ulG, uint ulB);

        /// <summary>
        /// 代理签名设备的SetPenStyle
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulPenID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL500_SetPenStyle", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL500_SetPenStyle(DEVICE_TYPE_ID deviceID, uint ulPenID);

        /// <summary>
        /// 代理签名设备的ReadDeviceData
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="CertPathOut"></param>
        /// <param name="nIndex"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL500_ReadDeviceData", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL500_ReadDeviceData(DEVICE_TYPE_ID deviceID, StringBuilder CertPathOut, int nIndex);

        /// <summary>
        /// PPL500 counterpart to PPL500_ReadDeviceData. Both take a UTF-16 path in a StringBuilder
        /// and an int nIndex, and PPL500_ClearDeviceData takes the same kind of index, so read,
        /// save and clear calls aimed at one slot pass the same number. ExactSpelling = true makes
        /// the runtime look up this exact export name with no A or W suffix, so a renamed export
        /// fails at first call with EntryPointNotFoundException.
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL500_SaveDeviceData", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL500_SaveDeviceData(DEVICE_TYPE_ID deviceID, StringBuilder CertPath, int nIndex);

        /// <summary>
        /// 代理签名设备的ClearDeviceData
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="index">数据索引，TELRARIX_DEVICE_DATA_INDEX_xxx</param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL500_ClearDeviceData", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL500_ClearDeviceData(DEVICE_TYPE_ID deviceID, int index);

        /// <summary>
        /// 代理签名设备的SetSaveCenterImageClip
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="bClipBlank"></param>
        /// <param name="ulHorMargin"></param>
        /// <param name="ulVerMargin"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL500_SetSaveCenterImageClip", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL500_SetSaveCenterImageClip(DEVICE_TYPE_ID deviceID, int bClipBlank, uint ulHorMargin,
            uint ulVerMargin);

        /// <summary>
        /// 代理签名设备的BeginCalibrate
        /// </summary>
        /// <param name="deviceID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL500_BeginCalibrate", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL500_BeginCalibrate(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的EndCalibrate
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="bCalibrate"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL500_EndCalibrate", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL500_EndCalibrate(DEVICE_TYPE_ID deviceID, bool bCalibrate);

        /// <summary>
        /// 代理签名设备的AboutBox
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL500_AboutBox", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPL500_AboutBox();

        /// <summary>
        /// 代理签名设备的SetPenWidth
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulPenWidth"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL500_SetPenWidth", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL500_SetPenWidth(DEVICE_TYPE_ID deviceID, uint ulWidth);

        /// <summary>
        /// 代理签名设备的GetInkPointTime
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="lIndex"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL500_GetInkPointTime", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPL500_GetInkPointTime(DEVICE_TYPE_ID deviceID, int lIndex);

        /// <summary>
        /// 外部主程序必须调用Free这个API接口来释放资源,PPLxxx_GetInkPointTime输入参数缓冲区
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="pTimeString"></param>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL500_FreeInkPointTime", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPL500_FreeInkPointTime(DEVICE_TYPE_ID deviceID, IntPtr pTimeString);

        /// <summary>
        /// 实时返回点数据
        /// RealTimeSignatureDataCallback
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="pfnRealTimeSignDataCallback"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL500_RealTimeSignatureDataCallback", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL500_RealTimeSignatureDataCallback(DEVICE_TYPE_ID deviceID,
            NOTIFYREALTIMESIGNDATA pfnRealTimeSignDataCallback);

        /// <summary>
        /// 使能代理签名设备的EnableSaveVideoData
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="bEnable"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL500_EnableSaveVideoData", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL500_EnableSaveVideoData(DEVICE_TYPE_ID deviceID, bool bEnable);

        /// <summary>
        /// 代理签名设备的AboutBox
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL501F_AboutBox", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPL501F_AboutBox();

        /// <summary>
        /// 代理签名设备的InitialDevice
        /// 必须调用此API函数使代理设备绑定指定应用程序窗口程序.
        /// 并将所要签名的窗口坐标及宽高数值传给DLL,
        /// 当调用此函数后,esign-BasicV5.dll将会使代理设备运行.
        /// 并采集电子签名坐标数据包。
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="hWnd"></param>
        /// <param name="x"></param>
        /// <param name="y"></param>
        /// <param name="ulCanvasWidth">签名区域宽度</param>
        /// <param name="ulCanvasHeight">签名区域高度</param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL501F_InitialDevice", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern bool PPL501F_InitialDevice(DEVICE_TYPE_ID deviceID, IntPtr hWnd, int x, int y, int ulCanvasWidth, int ulCanvasHeight);

        /// <summary>
        /// 代理签名设备的UnInitialDevice
        /// </summary>
        /// <param name="deviceID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL501F_UnInitialDevice", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPL501F_UnInitialDevice(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的SetPenColor
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulR"></param>
        /// <param name="ulG"></param>
        /// <param name="ulB"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL501F_SetPenColor", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_SetPenColor(DEVICE_TYPE_ID deviceID, uint ulR, uint ulG, uint ulB);

        /// <summary>
        /// 代理签名设备的SetPenStyle
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulPenID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL501F_SetPenStyle", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_SetPenStyle(DEVICE_TYPE_ID deviceID, uint ulPenID);

        /// <summary>
        /// 代理签名设备的Clear
        /// </summary>
        /// <param name="deviceID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL501F_Clear", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_Clear(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的PacketsBase64Encode
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulFormat">输出格式</param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL501F_PacketsBase64Encode", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPL501F_PacketsBase64Encode(DEVICE_TYPE_ID deviceID, int ulFormat);

        /// <summary>
        /// 代理签名设备的PacketsBase64EncodeFree
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="pMem"></param>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL501F_PacketsBase64EncodeFree", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPL501F_PacketsBase64EncodeFree(DEVICE_TYPE_ID deviceID, IntPtr pMem);

        /// <summary>
        /// 代理签名设备的Base64Decode
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulFormat"></param>
        /// <param name="EncodeStr"></param>
        /// <param name="SaveFileStr"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL501F_Base64Decode", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_Base64Decode(DEVICE_TYPE_ID deviceID, uint ulFormat, StringBuilder EncodeStr, StringBuilder SaveFileStr);

        /// <summary>
        /// 代理签名设备的GetDecodePacketsData
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="lIndex"></param>
        /// <param name="lGetInkDataType"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL501F_GetDecodePacketsData", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_GetDecodePacketsData(DEVICE_TYPE_ID deviceID, int lIndex, int lGetInkDataType);

        /// <summary>
        /// 代理签名设备的GetTotalDecodePacketsNumber
        /// </summary>
        /// <param name="deviceID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL501F_GetTotalDecodePacketsNumber", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_GetTotalDecodePacketsNumber(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的GetTotalPacketsNumber
        /// 判断从触控板获取的笔迹数据的个数.
        /// 每获取一个笔迹包数据,系统会自动增轆
        /// </summary>
        /// <param name="deviceID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL501F_GetTotalPacketsNumber", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_GetTotalPacketsNumber(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的GetProtectValidStatus
        /// </summary>
        /// <param name="deviceID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL501F_GetProtectValidStatus", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_GetProtectValidStatus(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 设置将签名的图形另存为图片(一个点一个点的方式时候调用)
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulFormat"></param>
        /// <param name="ImageName"></param>
        /// <param name="dpi"></param>
        /// <returns></returns>		
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL501F_SaveDrawingImage", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_SaveDrawingImage(DEVICE_TYPE_ID deviceID, uint ulFormat, StringBuilder ImageName, int dpi);


        //PPL501F_SaveDrawingVideo 保存动态视频
        /// <summary>
        /// 必须调用此API才能保存签名运动视频
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulFormat"></param>
        /// <param name="fps"></param>
        /// <param name="ImageName"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL501F_SaveDrawingVideo", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_SaveDrawingVideo(DEVICE_TYPE_ID deviceID, uint ulFormat, int fps, StringBuilder ImageName);

        /// <summary>
        /// 设置触控板是否要捕获签名图
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="bClipBlank"></param>
        /// <param name="ulHorMargin"></param>
        /// <param name="ulVerMargin"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL501F_SetSaveCenterImageClip", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_SetSaveCenterImageClip(DEVICE_TYPE_ID deviceID, int bClipBlank, uint ulHorMargin,
            uint ulVerMargin);

        /// <summary>
        /// 代理签名设备的getPackets
        /// 代理签名设备底层,自动采集笔迹数据服务。
        /// 该数据为UCS坐标点数据。
        /// 因此需要进行坐标转换服务
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="lpOutput"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL501F_getPackets", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_getPackets(DEVICE_TYPE_ID deviceID, ref tagPACKETS InputReport);//<CallingConvention.Cdecl>

        //添加以上API
        /// <summary>
        /// 代理签名设备的SaveDeviceData
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="CertPath"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL501F_SaveDeviceData", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_SaveDeviceData(DEVICE_TYPE_ID deviceID, StringBuilder CertPath, int nIndex);

        /// <summary>
        /// 代理签名设备的ReadDeviceData
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="CertPathOut"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL501F_ReadDeviceData", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_ReadDeviceData(DEVICE_TYPE_ID deviceID, StringBuilder CertPathOut, int nIndex);

        /// <summary>
        /// 代理签名设备的getDeviceInfo
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="nIndex"></param>
        /// <param name="lpOutput"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL501F_getDeviceInfo", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_getDeviceInfo(DEVICE_TYPE_ID deviceID, int nIndex, out IntPtr lpOutput);

        /// <summary>
        /// 代理签名设备的getDeviceInfoPPAXIS
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="nIndex"></param>
        /// <param name="lpOutput"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL501F_getDeviceInfo", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_getDeviceInfoPPAXIS(DEVICE_TYPE_ID deviceID, int nIndex, out tagPPAXIS lpOutput);

        /// <summary>
        /// 代理签名设备的getDeviceInfoString
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="nIndex"></param>
        /// <param name="lpOutput"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL501F_getDeviceInfo", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_getDeviceInfoString(DEVICE_TYPE_ID deviceID, int nIndex, StringBuilder lpOutput);

        /// <summary>
        /// 代理签名设备的SignatureStatusCallback
        /// 注册签名状态回调函数
        /// 用于指定应答的回调信息(无硬件设备时:激活代理设备,并由软驱完成签名)
        /// 设置代理签名设备(无硬件设备时)的状态回调
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="pfnStatusCallback"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL501F_SignatureStatusCallback", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_SignatureStatusCallback(DEVICE_TYPE_ID deviceID, SignatureStatusCallback pfnStatusCallback);

        /// <summary>
        /// 代理签名设备的GetHWPenID
        /// 获取签名笔ID
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="buffer"></param>
        /// <param name="bufferLen"></param>
        /// <param name="idLen"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL501F_GetHWPenID", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_GetHWPenID(DEVICE_TYPE_ID deviceID, StringBuilder buffer, uint bufferLen, ref uint idLen);

        /// <summary>
        /// 代理签名设备的GetHWVersionID
        /// 获取签名板固件的版本 ID
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="version"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL501F_GetHWVersionID", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_GetHWVersionID(DEVICE_TYPE_ID deviceID, StringBuilder version);

        /// <summary>
        /// 代理签名设备的GetHWPadID
        /// 获取签名板ID
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="padID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL501F_GetHWPadID", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_GetHWPadID(DEVICE_TYPE_ID deviceID, StringBuilder padID);

        /// <summary>
        /// 代理签名设备的ClearDeviceData
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="index">数据索引，TELRARIX_DEVICE_DATA_INDEX_xxx</param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL501F_ClearDeviceData", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_ClearDeviceData(DEVICE_TYPE_ID deviceID, int index);

        /// <summary>
        /// 代理签名设备的SetPenWidth
        /// 设置画笔宽度
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulPenWidth"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL501F_SetPenWidth", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_SetPenWidth(DEVICE_TYPE_ID deviceID, uint ulWidth);

        /// <summary>
        /// 代理签名设备的GetInkPointTime
        /// 获取笔迹坐标点所对应的时间字符串
        /// 输入：DLL为该点分配的的内存(缓冲区最少20bytes)
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="lIndex"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL501F_GetInkPointTime", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPL501F_GetInkPointTime(DEVICE_TYPE_ID deviceID, int lIndex);

        /// <summary>
        /// 代理签名设备的FreeInkPointTime
        /// 外部主程序必须调用Free这个API接口来释放资源
        /// PPLxxx_GetInkPointTime输入参数缓冲区
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="pTimeString"></param>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL501F_FreeInkPointTime", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPL501F_FreeInkPointTime(DEVICE_TYPE_ID deviceID, IntPtr pTimeString);

        /// <summary>
        /// 代理签名设备的RealTimeSignatureDataCallback
        /// 实时签名点数据回调函数
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="pfnRealTimeSignDataCallback"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL501F_RealTimeSignatureDataCallback", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_RealTimeSignatureDataCallback(DEVICE_TYPE_ID deviceID,
            NOTIFYREALTIMESIGNDATA pfnRealTimeSignDataCallback);

        /// <summary>
        /// 代理签名设备的EnableSaveVideoData
        /// 是否允许保存视频数据
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="bEnable"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL501F_EnableSaveVideoData", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_EnableSaveVideoData(DEVICE_TYPE_ID deviceID, bool bEnable);

        /// <summary>
        /// Takes a window handle and a left, top, width and height rectangle as four ints, the same
        /// shape the InitialDevice imports use for the signing canvas. The DLL is located when the
        /// first import from it is called, so a missing library surfaces as DllNotFoundException at
        /// that first call rather than at startup.
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL501F_SetDisplayedFPImageAt", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_SetDisplayedFPImageAt(DEVICE_TYPE_ID deviceID, IntPtr hWnd, int lFPLeft, int lFPTop, int lFPWidth, int lFPHeight);

        /// <summary>
        /// Returns a pointer owned by the DLL. Check it against IntPtr.Zero, copy the data out,
        /// then hand the same pointer to PPL501F_FreeFPImageBase64Data exactly once. bFPImageOnly
        /// crosses as a 4-byte BOOL; nImageType is a plain int whose accepted values are not listed
        /// in this class.
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL501F_GetFPImageBase64Data", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPL501F_GetFPImageBase64Data(DEVICE_TYPE_ID deviceID, int nImageType, bool bFPImageOnly);

        /// <summary>
        /// Releases a pointer returned by PPL501F_GetFPImageBase64Data, with the same device ID.
        /// The CharSet setting has no effect because neither parameter is text. The managed IntPtr
        /// still holds the old address after this call, so resetting it to IntPtr.Zero keeps later
        /// code from reading or freeing released memory.
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL501F_FreeFPImageBase64Data", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPL501F_FreeFPImageBase64Data(DEVICE_TYPE_ID deviceID, IntPtr pMem);

        /// <summary>
        /// The bool crosses as a 4-byte BOOL and the int return comes back unchanged; the CharSet
        /// setting does nothing here because no text is passed.
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL501F_EnableCaptureFPImage", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_EnableCaptureFPImage(DEVICE_TYPE_ID deviceID, bool bEnable);









        /// <summary>
        /// 代理签名设备的InitialDevice
        /// 必须调用此API函数使代理设备绑定指定应用程序窗口程序.
        /// 并将所要签名的窗口坐标及宽高数值传给DLL,
        /// 当调用此函数后,esign-BasicV5.dll将会使代理设备运行.
        /// 并采集电子签名坐标数据包。
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="hWnd"></param>
        /// <param name="x"></param>
        /// <param name="y"></param>
        /// <param name="ulCanvasWidth">签名区域宽度</param>
        /// <param name="ulCanvasHeight">签名区域高度</param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPW300_InitialDevice", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern bool PPW300_InitialDevice(DEVICE_TYPE_ID deviceID, IntPtr hWnd, int x, int y, int ulCanvasWidth, int ulCanvasHeight);

        /// <summary>
        /// 代理签名设备的UnInitialDevice
        /// </summary>
        /// <param name="deviceID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPW300_UnInitialDevice", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPW300_UnInitialDevice(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的AboutBox
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPW300_AboutBox", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPW300_AboutBox();

        /// <summary>
        /// 代理签名设备的SetPenColor
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulR"></param>
        /// <param name="ulG"></param>
        /// <param name="ulB"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPW300_SetPenColor", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPW300_SetPenColor(DEVICE_TYPE_ID deviceID, uint ulR, uint ulG, uint ulB);

        /// <summary>
        /// 代理签名设备的SetPenStyle
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulPenID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPW300_SetPenStyle", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPW300_SetPenStyle(DEVICE_TYPE_ID deviceID, uint ulPenID);

        /// <summary>
        /// 代理签名设备的Clear
        /// </summary>
        /// <param name="deviceID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPW300_Clear", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPW300_Clear(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的PacketsBase64Encode
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulFormat">输出格式</param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPW300_PacketsBase64Encode", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPW300_PacketsBase64Encode(DEVICE_TYPE_ID deviceID, int ulFormat);

        /// <summary>
        /// 代理签名设备的PacketsBase64EncodeFree
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="pMem"></param>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPW300_PacketsBase64EncodeFree", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPW300_PacketsBase64EncodeFree(DEVICE_TYPE_ID deviceID, IntPtr pMem);

        /// <summary>
        /// 代理签名设备的Base64Decode
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulFormat"></param>
        /// <param name="EncodeStr"></param>
        /// <param name="SaveFileStr"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPW300_Base64Decode", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPW300_Base64Decode(DEVICE_TYPE_ID deviceID, uint ulFormat, StringBuilder EncodeStr, StringBuilder SaveFileStr);

        /// <summary>
        /// 代理签名设备的GetDecodePacketsData
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="lIndex"></param>
        /// <param name="lGetInkDataType"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPW300_GetDecodePacketsData", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPW300_GetDecodePacketsData(DEVICE_TYPE_ID deviceID, int lIndex, int lGetInkDataType);

        /// <summary>
        /// 代理签名设备的GetTotalDecodePacketsNumber
        /// </summary>
        /// <param name="deviceID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPW300_GetTotalDecodePacketsNumber", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPW300_GetTotalDecodePacketsNumber(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的GetTotalPacketsNumber
        /// 判断从触控板获取的笔迹数据的个数.
        /// 每获取一个笔迹包数据,系统会自动增轆
        /// </summary>
        /// <param name="deviceID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPW300_GetTotalPacketsNumber", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPW300_GetTotalPacketsNumber(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的GetProtectValidStatus
        /// </summary>
        /// <param name="deviceID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPW300_GetProtectValidStatus", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPW300_GetProtectValidStatus(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 设置触控板是否要捕获签名图
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="bClipBlank"></param>
        /// <param name="ulHorMargin"></param>
        /// <param name="ulVerMargin"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPW300_SetSaveCenterImageClip", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPW300_SetSaveCenterImageClip(DEVICE_TYPE_ID deviceID, int bClipBlank, uint ulHorMargin,
            uint ulVerMargin);

        /// <summary>
        /// 设置将签名的图形另存为图片(一个点一个点的方式时候调用)
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulFormat"></param>
        /// <param name="ImageName"></param>
        /// <param name="dpi"></param>
        /// <returns></returns>		
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPW300_SaveDrawingImage", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPW300_SaveDrawingImage(DEVICE_TYPE_ID deviceID, uint ulFormat, StringBuilder ImageName, int dpi);

        /// <summary>
        /// 代理签名设备的getPackets
        /// 代理签名设备底层,自动采集笔迹数据服务。
        /// 该数据为UCS坐标点数据。
        /// 因此需要进行坐标转换服务
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="lpOutput"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPW300_getPackets", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPW300_getPackets(DEVICE_TYPE_ID deviceID, ref tagPACKETS InputReport);//<CallingConvention.Cdecl>

        /// <summary>
        /// 代理签名设备的GetInkPointTime
        /// 获取笔迹坐标点所对应的时间字符串
        /// 输入：DLL为该点分配的的内存(缓冲区最少20bytes)
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="lIndex"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPW300_GetInkPointTime", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPW300_GetInkPointTime(DEVICE_TYPE_ID deviceID, int lIndex);

        /// <summary>
        /// 代理签名设备的FreeInkPointTime
        /// 外部主程序必须调用Free这个API接口来释放资源
        /// PPWxxx_GetInkPointTime输入参数缓冲区
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="pTimeString"></param>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPW300_FreeInkPointTime", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPW300_FreeInkPointTime(DEVICE_TYPE_ID deviceID, IntPtr pTimeString);

        /// <summary>
        /// 代理签名设备的getDeviceInfo
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="nIndex"></param>
        /// <param name="lpOutput"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPW300_getDeviceInfo", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPW300_getDeviceInfo(DEVICE_TYPE_ID deviceID, int nIndex, out IntPtr lpOutput);

        /// <summary>
        /// 代理签名设备的getDeviceInfoPPAXIS
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="nIndex"></param>
        /// <param name="lpOutput"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPW300_getDeviceInfo", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPW300_getDeviceInfoPPAXIS(DEVICE_TYPE_ID deviceID, int nIndex, out tagPPAXIS lpOutput);

        /// <summary>
        /// 代理签名设备的getDeviceInfoString
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="nIndex"></param>
        /// <param name="lpOutput"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPW300_getDeviceInfo", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPW300_getDeviceInfoString(DEVICE_TYPE_ID deviceID, int nIndex, StringBuilder lpOutput);

        /// <summary>
        /// 代理签名设备的SetPenWidth
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulPenWidth"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPW300_SetPenWidth", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPW300_SetPenWidth(DEVICE_TYPE_ID deviceID, uint ulWidth);

        /// <summary>
        /// 代理签名设备的GetDeviceConfirmOrCancelKeyStatus
        /// </summary>
        /// <param name="deviceID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPW300_GetDeviceConfirmOrCancelKeyStatus", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPW300_GetDeviceConfirmOrCancelKeyStatus(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 必须调用此API才能保存签名运动视频
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulFormat"></param>
        /// <param name="fps"></param>
        /// <param name="ImageName"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPW300_SaveDrawingVideo", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPW300_SaveDrawingVideo(DEVICE_TYPE_ID deviceID, uint ulFormat, int fps,
            StringBuilder ImageName);

        /// <summary>
        /// 必须调用此API才能获取内存中的运动视频，这个视频为Base64编码字符串(Gif格式)
        /// </summary>
        /// <param name="deviceID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPW300_GetDrawingVideoBase64Data", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPW300_GetDrawingVideoBase64Data(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 外部主程序必须调用Free这个API接口来释放资源，PPxxx_PacketsBase64EncodeFree输入参数缓冲区
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="pMem"></param>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPW300_FreeDrawingVideoBase64Data", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPW300_FreeDrawingVideoBase64Data(DEVICE_TYPE_ID deviceID, IntPtr pMem);

        /// <summary>
        /// 代理签名设备的EnableSaveVideoData
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="bEnable"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPW300_EnableSaveVideoData", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPW300_EnableSaveVideoData(DEVICE_TYPE_ID deviceID, bool bEnable);

        /// <summary>
        /// 代理签名设备的SignatureStatusCallback
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="pfnStatusCallback"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPW300_SignatureStatusCallback", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPW300_SignatureStatusCallback(DEVICE_TYPE_ID deviceID, SignatureStatusCallback pfnStatusCallback);

        /// <summary>
        /// 代理签名设备的RealTimeSignatureDataCallback
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="pfnRealTimeSignDataCallback"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPW300_RealTimeSignatureDataCallback", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPW300_RealTimeSignatureDataCallback(DEVICE_TYPE_ID deviceID, NOTIFYREALTIMESIGNDATA pfnRealTimeSignDataCallback);

        /// <summary>
        /// 代理签名设备的InitialDevice
        /// 必须调用此API函数使代理设备绑定指定应用程序窗口程序.
        /// 并将所要签名的窗口坐标及宽高数值传给DLL,
        /// 当调用此函数后,esign-BasicV5.dll将会使代理设备运行.
        /// 并采集电子签名坐标数据包。
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="hWnd"></param>
        /// <param name="x"></param>
        /// <param name="y"></param>
        /// <param name="ulCanvasWidth">签名区域宽度</param>
        /// <param name="ulCanvasHeight">签名区域高度</param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL1000_InitialDevice", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern bool PPL1000_InitialDevice(DEVICE_TYPE_ID deviceID, IntPtr hWnd, int x, int y, int ulCanvasWidth, int ulCanvasHeight);

        /// <summary>
        /// 代理签名设备的UnInitialDevice
        /// </summary>
        /// <param name="deviceID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL1000_UnInitialDevice", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_UnInitialDevice(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的AboutBox
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL1000_AboutBox", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPL1000_AboutBox();

        /// <summary>
        /// 代理签名设备的SetPenColor
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulR"></param>
        /// <param name="ulG"></param>
        /// <param name="ulB"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL1000_SetPenColor", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_SetPenColor(DEVICE_TYPE_ID deviceID, uint ulR, uint ulG, uint ulB);

        /// <summary>
        /// 代理签名设备的SetPenStyle
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulPenID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL1000_SetPenStyle", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_SetPenStyle(DEVICE_TYPE_ID deviceID, uint ulPenID);

        /// <summary>
        /// 代理签名设备的Clear
        /// </summary>
        /// <param name="deviceID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL1000_Clear", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_Clear(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的PacketsBase64Encode
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulFormat">输出格式</param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL1000_PacketsBase64Encode", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPL1000_PacketsBase64Encode(DEVICE_TYPE_ID deviceID, int ulFormat);

        /// <summary>
        /// 代理签名设备的PacketsBase64EncodeFree
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="pMem"></param>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL1000_PacketsBase64EncodeFree", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPL1000_PacketsBase64EncodeFree(DEVICE_TYPE_ID deviceID, IntPtr pMem);

        /// <summary>
        /// 代理签名设备的Base64Decode
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulFormat"></param>
        /// <param name="EncodeStr"></param>
        /// <param name="SaveFileStr"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL1000_Base64Decode", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_Base64Decode(DEVICE_TYPE_ID deviceID, uint ulFormat, StringBuilder EncodeStr, StringBuilder SaveFileStr);

        /// <summary>
        /// 代理签名设备的GetDecodePacketsData
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="lIndex"></param>
        /// <param name="lGetInkDataType"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL1000_GetDecodePacketsData", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_GetDecodePacketsData(DEVICE_TYPE_ID deviceID, int lIndex, int lGetInkDataType);

        /// <summary>
        /// 代理签名设备的GetTotalDecodePacketsNumber
        /// </summary>
        /// <param name="deviceID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL1000_GetTotalDecodePacketsNumber", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_GetTotalDecodePacketsNumber(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的GetTotalPacketsNumber
        /// 判断从触控板获取的笔迹数据的个数.
        /// 每获取一个笔迹包数据,系统会自动增轆
        /// </summary>
        /// <param name="deviceID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL1000_GetTotalPacketsNumber", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_GetTotalPacketsNumber(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的GetProtectValidStatus
        /// </summary>
        /// <param name="deviceID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL1000_GetProtectValidStatus", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_GetProtectValidStatus(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 设置触控板是否要捕获签名图
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="bClipBlank"></param>
        /// <param name="ulHorMargin"></param>
        /// <param name="ulVerMargin"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL1000_SetSaveCenterImageClip", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_SetSaveCenterImageClip(DEVICE_TYPE_ID deviceID, int bClipBlank, uint ulHorMargin,
            uint ulVerMargin);

        /// <summary>
        /// 设置将签名的图形另存为图片(一个点一个点的方式时候调用)
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulFormat"></param>
        /// <param name="ImageName"></param>
        /// <param name="dpi"></param>
        /// <returns></returns>		
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL1000_SaveDrawingImage", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_SaveDrawingImage(DEVICE_TYPE_ID deviceID, uint ulFormat, StringBuilder ImageName, int dpi);

        /// <summary>
        /// 代理签名设备的getPackets
        /// 代理签名设备底层,自动采集笔迹数据服务。
        /// 该数据为UCS坐标点数据。
        /// 因此需要进行坐标转换服务
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="lpOutput"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL1000_getPackets", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_getPackets(DEVICE_TYPE_ID deviceID, ref tagPACKETS InputReport);//<CallingConvention.Cdecl>

        /// <summary>
        /// 代理签名设备的GetInkPointTime
        /// 获取笔迹坐标点所对应的时间字符串
        /// 输入：DLL为该点分配的的内存(缓冲区最少20bytes)
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="lIndex"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL1000_GetInkPointTime", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPL1000_GetInkPointTime(DEVICE_TYPE_ID deviceID, int lIndex);

        /// <summary>
        /// 代理签名设备的FreeInkPointTime
        /// 外部主程序必须调用Free这个API接口来释放资源
        /// PPLxxx_GetInkPointTime输入参数缓冲区
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="pTimeString"></param>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL1000_FreeInkPointTime", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPL1000_FreeInkPointTime(DEVICE_TYPE_ID deviceID, IntPtr pTimeString);

        /// <summary>
        /// 代理签名设备的getDeviceInfo
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="nIndex"></param>
        /// <param name="lpOutput"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL1000_getDeviceInfo", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_getDeviceInfo(DEVICE_TYPE_ID deviceID, int nIndex, out IntPtr lpOutput);

        /// <summary>
        /// 代理签名设备的getDeviceInfoPPAXIS
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="nIndex"></param>
        /// <param name="lpOutput"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL1000_getDeviceInfo", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_getDeviceInfoPPAXIS(DEVICE_TYPE_ID deviceID, int nIndex, out tagPPAXIS lpOutput);

        /// <summary>
        /// 代理签名设备的getDeviceInfoString
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="nIndex"></param>
        /// <param name="lpOutput"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL1000_getDeviceInfo", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_getDeviceInfoString(DEVICE_TYPE_ID deviceID, int nIndex, StringBuilder lpOutput);

        /// <summary>
        /// 代理签名设备的SetPenWidth
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulPenWidth"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL1000_SetPenWidth", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_SetPenWidth(DEVICE_TYPE_ID deviceID, uint ulWidth);

        /// <summary>
        /// 必须调用此API才能保存签名运动视频
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulFormat"></param>
        /// <param name="fps"></param>
        /// <param name="ImageName"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL1000_SaveDrawingVideo", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_SaveDrawingVideo(DEVICE_TYPE_ID deviceID, uint ulFormat, int fps,
            StringBuilder ImageName);

        /// <summary>
        /// 代理签名设备的EnableSaveVideoData
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="bEnable"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL1000_EnableSaveVideoData", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_EnableSaveVideoData(DEVICE_TYPE_ID deviceID, bool bEnable);

        /// <summary>
        /// 代理签名设备的GetHWPadID
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="padID"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL1000_GetHWPadID", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_GetHWPadID(DEVICE_TYPE_ID deviceID, StringBuilder padID);

        /// <summary>
        /// 代理签名设备的EnableMouse
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="bEnable"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL1000_EnableMouse", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_EnableMouse(DEVICE_TYPE_ID deviceID, bool bEnable);

        /// <summary>
        /// PPL1000 version of the window-and-rectangle call: a window handle plus four ints for
        /// left, top, width and height, all passed by value, with an int result.
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL1000_SetDisplayedFPImageAt", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_SetDisplayedFPImageAt(DEVICE_TYPE_ID deviceID, IntPtr hWnd, int lFPLeft, int lFPTop, int lFPWidth, int lFPHeight);

        /// <summary>
        /// Returns a DLL-owned pointer for the PPL1000 device. Copy the data out before calling
        /// PPL1000_FreeFPImageBase64Data with the same pointer, and do not free it any other way,
        /// since the memory came from the native side.
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL1000_GetFPImageBase64Data", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPL1000_GetFPImageBase64Data(DEVICE_TYPE_ID deviceID, int nImageType, bool bFPImageOnly);

        /// <summary>
        /// Frees the pointer from PPL1000_GetFPImageBase64Data; passing the same device ID used for
        /// the get keeps the pair on one device's calls.
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL1000_FreeFPImageBase64Data", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPL1000_FreeFPImageBase64Data(DEVICE_TYPE_ID deviceID, IntPtr pMem);

        /// <summary>
        /// Switches a capture setting for the PPL1000 device; the bool is marshalled as a 4-byte
        /// BOOL, so true arrives as 1 and false as 0.
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL1000_EnableCaptureFPImage", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_EnableCaptureFPImage(DEVICE_TYPE_ID deviceID, bool bEnable);

        /// <summary>
        /// nMinimumScore is a plain int sent unchanged; nothing on the managed side checks its
        /// range, so any int, negative values included, reaches the DLL as is.
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL1000_SetCaptureFPImageThresholdValue", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_SetCaptureFPImageThresholdValue(DEVICE_TYPE_ID deviceID, int nMinimumScore);

        /// <summary>
        /// 代理签名设备的SignatureStatusCallback
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="pfnStatusCallback"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL1000_SignatureStatusCallback", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_SignatureStatusCallback(DEVICE_TYPE_ID deviceID, SignatureStatusCallback pfnStatusCallback);

        /// <summary>
        /// 代理签名设备的InitialDevice
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="hWnd"></param>
        /// <param name="x"></param>
        /// <param name="y"></param>
        /// <param name="ulCanvasWidth">签名区域宽度</param>
        /// <param name="ulCanvasHeight">签名区域高度</param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPLC700_InitialDevice", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern bool PPLC700_InitialDevice(DEVICE_TYPE_ID deviceID, IntPtr hWnd, int x, int y, int ulCanvasWidth, int ulCanvasHeight);

        /// <summary>
        /// 代理签名设备的UnInitialDevice
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPLC700_UnInitialDevice", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPLC700_UnInitialDevice(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的AboutBox
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPLC700_AboutBox", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPLC700_AboutBox();

        /// <summary>
        /// 代理签名设备的SetPenColor
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPLC700_SetPenColor", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPLC700_SetPenColor(DEVICE_TYPE_ID deviceID, uint ulR, uint ulG, uint ulB);

        /// <summary>
        /// 代理签名设备的SetPenStyle
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPLC700_SetPenStyle", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPLC700_SetPenStyle(DEVICE_TYPE_ID deviceID, uint ulPenID);

        /// <summary>
        /// 代理签名设备的Clear
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPLC700_Clear", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPLC700_Clear(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的PacketsBase64Encode
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulFormat">输出格式</param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPLC700_PacketsBase64Encode", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPLC700_PacketsBase64Encode(DEVICE_TYPE_ID deviceID, int ulFormat);

        /// <summary>
        /// 代理签名设备的PacketsBase64EncodeFree
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPLC700_PacketsBase64EncodeFree", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPLC700_PacketsBase64EncodeFree(DEVICE_TYPE_ID deviceID, IntPtr pMem);

        /// <summary>
        /// 代理签名设备的Base64Decode
        /// 将PacketsEncode后的字符串,进行解码成mat文件或者成bmp图片文件
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPLC700_Base64Decode", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPLC700_Base64Decode(DEVICE_TYPE_ID deviceID, uint ulFormat, StringBuilder EncodeStr, StringBuilder SaveFileStr);

        /// <summary>
        /// 代理签名设备的GetDecodePacketsData
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPLC700_GetDecodePacketsData", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPLC700_GetDecodePacketsData(DEVICE_TYPE_ID deviceID, int lIndex, int lGetInkDataType);

        /// <summary>
        /// 代理签名设备的GetTotalDecodePacketsNumber
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPLC700_GetTotalDecodePacketsNumber", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPLC700_GetTotalDecodePacketsNumber(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的GetTotalPacketsNumber
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPLC700_GetTotalPacketsNumber", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPLC700_GetTotalPacketsNumber(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的GetProtectValidStatus
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPLC700_GetProtectValidStatus", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPLC700_GetProtectValidStatus(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 设置触控板是否要捕获签名图
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPLC700_SetSaveCenterImageClip", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPLC700_SetSaveCenterImageClip(DEVICE_TYPE_ID deviceID, int bClipBlank, uint ulHorMargin, uint ulVerMargin);

        /// <summary>
        /// 设置将签名的图形另存为图片(一个点一个点的方式时候调用)
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPLC700_SaveDrawingImage", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPLC700_SaveDrawingImage(DEVICE_TYPE_ID deviceID, uint ulFormat, StringBuilder ImageName, int dpi);

        /// <summary>
        /// 代理签名设备的getPackets
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPLC700_getPackets", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPLC700_getPackets(DEVICE_TYPE_ID deviceID, ref tagPACKETS InputReport);

        /// <summary>
        /// 获取笔迹坐标点所对应的时间字符串
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPLC700_GetInkPointTime", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPLC700_GetInkPointTime(DEVICE_TYPE_ID deviceID, int lIndex);

        /// <summary>
        /// 外部主程序必须调用Free这个API接口来释放资源，PPLxxx_GetInkPointTime输入参数缓冲区
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPLC700_FreeInkPointTime", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPLC700_FreeInkPointTime(DEVICE_TYPE_ID deviceID, IntPtr pTimeString);

        /// <summary>
        /// 代理签名设备的getDeviceInfo
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPLC700_getDeviceInfo", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPLC700_getDeviceInfo(DEVICE_TYPE_ID deviceID, int nIndex, out IntPtr lpOutput);

        /// <summary>
        /// 代理签名设备的getDeviceInfoPPAXIS
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPLC700_getDeviceInfo", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPLC700_getDeviceInfoPPAXIS(DEVICE_TYPE_ID deviceID, int nIndex, out tagPPAXIS lpOutput);

        /// <summary>
        /// 代理签名设备的getDeviceInfoString
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPLC700_getDeviceInfo", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPLC700_getDeviceInfoString(DEVICE_TYPE_ID deviceID, int nIndex, StringBuilder lpOutput);

        /// <summary>
        /// 代理签名设备的GetHWPadID
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPLC700_GetHWPadID", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPLC700_GetHWPadID(DEVICE_TYPE_ID deviceID, StringBuilder padID);

        /// <summary>
        /// 代理签名设备的SetPenWidth
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPLC700_SetPenWidth", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPLC700_SetPenWidth(DEVICE_TYPE_ID deviceID, uint ulWidth);

        /// <summary>
        /// 获取所有确认或取消键状态值
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPLC700_GetDeviceConfirmOrCancelKeyStatus", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPLC700_GetDeviceConfirmOrCancelKeyStatus(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 必须调用此API才能保存签名运动视频
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulFormat">输出格式</param>
        /// <param name="fps">需要保存的运动视频帧数，推荐使用24，有效参数为1-60</param>
        /// <param name="ImageName"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPLC700_SaveDrawingVideo", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPLC700_SaveDrawingVideo(DEVICE_TYPE_ID deviceID, uint ulFormat, int fps, StringBuilder ImageName);

        /// <summary>
        /// 必须调用此API才能获取内存中的运动视频，这个视频为Base64编码字符串(Gif格式)
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPLC700_GetDrawingVideoBase64Data", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPLC700_GetDrawingVideoBase64Data(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 外部主程序必须调用Free这个API接口来释放资源
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPLC700_FreeDrawingVideoBase64Data", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPLC700_FreeDrawingVideoBase64Data(DEVICE_TYPE_ID deviceID, IntPtr pMem);

        /// <summary>
        /// 使能代理签名设备，是否要捕获动态视频
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPLC700_EnableSaveVideoData", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPLC700_EnableSaveVideoData(DEVICE_TYPE_ID deviceID, bool bEnable);

        /// <summary>
        /// 注册签名状态回调函数,用于指定应答的回调信息(无硬件设备时:激活代理设备,并由软驱完成签名),设置代理签名设备(无硬件设备时)的状态回调
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPLC700_SignatureStatusCallback", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPLC700_SignatureStatusCallback(DEVICE_TYPE_ID deviceID, SignatureStatusCallback pfnStatusCallback);

        /// <summary>
        /// 通知代理设备,指定回调函数来实时返回点数据,动态指定回调函数以实现实时返回点数据服务
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPLC700_RealTimeSignatureDataCallback", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPLC700_RealTimeSignatureDataCallback(DEVICE_TYPE_ID deviceID, NOTIFYREALTIMESIGNDATA pfnRealTimeSignDataCallback);

        /// <summary>
        /// 代理签名设备的InitialDevice
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="hWnd"></param>
        /// <param name="x"></param>
        /// <param name="y"></param>
        /// <param name="ulCanvasWidth">签名区域宽度</param>
        /// <param name="ulCanvasHeight">签名区域高度</param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPE640_InitialDevice", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern bool PPE640_InitialDevice(DEVICE_TYPE_ID deviceID, IntPtr hWnd, int x, int y, int ulCanvasWidth, int ulCanvasHeight);

        /// <summary>
        /// 代理签名设备的UnInitialDevice
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPE640_UnInitialDevice", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPE640_UnInitialDevice(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的AboutBox
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPE640_AboutBox", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPE640_AboutBox();

        /// <summary>
        /// 代理签名设备的SetPenColor
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPE640_SetPenColor", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPE640_SetPenColor(DEVICE_TYPE_ID deviceID, uint ulR, uint ulG, uint ulB);

        /// <summary>
        /// 代理签名设备的SetPenStyle
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPE640_SetPenStyle", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPE640_SetPenStyle(DEVICE_TYPE_ID deviceID, uint ulPenID);

        /// <summary>
        /// 代理签名设备的Clear
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPE640_Clear", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPE640_Clear(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的PacketsBase64Encode
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulFormat">输出格式</param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPE640_PacketsBase64Encode", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPE640_PacketsBase64Encode(DEVICE_TYPE_ID deviceID, int ulFormat);

        /// <summary>
        /// 代理签名设备的PacketsBase64EncodeFree
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPE640_PacketsBase64EncodeFree", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPE640_PacketsBase64EncodeFree(DEVICE_TYPE_ID deviceID, IntPtr pMem);

        /// <summary>
        /// 代理签名设备的Base64Decode
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPE640_Base64Decode", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPE640_Base64Decode(DEVICE_TYPE_ID deviceID, uint ulFormat, StringBuilder EncodeStr, StringBuilder SaveFileStr);

        /// <summary>
        /// 代理签名设备的GetDecodePacketsData
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPE640_GetDecodePacketsData", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPE640_GetDecodePacketsData(DEVICE_TYPE_ID deviceID, int lIndex, int lGetInkDataType);

        /// <summary>
        /// 代理签名设备的GetTotalDecodePacketsNumber
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPE640_GetTotalDecodePacketsNumber", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPE640_GetTotalDecodePacketsNumber(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的GetTotalPacketsNumber
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPE640_GetTotalPacketsNumber", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPE640_GetTotalPacketsNumber(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的GetProtectValidStatus
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPE640_GetProtectValidStatus", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPE640_GetProtectValidStatus(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 设置触控板是否要捕获签名图
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPE640_SetSaveCenterImageClip", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPE640_SetSaveCenterImageClip(DEVICE_TYPE_ID deviceID, int bClipBlank, uint ulHorMargin, uint ulVerMargin);

        /// <summary>
        /// 设置将签名的图形另存为图片(一个点一个点的方式时候调用)
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPE640_SaveDrawingImage", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPE640_SaveDrawingImage(DEVICE_TYPE_ID deviceID, uint ulFormat, StringBuilder ImageName, int dpi);

        /// <summary>
        /// 代理签名设备的getPackets
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPE640_getPackets", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPE640_getPackets(DEVICE_TYPE_ID deviceID, ref tagPACKETS InputReport);

        /// <summary>
        /// 获取笔迹坐标点所对应的时间字符串
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPE640_GetInkPointTime", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPE640_GetInkPointTime(DEVICE_TYPE_ID deviceID, int lIndex);

        /// <summary>
        /// 外部主程序必须调用Free这个API接口来释放资源，PPLxxx_GetInkPointTime输入参数缓冲区
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPE640_FreeInkPointTime", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPE640_FreeInkPointTime(DEVICE_TYPE_ID deviceID, IntPtr pTimeString);

        /// <summary>
        /// 代理签名设备的getDeviceInfo
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPE640_getDeviceInfo", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPE640_getDeviceInfo(DEVICE_TYPE_ID deviceID, int nIndex, out IntPtr lpOutput);

        /// <summary>
        /// 代理签名设备的getDeviceInfoPPAXIS
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPE640_getDeviceInfo", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPE640_getDeviceInfoPPAXIS(DEVICE_TYPE_ID deviceID, int nIndex, out tagPPAXIS lpOutput);

        /// <summary>
        /// 代理签名设备的getDeviceInfoString
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPE640_getDeviceInfo", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPE640_getDeviceInfoString(DEVICE_TYPE_ID deviceID, int nIndex, StringBuilder lpOutput);

        /// <summary>
        /// 代理签名设备的GetHWPadID
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPE640_GetHWPadID", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPE640_GetHWPadID(DEVICE_TYPE_ID deviceID, StringBuilder padID);

        /// <summary>
        /// 代理签名设备的SetPenWidth
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPE640_SetPenWidth", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPE640_SetPenWidth(DEVICE_TYPE_ID deviceID, uint ulWidth);

        /// <summary>
        /// 获取所有确认或取消键状态值
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPE640_GetDeviceConfirmOrCancelKeyStatus", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPE640_GetDeviceConfirmOrCancelKeyStatus(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 必须调用此API才能保存签名运动视频
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulFormat">输出格式</param>
        /// <param name="fps">需要保存的运动视频帧数，推荐使用24，有效参数为1-60</param>
        /// <param name="ImageName"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPE640_SaveDrawingVideo", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPE640_SaveDrawingVideo(DEVICE_TYPE_ID deviceID, uint ulFormat, int fps, StringBuilder ImageName);

        /// <summary>
        /// 必须调用此API才能获取内存中的运动视频，这个视频为Base64编码字符串(Gif格式)
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPE640_GetDrawingVideoBase64Data", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPE640_GetDrawingVideoBase64Data(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 外部主程序必须调用Free这个API接口来释放资源
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPE640_FreeDrawingVideoBase64Data", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPE640_FreeDrawingVideoBase64Data(DEVICE_TYPE_ID deviceID, IntPtr pMem);

        /// <summary>
        /// 使能代理签名设备，是否要捕获动态视频
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPE640_EnableSaveVideoData", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPE640_EnableSaveVideoData(DEVICE_TYPE_ID deviceID, bool bEnable);

        /// <summary>
        /// 注册签名状态回调函数,用于指定应答的回调信息(无硬件设备时:激活代理设备,并由软驱完成签名),设置代理签名设备(无硬件设备时)的状态回调
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPE640_SignatureStatusCallback", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPE640_SignatureStatusCallback(DEVICE_TYPE_ID deviceID, SignatureStatusCallback pfnStatusCallback);

        /// <summary>
        /// 通知代理设备,指定回调函数来实时返回点数据,动态指定回调函数以实现实时返回点数据服务
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPE640_RealTimeSignatureDataCallback", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPE640_RealTimeSignatureDataCallback(DEVICE_TYPE_ID deviceID, NOTIFYREALTIMESIGNDATA pfnRealTimeSignDataCallback);

        /// <summary>
        /// 代理签名设备的AboutBox
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL401F_AboutBox", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPL401F_AboutBox();

        /// <summary>
        /// 代理签名设备的InitialDevice
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="hWnd"></param>
        /// <param name="x"></param>
        /// <param name="y"></param>
        /// <param name="ulCanvasWidth">签名区域宽度</param>
        /// <param name="ulCanvasHeight">签名区域高度</param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL401F_InitialDevice", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern bool PPL401F_InitialDevice(DEVICE_TYPE_ID deviceID, IntPtr hWnd, int x, int y, int ulCanvasWidth, int ulCanvasHeight);

        /// <summary>
        /// 代理签名设备的UnInitialDevice
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL401F_UnInitialDevice", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPL401F_UnInitialDevice(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的SetPenColor
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL401F_SetPenColor", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL401F_SetPenColor(DEVICE_TYPE_ID deviceID, uint ulR, uint ulG, uint ulB);

        /// <summary>
        /// 代理签名设备的SetPenStyle
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL401F_SetPenStyle", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL401F_SetPenStyle(DEVICE_TYPE_ID deviceID, uint ulPenID);

        /// <summary>
        /// 代理签名设备的Clear
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL401F_Clear", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL401F_Clear(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的PacketsBase64Encode
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="ulFormat">输出格式</param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL401F_PacketsBase64Encode", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPL401F_PacketsBase64Encode(DEVICE_TYPE_ID deviceID, int ulFormat);

        /// <summary>
        /// 代理签名设备的PacketsBase64EncodeFree
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL401F_PacketsBase64EncodeFree", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPL401F_PacketsBase64EncodeFree(DEVICE_TYPE_ID deviceID, IntPtr pMem);

        /// <summary>
        /// 代理签名设备的Base64Decode
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL401F_Base64Decode", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL401F_Base64Decode(DEVICE_TYPE_ID deviceID, uint ulFormat, StringBuilder EncodeStr, StringBuilder SaveFileStr);

        /// <summary>
        /// 代理签名设备的GetDecodePacketsData
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL401F_GetDecodePacketsData", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL401F_GetDecodePacketsData(DEVICE_TYPE_ID deviceID, int lIndex, int lGetInkDataType);

        /// <summary>
        /// 代理签名设备的GetTotalDecodePacketsNumber
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL401F_GetTotalDecodePacketsNumber", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL401F_GetTotalDecodePacketsNumber(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的GetTotalPacketsNumber
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL401F_GetTotalPacketsNumber", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL401F_GetTotalPacketsNumber(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 代理签名设备的GetProtectValidStatus
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL401F_GetProtectValidStatus", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL401F_GetProtectValidStatus(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// 设置触控板是否要捕获签名图
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL401F_SetSaveCenterImageClip", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL401F_SetSaveCenterImageClip(DEVICE_TYPE_ID deviceID, int bClipBlank, uint ulHorMargin, uint ulVerMargin);

        /// <summary>
        /// 设置将签名的图形另存为图片(一个点一个点的方式时候调用)
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL401F_SaveDrawingImage", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL401F_SaveDrawingImage(DEVICE_TYPE_ID deviceID, uint ulFormat, StringBuilder ImageName, int dpi);

        /// <summary>
        /// 必须调用此API才能保存签名运动视频
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL401F_SaveDrawingVideo", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL401F_SaveDrawingVideo(DEVICE_TYPE_ID deviceID, uint ulFormat, int fps, StringBuilder ImageName);

        /// <summary>
        /// 代理签名设备的getPackets
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL401F_getPackets", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL401F_getPackets(DEVICE_TYPE_ID deviceID, ref tagPACKETS InputReport);

        /// <summary>
        /// 代理签名设备的getDeviceInfo
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL401F_getDeviceInfo", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL401F_getDeviceInfo(DEVICE_TYPE_ID deviceID, int nIndex, out IntPtr lpOutput);

        /// <summary>
        /// 代理签名设备的getDeviceInfoPPAXIS
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL401F_getDeviceInfo", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL401F_getDeviceInfoPPAXIS(DEVICE_TYPE_ID deviceID, int nIndex, out tagPPAXIS lpOutput);

        /// <summary>
        /// 代理签名设备的getDeviceInfoString
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL401F_getDeviceInfo", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL401F_getDeviceInfoString(DEVICE_TYPE_ID deviceID, int nIndex, StringBuilder lpOutput);

        /// <summary>
        /// 代理签名设备的SignatureStatusCallback
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL401F_SignatureStatusCallback", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL401F_SignatureStatusCallback(DEVICE_TYPE_ID deviceID, SignatureStatusCallback pfnStatusCallback);

        /// <summary>
        /// 代理签名设备的GetHWPenID
        /// 获取签名笔ID
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL401F_GetHWPenID", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL401F_GetHWPenID(DEVICE_TYPE_ID deviceID, StringBuilder buffer, uint bufferLen, ref uint idLen);

        /// <summary>
        /// 代理签名设备的GetHWVersionID
        /// 获取签名板固件的版本 ID
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL401F_GetHWVersionID", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL401F_GetHWVersionID(DEVICE_TYPE_ID deviceID, StringBuilder version);

        /// <summary>
        /// 代理签名设备的GetHWPadID
        /// 获取签名板ID
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL401F_GetHWPadID", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL401F_GetHWPadID(DEVICE_TYPE_ID deviceID, StringBuilder padID);

        /// <summary>
        /// 代理签名设备的SetPenWidth
        /// 设置画笔宽度
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL401F_SetPenWidth", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL401F_SetPenWidth(DEVICE_TYPE_ID deviceID, uint ulWidth);

        /// <summary>
        /// 代理签名设备的GetInkPointTime
        /// 获取笔迹坐标点所对应的时间字符串
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL401F_GetInkPointTime", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPL401F_GetInkPointTime(DEVICE_TYPE_ID deviceID, int lIndex);

        /// <summary>
        /// 代理签名设备的FreeInkPointTime
        /// 外部主程序必须调用Free这个API接口来释放资源
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL401F_FreeInkPointTime", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPL401F_FreeInkPointTime(DEVICE_TYPE_ID deviceID, IntPtr pTimeString);

        /// <summary>
        /// 代理签名设备的RealTimeSignatureDataCallback
        /// 实时签名点数据回调函数
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL401F_RealTimeSignatureDataCallback", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL401F_RealTimeSignatureDataCallback(DEVICE_TYPE_ID deviceID, NOTIFYREALTIMESIGNDATA pfnRealTimeSignDataCallback);

        /// <summary>
        /// 代理签名设备的EnableSaveVideoData
        /// 是否允许保存视频数据
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL401F_EnableSaveVideoData", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL401F_EnableSaveVideoData(DEVICE_TYPE_ID deviceID, bool bEnable);

        /// <summary>
        /// PPL401F version of the window-and-rectangle call, with the same parameter list as the
        /// PPL501F and PPL1000 declarations of the same name.
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL401F_SetDisplayedFPImageAt", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL401F_SetDisplayedFPImageAt(DEVICE_TYPE_ID deviceID, IntPtr hWnd, int lFPLeft, int lFPTop, int lFPWidth, int lFPHeight);

        /// <summary>
        /// Returns a DLL-owned pointer for the PPL401F device. Check for IntPtr.Zero, copy the
        /// data, then release it through PPL401F_FreeFPImageBase64Data. bFPImageOnly is marshalled
        /// as a 4-byte BOOL.
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL401F_GetFPImageBase64Data", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPL401F_GetFPImageBase64Data(DEVICE_TYPE_ID deviceID, int nImageType, bool bFPImageOnly);

        /// <summary>
        /// Releases a pointer from PPL401F_GetFPImageBase64Data. Freeing it twice, or reading it
        /// after this call, touches memory the DLL has already let go.
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL401F_FreeFPImageBase64Data", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPL401F_FreeFPImageBase64Data(DEVICE_TYPE_ID deviceID, IntPtr pMem);

        /// <summary>
        /// The bool argument crosses as a 4-byte BOOL; the int return is a status the caller can
        /// compare with the ERROR_ID values.
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL401F_EnableCaptureFPImage", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL401F_EnableCaptureFPImage(DEVICE_TYPE_ID deviceID, bool bEnable);

        /// <summary>
        /// Takes only the device ID and returns a DLL-owned pointer. Copy the data out, then hand
        /// the same pointer to PPL401F_FreeFPFeatureBase64Data; this get and free pair is separate
        /// from the FPImage pair above and the two pointers must not be swapped.
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL401F_GetFPFeatureBase64Data", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPL401F_GetFPFeatureBase64Data(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// Releases the pointer returned by PPL401F_GetFPFeatureBase64Data. It is declared void, so
        /// success or failure of the release is not reported back to the caller.
        /// </summary>
        [DllImport("TelraRixToolSDK.dll", EntryPoint = "PPL401F_FreeFPFeatureBase64Data", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPL401F_FreeFPFeatureBase64Data(DEVICE_TYPE_ID deviceID, IntPtr pMem);
    }
}
