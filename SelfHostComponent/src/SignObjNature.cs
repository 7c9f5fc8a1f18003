/*
 * Wraps a native signature-pad library behind the SignObjInterface overrides, and every call
 * targets the single device id PPNature_DEVICE. Each override forwards to a P/Invoke entry point
 * and turns the native result into a string, a bool or a JSON array built with Newtonsoft.Json.
 * Native buffers come back as IntPtr; the code copies each one with PtrToStringAnsi and then
 * passes the same pointer to its matching Free function. InitialDevice sets up the device and its
 * canvas. GetInks keeps the last Base64 ink it reported so that repeated polls report a change
 * only once. Decode records its output path in a static field that GetDecodeFilePath reads back.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Runtime.InteropServices;

namespace SelfHostComponent
{
    /// <summary>
    /// Device identifiers sent as the first argument of every native call, marshalled as int. The
    /// numbers skip 4 and 6, so each value must keep its native meaning and must not be renumbered.
    /// This class only passes PPNature_DEVICE.
    /// </summary>
    public enum DEVICE_TYPE_ID
    {
        NONE_DEVICE = 0,	// 無任何本公司電子簽名板(無接上或無安裝過驅動程式)
        PPNature_DEVICE = 1,// TB5100
        PPL398_DEVICE = 2,//本公司使用UINT64 Device[0] ==2 表示PFL DLL
        PPLC700_DEVICE = 3,// 選用PPLC700電子簽名板
        PPL500_DEVICE = 5,	// 已經安裝過PPL500.dll驅動程式，可能沒插著電子簽名板
        PPL501F_DEVICE = 7,	// 選用PPL501F電子簽名板
        PPW300_DEVICE = 8,	// 選用PPW300 Macro電子簽名板
        PPL1000_DEVICE = 9,	// PPL1000
    };

    /// <summary>
    /// Kinds of event placed in the event objects. This file only assigns INK, both for ink data in
    /// GetInks and for video data in GetDrawingVideoBase64Data.
    /// </summary>
    public enum EventType { INK, BUTTON_OK, BUTTON_CANCEL, FP };

    /// <summary>
    /// PPNature_getPackets 所使用的結構。
    /// </summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct tagPACKETS
    {
        /// <summary>
        /// GetPointer writes the packet index into btn before the ref call to PPNature_getPackets,
        /// then reads X, Y, Press and bStrokeEnd back from the struct.
        /// </summary>
        public int btn;
        public int X;
        public int Y;
        public int Press;
        /// <summary>
        /// Marshalled as a 4-byte Win32 BOOL, so the native struct is five consecutive 32-bit
        /// fields.
        /// </summary>
        [MarshalAs(UnmanagedType.Bool)]
        public bool bStrokeEnd;
    }

    /// <summary>
    /// PPNature_getDeviceInfo 所使用的結構。
    /// </summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
    public struct tagPPAXIS
    {
        /// <summary>
        /// Lower and upper bound of one device axis, laid out as two sequential ints.
        /// </summary>
        public int axMin;
        public int axMax;
    }

    /// <summary>
    /// The only per-instance state is lastEncodeContent. The decode path is static, so every
    /// instance shares it.
    /// </summary>
    class SignObjNature : SignObjInterface {

        #region Method Import
        /// <summary>
        /// 初始化
        /// </summary>
        /// <param name="deviceID"></param>
        /// <param name="hWnd"></param>
        /// <returns></returns>
        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPNature_InitialDevice(DEVICE_TYPE_ID deviceID, IntPtr hWnd);

        /// <summary>
        /// Every import uses Cdecl and ExactSpelling, so each export name must match exactly with
        /// no A/W suffix lookup. A missing export only shows up as EntryPointNotFoundException on
        /// the first call.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPNature_UnInitialDevice(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// isActive is a 64-bit long. ActiveTablet passes a uint of 1 or 0, which widens
        /// implicitly.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPNature_ActiveTablet(DEVICE_TYPE_ID deviceID, long isActive);

        /// <summary>
        /// InitialDevice always passes x and y as 0; width and height come straight from its
        /// caller.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPNature_SetCanvasSize(DEVICE_TYPE_ID deviceID, int x, int y, int ulCanvasWidth, int ulCanvasHeight);

        /// <summary>
        /// Writes a pointer-sized out value. For status, pressure and driver version, the callers
        /// read that value as an integer, not as an address.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPNature_getDeviceInfo(DEVICE_TYPE_ID deviceID, int nIndex, out IntPtr lpOutput);

        /// <summary>
        /// Binds the same native export as PPNature_getDeviceInfo again, through EntryPoint, so the
        /// output lands in an axis struct. Inside this class tagPPAXIS resolves to the nested
        /// struct. Callers must choose the binding whose output type fits the index they request.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPNature_getDeviceInfo", CharSet = CharSet.Ansi, ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPNature_getDeviceInfoPPAXIS(DEVICE_TYPE_ID deviceID, int nIndex, out tagPPAXIS lpOutput);

        /// <summary>
        /// A third binding of the same export, which writes ANSI text into a StringBuilder the
        /// caller allocates. GetDeviceInfo gives it a capacity of 256.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPNature_getDeviceInfo", CharSet = CharSet.Ansi, ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPNature_getDeviceInfoString(DEVICE_TYPE_ID deviceID, int nIndex, StringBuilder lpOutput);

        /// <summary>
        /// Unlike most imports here, this one uses the Unicode charset, so the file name goes out
        /// as UTF-16. SaveDrawImage treats a result of 0 as success.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Unicode, ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPNature_SaveDrawingImage(DEVICE_TYPE_ID deviceID, uint ulFormat, StringBuilder ImageName, int dpi);

        /// <summary>
        /// GetPointer uses this count as its loop bound, reading packet indexes 0 to count-1.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPNature_GetTotalPacketsNumber(DEVICE_TYPE_ID deviceID);

        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPNature_getPackets(DEVICE_TYPE_ID deviceID, ref tagPACKETS InputReport);

        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPNature_Clear(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// Returns native memory holding an ANSI Base64 string. Each caller copies it and then must
        /// pass the same pointer to PPNature_PacketsBase64EncodeFree.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPNature_PacketsBase64Encode(DEVICE_TYPE_ID deviceID, uint ulFormat);

        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Unicode, ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPNature_PacketsBase64EncodeFree(DEVICE_TYPE_ID deviceID, IntPtr pMem);

        /// <summary>
        /// Decodes EncodeStr toward the SaveFileStr path. After this call the decoded points can be
        /// read through the two functions below.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Unicode, ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPNature_Base64Decode(DEVICE_TYPE_ID deviceID, uint ulFormat, StringBuilder EncodeStr, StringBuilder SaveFileStr);

        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPNature_GetTotalDecodePacketsNumber(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// lGetInkDataType selects which value of point lIndex comes back. Decode stores type 1 as
        /// x, type 2 as y and type 3 as the stroke-end flag.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPNature_GetDecodePacketsData(DEVICE_TYPE_ID deviceID, int lIndex, int lGetInkDataType);


        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPNature_SetPenColor(DEVICE_TYPE_ID deviceID, uint ulR, uint ulG, uint ulB);

        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPNature_SetPenStyle(DEVICE_TYPE_ID deviceID, uint ulPenID);

        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPNature_SetPenWidth(DEVICE_TYPE_ID deviceID, uint ulWidth);

        /// <summary>
        /// SetClip passes bClipBlank as 0 or 1, followed by unsigned horizontal and vertical
        /// margins.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPNature_SetSaveCenterImageClip(DEVICE_TYPE_ID deviceID, int bClipBlank, uint ulHorMargin, uint ulVerMargin);

        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPNature_AboutBox();

        /// <summary>
        /// Returns a per-point time string in native memory. After copying it, the caller must
        /// release it with PPNature_FreeInkPointTime; GetPointer does this on every loop pass.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPNature_GetInkPointTime(DEVICE_TYPE_ID deviceID, int lIndex);

        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPNature_FreeInkPointTime(DEVICE_TYPE_ID deviceID, IntPtr pTimeString);

        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPNature_GetDeviceConfirmOrCancelKeyStatus(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// EntryPoint repeats the method name, so this binds the same export the name alone would.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPNature_SaveDrawingVideo", CharSet = CharSet.Unicode, ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPNature_SaveDrawingVideo(DEVICE_TYPE_ID deviceID, int nVideoEncodingFormat, int nVideoFPSIndex, StringBuilder strVideoOutputFilePath);

        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPNature_GetDrawingVideoBase64Data(DEVICE_TYPE_ID deviceID);

        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Unicode, ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPNature_FreeDrawingVideoBase64Data(DEVICE_TYPE_ID deviceID, IntPtr pMem);

        /// <summary>
        /// bEnable has no MarshalAs, so the default P/Invoke bool marshalling, a 4-byte BOOL,
        /// applies.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPNature_EnableSaveVideoData(DEVICE_TYPE_ID deviceID, bool bEnable);

        /// <summary>
        /// Returns SVG Base64 text in native memory, with the same copy-then-free contract as the
        /// other buffers.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPNature_GetSVGImageBase64Data(DEVICE_TYPE_ID deviceID);

        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Unicode, ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPNature_FreeSVGImageBase64Data(DEVICE_TYPE_ID deviceID, IntPtr pMem);
        #endregion
        /// <summary>
        /// Base64 ink from the last GetInks poll that produced an event. It starts empty, and an
        /// unchanged signature matches it, so no duplicate event is sent.
        /// </summary>
        private string lastEncodeContent = "";

        /// <summary>
        /// PPNature_getDeviceInfoPPAXIS 所使用的結構。
        /// </summary>
        public struct tagPPAXIS
        {
            /// <summary>
            /// A nested twin of the namespace-level axis struct. C# structs default to sequential
            /// layout, so it keeps the same two-int native layout as the outer one.
            /// </summary>
            public int axMin;
            public int axMax;
        }

        /// <summary>
        /// Initializes the pad bound to hWnd, then sets a canvas at origin 0,0 with the given size.
        /// The canvas is set only after initialization succeeds, and either failing step returns
        /// false.
        /// </summary>
        public override bool InitialDevice(int id, IntPtr hWnd,int width,int height)
        {
            int returnCode = PPNature_InitialDevice(DEVICE_TYPE_ID.PPNature_DEVICE, hWnd);
            Class.DebugWriter.WriteLog("PPNature_InitialDevice(), iResult = "+returnCode);
            // Only a negative init code counts as failure, so a positive code is accepted. The
            // canvas step below, by contrast, needs exactly 0.
            if (returnCode < 0)
            { 
                return false;
            }

            int returnCode2 =PPNature_SetCanvasSize(DEVICE_TYPE_ID.PPNature_DEVICE, 0, 0, width, height); //設定畫布大小
            Class.DebugWriter.WriteLog("PPNature_SetCanvasSize(), returnCode = " + returnCode2);
            if (returnCode2 != 0)
                return false;
            return true;
        }
        /// <summary>
        /// Returns true whatever the native result is.
        /// </summary>
        public override bool UninitialDevice()
        {
            PPNature_UnInitialDevice(DEVICE_TYPE_ID.PPNature_DEVICE);
            return true;
        }
        /// <summary>
        /// Queries HW_GET_STATUS and reads the out value as an integer: 0 means the pad is
        /// connected, and any other value means it is not.
        /// </summary>
        public override bool IsValid()
        {
            IntPtr pOutput;
            PPNature_getDeviceInfo(DEVICE_TYPE_ID.PPNature_DEVICE, HW_GET_STATUS, out pOutput);  // 查詢電子簽名板是否有接常
            if (pOutput.ToInt32() == 0)
                return true;
            return false;
        }

        /// <summary>
        /// Maps true to 1 and false to 0, then passes the flag; the native return code is dropped.
        /// </summary>
        public override void ActiveTablet(bool isActive)
        {
            uint nActive;   //是否啟動
            if(isActive)  
                nActive = 1;    //啟動
            else
                nActive = 0;    //關閉
            PPNature_ActiveTablet(DEVICE_TYPE_ID.PPNature_DEVICE, nActive); //啟動或關閉電子簽名板
        }

        public override void Clear()
        {
            PPNature_Clear(DEVICE_TYPE_ID.PPNature_DEVICE); //清除軌跡
        }

        /// <summary>
        /// Number of captured packets, used by GetPointer as its loop bound.
        /// </summary>
        public override int GetSize()
        {
            return PPNature_GetTotalPacketsNumber(DEVICE_TYPE_ID.PPNature_DEVICE);
        }

        /// <summary>
        /// 取得組合的軌跡資料
        /// </summary>
        /// <returns> 筆跡的封包資料 </returns>
        public override String GetPointer()
        {
            // Stays empty if anything in the try block throws, so callers get "" rather than a
            // partial array. With zero packets they get "[]".
            String sJSONInk = "";
            List<Ink> InkList = new List<Ink>();
            int nBufferSize = GetSize();

            try
            {
                for (int i = 0; i < nBufferSize; ++i)
                {
                    tagPACKETS Packets = new tagPACKETS();
                    // The packet index reaches the native reader through the btn field.
                    Packets.btn = i;
                    int lpRc = PPNature_getPackets(DEVICE_TYPE_ID.PPNature_DEVICE, ref Packets);    //取得筆數的所有封包資料

                    // The time string is fetched for every index, including ones whose packet read
                    // fails, and freed below in both cases. This pairs each allocation with
                    // exactly one free.
                    IntPtr pTimeString = PPNature_GetInkPointTime(DEVICE_TYPE_ID.PPNature_DEVICE, i);

                    // Packets whose read returns nonzero are skipped, so the JSON array can be
                    // shorter than GetSize.
                    if (lpRc == 0)
                    {
                        Ink objData = new Ink();

                        objData.pressure = Packets.Press;
                        objData.x = Packets.X;
                        objData.y = Packets.Y;
                        objData.bStrokeEnd = Packets.bStrokeEnd;
                        // The time text is copied here because the native buffer is freed a few
                        // lines below.
                        objData.Time = Marshal.PtrToStringAnsi(pTimeString);
                        InkList.Add(objData);
                    }
                    PPNature_FreeInkPointTime(DEVICE_TYPE_ID.PPNature_DEVICE, pTimeString);

                }
                sJSONInk = Newtonsoft.Json.JsonConvert.SerializeObject(InkList);
                InkList.Clear();
            }
            catch(Exception){
            }
            
            return sJSONInk;
        }

        /// <summary>
        /// 設定筆的寬度
        /// </summary>
        /// <param name="width"></param>
        public override void SetPenWidth(int width)
        {
            // The cast keeps the bit pattern, so a negative width would arrive as a large unsigned
            // value, e.g. -1 as 4294967295.
            PPNature_SetPenWidth(DEVICE_TYPE_ID.PPNature_DEVICE, (uint)width);
        }

        /// <summary>
        /// 設定筆的型態
        /// </summary>
        /// <param name="style"></param>
        public override void SetPenStyle(int style)
        {
            PPNature_SetPenStyle(DEVICE_TYPE_ID.PPNature_DEVICE, (uint)style);
        }

        /// <summary>
        /// 設定筆的顏色
        /// </summary>
        /// <param name="R"></param>
        /// <param name="G"></param>
        /// <param name="B"></param>
        public override void SetPenColor(int R, int G, int B)
        {
            // Each channel is cast to uint and passed on as given, with no range check.
            PPNature_SetPenColor(DEVICE_TYPE_ID.PPNature_DEVICE, (uint)R, (uint)G, (uint)B);
        }

        /// <summary>
        /// EncodeBase64
        /// </summary>
        /// <param name="type"></param>
        /// <returns></returns>
        public override String Encode(int type)
        {
            // type is forwarded as the native format code. The text is copied before the buffer is
            // freed, and a zero pointer makes PtrToStringAnsi return null.
            IntPtr pEncodeContent = PPNature_PacketsBase64Encode(DEVICE_TYPE_ID.PPNature_DEVICE, (uint)type);
            String EncodeContent = Marshal.PtrToStringAnsi(pEncodeContent);
            PPNature_PacketsBase64EncodeFree(DEVICE_TYPE_ID.PPNature_DEVICE, pEncodeContent);
            return EncodeContent;
        }

        /// <summary>
        /// DecodeBase64 encodeString transration into image or data and save it to path
        /// </summary>
        /// <param name="type"></param>
        /// <param name="encodeString"></param>
        /// <param name="path"></param>
        /// <returns></returns>
        public override String Decode(int type, String encodeString, String path)
        {
            Class.DebugWriter.WriteLog("Decode() : enter...");
            StringBuilder EncodeStr = new StringBuilder(encodeString);
            // Unlike SaveDrawImage, this always appends path to the user's Personal folder with a
            // backslash, e.g. "sig.png" becomes "<Personal>\sig.png".
            StringBuilder SaveFileStr = new StringBuilder(Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\" + path);
            // Stored before the native decode runs, so GetDecodeFilePath returns this path
            // whatever the decode result is. Because the field is static, every instance shares
            // it.
            g_decodeFilePath = SaveFileStr.ToString();
            // The decode return code is not read; the point queries below run regardless.
            PPNature_Base64Decode(DEVICE_TYPE_ID.PPNature_DEVICE, (uint)type, EncodeStr, SaveFileStr);

            // Only format 6 gives a return value: a JSON array of points without pressure, read
            // back from the decoder. Every other format returns null once the native decode is
            // done.
            if (type == 6)
            {
                String sJSONInk = "";
                List<NoPressureInk> InkList = new List<NoPressureInk>();
                // If the count is zero or negative, the loop does not run and the result is "[]".
                int nCount = PPNature_GetTotalDecodePacketsNumber(DEVICE_TYPE_ID.PPNature_DEVICE);

                try
                {
                    for (int i = 0; i < nCount; i++)
                    {
                        int nX = PPNature_GetDecodePacketsData(DEVICE_TYPE_ID.PPNature_DEVICE, i, 1);
                        int nY = PPNature_GetDecodePacketsData(DEVICE_TYPE_ID.PPNature_DEVICE, i, 2);
                        int nStrokeEnd = PPNature_GetDecodePacketsData(DEVICE_TYPE_ID.PPNature_DEVICE, i, 3);

                        // 產生無壓力的筆跡點
                        NoPressureInk objRawData = new NoPressureInk();
                        objRawData.x = nX;
                        objRawData.y = nY;
                        // Any nonzero flag counts as a stroke end.
                        objRawData.bStrokeEnd = nStrokeEnd != 0;

                        InkList.Add(objRawData);
                    }

                    sJSONInk = Newtonsoft.Json.JsonConvert.SerializeObject(InkList);
                    InkList.Clear();
                }
                catch (Exception)
                {
                }

                return sJSONInk;
            }
            return null;
        }

        /// <summary>
        /// Returns the path set by the most recent Decode on any instance, or null if Decode has
        /// not run yet.
        /// </summary>
        public override string GetDecodeFilePath()
        {
            return g_decodeFilePath;
        }

        public override void About()
        {
            Class.DebugWriter.WriteLog("About()...");
            PPNature_AboutBox();
        }

        /// <summary>
        /// Dispatches on the info index and formats each answer as a string. Status comes back as
        /// "true" or "false", axes and pressure as "min,max", vendor and product as text, and
        /// driver version as "major.minor". Index 8 returns a raw number, and any other index
        /// returns null.
        /// </summary>
        public override String GetDeviceInfo(int type)
        {
            if (type == HW_GET_STATUS)
            {
                //查詢電子簽名板是否有接常
                IntPtr pOutput;
                PPNature_getDeviceInfo(DEVICE_TYPE_ID.PPNature_DEVICE, type, out pOutput);
                // Same rule as IsValid: a zero value means connected.
                if (pOutput.ToInt32() == 0)
                    return "true";
                else
                    return "false";
            }
            else if (type == HW_GET_AXIS_X)
            {
                //查詢電子簽名板工作區域
                tagPPAXIS pOutput;
                PPNature_getDeviceInfoPPAXIS(DEVICE_TYPE_ID.PPNature_DEVICE, type, out pOutput);


                StringBuilder strDevice = new StringBuilder();
                // For example, axMin 0 and axMax 10000 give "0,10000".
                strDevice.AppendFormat("{0},{1}", pOutput.axMin, pOutput.axMax);

                return strDevice.ToString();
            }
            else if (type == HW_GET_AXIS_Y)
            {
                //查詢電子簽名板壓力軸感應區域
                tagPPAXIS pOutput;
                PPNature_getDeviceInfoPPAXIS(DEVICE_TYPE_ID.PPNature_DEVICE, type, out pOutput);
                StringBuilder strDevice = new StringBuilder();
                strDevice.AppendFormat("{0},{1}", pOutput.axMin, pOutput.axMax);

                return strDevice.ToString();
            }
            else if (type == HW_GET_PRESSURE)
            {
                //查詢電子簽名板解析度
                IntPtr pOutput;
                // Only a maximum comes back here, so a fixed 0 is written as the minimum to keep
                // the "min,max" shape of the axis answers.
                PPNature_getDeviceInfo(DEVICE_TYPE_ID.PPNature_DEVICE, type, out pOutput);
                StringBuilder strDevice = new StringBuilder();
                strDevice.AppendFormat("{0},{1}", 0, pOutput.ToInt32());

                return strDevice.ToString();
            }
            else if (type == HW_GET_VENDOR)
            {
                //查詢電子簽名板製造商
                StringBuilder lpOutput = new StringBuilder(256);
                PPNature_getDeviceInfoString(DEVICE_TYPE_ID.PPNature_DEVICE, type, lpOutput);

                return lpOutput.ToString();
            }
            else if (type == HW_GET_PRODUCT)
            {
                StringBuilder lpOutput = new StringBuilder(256);
                PPNature_getDeviceInfoString(DEVICE_TYPE_ID.PPNature_DEVICE, type, lpOutput);

                return lpOutput.ToString();
            }
            else if (type == HW_GET_DRV_VER)
            {
                //查詢電子簽名板韌體版本
                IntPtr pOutput;
                PPNature_getDeviceInfo(DEVICE_TYPE_ID.PPNature_DEVICE, type, out pOutput);
                StringBuilder strDevice = new StringBuilder();
                int version = pOutput.ToInt32();
                // The high 16 bits print first, because {1} is the upper half and {0} the lower.
                // For example, 0x00020005 becomes "2.5".
                strDevice.AppendFormat("{1}.{0}", version & 0xFFFF, (version >> 16) & 0xFFFF);

                return strDevice.ToString();
            }
            else if (type == 8)
            {
                //查詢電子簽名板裝置代號 x dll
                int nType = -1;
                IntPtr pOutput;
                PPNature_getDeviceInfo(DEVICE_TYPE_ID.PPNature_DEVICE, nType, out pOutput);
                PPNature_Clear(DEVICE_TYPE_ID.PPNature_DEVICE); //清除軌跡

                return pOutput.ToString();
            }

            return null;
        }

        /// <summary>
        /// Negative sizes return without any native call. Zero for both sizes turns clipping off,
        /// and any other pair turns it on with those margins, e.g. (10, 0) gives flag 1 with
        /// margins 10 and 0.
        /// </summary>
        public override void SetClip(int width,int height)
        {
            if (width < 0 || height < 0) return;
            int bClip = Convert.ToInt32(true);
            if (width == 0 && height == 0)
            {
                bClip = Convert.ToInt32(false);
            }
            PPNature_SetSaveCenterImageClip(DEVICE_TYPE_ID.PPNature_DEVICE, bClip, (uint)width, (uint)height);
        }
        /// <summary>
        /// Written by Decode and read by GetDecodeFilePath; because it is static, all instances
        /// share it.
        /// </summary>
        static string g_decodeFilePath;

        /// <summary>
        /// Returns the full path when the native code is 0 and otherwise the code itself as text,
        /// so callers must tell the two apart by their content.
        /// </summary>
        public override String SaveDrawImage(int type, int dpi, String path)
        {
            StringBuilder ImageName = new StringBuilder();

            // path must be at least two characters long, or Substring throws out of this method. A
            // path containing ":\" or starting with "\\" is used as is; anything else goes under
            // the Personal folder, e.g. "a.png" becomes "<Personal>\a.png".
            string pathPrefix = path.Substring(0, 2);
            if (path.Contains(@":\") || pathPrefix.CompareTo(@"\\") == 0)
                ImageName.Append(path);
            else
                ImageName.Append(Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\" + path);

            int returnCode = PPNature_SaveDrawingImage(DEVICE_TYPE_ID.PPNature_DEVICE, (uint)type, ImageName, dpi);
            if (returnCode == 0)
                return ImageName.ToString();
            else
                return returnCode.ToString();
        }

        /// <summary>
        /// 取得組合的軌跡資料
        /// </summary>
        /// <returns> 筆跡的封包資料 </returns>
        public override String GetInks()
        {
            // Polls for Base64 ink in native format 3. It returns a JSON array holding one INK
            // event if the data changed since the last reported poll, and an empty array
            // otherwise.
            List<TelraRixEvent> eventList = new List<TelraRixEvent>();

            SelfHostComponent.Class.DebugWriter.WriteLog("GetInks() : enter...");
            try
            {
                IntPtr iEncodeContent = IntPtr.Zero;

                iEncodeContent = PPNature_PacketsBase64Encode(DEVICE_TYPE_ID.PPNature_DEVICE, 3);
                // A zero pointer means there is no data and skips both the comparison and the
                // free. Otherwise the content is compared with the previous one, so the same ink
                // is reported only once.
                if ((iEncodeContent != IntPtr.Zero) && (!(Marshal.PtrToStringAnsi(iEncodeContent).Equals(this.lastEncodeContent))))
                {
                    // The native buffer is copied a second time here, and this must happen before
                    // the free below.
                    this.lastEncodeContent = Marshal.PtrToStringAnsi(iEncodeContent);
                    TelraRixEvent ev = new TelraRixEvent();
                    ev.type = EventType.INK;
                    ev.base64Image = this.lastEncodeContent;
                    eventList.Add(ev);
                    SelfHostComponent.Class.DebugWriter.WriteLog("GetInks() : lastEncodeContent size = " + lastEncodeContent.Length);
                }
                // Frees only a non-zero pointer, after all copies are made.
                if (iEncodeContent != IntPtr.Zero)
                {
                    PPNature_PacketsBase64EncodeFree(DEVICE_TYPE_ID.PPNature_DEVICE, iEncodeContent);
                }
            }
            catch (Exception)
            {
                Newtonsoft.Json.JsonConvert.SerializeObject(eventList);
            }
            SelfHostComponent.Class.DebugWriter.WriteLog("GetInks() : eventList count = " + eventList.Count);
            String sJSONInk = Newtonsoft.Json.JsonConvert.SerializeObject(eventList);
            eventList.Clear();
            return sJSONInk;
        }

        /// <summary>
        /// 取得按下確認取消按鈕狀態
        /// </summary>
        /// <returns></returns>
        public override int GetDeviceConfirmOrCancelKeyStatus()
        {
            // Returns the native key status unchanged; interpreting the value is left to the
            // caller.
            int result = PPNature_GetDeviceConfirmOrCancelKeyStatus(DEVICE_TYPE_ID.PPNature_DEVICE);
            SelfHostComponent.Class.DebugWriter.WriteLog("GetDeviceConfirmOrCancelKeyStatus() : nKeyStatus = " + result);

            return result;
        }

        /// <summary>
        /// Follows SaveDrawImage's path rule: drive-rooted and UNC paths are kept, other paths go
        /// under the Personal folder, and path needs at least two characters. Returns the path on
        /// code 0 and the code as text otherwise.
        /// </summary>
        public override String SaveDrawVideo(int type, int fpsIndex, String path)
        {
            StringBuilder ImageName = new StringBuilder();

            string pathPrefix = path.Substring(0, 2);
            if (path.Contains(@":\") || pathPrefix.CompareTo(@"\\") == 0)
                ImageName.Append(path);
            else
                ImageName.Append(Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\" + path);
            int returnCode = PPNature_SaveDrawingVideo(DEVICE_TYPE_ID.PPNature_DEVICE, type, fpsIndex, ImageName);
            if (returnCode == 0)
                return ImageName.ToString();
            else
                return returnCode.ToString();
        }

        /// <summary>
        /// 取得軌跡影像
        /// </summary>
        /// <returns> 筆跡的封包資料 </returns>
        public override String GetDrawingVideoBase64Data()
        {
            // Wraps the video Base64 in one INK-typed event that also records the text's length,
            // and returns the list as a JSON array. The array is empty when the native side
            // returns no buffer.
            List<TelraRixEvent> eventList = new List<TelraRixEvent>();
            SelfHostComponent.Class.DebugWriter.WriteLog("GetDrawingVideoBase64Data() : enter...");
            try
            {
                IntPtr iEncodeContent = IntPtr.Zero;
                iEncodeContent = PPNature_GetDrawingVideoBase64Data(DEVICE_TYPE_ID.PPNature_DEVICE);

                if (iEncodeContent != IntPtr.Zero)
                {
                    string videoBase64 = Marshal.PtrToStringAnsi(iEncodeContent);
                    TelraRixEvent ev = new TelraRixEvent();
                    ev.type = EventType.INK;
                    ev.base64Image = videoBase64;
                    ev.base64ImageLength = videoBase64.Length;
                    eventList.Add(ev);
                    SelfHostComponent.Class.DebugWriter.WriteLog("GetDrawingVideoBase64Data() : data size = " + videoBase64.Length);
                }
                else
                {
                    SelfHostComponent.Class.DebugWriter.WriteLog("GetDrawingVideoBase64Data() : iEncodeContent==IntPtr.Zero !");
                }
                // Frees the buffer only after the string copy, and only when a buffer was
                // returned.
                if (iEncodeContent != IntPtr.Zero)
                {
                    PPNature_FreeDrawingVideoBase64Data(DEVICE_TYPE_ID.PPNature_DEVICE, iEncodeContent);
                }
            }
            catch (Exception)
            {
                Newtonsoft.Json.JsonConvert.SerializeObject(eventList);
            }
            SelfHostComponent.Class.DebugWriter.WriteLog("GetDrawingVideoBase64Data() : eventList count = " + eventList.Count);
            String sJSONInk = Newtonsoft.Json.JsonConvert.SerializeObject(eventList);
            eventList.Clear();
            return sJSONInk;
        }

        //參數：bool，是否要將筆跡影像產生檔案
        public override String EnableSaveVideoData(bool bEnable)
        {
            // Maps a native 0 to "true" and any other code to "false".
            int returnCode = PPNature_EnableSaveVideoData(DEVICE_TYPE_ID.PPNature_DEVICE, bEnable);

            if (returnCode == 0)
                return "true";
            else
                return "false";
        }

        public override String GetSVGImageBase64Data()
        {
            // Copies the SVG text and then frees the native buffer. A zero pointer gives a null
            // result.
            IntPtr pEncodeContent = PPNature_GetSVGImageBase64Data(DEVICE_TYPE_ID.PPNature_DEVICE);
            String EncodeContent = Marshal.PtrToStringAnsi(pEncodeContent);
            PPNature_FreeSVGImageBase64Data(DEVICE_TYPE_ID.PPNature_DEVICE, pEncodeContent);
            return EncodeContent;
        }
    }
}
