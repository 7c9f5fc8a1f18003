/*
 * Drives one signature pad model through P/Invoke calls into a native proxy DLL and implements the
 * device operations that SignObjInterface declares. InitialDevice takes its device id from the
 * caller, while every other method addresses the fixed PPL398_DEVICE id. Native status codes are
 * passed through, either as they are or turned into strings such as a saved path or
 * "true"/"false". Native strings are copied into managed strings before they go back to their
 * matching free function. Decode records its output path in a static field that GetDecodeFilePath
 * reads back. GetInks remembers the last encoding so that repeated polls report only changes.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using System.Text;
using Newtonsoft.Json;
using SelfHostComponent.Class;

namespace SelfHostComponent
{
    class SignObjL398 : SignObjInterface
    {
        /// <summary>
        /// Static, so every instance of this class shares it. Only Decode sets it and only
        /// GetDecodeFilePath reads it, so it stays null until the first Decode.
        /// </summary>
        private static String g_decodeFilePath;
        /// <summary>
        /// Per-instance copy of the encoding that GetInks last reported, used to skip the event
        /// when the ink has not changed.
        /// </summary>
        private String lastEncodeContent = "";

        #region L398 DLL API
        /// <summary>
        /// Every import uses the Cdecl convention. The imports that take a file path or encoded
        /// text as a StringBuilder are declared CharSet.Unicode, so those strings marshal as
        /// UTF-16. The device-info and ID buffers marshal as ANSI.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL398_InitialDevice", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern Boolean PPL398_InitialDevice(DEVICE_TYPE_ID deviceID, IntPtr hWnd, Int32 x, Int32 y, Int32 ulCanvasWidth, Int32 ulCanvasHeight);

        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL398_UnInitialDevice", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPL398_UnInitialDevice(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// One native entry point is imported three times under different managed names: returning
        /// a pointer-sized value here, a tagPPAXIS struct, or text in a caller-supplied buffer.
        /// GetDeviceInfo picks the shape that matches the info index it asks for.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL398_getDeviceInfo", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPL398_getDeviceInfo(DEVICE_TYPE_ID deviceID, Int32 nIndex, out IntPtr lpOutput);

        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL398_getDeviceInfo", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPL398_getDeviceInfoPPAXIS(DEVICE_TYPE_ID deviceID, Int32 nIndex, out tagPPAXIS lpOutput);

        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL398_getDeviceInfo", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPL398_getDeviceInfoString(DEVICE_TYPE_ID deviceID, Int32 nIndex, StringBuilder lpOutput);

        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL398_GetHWPadID", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPL398_GetHWPadID(DEVICE_TYPE_ID deviceID, StringBuilder padID);

        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL398_GetHWPenID", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPL398_GetHWPenID(DEVICE_TYPE_ID deviceID, StringBuilder buffer, UInt32 bufferLen, ref UInt32 idLen);

        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL398_GetHWVersionID", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPL398_GetHWVersionID(DEVICE_TYPE_ID deviceID, StringBuilder version);

        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL398_DisplayHWVersion", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPL398_DisplayHWVersion(DEVICE_TYPE_ID deviceID, Int32 bVal);

        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL398_OpenLed", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPL398_OpenLed(DEVICE_TYPE_ID deviceID);

        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL398_CloseLed", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPL398_CloseLed(DEVICE_TYPE_ID deviceID);

        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL398_GetTotalPacketsNumber", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPL398_GetTotalPacketsNumber(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// The struct is passed by reference, so the native writes land in the caller's packet.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL398_getPackets", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPL398_getPackets(DEVICE_TYPE_ID deviceID, ref tagPACKETS InputReport);

        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL398_SaveDrawingImage", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPL398_SaveDrawingImage(DEVICE_TYPE_ID deviceID, UInt32 ulFormat, StringBuilder ImageName, Int32 dpi);

        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL398_Clear", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPL398_Clear(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// Returns native memory that holds an ANSI string. Each result must go back through
        /// PPL398_PacketsBase64EncodeFree after it has been copied.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL398_PacketsBase64Encode", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPL398_PacketsBase64Encode(DEVICE_TYPE_ID deviceID, Int32 ulFormat);

        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL398_PacketsBase64EncodeFree", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPL398_PacketsBase64EncodeFree(DEVICE_TYPE_ID deviceID, IntPtr pMem);

        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL398_Base64Decode", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPL398_Base64Decode(DEVICE_TYPE_ID deviceID, UInt32 ulFormat, StringBuilder EncodeStr, StringBuilder SaveFileStr);

        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL398_GetTotalDecodePacketsNumber", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPL398_GetTotalDecodePacketsNumber(DEVICE_TYPE_ID deviceID);

        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL398_GetDecodePacketsData", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPL398_GetDecodePacketsData(DEVICE_TYPE_ID deviceID, Int32 lIndex, Int32 lGetInkDataType);

        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL398_SetPenColor", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPL398_SetPenColor(DEVICE_TYPE_ID deviceID, UInt32 ulR, UInt32 ulG, UInt32 ulB);

        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL398_SetPenStyle", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPL398_SetPenStyle(DEVICE_TYPE_ID deviceID, UInt32 ulPenID);

        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL398_SetPenWidth", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPL398_SetPenWidth(DEVICE_TYPE_ID deviceID, UInt32 ulWidth);

        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL398_ReadDeviceData", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPL398_ReadDeviceData(DEVICE_TYPE_ID deviceID, StringBuilder CertPathOut, Int32 nIndex);

        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL398_SaveDeviceData", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPL398_SaveDeviceData(DEVICE_TYPE_ID deviceID, StringBuilder CertPath, Int32 nIndex);

        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL398_ClearDeviceData", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPL398_ClearDeviceData(DEVICE_TYPE_ID deviceID, Int32 index);

        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL398_SetSaveCenterImageClip", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPL398_SetSaveCenterImageClip(DEVICE_TYPE_ID deviceID, Int32 bClipBlank, UInt32 ulHorMargin, UInt32 ulVerMargin);

        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL398_AboutBox", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPL398_AboutBox();

        /// <summary>
        /// Each time string returned here is released with PPL398_FreeInkPointTime once it has been
        /// copied.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL398_GetInkPointTime", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPL398_GetInkPointTime(DEVICE_TYPE_ID deviceID, Int32 lIndex);

        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL398_FreeInkPointTime", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPL398_FreeInkPointTime(DEVICE_TYPE_ID deviceID, IntPtr pTimeString);

        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL398_SaveDrawingVideo", ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPL398_SaveDrawingVideo(DEVICE_TYPE_ID deviceID, Int32 nVideoEncodingFormat, Int32 nVideoFPSIndex, StringBuilder strVideoOutputFilePath);

        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL398_EnableSaveVideoData", ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern Int32 PPL398_EnableSaveVideoData(DEVICE_TYPE_ID deviceID, Boolean bEnable);
        #endregion

        public override bool InitialDevice(int id, IntPtr hWnd, int width, int height)
        {
            // The canvas origin is fixed at 0,0 and its size comes from width and height.
            return PPL398_InitialDevice((DEVICE_TYPE_ID)id, hWnd, 0, 0, width, height);
        }

        //判斷是否為L398
        public override bool IsValid()
        {
            IntPtr pMem;
            // The call's own return value is ignored; only the output value decides the result,
            // with 0 meaning valid.
            PPL398_getDeviceInfo(DEVICE_TYPE_ID.PPL398_DEVICE, HW_GET_STATUS, out pMem);

            if (pMem.ToInt32() == 0)
                return true;

            return false;
        }

        public override bool UninitialDevice()
        {
            IntPtr apiReturn = PPL398_UnInitialDevice(DEVICE_TYPE_ID.PPL398_DEVICE);

            // Any non-zero result from the native uninitialize counts as failure.
            if (apiReturn != IntPtr.Zero)
                return false;

            return true;
        }

        public override void Clear()
        {
            PPL398_Clear(DEVICE_TYPE_ID.PPL398_DEVICE);
        }

        public override int GetSize()
        {
            return PPL398_GetTotalPacketsNumber(DEVICE_TYPE_ID.PPL398_DEVICE);
        }

        public override string GetPointer()
        {
            List<Ink> inkList = new List<Ink>();
            // The packet count is read once before the loop, so packets recorded while the loop
            // runs are not picked up.
            int nTotalPackets = GetSize();
            String jsonString = "";
            try
            {
                for (int i = 0; i < nTotalPackets; i++)
                {
                    tagPACKETS packet = new tagPACKETS() { btn = i };
                    // The time string for index i is fetched whether or not the packet read
                    // succeeded. It is freed at the end of every iteration, so each allocation is
                    // released even when the point is skipped.
                    Int32 apiReturn = PPL398_getPackets(DEVICE_TYPE_ID.PPL398_DEVICE, ref packet);
                    IntPtr iPointerString = PPL398_GetInkPointTime(DEVICE_TYPE_ID.PPL398_DEVICE, i);

                    // Only packets read with status 0 become points, so the JSON array can be
                    // shorter than the packet count.
                    if (apiReturn == 0)
                    {
                        Ink ink = new Ink();
                        ink.pressure = packet.Press;
                        ink.x = packet.X;
                        ink.y = packet.Y;
                        ink.bStrokeEnd = packet.bStrokeEnd;
                        // Copied here because the native string is freed at the end of this
                        // iteration.
                        ink.Time = Marshal.PtrToStringAnsi(iPointerString);
                        inkList.Add(ink);
                    }

                    PPL398_FreeInkPointTime(DEVICE_TYPE_ID.PPL398_DEVICE, iPointerString);
                }
                // Produces a JSON array of Ink objects, "[]" when there are no packets. If
                // anything throws, the catch leaves jsonString as the empty string.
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
            PPL398_SetPenWidth(DEVICE_TYPE_ID.PPL398_DEVICE, (UInt32)width);
        }

        public override void SetPenStyle(int style)
        {
            PPL398_SetPenStyle(DEVICE_TYPE_ID.PPL398_DEVICE, (UInt32)style);
        }

        public override void SetPenColor(int R, int G, int B)
        {
            PPL398_SetPenColor(DEVICE_TYPE_ID.PPL398_DEVICE, (UInt32)R, (UInt32)G, (UInt32)B);
        }

        public override string SaveDeviceData(string path, int index)
        {
            StringBuilder iPath = new StringBuilder();
            // A path that contains ":\" or starts with "\\" is used unchanged. Any other path is
            // placed under the user's Documents folder, so "sig.dat" becomes
            // "<Documents>\sig.dat". A path shorter than two characters makes Substring throw
            // ArgumentOutOfRangeException.
            String preString = path.Substring(0, 2);
            if (path.Contains(":\\") || preString.CompareTo(@"\\") == 0)
            {
                iPath.Append(path);
            }
            else
            {
                iPath.Append(Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\" + path);
            }

            int apiReturn = PPL398_SaveDeviceData(DEVICE_TYPE_ID.PPL398_DEVICE, iPath, index);
            // On status 0 the resolved path is returned. Otherwise the status comes back as
            // decimal text, so status 5 gives "5".
            if (apiReturn == 0)
            {
                return iPath.ToString();
            }

            return apiReturn.ToString();
        }

        public override string ReadDeviceData(string path, int index)
        {
            StringBuilder iPath = new StringBuilder();
            // Uses the same drive/UNC test and Documents fallback as SaveDeviceData.
            String preString = path.Substring(0, 2);
            if (path.Contains(":\\") || preString.CompareTo(@"\\") == 0)
            {
                iPath.Append(path);
            }
            else
            {
                iPath.Append(Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\" + path);
            }

            int apiReturn = PPL398_ReadDeviceData(DEVICE_TYPE_ID.PPL398_DEVICE, iPath, index);
            if (apiReturn == 0)
            {
                // The text is read from the builder after the native call, so the caller sees the
                // builder's contents as the call left them.
                return iPath.ToString();
            }

            return apiReturn.ToString();
        }

        public override string ClearDeviceData(int index)
        {
            // The native status is returned as text without being interpreted.
            return PPL398_ClearDeviceData(DEVICE_TYPE_ID.PPL398_DEVICE, index).ToString();
        }

        public override string Encode(int type)
        {
            IntPtr base64Data = PPL398_PacketsBase64Encode(DEVICE_TYPE_ID.PPL398_DEVICE, type);
            // The native text is copied into a managed string before the buffer is freed. A zero
            // pointer yields a null string.
            string str = Marshal.PtrToStringAnsi(base64Data);
            PPL398_PacketsBase64EncodeFree(DEVICE_TYPE_ID.PPL398_DEVICE, base64Data);

            return str;
        }

        public override string Decode(int type, string encodeString, string path)
        {
            StringBuilder encodeBuilder = new StringBuilder(encodeString);
            // The output path is always built under the Documents folder, with no drive or UNC
            // test on path.
            StringBuilder decodeBuilder = new StringBuilder(Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\" + path);
            // Stored before decoding, so GetDecodeFilePath returns this path whatever the decode
            // call reports.
            g_decodeFilePath = decodeBuilder.ToString();

            // The decode status is not checked. For type 6 the points are then queried through the
            // decode-packet functions.
            PPL398_Base64Decode(DEVICE_TYPE_ID.PPL398_DEVICE, (UInt32)type, encodeBuilder, decodeBuilder);

            // Only type 6 produces JSON. Every other type returns null after the decode call.
            if (type == 6)
            {
                String jsonString = "";
                List<NoPressureInk> inkList = new List<NoPressureInk>();
                int lTotalpackets = PPL398_GetTotalDecodePacketsNumber(DEVICE_TYPE_ID.PPL398_DEVICE);
                try
                {
                    for (int i = 0; i < lTotalpackets; i++)
                    {
                        // Each packet takes three queries: selector 1 gives x, 2 gives y and 3
                        // gives the stroke-end flag, where any non-zero value counts as true.
                        int x = PPL398_GetDecodePacketsData(DEVICE_TYPE_ID.PPL398_DEVICE, i, 1);
                        int y = PPL398_GetDecodePacketsData(DEVICE_TYPE_ID.PPL398_DEVICE, i, 2);
                        int strokeEnd = PPL398_GetDecodePacketsData(DEVICE_TYPE_ID.PPL398_DEVICE, i, 3);

                        NoPressureInk ink = new NoPressureInk();
                        ink.x = x;
                        ink.y = y;
                        ink.bStrokeEnd = strokeEnd == 0 ? false : true;
                        inkList.Add(ink);
                    }
                    // Produces a JSON array of points without pressure. An exception leaves the
                    // empty string.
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
            return g_decodeFilePath;
        }

        public override void About()
        {
            PPL398_AboutBox();
        }

        public override string GetDeviceInfo(int type)
        {
            // Each branch queries the native info function with the index it was given and formats
            // the output as text. A type that matches no branch returns null.
            if (type == HW_GET_STATUS)
            {
                IntPtr pMem;
                PPL398_getDeviceInfo(DEVICE_TYPE_ID.PPL398_DEVICE, type, out pMem);

                // An output value of 0 reads as "true", the same rule IsValid uses.
                if (pMem.ToInt32() == 0)
                    return "true";
                else
                    return "false";
            }

            else if (type == HW_GET_AXIS_X)
            {
                tagPPAXIS pMem;
                // The axis range comes back as a struct and is formatted "min,max", so axMin 0 and
                // axMax 20000 give "0,20000".
                PPL398_getDeviceInfoPPAXIS(DEVICE_TYPE_ID.PPL398_DEVICE, type, out pMem);
                StringBuilder pMemStrBuilder = new StringBuilder();
                pMemStrBuilder.AppendFormat("{0},{1}", pMem.axMin, pMem.axMax);
                return pMemStrBuilder.ToString();
            }

            else if (type == HW_GET_AXIS_Y)
            {
                tagPPAXIS pMem;
                PPL398_getDeviceInfoPPAXIS(DEVICE_TYPE_ID.PPL398_DEVICE, type, out pMem);
                StringBuilder pMemStrBuilder = new StringBuilder();
                pMemStrBuilder.AppendFormat("{0},{1}", pMem.axMin, pMem.axMax);
                return pMemStrBuilder.ToString();
            }

            else if (type == HW_GET_PRESSURE)
            {
                IntPtr pMem;
                PPL398_getDeviceInfo(DEVICE_TYPE_ID.PPL398_DEVICE, type, out pMem);
                StringBuilder pMemStrBuilder = new StringBuilder();
                // Only one value is returned for pressure, so the text reports a range whose
                // minimum is fixed at 0, for example "0,1023".
                pMemStrBuilder.AppendFormat("{0},{1}", 0, pMem.ToInt32());
                return pMemStrBuilder.ToString();
            }

            else if (type == HW_GET_VENDOR)
            {
                // A 256-character buffer receives the native string; the product branch uses the
                // same layout.
                StringBuilder pMem = new StringBuilder(256);
                PPL398_getDeviceInfoString(DEVICE_TYPE_ID.PPL398_DEVICE, type, pMem);
                return pMem.ToString();
            }

            else if (type == HW_GET_PRODUCT)
            {
                StringBuilder pMem = new StringBuilder(256);
                PPL398_getDeviceInfoString(DEVICE_TYPE_ID.PPL398_DEVICE, type, pMem);
                return pMem.ToString();
            }

            else if (type == HW_GET_DRV_VER)
            {
                IntPtr pMem;
                PPL398_getDeviceInfo(DEVICE_TYPE_ID.PPL398_DEVICE, type, out pMem);
                StringBuilder pMemStrBuilder = new StringBuilder();
                // The high word is printed first: 0x00020005 has high word 2 and low word 5, so
                // the result is "2.5".
                Int32 version = pMem.ToInt32();
                pMemStrBuilder.AppendFormat("{1}.{0}", version & 0xFFFF, (version >> 16) & 0xFFFF);
                return pMemStrBuilder.ToString();
            }

            else if (type == 8)
            {
                IntPtr pMem;
                Int32 index = -1;
                // This branch queries index -1 rather than the type it was given, clears the
                // canvas, and returns the raw output value as decimal text.
                PPL398_getDeviceInfo(DEVICE_TYPE_ID.PPL398_DEVICE, index, out pMem);
                PPL398_Clear(DEVICE_TYPE_ID.PPL398_DEVICE);
                return pMem.ToString();
            }

            return null;
        }

        public override void SetClip(int width, int height)
        {
            // Negative sizes are ignored and no native call is made.
            if (width < 0 || height < 0)
            {
                return;
            }

            // When both sizes are 0, blank clipping is turned off. Any other non-negative pair
            // turns it on with those margins, so (10, 0) sends flag 1 with margins 10 and 0. The
            // check above means the casts only see non-negative values.
            int isClipBlank = Convert.ToInt32(true);
            if (width == 0 && height == 0)
            {
                isClipBlank = Convert.ToInt32(false);
            }

            PPL398_SetSaveCenterImageClip(DEVICE_TYPE_ID.PPL398_DEVICE, isClipBlank, (UInt32)width, (UInt32)height);
        }

        public override String SaveDrawImage(int type, int dpi, string path)
        {
            StringBuilder iPath = new StringBuilder();
            String preString = path.Substring(0, 2);
            if (path.Contains(":\\") || preString.CompareTo(@"\\") == 0)
            {
                iPath.Append(path);
            }
            else
            {
                iPath.Append(Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\" + path);
            }

            // Follows the same convention as SaveDeviceData: the resolved path on status 0,
            // otherwise the status as text.
            int apiReturn = PPL398_SaveDrawingImage(DEVICE_TYPE_ID.PPL398_DEVICE, (UInt32)type, iPath, dpi);
            if (apiReturn == 0)
            {
                return iPath.ToString();
            }

            return apiReturn.ToString();
        }

        public override string GetInks()
        {
            List<TelraRixEvent> eventList = new List<TelraRixEvent>();
            DebugWriter.WriteLog("GetInks() : enter...");

            try
            {
                IntPtr iEncodeContent = IntPtr.Zero;
                // Encodes with format 3 on every poll, then compares the result with the last
                // reported encoding.
                iEncodeContent = PPL398_PacketsBase64Encode(DEVICE_TYPE_ID.PPL398_DEVICE, 3);
                // An event is added only when there is a non-null result that differs from
                // lastEncodeContent. Polls with unchanged ink therefore serialize to "[]".
                if ((iEncodeContent != IntPtr.Zero) && !(Marshal.PtrToStringAnsi(iEncodeContent).Equals(lastEncodeContent)))
                {
                    lastEncodeContent = Marshal.PtrToStringAnsi(iEncodeContent);
                    TelraRixEvent inkEvent = new TelraRixEvent();
                    inkEvent.type = EventType.INK;
                    inkEvent.base64Image = lastEncodeContent;
                    inkEvent.base64ImageLength = lastEncodeContent.Length;
                    eventList.Add(inkEvent);

                    DebugWriter.WriteLog("GetInks() : lastEncodeContent length = " + lastEncodeContent.Length);
                }
                // Freed whether or not an event was produced, but only when the native call
                // returned a buffer.
                if (iEncodeContent != IntPtr.Zero)
                {
                    PPL398_PacketsBase64EncodeFree(DEVICE_TYPE_ID.PPL398_DEVICE, iEncodeContent);
                }
            }
            catch (Exception)
            {
            }
            DebugWriter.WriteLog("GetInks() : eventList count = " + eventList.Count);

            // Always a JSON array of zero or one event. Exceptions inside the try are swallowed,
            // so the caller still receives an array.
            string jsonString = JsonConvert.SerializeObject(eventList);
            eventList.Clear();
            return jsonString;
        }

        public override string VersionID()
        {
            // The capacity is one character more than the version length. The result is cut to at
            // most PPL398_SIGN_API_VERSION_LENGTH characters, and Math.Min covers a shorter
            // string.
            StringBuilder buf = new StringBuilder(PPL398_SIGN_API_VERSION_LENGTH + 1);
            PPL398_GetHWVersionID(DEVICE_TYPE_ID.PPL398_DEVICE, buf);
            return buf.ToString().Substring(0, Math.Min(PPL398_SIGN_API_VERSION_LENGTH, buf.Length));
        }

        public override string PenID()
        {
            UInt32 idLen = 0;
            StringBuilder buf = new StringBuilder(PPL398_SIGN_API_ID_BUFFER_LENGTH);
            // The same constant sizes the buffer and tells the native call its length. The idLen
            // it reports back is not used.
            PPL398_GetHWPenID(DEVICE_TYPE_ID.PPL398_DEVICE, buf, (UInt32)PPL398_SIGN_API_ID_BUFFER_LENGTH, ref idLen);
            return buf.ToString();
        }

        public override string PadID()
        {
            // The capacity is the pad ID length plus one, and the result is trimmed back to at
            // most that length.
            StringBuilder buf = new StringBuilder(PPL398_SIGN_API_PAD_ID_LENGTH + 1);
            PPL398_GetHWPadID(DEVICE_TYPE_ID.PPL398_DEVICE, buf);
            //Padid後面有為\x00
            return buf.ToString().Substring(0, Math.Min(PPL398_SIGN_API_PAD_ID_LENGTH, buf.Length));
        }

        public override void DisplayDeviceInfoInLCD(bool bShow)
        {
            // true is sent as 1 and false as 0.
            PPL398_DisplayHWVersion(DEVICE_TYPE_ID.PPL398_DEVICE, Convert.ToInt32(bShow));
        }

        public override void CloseLCD()
        {
            // The LCD methods forward to the native LED functions and ignore their status.
            PPL398_CloseLed(DEVICE_TYPE_ID.PPL398_DEVICE);
        }

        public override void OpenLCD()
        {
            PPL398_OpenLed(DEVICE_TYPE_ID.PPL398_DEVICE);
        }

        public override string SaveDrawVideo(int type, int fpsIndex, string path)
        {
            StringBuilder iPath = new StringBuilder();
            String preString = path.Substring(0, 2);
            if (path.Contains(":\\") || preString.CompareTo(@"\\") == 0)
            {
                iPath.Append(path);
            }
            else
            {
                iPath.Append(Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\" + path);
            }

            // Uses the same path resolution and return convention as SaveDrawImage. The encoding
            // format and frame-rate index are passed straight through.
            int apiReturn = PPL398_SaveDrawingVideo(DEVICE_TYPE_ID.PPL398_DEVICE, type, fpsIndex, iPath);
            if (apiReturn == 0)
            {
                return iPath.ToString();
            }

            return apiReturn.ToString();
        }

        public override string EnableSaveVideoData(bool bEnable)
        {
            int apiReturn = PPL398_EnableSaveVideoData(DEVICE_TYPE_ID.PPL398_DEVICE, bEnable);
            // Any non-zero native status is reported as "false".
            if (apiReturn != 0)
            {
                return "false";
            }
            return "true";
        }
    }
}
