/*
 * Wraps a native signature-pad library behind the SignObjInterface overrides, turning each call
 * into a P/Invoke and converting native results into strings, numbers or JSON. Native text
 * returned as an IntPtr is copied with Marshal.PtrToStringAnsi before it goes back to the matching
 * Free export. Ink packets and decoded packets are collected into Ink or NoPressureInk lists, and
 * encoded ink or video data into TelraRixEvent lists, then serialized with Json.NET. Two fields
 * carry state between calls: the last decode output path, shared by all instances, and the last
 * encoded ink text, which GetInks uses to report only changes.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Text;
using Newtonsoft.Json;
using SelfHostComponent.Class;

namespace SelfHostComponent
{
    /// <summary>
    /// Every override here targets DEVICE_TYPE_ID.PPLC700_DEVICE; only InitialDevice takes the
    /// device id from its caller.
    /// </summary>
    class SignObjLC700 : SignObjInterface
    {
        /// <summary>
        /// Full path of the most recent Decode output file. It is static, so every instance sees
        /// the value written by whichever Decode ran last, and it stays null until one has run.
        /// </summary>
        private static String g_decodeFilePath;
        /// <summary>
        /// Base64 ink text reported by the previous GetInks call. It starts empty, so the first
        /// non-empty encoding is always reported.
        /// </summary>
        private String lastEncodeContent = "";

        #region LC700 DLL API
        /// <summary>
        /// Declared without an explicit calling convention or CharSet, so the platform defaults
        /// apply here, unlike the Cdecl imports that follow.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPLC700_InitialDevice")]
        public static extern Boolean PPLC700_InitialDevice(DEVICE_TYPE_ID deviceID, IntPtr hWnd, Int32 x, Int32 y, Int32 ulCanvasWidth, Int32 ulCanvasHeight);

        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPLC700_UnInitialDevice")]
        public static extern IntPtr PPLC700_UnInitialDevice(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// The same export is bound three times, here and in the two declarations after GetHWPadID,
        /// each with a different output type: a raw pointer-sized value, a tagPPAXIS struct, or a
        /// caller-allocated string buffer. GetDeviceInfo picks the binding that matches the
        /// requested index.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPLC700_getDeviceInfo", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPLC700_getDeviceInfo(DEVICE_TYPE_ID deviceID, Int32 nIndex,out IntPtr lpOutput);

        /// <summary>
        /// Writes the pad ID into a caller-sized StringBuilder; PadID sets the capacity.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPLC700_GetHWPadID", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPLC700_GetHWPadID(DEVICE_TYPE_ID deviceID, StringBuilder padID);
        
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPLC700_getDeviceInfo", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPLC700_getDeviceInfoPPAXIS(DEVICE_TYPE_ID deviceID, Int32 nIndex, out tagPPAXIS lpOutput);

        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPLC700_getDeviceInfo", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPLC700_getDeviceInfoString(DEVICE_TYPE_ID deviceID, Int32 nIndex, StringBuilder lpOutput);

        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPLC700_GetTotalPacketsNumber", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPLC700_GetTotalPacketsNumber(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// The packet index travels inside the struct in its btn field rather than as a separate
        /// argument; see GetPointer.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPLC700_getPackets", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPLC700_getPackets(DEVICE_TYPE_ID deviceID, ref tagPACKETS InputReport);

        /// <summary>
        /// Unicode marshaling, so the image path is passed as UTF-16 and can hold non-ANSI
        /// characters.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPLC700_SaveDrawingImage", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPLC700_SaveDrawingImage(DEVICE_TYPE_ID deviceID, UInt32 ulFormat, StringBuilder ImageName, Int32 dpi);

        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPLC700_Clear", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPLC700_Clear(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// Returns a native ANSI string that the caller must copy and then release through
        /// PPLC700_PacketsBase64EncodeFree.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPLC700_PacketsBase64Encode", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPLC700_PacketsBase64Encode(DEVICE_TYPE_ID deviceID, Int32 ulFormat);

        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPLC700_PacketsBase64EncodeFree", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPLC700_PacketsBase64EncodeFree(DEVICE_TYPE_ID deviceID, IntPtr pMem);
        
        /// <summary>
        /// Decodes into the file named by SaveFileStr; the decoded packets are then read with the
        /// two exports that follow.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPLC700_Base64Decode", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPLC700_Base64Decode(DEVICE_TYPE_ID deviceID, UInt32 ulFormat, StringBuilder EncodeStr, StringBuilder SaveFileStr);

        /// <summary>
        /// Count of packets produced by the last PPLC700_Base64Decode call; Decode loops over
        /// exactly this many.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPLC700_GetTotalDecodePacketsNumber", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPLC700_GetTotalDecodePacketsNumber(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// Returns one field of decoded packet lIndex; Decode reads selector 1 as x, 2 as y and 3
        /// as the stroke-end flag.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPLC700_GetDecodePacketsData", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPLC700_GetDecodePacketsData(DEVICE_TYPE_ID deviceID, Int32 lIndex, Int32 lGetInkDataType);

        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPLC700_SetPenColor", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPLC700_SetPenColor(DEVICE_TYPE_ID deviceID, UInt32 ulR, UInt32 ulG, UInt32 ulB);
        
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPLC700_SetPenStyle", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPLC700_SetPenStyle(DEVICE_TYPE_ID deviceID, UInt32 ulPenID);

        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPLC700_SetPenWidth", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPLC700_SetPenWidth(DEVICE_TYPE_ID deviceID, UInt32 ulWidth);
        
        /// <summary>
        /// bClipBlank is a 0/1 int, computed by SetClip.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPLC700_SetSaveCenterImageClip", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPLC700_SetSaveCenterImageClip(DEVICE_TYPE_ID deviceID, Int32 bClipBlank, UInt32 ulHorMargin, UInt32 ulVerMargin);

        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPLC700_AboutBox", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPLC700_AboutBox();

        /// <summary>
        /// Each returned time string must be released with PPLC700_FreeInkPointTime.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPLC700_GetInkPointTime", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPLC700_GetInkPointTime(DEVICE_TYPE_ID deviceID, Int32 lIndex);
        
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPLC700_FreeInkPointTime", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPLC700_FreeInkPointTime(DEVICE_TYPE_ID deviceID, IntPtr pTimeString);

        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPLC700_GetDeviceConfirmOrCancelKeyStatus", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPLC700_GetDeviceConfirmOrCancelKeyStatus(DEVICE_TYPE_ID deviceID);

        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPLC700_SaveDrawingVideo", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPLC700_SaveDrawingVideo(DEVICE_TYPE_ID deviceID, Int32 nVideoEncodingFormat, Int32 nVideoFPSIndex, StringBuilder strVideoOutputFilePath);

        /// <summary>
        /// The returned buffer is released by PPLC700_FreeDrawingVideoBase64Data.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPLC700_GetDrawingVideoBase64Data", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPLC700_GetDrawingVideoBase64Data(DEVICE_TYPE_ID deviceID);

        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPLC700_FreeDrawingVideoBase64Data", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPLC700_FreeDrawingVideoBase64Data(DEVICE_TYPE_ID deviceID, IntPtr pMem);

        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPLC700_EnableSaveVideoData", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPLC700_EnableSaveVideoData(DEVICE_TYPE_ID deviceID, Boolean bEnable);

        /// <summary>
        /// The returned buffer is released by PPLC700_FreeSVGImageBase64Data.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPLC700_GetSVGImageBase64Data", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPLC700_GetSVGImageBase64Data(DEVICE_TYPE_ID deviceID);

        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPLC700_FreeSVGImageBase64Data", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPLC700_FreeSVGImageBase64Data(DEVICE_TYPE_ID deviceID, IntPtr pMem);
        #endregion

        /// <summary>
        /// Places the drawing canvas at (0,0) inside hWnd with the given size. The id is cast
        /// straight to DEVICE_TYPE_ID.
        /// </summary>
        public override bool InitialDevice(int id, IntPtr hWnd, int width, int height)
        {
            return PPLC700_InitialDevice((DEVICE_TYPE_ID)id, hWnd, 0, 0, width, height);
        }

        //判斷是否為LC700
        public override bool IsValid()
        {
            IntPtr pMem;
            PPLC700_getDeviceInfo(DEVICE_TYPE_ID.PPLC700_DEVICE, HW_GET_STATUS, out pMem);

            // The status comes back in the pointer value itself, not as memory to read. Zero is
            // reported as true and anything else as false, which is the same test GetDeviceInfo
            // applies for HW_GET_STATUS.
            if(pMem.ToInt32() == 0)
                return true;

            return false;
        }

        public override bool UninitialDevice()
        {
            IntPtr apiReturn = PPLC700_UnInitialDevice(DEVICE_TYPE_ID.PPLC700_DEVICE);

            // Success is a zero return; any non-zero pointer yields false.
            if (apiReturn != IntPtr.Zero)
                return false;

            return true;
        }

        public override void Clear()
        {
            PPLC700_Clear(DEVICE_TYPE_ID.PPLC700_DEVICE);
        }

        public override int GetSize()
        {
            // Number of packets the native side currently holds; GetPointer iterates over exactly
            // this many indices.
            return PPLC700_GetTotalPacketsNumber(DEVICE_TYPE_ID.PPLC700_DEVICE);
        }

        public override string GetPointer()
        {
            // Builds a JSON array of Ink objects, one for each index from 0 to GetSize()-1 for
            // which PPLC700_getPackets returns 0; failing packets are skipped. Example: with 3
            // packets where index 1 fails, the array holds entries for indices 0 and 2. If
            // anything throws, the catch leaves jsonString as the empty string rather than a JSON
            // array.
            List<Ink> inkList = new List<Ink>();
            int nTotalPackets = GetSize();
            String jsonString = "";
            try
            {
                for (int i = 0; i < nTotalPackets; i++)
                {
                    // The index is set in btn before the call, and the X, Y, Press and bStrokeEnd
                    // fields read below come back in the same struct.
                    tagPACKETS packet = new tagPACKETS() { btn = i };
                    Int32 apiReturn = PPLC700_getPackets(DEVICE_TYPE_ID.PPLC700_DEVICE, ref packet);
                    // The timestamp is fetched for every index, including those whose packet call
                    // fails, so it is freed unconditionally at the end of the loop body.
                    IntPtr iPointerString = PPLC700_GetInkPointTime(DEVICE_TYPE_ID.PPLC700_DEVICE, i);

                    if (apiReturn == 0)
                    {
                        Ink ink = new Ink();
                        ink.pressure = packet.Press;
                        ink.x = packet.X;
                        ink.y = packet.Y;
                        ink.bStrokeEnd = packet.bStrokeEnd;
                        // This copy must happen before PPLC700_FreeInkPointTime releases the
                        // native buffer.
                        ink.Time = Marshal.PtrToStringAnsi(iPointerString);
                        inkList.Add(ink);
                    }

                    PPLC700_FreeInkPointTime(DEVICE_TYPE_ID.PPLC700_DEVICE, iPointerString);
                }
                // Json.NET honors the DataContract attributes on Ink, so the keys are x, y,
                // pressure, bStrokeEnd and Time.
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
            PPLC700_SetPenWidth(DEVICE_TYPE_ID.PPLC700_DEVICE, (UInt32)width);
        }

        public override void SetPenStyle(int style)
        {
            PPLC700_SetPenStyle(DEVICE_TYPE_ID.PPLC700_DEVICE, (UInt32)style);
        }

        public override void SetPenColor(int R, int G, int B)
        {
            // Each channel is cast to UInt32 without a range check, so a negative value wraps to a
            // large unsigned number.
            PPLC700_SetPenColor(DEVICE_TYPE_ID.PPLC700_DEVICE, (UInt32)R, (UInt32)G, (UInt32)B);
        }

        public override string Encode(int type)
        {
            // The native buffer is copied to a managed string first and only then freed, so these
            // three lines must stay in this order. A zero pointer makes PtrToStringAnsi return
            // null, and this method then returns null too.
            IntPtr base64Data = PPLC700_PacketsBase64Encode(DEVICE_TYPE_ID.PPLC700_DEVICE, type);
            string str = Marshal.PtrToStringAnsi(base64Data);
            PPLC700_PacketsBase64EncodeFree(DEVICE_TYPE_ID.PPLC700_DEVICE, base64Data);

            return str;
        }

        public override string Decode(int type, string encodeString, string path)
        {
            StringBuilder encodeBuilder = new StringBuilder(encodeString);
            // The output file always goes under the user's Personal folder: path is appended after
            // a backslash with no absolute-path check, unlike SaveDrawImage. Example: "a.dat"
            // becomes "<Personal>\a.dat". The full path is kept in the static field for
            // GetDecodeFilePath.
            StringBuilder decodeBuilder = new StringBuilder(Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\" + path);
            g_decodeFilePath = decodeBuilder.ToString();

            PPLC700_Base64Decode(DEVICE_TYPE_ID.PPLC700_DEVICE, (UInt32)type, encodeBuilder, decodeBuilder);
            
            // Only type 6 produces a JSON array of decoded points; every other type returns null
            // after the decode call.
            if (type == 6)
            {
                String jsonString = "";
                List<NoPressureInk> inkList = new List<NoPressureInk>();
                int lTotalpackets = PPLC700_GetTotalDecodePacketsNumber(DEVICE_TYPE_ID.PPLC700_DEVICE);
                try
                {
                    // Each decoded packet needs three native calls, one per field selector.
                    for (int i = 0; i < lTotalpackets; i++)
                    {                       
                        int x =PPLC700_GetDecodePacketsData(DEVICE_TYPE_ID.PPLC700_DEVICE, i, 1);
                        int y = PPLC700_GetDecodePacketsData(DEVICE_TYPE_ID.PPLC700_DEVICE, i, 2);
                        int strokeEnd = PPLC700_GetDecodePacketsData(DEVICE_TYPE_ID.PPLC700_DEVICE, i, 3);

                        NoPressureInk ink = new NoPressureInk();
                        ink.x = x;
                        ink.y = y;
                        // Any non-zero stroke-end value maps to true.
                        ink.bStrokeEnd = strokeEnd == 0 ? false : true;
                        inkList.Add(ink);
                    }
                    // Keys follow NoPressureInk's DataMember names: x, y and bStrokeEnd. An
                    // exception leaves the result as the empty string.
                    jsonString = JsonConvert.SerializeObject(inkList);
                    inkList.Clear();
                }

                catch (Exception)
                {
                }

                return jsonString;
            }

            return null;
        }

        public override string GetDecodeFilePath()
        {
            // Null until Decode has run in this process; otherwise the path from the most recent
            // Decode on any instance.
            return g_decodeFilePath;
        }

        public override void About()
        {
            PPLC700_AboutBox();
        }

        /// <summary>
        /// Maps each supported info index to a string; unknown indices return null. HW_GET_STATUS
        /// gives "true" or "false", the axis indices give "min,max", pressure gives "0,max", vendor
        /// and product give their text, and the driver version gives "high.low".
        /// </summary>
        public override string GetDeviceInfo(int type)
        {
            if (type == HW_GET_STATUS)
            {
                IntPtr pMem;
                PPLC700_getDeviceInfo(DEVICE_TYPE_ID.PPLC700_DEVICE, type, out pMem);

                // The pointer value is the status itself; zero means "true".
                if (pMem.ToInt32() == 0)
                    return "true";
                else
                    return "false";
            }

            else if (type == HW_GET_AXIS_X)
            {
                tagPPAXIS pMem;
                PPLC700_getDeviceInfoPPAXIS(DEVICE_TYPE_ID.PPLC700_DEVICE, type, out pMem);
                StringBuilder pMemStrBuilder = new StringBuilder();
                // Example: an axis reported as 0 and 1000 becomes "0,1000".
                pMemStrBuilder.AppendFormat("{0},{1}", pMem.axMin, pMem.axMax);
                return pMemStrBuilder.ToString();
            }

            else if (type == HW_GET_AXIS_Y)
            {
                tagPPAXIS pMem;
                PPLC700_getDeviceInfoPPAXIS(DEVICE_TYPE_ID.PPLC700_DEVICE, type, out pMem);
                StringBuilder pMemStrBuilder = new StringBuilder();
                pMemStrBuilder.AppendFormat("{0},{1}", pMem.axMin, pMem.axMax);
                return pMemStrBuilder.ToString();
            }

            else if (type == HW_GET_PRESSURE)
            {
                IntPtr pMem;
                PPLC700_getDeviceInfo(DEVICE_TYPE_ID.PPLC700_DEVICE, type, out pMem);
                StringBuilder pMemStrBuilder = new StringBuilder();
                // Only the maximum comes from the device; the minimum is written as a fixed 0, so
                // the result keeps the same "min,max" shape as the axis results.
                pMemStrBuilder.AppendFormat("{0},{1}", 0, pMem.ToInt32());
                return pMemStrBuilder.ToString();
            }

            else if (type == HW_GET_VENDOR)
            {
                // Fixed 256-character buffer for the native string.
                StringBuilder pMem = new StringBuilder(256);
                PPLC700_getDeviceInfoString(DEVICE_TYPE_ID.PPLC700_DEVICE, type, pMem);
                return pMem.ToString();
            }

            else if (type == HW_GET_PRODUCT)
            {
                StringBuilder pMem = new StringBuilder(256);
                PPLC700_getDeviceInfoString(DEVICE_TYPE_ID.PPLC700_DEVICE, type, pMem);
                return pMem.ToString();
            }

            else if (type == HW_GET_DRV_VER)
            {
                IntPtr pMem;
                PPLC700_getDeviceInfo(DEVICE_TYPE_ID.PPLC700_DEVICE, type, out pMem);
                StringBuilder pMemStrBuilder = new StringBuilder();
                // The 32-bit value is split into its high and low 16 bits and printed high first.
                // Example: 0x00020005 becomes "2.5".
                Int32 version = pMem.ToInt32();
                pMemStrBuilder.AppendFormat("{1}.{0}", version & 0xFFFF, (version >> 16) & 0xFFFF);
                return pMemStrBuilder.ToString();
            }

            else if (type == 8) {

                // Index 8 is not passed through: the query uses index -1, the pad is then cleared,
                // and the raw pointer value is returned as decimal text.
                IntPtr pMem;
                Int32 index = -1;
                PPLC700_getDeviceInfo(DEVICE_TYPE_ID.PPLC700_DEVICE, index, out pMem);
                PPLC700_Clear(DEVICE_TYPE_ID.PPLC700_DEVICE);
                return pMem.ToString();
            }

            return null;
        }

        public override void SetClip(int width, int height)
        {
            // Negative sizes leave the current clip setting untouched.
            if (width < 0 || height < 0) {
                return;
            }

            // Clipping is on (1), with width and height as the horizontal and vertical margins;
            // only (0,0) turns it off (0). Example: (20,0) turns clipping on with margins 20 and
            // 0.
            int isClipBlank = Convert.ToInt32(true);
            if (width == 0 && height == 0) {
                isClipBlank = Convert.ToInt32(false);
            }

            PPLC700_SetSaveCenterImageClip(DEVICE_TYPE_ID.PPLC700_DEVICE, isClipBlank, (UInt32)width, (UInt32)height);
        }

        public override String SaveDrawImage(int type, int dpi, string path)
        {
            StringBuilder iPath = new StringBuilder();
            // A path is kept as given if it contains a drive separator such as C:\ or starts with
            // the UNC prefix \\; anything else is placed under the Personal folder. Because of
            // Substring(0,2), path must have at least two characters.
            String preString = path.Substring(0,2);
            if (path.Contains(":\\") || preString.CompareTo(@"\\") == 0)
            {
                iPath.Append(path);
            }
            else
            {
                iPath.Append(Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\" + path);
            }

            // On success (0) the caller gets the full path actually used; on failure it gets the
            // native error code as text, so callers tell the two apart by content.
            int apiReturn = PPLC700_SaveDrawingImage(DEVICE_TYPE_ID.PPLC700_DEVICE, (UInt32)type, iPath, dpi);
            if (apiReturn == 0) {
                return iPath.ToString();
            }
           
            return apiReturn.ToString();
        }

        public override string GetInks()
        {
            // Polls for new ink: encodes with format 3 and emits one INK event only when the
            // base64 text differs from the previous poll, so polls with no change return "[]".
            // Example: polls yielding A, A, B produce one event, none, then one event.
            List<TelraRixEvent> eventList = new List<TelraRixEvent>();
            DebugWriter.WriteLog("GetInks() : enter...");
        
            try
            {
                IntPtr iEncodeContent = IntPtr.Zero;
                iEncodeContent = PPLC700_PacketsBase64Encode(DEVICE_TYPE_ID.PPLC700_DEVICE, 3);
                // A zero pointer or unchanged text adds nothing. The text is copied from native
                // memory twice, both times before the buffer is freed.
                if ((iEncodeContent != IntPtr.Zero) && !(Marshal.PtrToStringAnsi(iEncodeContent).Equals(lastEncodeContent)))
                {
                    lastEncodeContent = Marshal.PtrToStringAnsi(iEncodeContent);
                    TelraRixEvent inkEvent = new TelraRixEvent();
                    inkEvent.type = EventType.INK;
                    inkEvent.base64Image = lastEncodeContent;
                    eventList.Add(inkEvent);

                    DebugWriter.WriteLog("GetInks() : lastEncodeContent = " + lastEncodeContent);
                }
                // The buffer is freed whenever one came back, whether or not an event was
                // produced.
                if (iEncodeContent != IntPtr.Zero)
                {
                    PPLC700_PacketsBase64EncodeFree(DEVICE_TYPE_ID.PPLC700_DEVICE, iEncodeContent);
                }
            }
            catch (Exception)
            {
            }
            DebugWriter.WriteLog("GetInks() : eventList count = " + eventList.Count);

            // Keys follow TelraRixEvent's DataMember names; ImageLength stays 0 here because only
            // Image is set.
            string jsonString = JsonConvert.SerializeObject(eventList);
            eventList.Clear(); 
            return jsonString;
        }

        public override string PadID()
        {
            // One extra slot leaves room for the native terminator; ToString then keeps at most
            // PPLC700_SIGN_API_PAD_ID_LENGTH characters, or fewer if the buffer holds less.
            StringBuilder buf = new StringBuilder(PPLC700_SIGN_API_PAD_ID_LENGTH + 1);
            PPLC700_GetHWPadID(DEVICE_TYPE_ID.PPLC700_DEVICE, buf);
            //Padid後面有為\x00
            return buf.ToString(0, Math.Min(PPLC700_SIGN_API_PAD_ID_LENGTH, buf.Length));
        }

        public override int GetDeviceConfirmOrCancelKeyStatus()
        {
            // The raw native status code is passed through unchanged after logging.
            int ret = PPLC700_GetDeviceConfirmOrCancelKeyStatus(DEVICE_TYPE_ID.PPLC700_DEVICE);
            DebugWriter.WriteLog("GetDeviceConfirmOrCancelKeyStatus() : nKeyStatus = " + ret);
            return ret;
        }
        
        public override string SaveDrawVideo(int type, int fpsIndex, string path)
        {
            StringBuilder iPath = new StringBuilder();
            // Same absolute-or-Personal-folder path rule as SaveDrawImage, including the
            // two-character minimum.
            String preString = path.Substring(0, 2);
            if (path.Contains(":\\") || preString.CompareTo(@"\\") == 0)
            {
                iPath.Append(path);
            }
            else
            {
                iPath.Append(Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\" + path);
            }

            // Returns the full path on 0, otherwise the native code as text.
            int apiReturn = PPLC700_SaveDrawingVideo(DEVICE_TYPE_ID.PPLC700_DEVICE, type, fpsIndex, iPath);
            if (apiReturn == 0)
            {
                return iPath.ToString();
            }

            return apiReturn.ToString();
        }

        public override string GetDrawingVideoBase64Data()
        {
            // Wraps the whole video base64 payload into a single INK-typed event, with its length
            // in ImageLength. Unlike GetInks there is no comparison with earlier results, so each
            // call with data returns one event, and a zero pointer gives "[]".
            List<TelraRixEvent> eventList = new List<TelraRixEvent>();
            DebugWriter.WriteLog("GetDrawingVideoBase64Data() : enter...");

            try
            {
                IntPtr iEncodeContent = IntPtr.Zero;
                iEncodeContent = PPLC700_GetDrawingVideoBase64Data(DEVICE_TYPE_ID.PPLC700_DEVICE);
                if (iEncodeContent != IntPtr.Zero)
                {
                    string sBase64VideoData = Marshal.PtrToStringAnsi(iEncodeContent);
                    TelraRixEvent inkEvent = new TelraRixEvent();
                    inkEvent.type = EventType.INK;
                    inkEvent.base64Image = sBase64VideoData;
                    inkEvent.base64ImageLength = sBase64VideoData.Length;
                    eventList.Add(inkEvent);

                    DebugWriter.WriteLog("GetDrawingVideoBase64Data() : data size = " + sBase64VideoData.Length);
                }
                else
                {
                    DebugWriter.WriteLog("GetDrawingVideoBase64Data() : iEncodeContent==IntPtr.Zero !");
                }
                if (iEncodeContent != IntPtr.Zero)
                {
                    PPLC700_FreeDrawingVideoBase64Data(DEVICE_TYPE_ID.PPLC700_DEVICE, iEncodeContent);
                }
            }
            catch (Exception)
            {
            }
            DebugWriter.WriteLog("GetDrawingVideoBase64Data() : eventList count = " + eventList.Count);

            string jsonString = JsonConvert.SerializeObject(eventList);
            eventList.Clear();
            return jsonString;
        }

        public override string EnableSaveVideoData(bool bEnable)
        {
            // Native 0 means success and maps to "true"; any other code gives "false".
            int apiReturn = PPLC700_EnableSaveVideoData(DEVICE_TYPE_ID.PPLC700_DEVICE, bEnable);
            if (apiReturn != 0)
            {
                return "false";
            }
            return "true";
        }

        public override string GetSVGImageBase64Data()
        {
            // Same copy-then-free order as Encode; a zero pointer makes the result null.
            IntPtr base64Data = PPLC700_GetSVGImageBase64Data(DEVICE_TYPE_ID.PPLC700_DEVICE);            
            string str = Marshal.PtrToStringAnsi(base64Data);
            PPLC700_FreeSVGImageBase64Data(DEVICE_TYPE_ID.PPLC700_DEVICE, base64Data);

            return str;
        }

    }
}
