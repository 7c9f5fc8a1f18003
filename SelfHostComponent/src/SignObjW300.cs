/*
 * Wraps a native pen-signature device library behind the SignObjInterface overrides, so callers
 * deal with ints, plain strings and JSON instead of native pointers. Every override except
 * InitialDevice forwards to a P/Invoke export with the fixed PPW300_DEVICE id, copies pointers or
 * structs into managed values, and releases native buffers through the matching free export.
 * Captured points are read one index at a time and serialized with Newtonsoft.Json. Decode records
 * its output path in a static field that GetDecodeFilePath later returns. GetInks keeps the last
 * encoded string per instance, so repeated polls do not emit the same INK event twice.
 */
using System;
using System.Runtime.InteropServices;
using Newtonsoft.Json;
using System.Collections.Generic;
using System.Text;
using SelfHostComponent.Class;

namespace SelfHostComponent
{
    /// <summary>
    /// Device-bound implementation; apart from InitialDevice, which casts its id argument, each
    /// call targets DEVICE_TYPE_ID.PPW300_DEVICE.
    /// </summary>
    class SignObjW300 : SignObjInterface
    {
        /// <summary>
        /// Static, so it is shared by every instance; Decode overwrites it on each call, whatever
        /// the decode type or outcome.
        /// </summary>
        private static string g_decodeFilePath;

        /// <summary>
        /// Starts empty, so the first encoded string that differs from "" produces an event; later
        /// polls add an event only when the encoding changes.
        /// </summary>
        private string lastEncodeContent = "";//判断写入多个INK事件的时候，是否有重复

        #region Device Operation
        /// <summary>
        /// InitialDevice always passes 0 for x and y and forwards only the canvas size.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPW300_InitialDevice")]
        public static extern bool PPW300_InitialDevice(DEVICE_TYPE_ID deviceID, IntPtr hWnd, int x, int y, int ulCanvasWidth, int ulCanvasHeight);

        /// <summary>
        /// UninitialDevice treats a zero pointer as success and anything else as failure.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPW300_UnInitialDevice")]
        public static extern IntPtr PPW300_UnInitialDevice(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// Three declarations bind the same export with different output shapes (pointer-sized
        /// value, tagPPAXIS struct, caller-allocated ANSI buffer); the caller must choose the one
        /// that matches the nIndex it queries, as GetDeviceInfo does.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl, EntryPoint = "PPW300_getDeviceInfo", ExactSpelling = true)]
        public static extern int PPW300_getDeviceInfo(DEVICE_TYPE_ID deviceID, int nIndex, out IntPtr lpOutput);

        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl, EntryPoint = "PPW300_getDeviceInfo", ExactSpelling = true)]
        public static extern int PPW300_getDeviceInfoPPAXIS(DEVICE_TYPE_ID deviceID, int nIndex, out tagPPAXIS lpOutput);

