/*
 * Wraps a native signature-pad SDK for one device model behind the SignObjInterface methods. Each
 * method makes one or more P/Invoke calls into the proxy DLL and turns the native results into
 * strings, JSON or bools for the caller. When a native call returns a pointer, the text is copied
 * into a managed string with Marshal.PtrToStringAnsi and the pointer is then passed to the
 * matching Free export. Save methods resolve relative paths against the user's Personal folder and
 * return either the final path or the native error code as text. Two per-instance fields let the
 * polling methods report only changed ink and fingerprint payloads, and a static field keeps the
 * last decode path.
 */
namespace SelfHostComponent
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Runtime.InteropServices;
    using System.Text;
    using Newtonsoft.Json;
    using SelfHostComponent.Class;

    internal class SignObjL501F : SignObjInterface
    {
        /// <summary>
        /// Holds the last ink payload that GetInks reported. A later poll that returns the same
        /// text adds no event, so callers see each drawing state once.
        /// </summary>
        private string lastEncodeContent = "";
        /// <summary>
        /// Plays the same role as lastEncodeContent, but for GetFingerPrintImage, so an unchanged
        /// fingerprint image is not reported twice.
        /// </summary>
        private string lastFPEncodeContent = "";
        /// <summary>
        /// This field is static, so it is shared by every instance. Decode sets it before the
        /// native decode runs, and GetDecodeFilePath returns whatever the most recent Decode on any
        /// instance stored.
        /// </summary>
        private static string g_decodeFilePath;

        [DllImport(@"TelraRixToolSDKProxyDll.dll" , EntryPoint = "PPL501F_InitialDevice")]
        public static extern Boolean PPL501F_InitialDevice(DEVICE_TYPE_ID deviceID, IntPtr hWnd, int x, int y, int ulCanvasWidth, int ulCanvasHeight);
        [DllImport(@"TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL501F_UnInitialDevice")]
        public static extern IntPtr PPL501F_UnInitialDevice(DEVICE_TYPE_ID deviceID);
        /// <summary>
        /// Three declarations bind the same native entry point with different output types: a raw
        /// IntPtr value, a tagPPAXIS struct and a caller-sized string buffer. GetDeviceInfo picks
        /// the declaration that matches the info index it asks for.
        /// </summary>
        [DllImport(@"TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl, EntryPoint = "PPL501F_getDeviceInfo", ExactSpelling = true)]
        public static extern int PPL501F_getDeviceInfo(DEVICE_TYPE_ID deviceID, int nIndex, out  IntPtr lpOutput);
        /// <summary>
        /// Used for the axis queries; the native side fills axMin and axMax in the struct.
        /// </summary>
        [DllImport(@"TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl, EntryPoint = "PPL501F_getDeviceInfo", ExactSpelling = true)]
        public static extern int PPL501F_getDeviceInfoPPAXIS(DEVICE_TYPE_ID deviceID, int nIndex, out tagPPAXIS lpOutput);
        /// <summary>
        /// Used for text queries; the caller must preallocate the StringBuilder, and GetDeviceInfo
        /// gives it a capacity of 256.
        /// </summary>
        [DllImport(@"TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl, EntryPoint = "PPL501F_getDeviceInfo", ExactSpelling = true)]
        public static extern int PPL501F_getDeviceInfoString(DEVICE_TYPE_ID deviceID, int nIndex, StringBuilder lpOutput);
        [DllImport(@"TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl, EntryPoint = "PPL501F_GetHWPadID", ExactSpelling = true)]
        public static extern int PPL501F_GetHWPadID(DEVICE_TYPE_ID deviceID, StringBuilder padID);
        [DllImport(@"TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl, EntryPoint = "PPL501F_GetHWPenID", ExactSpelling = true)]
        public static extern int PPL501F_GetHWPenID(DEVICE_TYPE_ID deviceID, StringBuilder buffer, uint bufferLen, ref uint idLen);
        [DllImport(@"TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl, EntryPoint = "PPL501F_GetHWVersionID", ExactSpelling = true)]
        public static extern int PPL501F_GetHWVersionID(DEVICE_TYPE_ID deviceID, StringBuilder version);
        [DllImport(@"TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl, EntryPoint = "PPL501F_GetTotalPacketsNumber", ExactSpelling = true)]
        public static extern int PPL501F_GetTotalPacketsNumber(DEVICE_TYPE_ID deviceID);
        [DllImport(@"TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl, EntryPoint = "PPL501F_getPackets", ExactSpelling = true)]
        public static extern int PPL501F_getPackets(DEVICE_TYPE_ID deviceID, ref tagPACKETS InputReport);
        /// <summary>
        /// CharSet.Unicode marshals the StringBuilder image path as UTF-16. The ANSI declarations
        /// handle their strings in the system code page instead.
        /// </summary>
        [DllImport(@"TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Unicode, EntryPoint = "PPL501F_SaveDrawingImage", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_SaveDrawingImage(DEVICE_TYPE_ID deviceID, uint ulFormat, StringBuilder ImageName, int dpi);
        [DllImport(@"TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, EntryPoint = "PPL501F_Clear", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_Clear(DEVICE_TYPE_ID deviceID);
        [DllImport(@"TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, EntryPoint = "PPL501F_PacketsBase64Encode", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPL501F_PacketsBase64Encode(DEVICE_TYPE_ID deviceID, int ulFormat);
        [DllImport(@"TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Unicode, EntryPoint = "PPL501F_PacketsBase64EncodeFree", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPL501F_PacketsBase64EncodeFree(DEVICE_TYPE_ID deviceID, IntPtr pMem);
        [DllImport(@"TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Unicode, EntryPoint = "PPL501F_Base64Decode", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_Base64Decode(DEVICE_TYPE_ID deviceID, uint ulFormat, StringBuilder EncodeStr, StringBuilder SaveFileStr);
        [DllImport(@"TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, EntryPoint = "PPL501F_GetTotalDecodePacketsNumber", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_GetTotalDecodePacketsNumber(DEVICE_TYPE_ID deviceID);
        [DllImport(@"TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, EntryPoint = "PPL501F_GetDecodePacketsData", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_GetDecodePacketsData(DEVICE_TYPE_ID deviceID, int lIndex, int lGetInkDataType);
        [DllImport(@"TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, EntryPoint = "PPL501F_SetPenColor", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_SetPenColor(DEVICE_TYPE_ID deviceID, uint ulR, uint ulG, uint ulB);
        [DllImport(@"TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, EntryPoint = "PPL501F_SetPenStyle", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_SetPenStyle(DEVICE_TYPE_ID deviceID, uint ulPenID);
        [DllImport(@"TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, EntryPoint = "PPL501F_SetPenWidth", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_SetPenWidth(DEVICE_TYPE_ID deviceID, uint ulWidth);
        [DllImport(@"TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Unicode, EntryPoint = "PPL501F_ReadDeviceData", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_ReadDeviceData(DEVICE_TYPE_ID deviceID, StringBuilder CertPathOut, int nIndex);
        [DllImport(@"TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Unicode, EntryPoint = "PPL501F_SaveDeviceData", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_SaveDeviceData(DEVICE_TYPE_ID deviceID, StringBuilder CertPath, int nIndex);
        [DllImport(@"TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, EntryPoint = "PPL501F_ClearDeviceData", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_ClearDeviceData(DEVICE_TYPE_ID deviceID, int index);
        [DllImport(@"TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, EntryPoint = "PPL501F_SetSaveCenterImageClip", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_SetSaveCenterImageClip(DEVICE_TYPE_ID deviceID, int bClipBlank, uint ulHorMargin, uint ulVerMargin);
        [DllImport(@"TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, EntryPoint = "PPL501F_AboutBox", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPL501F_AboutBox();
        [DllImport(@"TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, EntryPoint = "PPL501F_GetInkPointTime", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPL501F_GetInkPointTime(DEVICE_TYPE_ID deviceID, int lIndex);
        [DllImport(@"TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, EntryPoint = "PPL501F_FreeInkPointTime", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPL501F_FreeInkPointTime(DEVICE_TYPE_ID deviceID, IntPtr pTimeString);
        [DllImport(@"TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl, EntryPoint = "PPL501F_GetDeviceConfirmOrCancelKeyStatus", ExactSpelling = true)]
        public static extern int PPL501F_GetDeviceConfirmOrCancelKeyStatus(DEVICE_TYPE_ID deviceID);
        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Unicode, EntryPoint = "PPL501F_SaveDrawingVideo", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_SaveDrawingVideo(DEVICE_TYPE_ID deviceID, int nVideoEncodingFormat, int nVideoFPSIndex, StringBuilder strVideoOutputFilePath);
        [DllImport(@"TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, EntryPoint = "PPL501F_GetDrawingVideoBase64Data", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPL501F_GetDrawingVideoBase64Data(DEVICE_TYPE_ID deviceID);
        [DllImport(@"TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Unicode, EntryPoint = "PPL501F_FreeDrawingVideoBase64Data", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPL501F_FreeDrawingVideoBase64Data(DEVICE_TYPE_ID deviceID, IntPtr pMem);
        [DllImport(@"TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, EntryPoint = "PPL501F_EnableSaveVideoData", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL501F_EnableSaveVideoData(DEVICE_TYPE_ID deviceID, bool bEnable);
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL501F_JS_SetDisplayedFPImageAt")]
        public static extern int PPL501F_JS_SetDisplayedFPImageAt(DEVICE_TYPE_ID deviceID, int lCanvasWidth, int lCanvasHeight,
            int lFPLeft, int lFPTop, int lFPWidth, int lFPHeight);
        [DllImport(@"TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, EntryPoint = "PPL501F_GetFPImageBase64Data", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPL501F_GetFPImageBase64Data(DEVICE_TYPE_ID deviceID, int nImageType, bool bFPImageOnly);
        [DllImport(@"TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Unicode, EntryPoint = "PPL501F_FreeFPImageBase64Data", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPL501F_FreeFPImageBase64Data(DEVICE_TYPE_ID deviceID, IntPtr pMem);
        [DllImport(@"TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, EntryPoint = "PPL501F_GetSVGImageBase64Data", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPL501F_GetSVGImageBase64Data(DEVICE_TYPE_ID deviceID);
        [DllImport(@"TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Unicode, EntryPoint = "PPL501F_FreeSVGImageBase64Data", ExactSpelling = true, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPL501F_FreeSVGImageBase64Data(DEVICE_TYPE_ID deviceID, IntPtr pMem);
        

        public override bool InitialDevice(int id, IntPtr hWnd, int width, int height)
        {
            // Places the drawing canvas at the top-left corner (0, 0) of hWnd, sized width by
            // height, and casts the caller's integer id to the device enum.
            return PPL501F_InitialDevice((DEVICE_TYPE_ID)(id), hWnd, 0, 0, width, height);
        }

        public override bool IsValid()
        {
            IntPtr lpOutput = new IntPtr();
            // The status query returns its answer in the pointer value itself rather than through
            // memory it points to. A value of 0 is read as a valid device, and anything else as
            // invalid.
            PPL501F_getDeviceInfo((DEVICE_TYPE_ID)0, HW_GET_STATUS, out lpOutput);

            if (lpOutput.ToInt32() == 0)
            {
                return true;
            }
            else
                return false;
        }

        public override bool UninitialDevice()
        {
            IntPtr hr = PPL501F_UnInitialDevice(DEVICE_TYPE_ID.PPL501F_DEVICE);
            // A null pointer from the native uninitialise call counts as success; any non-null
            // value is reported as failure.
            if (hr != IntPtr.Zero)
            {
                return false;
            }
            else
                return true;
        }

        public override void Clear()
        {
            PPL501F_Clear((DEVICE_TYPE_ID)(0));
        }

        public override int GetSize()
        {
            // The packet count comes back from the native SDK on every call, so it reflects the
            // strokes captured so far.
            return PPL501F_GetTotalPacketsNumber(DEVICE_TYPE_ID.PPL501F_DEVICE);
        }

        /// <summary>
        /// Builds a JSON array of Ink objects, reading captured packets one by one from index 0 up
        /// to GetSize. A packet whose native read returns non-zero is skipped. If there are no
        /// packets the result is "[]", and if any exception is thrown the result is an empty
        /// string.
        /// </summary>
        public override string GetPointer()
        {
            List<Ink> inkList = new List<Ink>();
            int size = this.GetSize();
            string jsonString = "";

            try
            {
                for (int i = 0; i < size; i++)
                {
                    tagPACKETS InputReport = new tagPACKETS();
                    // The packet index goes into the btn field of the struct before the call. That
                    // is how PPL501F_getPackets knows which packet to fill.
                    InputReport.btn = i;
                    int ret = PPL501F_getPackets((DEVICE_TYPE_ID)(0), ref InputReport);
                    // The time string is fetched whether or not the packet read succeeded, so it
                    // is freed unconditionally further down in the same iteration.
                    IntPtr inTime = PPL501F_GetInkPointTime((DEVICE_TYPE_ID)(0), i);
                    if (ret == 0)
                    {
                        Ink inkObj = new Ink();
                        inkObj.pressure = InputReport.Press;
                        inkObj.x = InputReport.X;
                        inkObj.y = InputReport.Y;
                        inkObj.bStrokeEnd = InputReport.bStrokeEnd;
                        // The text must be copied here, before PPL501F_FreeInkPointTime releases
                        // the native memory it points to.
                        inkObj.Time = Marshal.PtrToStringAnsi(inTime);
                        inkList.Add(inkObj);

                    }
                    PPL501F_FreeInkPointTime((DEVICE_TYPE_ID)0, inTime);
                }
                jsonString = JsonConvert.SerializeObject(inkList);
                inkList.Clear();
            }
            catch (Exception)
            {
            }
            return jsonString;
        }

        public override void SetPenWidth(int width)
        {
            PPL501F_SetPenWidth((DEVICE_TYPE_ID)(0), (uint)(width));
        }

        public override void SetPenStyle(int style)
        {
            PPL501F_SetPenStyle((DEVICE_TYPE_ID)(0), (uint)(style));
        }

        public override string SaveDeviceData(string path, int index)
        {
            StringBuilder filePath = new StringBuilder();
            // Substring(0, 2) throws for paths shorter than two characters, so every path must
            // have at least two characters.
            string root = path.Substring(0, 2);
            // A path counts as absolute when it contains a drive separator like "C:\" or starts
            // with a UNC prefix "\\". Any other path is joined to the Personal folder, so
            // "sig.dat" becomes "<Personal>\sig.dat".
            if (path.Contains(":\\") || root.CompareTo("\\\\") == 0)
            {
                filePath.Append(path);
            }
            else
            {
                filePath.Append(Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\" + path);
            }

            int hr = 0;
            hr = PPL501F_SaveDeviceData((DEVICE_TYPE_ID)(0), filePath, index);
            // Returns the resolved path on success; otherwise it returns the native error code as
            // text, so a caller must tell the two apart by content.
            if (hr == 0)
            {
                return filePath.ToString();
            }
            else
            {
                return hr.ToString();
            }
        }

        public override string ReadDeviceData(string path, int index)
        {
            StringBuilder filePath = new StringBuilder();
            // Uses the same absolute-path test as SaveDeviceData, so paths shorter than two
            // characters also throw here.
            String root = path.Substring(0, 2);
            if (path.Contains(":\\") || root.CompareTo("\\\\") == 0)
            {
                filePath.Append(path);
            }
            else
            {
                filePath.Append(Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\" + path);
            }
            int hr = 0;
            // The resolved path goes into a StringBuilder, which the native side receives as a
            // writable buffer under this declaration.
            hr = PPL501F_ReadDeviceData((DEVICE_TYPE_ID)(0), filePath, index);
            if (hr == 0)
            {
                return filePath.ToString();
            }
            else
            {
                return hr.ToString();
            }
        }

        public override string ClearDeviceData(int index)
        {
            // Returns the raw native status as text, so "0" is the only success value a caller can
            // rely on from the code shown.
            return PPL501F_ClearDeviceData((DEVICE_TYPE_ID)(0), index).ToString();
        }

        public override string Encode(int type)
        {
            // The format number is passed straight through to the native encoder. The returned
            // memory is copied and then freed; the free happens even when the pointer is zero.
            IntPtr encodeStr = PPL501F_PacketsBase64Encode((DEVICE_TYPE_ID)(0), type);
            // For a zero pointer, PtrToStringAnsi returns null, so Encode can return null.
            string EncodeString = Marshal.PtrToStringAnsi(encodeStr);
            PPL501F_PacketsBase64EncodeFree((DEVICE_TYPE_ID)(0), encodeStr);
            return EncodeString;
        }

        public override string Decode(int type, string encodeString, string path)
        {
            StringBuilder sb = new StringBuilder(encodeString);
            // Unlike the save methods, Decode always prefixes the Personal folder, even when the
            // path given is absolute.
            StringBuilder filePath = new StringBuilder(Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\" + path);
            g_decodeFilePath = filePath.ToString();
            // The decoded output goes to filePath. The status code is not checked, so the packet
            // reads below run even if decoding failed.
            PPL501F_Base64Decode((DEVICE_TYPE_ID)0, (uint)type, sb, filePath);
            // Only type 6 yields a result: a JSON array of x, y and stroke-end points read back
            // from the decoder. Every other type returns null after writing the file.
            if (type == 6)
            {
                string jsonString = "";
                List<NoPressureInk> noInkList = new List<NoPressureInk>();
                int size = PPL501F_GetTotalDecodePacketsNumber((DEVICE_TYPE_ID)0);
                try
                {

                    for (int i = 0; i < size; i++)
                    {
                        int x = PPL501F_GetDecodePacketsData(DEVICE_TYPE_ID.PPL501F_DEVICE, i, 1);
                        int y = PPL501F_GetDecodePacketsData(DEVICE_TYPE_ID.PPL501F_DEVICE, i, 2);
                        int bStrokeEnd = PPL501F_GetDecodePacketsData(DEVICE_TYPE_ID.PPL501F_DEVICE, i, 3);
                        NoPressureInk noInkObj = new NoPressureInk();
                        noInkObj.x = x;
                        noInkObj.y = y;
                        // The native value is an int, and any non-zero value counts as the end of
                        // a stroke.
                        if (bStrokeEnd == 0)
                        {
                            noInkObj.bStrokeEnd = false;
                        }
                        else
                            noInkObj.bStrokeEnd = true;
                        noInkList.Add(noInkObj);
                    }
                    jsonString = JsonConvert.SerializeObject(noInkList);
                    noInkList.Clear();
                }
                catch (Exception)
                {
                }
                // The result is "[]" when the decoder reports no packets, and an empty string if
                // any exception was thrown during the loop.
                return jsonString;
            }
            return null;
        }

        public override string GetDecodeFilePath()
        {
            // Returns the last path that Decode stored from any instance, or null if Decode has
            // never run in this process.
            return g_decodeFilePath;
        }

        public override void About()
        {
            PPL501F_AboutBox();
        }

        /// <summary>
        /// Dispatches on the info index and formats each answer as a string. The status index gives
        /// "true" or "false", the axis indexes give "min,max", and pressure gives "0,max". Vendor
        /// and product give text, the driver version gives "major.minor", and index 8 gives the raw
        /// pointer value. Any other index returns null.
        /// </summary>
        public override string GetDeviceInfo(int type)
        {
            if (type == HW_GET_STATUS)
            {
                IntPtr lpOutput = new IntPtr();
                PPL501F_getDeviceInfo((DEVICE_TYPE_ID)0, type, out lpOutput);

                // Uses the same zero-means-valid rule as IsValid.
                if (lpOutput.ToInt32() == 0)
                {
                    return "true";
                }
                else
                    return "false";
            }
            else
                if (type == HW_GET_AXIS_X)
                {
                    tagPPAXIS lpOutput = new tagPPAXIS();
                    // The axis struct is filled by the native call; X and Y follow identical paths
                    // apart from the index.
                    PPL501F_getDeviceInfoPPAXIS((DEVICE_TYPE_ID)0, type, out lpOutput);
                    StringBuilder sb = new StringBuilder();
                    sb.AppendFormat("{0},{1}", lpOutput.axMin, lpOutput.axMax);
                    return sb.ToString();
                }
                else
                    if (type == HW_GET_AXIS_Y)
                    {
                        tagPPAXIS lpOutput = new tagPPAXIS();
                        PPL501F_getDeviceInfoPPAXIS((DEVICE_TYPE_ID)0, type, out lpOutput);

                        StringBuilder sb = new StringBuilder();
                        sb.AppendFormat("{0},{1}", lpOutput.axMin, lpOutput.axMax);
                        return sb.ToString();
                    }
                    else
                        if (type == HW_GET_PRESSURE)
                        {
                            IntPtr lpOutput = new IntPtr();
                            PPL501F_getDeviceInfo((DEVICE_TYPE_ID)0, type, out lpOutput);

                            StringBuilder sb = new StringBuilder();
                            // Only a maximum comes back, so the lower bound is written as a
                            // literal 0.
                            sb.AppendFormat("{0},{1}", 0, lpOutput.ToInt32());
                            return sb.ToString();
                        }
                        else
                            if (type == HW_GET_VENDOR)
                            {
                                StringBuilder lpOutput = new StringBuilder(256);
                                // Vendor and product strings are limited by the 256-character
                                // buffer capacity.
                                PPL501F_getDeviceInfoString((DEVICE_TYPE_ID)0, type, lpOutput);
                                return lpOutput.ToString();
                            }
                            else
                                if (type == HW_GET_PRODUCT)
                                {
                                    StringBuilder lpOutput = new StringBuilder(256);
                                    PPL501F_getDeviceInfoString((DEVICE_TYPE_ID)0, type, lpOutput);
                                    return lpOutput.ToString();
                                }
                                else
                                    if (type == HW_GET_DRV_VER)
                                    {
                                        IntPtr lpOutput = new IntPtr();
                                        PPL501F_getDeviceInfo((DEVICE_TYPE_ID)0, type, out lpOutput);

                                        StringBuilder sb = new StringBuilder();
                                        int version = lpOutput.ToInt32();
                                        // The high 16 bits are the major part and the low 16 bits
                                        // the minor part. For example, 0x00020005 gives
                                        // (0x0002).(0x0005), so the text is "2.5".
                                        sb.AppendFormat("{1}.{0}", version & 0xffff, (version >> 16) & 0xffff);
                                        return sb.ToString();
                                    }
                                    else
                                        if (type == 8)
                                        {
                                            IntPtr lpOutput;
                                            int index = -1;
                                            // This branch queries the native side with index -1
                                            // rather than the type value, then clears the pad. It
                                            // returns the pointer value formatted by
                                            // IntPtr.ToString.
                                            PPL501F_getDeviceInfo((DEVICE_TYPE_ID)0, index, out lpOutput);
                                            PPL501F_Clear(DEVICE_TYPE_ID.PPL501F_DEVICE);
                                            return lpOutput.ToString();
                                        }
            return null;
        }

        public override void SetClip(int width, int height)
        {
            // Negative margins are ignored entirely, and no native call is made.
            if(width < 0 || height < 0)
            {
                return;
            }
            int bClipBlank = Convert.ToInt32(true);
            // Both margins being zero turns blank-clipping off (flag 0). Any other non-negative
            // pair turns it on (flag 1) and passes the two values as horizontal and vertical
            // margins.
            if (width == 0&&height==0)
            {
                bClipBlank = Convert.ToInt32(false);
            }
            PPL501F_SetSaveCenterImageClip((DEVICE_TYPE_ID)(0), bClipBlank, (uint)width, (uint)height);
        }

        /// <summary>
        /// Resolves the path with the same absolute-or-Personal rule as SaveDeviceData, then asks
        /// the SDK to save the drawing. It returns the path on success or the error code as text.
        /// </summary>
        public override string SaveDrawImage(int type, int dpi, string path)
        {
            StringBuilder filePath = new StringBuilder();
            String root = path.Substring(0, 2);
            if (path.Contains(":\\") || root.CompareTo("\\\\") == 0)
            {
                filePath.Append(path);
            }
            else
            {
                filePath.Append(Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\" + path);
            }
            int hr = 0;
            hr = PPL501F_SaveDrawingImage((DEVICE_TYPE_ID)(0), (uint)type, filePath, dpi);
            if (hr == 0)
            {
                return filePath.ToString();
            }
            else
            {
                return hr.ToString();
            }
        }

        /// <summary>
        /// Polls the current ink as base64 and returns a JSON array of TelraRixEvent. The array
        /// holds one INK event when the payload is non-null and differs from the last one reported,
        /// and is empty otherwise. Repeated polls of an unchanged drawing therefore return "[]".
        /// </summary>
        public override string GetInks()
        {
            List<TelraRixEvent> eventList = new List<TelraRixEvent>(); 
            DebugWriter.WriteLog("GetInks() : enter...");
            try
            {
                IntPtr iEncodeContent = IntPtr.Zero;

                iEncodeContent = PPL501F_PacketsBase64Encode((DEVICE_TYPE_ID)(0), 3);
                // The comparison uses a fresh copy of the native string, so lastEncodeContent is
                // only updated when the content has actually changed.
                if (iEncodeContent != IntPtr.Zero && !Marshal.PtrToStringAnsi(iEncodeContent).Equals(this.lastEncodeContent))
                {
                    this.lastEncodeContent = Marshal.PtrToStringAnsi(iEncodeContent);
                    TelraRixEvent eventObj = new TelraRixEvent();
                    eventObj.type = EventType.INK;
                    eventObj.base64Image = lastEncodeContent;
                    eventObj.base64ImageLength = lastEncodeContent.Length;
                    eventList.Add(eventObj);
                    DebugWriter.WriteLog("GetInks() : lastEncodeContent length = " + lastEncodeContent.Length);
                }
                // The native buffer is freed only after the copy has been taken, and only when the
                // pointer is non-zero.
                if (iEncodeContent != IntPtr.Zero)
                {
                    PPL501F_PacketsBase64EncodeFree((DEVICE_TYPE_ID)(0), iEncodeContent);
                }                
            }
            catch (Exception)
            {
                JsonConvert.SerializeObject(eventList);
            }
            DebugWriter.WriteLog("GetInks() : eventList count = " + eventList.Count);
            string content = JsonConvert.SerializeObject(eventList);
            eventList.Clear();
            return content;
        }

        public override string VersionID()
        {
            StringBuilder version = new StringBuilder(256);
            PPL501F_GetHWVersionID((DEVICE_TYPE_ID)(0), version);
            // The version text is cut to at most PPL501F_SIGN_API_VERSION_LENGTH characters. A
            // shorter string is returned whole.
            return version.ToString().Substring(0, Math.Min(PPL501F_SIGN_API_VERSION_LENGTH, version.Length));
        }

        public override string PenID()
        {
            uint penIDLen = 0;
            // The StringBuilder capacity and the bufferLen argument both come from the same
            // constant. The returned length in penIDLen is not used to trim the result.
            StringBuilder buffer = new StringBuilder(PPL501F_SIGN_API_ID_BUFFER_LENGTH);
            PPL501F_GetHWPenID((DEVICE_TYPE_ID)(0), buffer, PPL501F_SIGN_API_ID_BUFFER_LENGTH, ref penIDLen);
            return buffer.ToString();
        }

        public override string PadID()
        {
            StringBuilder buffer = new StringBuilder(PPL501F_SIGN_API_PAD_ID_LENGTH + 1);
            PPL501F_GetHWPadID((DEVICE_TYPE_ID)(0), buffer);
            // The buffer has room for one character more than PPL501F_SIGN_API_PAD_ID_LENGTH, but
            // the result is trimmed back to at most that length.
            return buffer.ToString().Substring(0, Math.Min(PPL501F_SIGN_API_PAD_ID_LENGTH, buffer.Length));
        }

        public override int GetDeviceConfirmOrCancelKeyStatus()
        {
            // The raw key status from the device is logged and returned unchanged; this method
            // does not interpret it.
            int keyStatus = PPL501F_GetDeviceConfirmOrCancelKeyStatus((DEVICE_TYPE_ID)(0));
            DebugWriter.WriteLog("GetDeviceConfirmOrCancelKeyStatus() : nKeyStatus = " + keyStatus);
            return keyStatus;
        }

        /// <summary>
        /// Resolves the path with the same rule as the other save methods. The encoding format and
        /// FPS index are passed to the SDK unchanged, and the method returns the path or the error
        /// code as text.
        /// </summary>
        public override string SaveDrawVideo(int type, int fpsIndex, string path)
        {
            StringBuilder filePath = new StringBuilder();
            String root = path.Substring(0, 2);
            if (path.Contains(":\\") || root.CompareTo("\\\\") == 0)
            {
                filePath.Append(path);
            }
            else
            {
                filePath.Append(Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\" + path);
            }
            int hr = 0;
            hr = PPL501F_SaveDrawingVideo((DEVICE_TYPE_ID)(0), type, fpsIndex, filePath);
            if (hr == 0)
            {
                return filePath.ToString();
            }
            else
            {
                return hr.ToString();
            }
        }

        /// <summary>
        /// Returns a JSON array holding one INK event with the base64 video whenever the SDK
        /// returns data, and an empty array otherwise. There is no comparison with earlier calls,
        /// so the same video can be returned repeatedly.
        /// </summary>
        public override string GetDrawingVideoBase64Data()
        {
            List<TelraRixEvent> eventList = new List<TelraRixEvent>();
            DebugWriter.WriteLog("GetDrawingVideoBase64Data() : enter...");
            try
            {
                IntPtr iEncodeContent = IntPtr.Zero;

                iEncodeContent = PPL501F_GetDrawingVideoBase64Data((DEVICE_TYPE_ID)(0));
                if (iEncodeContent != IntPtr.Zero)
                {
                    string strEncoderContent = Marshal.PtrToStringAnsi(iEncodeContent);
                    TelraRixEvent eventObj = new TelraRixEvent();
                    eventObj.type = EventType.INK;
                    eventObj.base64Image = strEncoderContent;
                    eventObj.base64ImageLength = strEncoderContent.Length;
                    eventList.Add(eventObj);
                    DebugWriter.WriteLog("GetDrawingVideoBase64Data() : data size = " + strEncoderContent.Length);
                }
                else
                {
                    DebugWriter.WriteLog("GetDrawingVideoBase64Data() : iEncodeContent==IntPtr.Zero !");
                }
                if (iEncodeContent != IntPtr.Zero)
                {
                    PPL501F_FreeDrawingVideoBase64Data((DEVICE_TYPE_ID)(0), iEncodeContent);
                }
            }
            catch (Exception)
            {
                JsonConvert.SerializeObject(eventList);
            }
            DebugWriter.WriteLog("GetDrawingVideoBase64Data() : eventList count = " + eventList.Count);
            string content = JsonConvert.SerializeObject(eventList);
            eventList.Clear();
            return content;
        }

        public override string EnableSaveVideoData(Boolean bEnable)
        {
            // Maps native status 0 to "true" and any other code to "false", so the specific error
            // code is lost.
            int hr = PPL501F_EnableSaveVideoData((DEVICE_TYPE_ID)(0), bEnable);
            if (hr == 0)
            {
                return "true";
            }
            else
            {
                return "false";
            }
        }

        public override string SetDisplayedFPImageAt(int nCanvasWidth, int nCanvasHeight, int nLeft, int nTop, int nWidth, int nHeight)
        {
            // Passes the canvas size and the fingerprint rectangle to the SDK unchanged. The
            // result is reported as "true" only for status 0.
            int hr = PPL501F_JS_SetDisplayedFPImageAt((DEVICE_TYPE_ID)(0), nCanvasWidth, nCanvasHeight, nLeft, nTop, nWidth, nHeight);
            if (hr == 0)
            {
                return "true";
            }
            else
            {
                return "false";
            }
        }

        /// <summary>
        /// Works like GetInks but for the fingerprint image. It returns an FP event only when the
        /// payload is non-null and differs from lastFPEncodeContent, so unchanged polls return
        /// "[]".
        /// </summary>
        public override string GetFingerPrintImage(bool bFPImageOnly)
        {
            List<TelraRixEvent> eventList = new List<TelraRixEvent>();
            DebugWriter.WriteLog("GetFingerPrintImage() : enter...");
            try
            {
                IntPtr iFPEncodeContent = IntPtr.Zero;

                // bFPImageOnly is forwarded as given, and the image type is fixed at 3 for this
                // polling call.
                iFPEncodeContent = PPL501F_GetFPImageBase64Data((DEVICE_TYPE_ID)(0), 3, bFPImageOnly);
                if (iFPEncodeContent != IntPtr.Zero && !Marshal.PtrToStringAnsi(iFPEncodeContent).Equals(this.lastFPEncodeContent))
                {
                    this.lastFPEncodeContent = Marshal.PtrToStringAnsi(iFPEncodeContent);
                    TelraRixEvent eventObj = new TelraRixEvent();
                    eventObj.type = EventType.FP;
                    eventObj.base64Image = lastFPEncodeContent;
                    eventObj.base64ImageLength = lastFPEncodeContent.Length;
                    eventList.Add(eventObj);
                    DebugWriter.WriteLog("GetInks() : lastFPEncodeContent length = " + lastFPEncodeContent.Length);
                }
                if (iFPEncodeContent != IntPtr.Zero)
                {
                    PPL501F_FreeFPImageBase64Data((DEVICE_TYPE_ID)(0), iFPEncodeContent);
                }
            }
            catch (Exception)
            {
                JsonConvert.SerializeObject(eventList);
            }
            DebugWriter.WriteLog("GetInks() : eventList count = " + eventList.Count);
            string content = JsonConvert.SerializeObject(eventList);
            eventList.Clear();
            return content;
        }

        /// <summary>
        /// Fetches the fingerprint image as base64 with bFPImageOnly set, then writes it to the
        /// resolved path through the native base64 decoder using the same type. It returns the path
        /// on success, the error code as text on failure, or a fixed message when the SDK returns
        /// no data.
        /// </summary>
        public override string SaveFPImage(int type, int dpi, string path)
        {
            StringBuilder filePath = new StringBuilder();
            String root = path.Substring(0, 2);
            if (path.Contains(":\\") || root.CompareTo("\\\\") == 0)
            {
                filePath.Append(path);
            }
            else
            {
                filePath.Append(Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\" + path);
            }

            IntPtr iEncodeContent = IntPtr.Zero;
            iEncodeContent = PPL501F_GetFPImageBase64Data((DEVICE_TYPE_ID)(0), type, true);
            if(iEncodeContent!=IntPtr.Zero)
            {
                string strEncoderContent = Marshal.PtrToStringAnsi(iEncodeContent);
                StringBuilder sb = new StringBuilder(strEncoderContent);
                // The native buffer stays allocated until after Base64Decode, because sb holds a
                // managed copy, but the free call comes only after the decode.
                int hr = PPL501F_Base64Decode((DEVICE_TYPE_ID)0, (uint)type, sb, filePath);
                PPL501F_FreeFPImageBase64Data((DEVICE_TYPE_ID)(0), iEncodeContent);
                if (hr == 0)
                {
                    return filePath.ToString();
                }
                else
                {
                    return hr.ToString();
                }
            }
            return "Failed to get FingerPrint image base64 data !";
        }

        public override string GetSVGImageBase64Data()
        {
            // The SVG data is copied and then freed. If the SDK returns a zero pointer, the result
            // is null.
            IntPtr iEncodeContent = PPL501F_GetSVGImageBase64Data((DEVICE_TYPE_ID)(0));
            string EncodeString = Marshal.PtrToStringAnsi(iEncodeContent);
            PPL501F_FreeSVGImageBase64Data((DEVICE_TYPE_ID)(0), iEncodeContent);
            return EncodeString;
        }
    }
}