        /// <summary>
        /// The StringBuilder capacity sets the buffer the native side may write into; GetDeviceInfo
        /// allocates 256 characters.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl, EntryPoint = "PPW300_getDeviceInfo", ExactSpelling = true)]
        public static extern int PPW300_getDeviceInfoString(DEVICE_TYPE_ID deviceID, int nIndex, StringBuilder lpOutput);

        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl, EntryPoint = "PPW300_GetTotalPacketsNumber", ExactSpelling = true)]
        public static extern int PPW300_GetTotalPacketsNumber(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// The struct goes both ways: GetPointer puts the packet index in btn before the call, and
        /// the native side fills in the point fields.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl, EntryPoint = "PPW300_getPackets", ExactSpelling = true)]
        public static extern int PPW300_getPackets(DEVICE_TYPE_ID deviceID, ref tagPACKETS InputReport);
        #endregion

        #region Image Operation
        /// <summary>
        /// Unicode charset, so the path is passed as a wide string, unlike the ANSI exports around
        /// it.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl, EntryPoint = "PPW300_SaveDrawingImage", ExactSpelling = true)]
        public static extern int PPW300_SaveDrawingImage(DEVICE_TYPE_ID deviceID, uint ulFormat, StringBuilder ImageName, int dpi);

        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl, EntryPoint = "PPW300_Clear", ExactSpelling = true)]
        public static extern int PPW300_Clear(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// Returns native-allocated ANSI text that must be copied first and then released with
        /// PPW300_PacketsBase64EncodeFree.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl, EntryPoint = "PPW300_PacketsBase64Encode", ExactSpelling = true)]
        public static extern IntPtr PPW300_PacketsBase64Encode(DEVICE_TYPE_ID deviceID, int ulFormat);

        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl, EntryPoint = "PPW300_PacketsBase64EncodeFree", ExactSpelling = true)]
        public static extern void PPW300_PacketsBase64EncodeFree(DEVICE_TYPE_ID deviceID, IntPtr pMem);

        /// <summary>
        /// Besides writing the file, this fills the decode buffer that
        /// PPW300_GetTotalDecodePacketsNumber and PPW300_GetDecodePacketsData read afterwards.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl, EntryPoint = "PPW300_Base64Decode", ExactSpelling = true)]
        public static extern int PPW300_Base64Decode(DEVICE_TYPE_ID deviceID, uint ulFormat, StringBuilder EncodeStr, StringBuilder SaveFileStr);
        #endregion

        #region Packet Decode
        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl, EntryPoint = "PPW300_GetTotalDecodePacketsNumber", ExactSpelling = true)]
        public static extern int PPW300_GetTotalDecodePacketsNumber(DEVICE_TYPE_ID deviceID);

        /// <summary>
        /// Returns one field of decoded packet lIndex, selected by lGetInkDataType; Decode reads
        /// selectors 1, 2 and 3 into x, y and stroke end.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl, EntryPoint = "PPW300_GetDecodePacketsData", ExactSpelling = true)]
        public static extern int PPW300_GetDecodePacketsData(DEVICE_TYPE_ID deviceID, int lIndex, int lGetInkDataType);
        #endregion

        #region Pen Color
        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl, EntryPoint = "PPW300_SetPenColor", ExactSpelling = true)]
        public static extern int PPW300_SetPenColor(DEVICE_TYPE_ID deviceID, uint ulR, uint ulG, uint ulB);

        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl, EntryPoint = "PPW300_SetPenStyle", ExactSpelling = true)]
        public static extern int PPW300_SetPenStyle(DEVICE_TYPE_ID deviceID, uint ulPenID);

        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl, EntryPoint = "PPW300_SetPenWidth", ExactSpelling = true)]
        public static extern int PPW300_SetPenWidth(DEVICE_TYPE_ID deviceID, uint ulWidth);

        /// <summary>
        /// bClipBlank is the 0/1 flag that SetClip computes; the margins are passed unchanged.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl, EntryPoint = "PPW300_SetSaveCenterImageClip", ExactSpelling = true)]
        public static extern int PPW300_SetSaveCenterImageClip(DEVICE_TYPE_ID deviceID, int bClipBlank, uint ulHorMargin, uint ulVerMargin);

        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl, EntryPoint = "PPW300_AboutBox", ExactSpelling = true)]
        public static extern void PPW300_AboutBox();
        #endregion

        #region Pen Time

        /// <summary>
        /// Per-point time text in native memory; GetPointer copies it and then frees it with
        /// PPW300_FreeInkPointTime.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl, EntryPoint = "PPW300_GetInkPointTime", ExactSpelling = true)]
        public static extern IntPtr PPW300_GetInkPointTime(DEVICE_TYPE_ID deviceID, int lIndex);

        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl, EntryPoint = "PPW300_FreeInkPointTime", ExactSpelling = true)]
        public static extern void PPW300_FreeInkPointTime(DEVICE_TYPE_ID deviceID, IntPtr pTimeString);
        #endregion

        #region Device Confirm or Cancel Key
        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl, EntryPoint = "PPW300_GetDeviceConfirmOrCancelKeyStatus", ExactSpelling = true)]
        public static extern int PPW300_GetDeviceConfirmOrCancelKeyStatus(DEVICE_TYPE_ID deviceID);
        #endregion

        #region Save Drawing Video

        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl, EntryPoint = "PPW300_SaveDrawingVideo", ExactSpelling = true)]
        public static extern int PPW300_SaveDrawingVideo(DEVICE_TYPE_ID deviceID, int nVideoEncodingFormat, int nVideoFPSIndex, StringBuilder strVideoOutputFilePath);

        /// <summary>
        /// Same ownership rule as the ink encoder: copy the text, then release it with
        /// PPW300_FreeDrawingVideoBase64Data.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl, EntryPoint = "PPW300_GetDrawingVideoBase64Data", ExactSpelling = true)]
        public static extern IntPtr PPW300_GetDrawingVideoBase64Data(DEVICE_TYPE_ID deviceID);

        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl, EntryPoint = "PPW300_FreeDrawingVideoBase64Data", ExactSpelling = true)]
        public static extern void PPW300_FreeDrawingVideoBase64Data(DEVICE_TYPE_ID deviceID, IntPtr pMem);

        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl, EntryPoint = "PPW300_EnableSaveVideoData", ExactSpelling = true)]
        public static extern int PPW300_EnableSaveVideoData(DEVICE_TYPE_ID deviceID, bool bEnable);
        #endregion

        #region Save Drawing SVG Image
        /// <summary>
        /// Same ownership rule: release with PPW300_FreeSVGImageBase64Data after copying.
        /// </summary>
        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl, EntryPoint = "PPW300_GetSVGImageBase64Data", ExactSpelling = true)]
        public static extern IntPtr PPW300_GetSVGImageBase64Data(DEVICE_TYPE_ID deviceID);

        [DllImport("TelraRixToolSDKProxyDll.dll", CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl, EntryPoint = "PPW300_FreeSVGImageBase64Data", ExactSpelling = true)]
        public static extern void PPW300_FreeSVGImageBase64Data(DEVICE_TYPE_ID deviceID,IntPtr pMem);
        #endregion

        public override bool InitialDevice(int id, IntPtr hWnd, int width, int height)
        {
            // The int id is cast straight to DEVICE_TYPE_ID, so it must hold a valid member value;
            // width and height become the canvas size.
            return PPW300_InitialDevice((DEVICE_TYPE_ID)id, hWnd, 0, 0, width, height);
        }

        public override bool IsValid()
        {
            IntPtr ptr;
            // The status comes back in the pointer-sized out value; zero is reported as valid,
            // matching the "true" that GetDeviceInfo returns for the same query.
            PPW300_getDeviceInfo(DEVICE_TYPE_ID.PPW300_DEVICE, HW_GET_STATUS, out ptr);

            if (ptr.ToInt32() == 0)
            {
                return true;
            }
            else
            {
                return false;
            }
        }

        public override bool UninitialDevice()
        {
            // The API reports success by returning a zero pointer.
            IntPtr apiReturn = PPW300_UnInitialDevice(DEVICE_TYPE_ID.PPW300_DEVICE);

            if (apiReturn != IntPtr.Zero)
            {
                return false;
            }
            return true;
        }

        public override void Clear()
        {            
            PPW300_Clear(DEVICE_TYPE_ID.PPW300_DEVICE);
        }

        public override int GetSize()
        {
            // Number of captured packets; GetPointer uses it as its loop bound.
            return PPW300_GetTotalPacketsNumber(DEVICE_TYPE_ID.PPW300_DEVICE);
        }

        /// <summary>
        /// Builds a JSON array of Ink points from the captured packets. Zero packets give "[]"; any
        /// exception gives "", and the partial list is dropped.
        /// </summary>
        public override string GetPointer()
        {
            List<Ink> list = new List<Ink>();
            int size = GetSize();
            string result = "";

            try
            {
                for (int i = 0; i < size; i ++)
                {
                    tagPACKETS sPACKETS = new tagPACKETS();
                    // The index travels in btn, so the native call knows which packet to return.
                    sPACKETS.btn = i;
                    int ret = PPW300_getPackets(DEVICE_TYPE_ID.PPW300_DEVICE, ref sPACKETS);
                   // The time is fetched for every index, including ones whose packet read fails,
                   // which is why it is freed unconditionally below.
                   IntPtr pTimeString= PPW300_GetInkPointTime(DEVICE_TYPE_ID.PPW300_DEVICE, i);
                    
                    // Packets with a non-zero return are skipped, so the array can hold fewer
                    // items than size.
                    if (ret == 0)
                    {
                        Ink p = new Ink();
                        p.pressure = sPACKETS.Press;
                        p.x = sPACKETS.X;
                        p.y = sPACKETS.Y;
                        p.bStrokeEnd = sPACKETS.bStrokeEnd;
                        // The text has to be copied here, before PPW300_FreeInkPointTime releases
                        // the native buffer.
                        p.Time = Marshal.PtrToStringAnsi(pTimeString);
                        list.Add(p);
                    }
                    PPW300_FreeInkPointTime(DEVICE_TYPE_ID.PPW300_DEVICE, pTimeString);
                }

                result = JsonConvert.SerializeObject(list);
                list.Clear();
            }
            catch (Exception)
            {
            }

            return result;
        }

        public override void SetPenWidth(int width)
        {
            PPW300_SetPenWidth(DEVICE_TYPE_ID.PPW300_DEVICE, (uint)width);
        }

        public override void SetPenStyle(int style)
        {
            PPW300_SetPenStyle(DEVICE_TYPE_ID.PPW300_DEVICE, (uint)style);
        }

        public override void SetPenColor(int R, int G, int B)
        {
            PPW300_SetPenColor(DEVICE_TYPE_ID.PPW300_DEVICE, (uint)R, (uint)G,(uint)B);
        }

        public override string Encode(int type)
        {
            // type is forwarded unchanged as the encode format.
            IntPtr base64 = PPW300_PacketsBase64Encode(DEVICE_TYPE_ID.PPW300_DEVICE,type);
            // Copies the native text before the free call; a zero pointer gives null here.
            string result = Marshal.PtrToStringAnsi(base64);
            PPW300_PacketsBase64EncodeFree(DEVICE_TYPE_ID.PPW300_DEVICE, base64);
            return result;
        }

        /// <summary>
        /// Decodes base64 ink into a file under the Personal folder. Only type 6 also returns the
        /// decoded points as JSON; every other type returns null.
        /// </summary>
        public override string Decode(int type, string encodeString,string path)
        {
            StringBuilder sbBase64 = new StringBuilder(encodeString);
            // The path is always treated as relative: "sig.png" becomes "<Personal
            // folder>\sig.png". Unlike SaveDrawImage, absolute paths are not detected.
            StringBuilder sbFile = new StringBuilder(Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\" + @path);

            // Stored before decoding, so GetDecodeFilePath returns this path even when the native
            // decode reports an error, which is ignored here.
            g_decodeFilePath = sbFile.ToString();
            PPW300_Base64Decode(DEVICE_TYPE_ID.PPW300_DEVICE, (uint)type, sbBase64, sbFile);

            if (type == 6)
            {
                //解析专用的点数据包
                string result = "";
                List<NoPressureInk> list = new List<NoPressureInk>();
                // Reads the buffer the preceding PPW300_Base64Decode call filled, so this order
                // must be kept.
                int size = PPW300_GetTotalDecodePacketsNumber(DEVICE_TYPE_ID.PPW300_DEVICE);

                try
                {
                    for (int i = 0; i < size; i++)
                    {
                        int x = PPW300_GetDecodePacketsData(DEVICE_TYPE_ID.PPW300_DEVICE, i, 1);
                        int y = PPW300_GetDecodePacketsData(DEVICE_TYPE_ID.PPW300_DEVICE, i, 2);
                        int bStrokeEnd = PPW300_GetDecodePacketsData(DEVICE_TYPE_ID.PPW300_DEVICE, i, 3);
                        NoPressureInk p = new NoPressureInk();
                        p.x = x;
                        p.y = y;

                        // The native flag is an int: zero means the stroke continues, any other
                        // value ends it.
                        if (bStrokeEnd == 0)
                        {
                            p.bStrokeEnd = false;
                        }
                        else
                        {
                            p.bStrokeEnd = true;
                        }

                        list.Add(p);
                    }

                    // An exception leaves result as "", dropping the points read so far.
                    result = JsonConvert.SerializeObject(list);
                    list.Clear();
                }
                catch (Exception)
                {
                }
                return result;
            }

            return null;
        }

        public override string GetDecodeFilePath()
        { 
            // Returns the path from the most recent Decode by any instance, or null if Decode has
            // never run.
            return g_decodeFilePath;
        }

        public override void About()
        {
            PPW300_AboutBox();
        }

        /// <summary>
        /// Maps a query code to the matching getDeviceInfo overload and formats the answer as text;
        /// codes not matched by any branch return null.
        /// </summary>
        public override string GetDeviceInfo(int type)
        {
            string result = null;

            if (type == HW_GET_STATUS)//IsConnected
            {
                IntPtr ptr;
                PPW300_getDeviceInfo(DEVICE_TYPE_ID.PPW300_DEVICE, type, out ptr);

                // Same rule as IsValid: a zero status becomes "true".
                if (ptr.ToInt32() == 0)
                {
                    result = "true";
                }
                else
                {
                    result = "false";
                }
            }
            else if (type == HW_GET_AXIS_X)//GetAxisX
            {
                tagPPAXIS axis;
                PPW300_getDeviceInfoPPAXIS(DEVICE_TYPE_ID.PPW300_DEVICE, type, out axis);

                StringBuilder sb = new StringBuilder();
                // Formatted as "min,max": axMin 0 and axMax 4095 give "0,4095".
                sb.AppendFormat("{0},{1}", axis.axMin, axis.axMax);
                result = sb.ToString();
            }
            else if (type == HW_GET_AXIS_Y)//GetAxisY
            {
                tagPPAXIS axis;
                PPW300_getDeviceInfoPPAXIS(DEVICE_TYPE_ID.PPW300_DEVICE, type, out axis);

                StringBuilder sb = new StringBuilder();
                sb.AppendFormat("{0},{1}", axis.axMin, axis.axMax);
                result = sb.ToString();
            }
            else if (type == HW_GET_PRESSURE)//GetPressure
            {
                IntPtr ptr;
                PPW300_getDeviceInfo(DEVICE_TYPE_ID.PPW300_DEVICE, type, out ptr);
                StringBuilder sb = new StringBuilder();
                // The minimum is written as a fixed 0, so the result has the same "min,max" shape
                // as the axis queries: a value of 1023 gives "0,1023".
                sb.AppendFormat("{0},{1}", 0, ptr.ToInt32());
                result = sb.ToString();
            }
            else if (type == HW_GET_VENDOR)//GetDeviceName
            {
                // Fixed 256-character buffer for the returned ANSI string.
                StringBuilder sb = new StringBuilder(256);
                PPW300_getDeviceInfoString(DEVICE_TYPE_ID.PPW300_DEVICE, type, sb);
                result = sb.ToString();
            }
            else if (type == HW_GET_PRODUCT)//GetPhysicalWidth
            {
                StringBuilder sb = new StringBuilder(256);
                PPW300_getDeviceInfoString(DEVICE_TYPE_ID.PPW300_DEVICE, type, sb);
                result = sb.ToString();
            }
            else if (type == HW_GET_DRV_VER)//GetVendorInfo
            {
                IntPtr ptr;
                PPW300_getDeviceInfo(DEVICE_TYPE_ID.PPW300_DEVICE, type, out ptr);
                StringBuilder sb = new StringBuilder();
                int num = ptr.ToInt32();
                // >> binds tighter than &, so this takes the upper 16 bits. For example,
                // 0x00030012 gives high 3 and low 18.
                int high = num >> 16 & 0xffff;
                int low = num & 0xffff;
                // The placeholders are swapped so the high word comes first: high 3, low 18 gives
                // "3.18".
                sb.AppendFormat("{1}.{0}", low, high);
                result = sb.ToString();
            }
            else if (type == 8)//GetFWVersion
            {
                IntPtr nValue;
                int nIndex = -1;
                // Queries index -1 rather than type, and the call to PPW300_Clear that follows
                // also clears the drawing. The result is the raw pointer value as decimal text.
                PPW300_getDeviceInfo(DEVICE_TYPE_ID.PPW300_DEVICE, nIndex, out nValue);
                PPW300_Clear(DEVICE_TYPE_ID.PPW300_DEVICE);
                result = nValue.ToString();
            }

            return result;
        }

        /// <summary>
        /// Negative sizes are ignored. A size of 0,0 turns clipping off, and any other size turns
        /// it on with those margins: SetClip(20, 10) sends flag 1 with a horizontal margin of 20
        /// and a vertical margin of 10.
        /// </summary>
        public override void SetClip(int width,int height)
        {
            if (width < 0 || height < 0)
            {
                return;
            }

            // Convert.ToInt32(true) is 1 and Convert.ToInt32(false) is 0, which fits the native
            // int flag.
            int bClip = Convert.ToInt32(true);

            if (width == 0 && height == 0)
            {
                bClip = Convert.ToInt32(false);
            }

            PPW300_SetSaveCenterImageClip(DEVICE_TYPE_ID.PPW300_DEVICE, bClip, (uint)width, (uint)height);
        }

        /// <summary>
        /// Returns the full saved path on success, or the native error code as text, so callers
        /// tell the two apart by the content.
        /// </summary>
        public override string SaveDrawImage(int type,int dpi,string path)
        {
            StringBuilder sbPath = new StringBuilder();

            // path must have at least two characters, or Substring throws
            // ArgumentOutOfRangeException.
            string pathPrefix = path.Substring(0, 2);

            // Paths containing ":\" (for example "C:\a.png") or starting with "\\" are kept as
            // given; anything else, such as "a.png", goes under the Personal folder.
            if (path.Contains(":\\") || (pathPrefix.CompareTo("\\\\") == 0))
            {
                sbPath.Append(path);
            }
            else
            {
                sbPath.Append(Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\" + path);
            }

            int nResult = PPW300_SaveDrawingImage(DEVICE_TYPE_ID.PPW300_DEVICE, (uint)type, sbPath, dpi);

            if (nResult == 0)
            {
                return sbPath.ToString();
            }

            return nResult.ToString();
        }

        /// <summary>
        /// Polls the encoded ink and returns a JSON array holding either zero events or one INK
        /// event with the base64 data.
        /// </summary>
        public override string GetInks()
        {
            List<TelraRixEvent> eventList = new List<TelraRixEvent>();

            //写出笔迹数据
            DebugWriter.WriteLog("GetInks() : enter...");
            try
            {
                IntPtr iEncodeContent = IntPtr.Zero;
                // The encode format here is fixed and independent of Encode's argument.
                iEncodeContent = PPW300_PacketsBase64Encode(DEVICE_TYPE_ID.PPW300_DEVICE, 3);
                if (iEncodeContent != IntPtr.Zero)
                {
                    // Comparing with the previous encoding suppresses repeat events while the
                    // drawing is unchanged.
                    if (!Marshal.PtrToStringAnsi(iEncodeContent).Equals(this.lastEncodeContent))
                    {
                        this.lastEncodeContent = Marshal.PtrToStringAnsi(iEncodeContent);
                        TelraRixEvent e = new TelraRixEvent();
                        e.type = EventType.INK;
                        e.base64Image = this.lastEncodeContent;
                        eventList.Add(e);
                        DebugWriter.WriteLog("GetInks() : lastEncodeContent = " + this.lastEncodeContent);
                    }
                }

                // Freed whenever the pointer is non-zero, whether or not an event was added.
                if (iEncodeContent != IntPtr.Zero)
                {
                    PPW300_PacketsBase64EncodeFree(DEVICE_TYPE_ID.PPW300_DEVICE, iEncodeContent);
                }
            }
            catch (Exception)
            {
            }
            DebugWriter.WriteLog("GetInks() : eventList count = " + eventList.Count);
            // No change, a zero pointer or an exception all give "[]".
            string jsonString = JsonConvert.SerializeObject(eventList);
            eventList.Clear();

            return jsonString;
        }

        public override int GetDeviceConfirmOrCancelKeyStatus()
        {
            // The raw native status is logged and returned without interpretation.
            int nKeyStatus = PPW300_GetDeviceConfirmOrCancelKeyStatus(DEVICE_TYPE_ID.PPW300_DEVICE);
            DebugWriter.WriteLog("GetDeviceConfirmOrCancelKeyStatus() : nKeyStatus = " + nKeyStatus);
            return nKeyStatus;
        }

        /// <summary>
        /// Uses the same path rules as SaveDrawImage, including the two-character minimum, and
        /// returns either the path or the error code as text.
        /// </summary>
        public override string SaveDrawVideo(int type, int fpsIndex, string path)
        {
            StringBuilder sbPath = new StringBuilder();

            string pathPrefix = path.Substring(0, 2);

            if (path.Contains(":\\") || (pathPrefix.CompareTo("\\\\") == 0))
            {
                sbPath.Append(path);
            }
            else
            {
                sbPath.Append(Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\" + path);
            }
            int nResult = PPW300_SaveDrawingVideo(DEVICE_TYPE_ID.PPW300_DEVICE, type, fpsIndex, sbPath);

            if (nResult == 0)
            {
                return sbPath.ToString();
            }

            return nResult.ToString();
        }

        /// <summary>
        /// Wraps the video base64 in a single INK-typed event with its length. Unlike GetInks, no
        /// comparison is made with earlier results, so each call with data yields an event.
        /// </summary>
        public override string GetDrawingVideoBase64Data()
        {
            List<TelraRixEvent> eventList = new List<TelraRixEvent>();

            //写出笔迹数据
            DebugWriter.WriteLog("GetDrawingVideoBase64Data() : enter...");
            try
            {
                IntPtr iEncodeContent = IntPtr.Zero;
                iEncodeContent = PPW300_GetDrawingVideoBase64Data(DEVICE_TYPE_ID.PPW300_DEVICE);
                if (iEncodeContent != IntPtr.Zero)
                {                    
                        string sEncodeContent = Marshal.PtrToStringAnsi(iEncodeContent);
                        TelraRixEvent e = new TelraRixEvent();
                        e.type = EventType.INK;
                        e.base64Image = sEncodeContent;
                        // The length counts base64 characters, not decoded bytes.
                        e.base64ImageLength = sEncodeContent.Length;
                        eventList.Add(e);
                        DebugWriter.WriteLog("GetDrawingVideoBase64Data() : data size = " + sEncodeContent.Length);                    
                }
                else
                {
                    DebugWriter.WriteLog("GetDrawingVideoBase64Data() : iEncodeContent==IntPtr.Zero !");
                }

                if (iEncodeContent != IntPtr.Zero)
                {
                    PPW300_FreeDrawingVideoBase64Data(DEVICE_TYPE_ID.PPW300_DEVICE, iEncodeContent);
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
            // A zero native result is reported as the string "true", any other value as "false".
            int nResult = PPW300_EnableSaveVideoData(DEVICE_TYPE_ID.PPW300_DEVICE, bEnable);
            if (nResult != 0)
            {
                return "false";
            }

            return "true";
        }

        public override string GetSVGImageBase64Data()
        {
            //写出SVG的Base64字符串
            IntPtr iEncodeContent = IntPtr.Zero;
            // No zero check is made here; PtrToStringAnsi returns null for a zero pointer.
            iEncodeContent = PPW300_GetSVGImageBase64Data(DEVICE_TYPE_ID.PPW300_DEVICE);            
            string sResult = Marshal.PtrToStringAnsi(iEncodeContent);
            PPW300_FreeSVGImageBase64Data(DEVICE_TYPE_ID.PPW300_DEVICE, iEncodeContent);
            return sResult;
        }
    }
}
