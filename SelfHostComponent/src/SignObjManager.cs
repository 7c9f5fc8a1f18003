/*
 * Keeps one static device object, chosen by a numeric id, and has most public methods pass their
 * call straight to it, so callers use static methods instead of holding the object.
 * SetWindowHandle stores a handle that InitialDevice later hands to the object it creates.
 * InitialDevice first shuts down any object already held, then builds a new one by id and records
 * the outcome in bInitialSuccess. The pass-through methods read currentActiveSignObj directly, so
 * they need InitialDevice to have set an object, and UninitialDevice clears it again.
 */
using System;

namespace SelfHostComponent
{
    class SignObjManager
    {
        /// <summary>
        /// The one object all pass-through calls go to. It is null before InitialDevice, after
        /// UninitialDevice and after an unknown id. It stays set when its own InitialDevice returns
        /// false.
        /// </summary>
        private static SignObjInterface currentActiveSignObj = null;
        /// <summary>
        /// Stays IntPtr.Zero unless SetWindowHandle runs first. Only InitialDevice reads it, so a
        /// later handle change reaches only objects created after it.
        /// </summary>
        private static IntPtr mainWnd = IntPtr.Zero;
        /// <summary>
        /// Mirrors the last InitialDevice result. UninitialDevice sets it to false; nothing in this
        /// class reads it back.
        /// </summary>
        public static bool bInitialSuccess = false;

        /// <summary>
        /// Only stores the handle. Call it before InitialDevice so the new object gets it.
        /// </summary>
        public static void SetWindowHandle(IntPtr hWnd)
        {
            mainWnd = hWnd;
        }

        /// <summary>
        /// Picks a class by id and returns that object's own InitialDevice result, also kept in
        /// bInitialSuccess. For example, id 5 creates SignObjL500 and passes it 5, mainWnd, width
        /// and height.
        /// </summary>
        public static bool InitialDevice(int id, int width, int height)
        {
            // Shuts down the old object before a new one replaces it, so two objects are never
            // held at once. This runs even when the new id turns out to be unknown.
            if (currentActiveSignObj != null)
            {
                currentActiveSignObj.UninitialDevice();
                currentActiveSignObj = null;
            }

            // Only ids 1, 2, 3, 5, 7, 8 and 9 map to a class. Any other id, such as 4 or 0, leaves
            // the field null, so the method returns false with the earlier object already shut
            // down.
            if (id == 2)
            {
                currentActiveSignObj = new SignObjL398();
            }
            else if (id == 1)
            {
                currentActiveSignObj = new SignObjNature();
            }
            else if (id == 5)
            {
                currentActiveSignObj = new SignObjL500();
            }
            else if (id == 7)
            {
                currentActiveSignObj = new SignObjL501F();
            }
            else if (id == 8)
            {
                currentActiveSignObj = new SignObjW300();
            }
            else if (id == 9)
            {
                currentActiveSignObj = new SignObjL1000();
            }
            else if (id == 3)
            {
                currentActiveSignObj = new SignObjLC700();
            }

            // The null check covers unknown ids. A created object whose initialisation fails still
            // stays in currentActiveSignObj.
            if (currentActiveSignObj != null)
            {
                bInitialSuccess = currentActiveSignObj.InitialDevice(id, mainWnd, width, height);
            }
            else
            {
                bInitialSuccess = false;
            }
            return bInitialSuccess;
        }

        /// <summary>
        /// Clears bInitialSuccess before calling the object, then drops the reference. Another call
        /// needs a new InitialDevice first.
        /// </summary>
        public static bool UninitialDevice()
        {
            bInitialSuccess = false;
            bool ret = currentActiveSignObj.UninitialDevice();
            currentActiveSignObj = null;

            return ret;
        }

        public static void CloseLCD()
        {
            currentActiveSignObj.CloseLCD();
        }

        public static void OpenLCD()
        {
            currentActiveSignObj.OpenLCD();
        }

        public static void Clear()
        {
            currentActiveSignObj.Clear();
        }

        /// <summary>
        /// The object's size value is handed back as text through ToString, unlike most
        /// pass-throughs, which return its string directly.
        /// </summary>
        public static string GetSize()
        {
            return currentActiveSignObj.GetSize().ToString();
        }

        public static string GetPointer()
        {
            return currentActiveSignObj.GetPointer();
        }

        public static void SetPenWidth(int width)
        {
            currentActiveSignObj.SetPenWidth(width);
        }

        public static void SetPenStyle(int style)
        {
            currentActiveSignObj.SetPenStyle(style);
        }

        public static void SetPenColor(int R, int G, int B)
        {
            currentActiveSignObj.SetPenColor(R, G, B);
        }

        public static string Encode(int type)
        {
            return currentActiveSignObj.Encode(type);
        }

        public static string Decode(int type, string encodeContent, string path)
        {
            return currentActiveSignObj.Decode(type, encodeContent, path);
        }

        public static string GetDecodeFilePath()
        {
            return currentActiveSignObj.GetDecodeFilePath();
        }

        public static void About()
        {
            currentActiveSignObj.About();
        }

        /// <summary>
        /// The only pass-through that checks for null first. It returns false when no object is
        /// held instead of calling into one, so it can be called at any point.
        /// </summary>
        public static bool IsValid()
        {
            if (currentActiveSignObj == null)
            {
                return false;
            }

            return currentActiveSignObj.IsValid();
        }

        public static void ActiveTablet(bool isActive)
        {
            currentActiveSignObj.ActiveTablet(isActive);
        }

        public static string SaveDeviceData(string path, int index)
        {
            return currentActiveSignObj.SaveDeviceData(path, index);
        }

        public static string ReadDeviceData(string path, int index)
        {
            return currentActiveSignObj.ReadDeviceData(path, index);
        }

        public static string ClearDeviceData(int index)
        {
            return currentActiveSignObj.ClearDeviceData(index);
        }

        public static string VersionID()
        {
            return currentActiveSignObj.VersionID();
        }

        public static string PenID()
        {
            return currentActiveSignObj.PenID();
        }

        public static string PadID()
        {
            return currentActiveSignObj.PadID();
        }

        public static void DisplayDeviceInfoInLCD(bool bShow)
        {
            currentActiveSignObj.DisplayDeviceInfoInLCD(bShow);
        }

        public static string GetDeviceInfo(int type)
        {
            return currentActiveSignObj.GetDeviceInfo(type);
        }

        public static void SetClip(int width, int height)
        {
            currentActiveSignObj.SetClip(width, height);
        }

        /// <summary>
        /// The public name SaveDrawingImage maps to the object's SaveDrawImage. Its arguments and
        /// return value pass through unchanged.
        /// </summary>
        public static string SaveDrawingImage(int type, int dpi, string path)
        {
            return currentActiveSignObj.SaveDrawImage(type, dpi, path);
        }

        public static string GetInks()
        {
            return currentActiveSignObj.GetInks();
        }

        /// <summary>
        /// The key status comes back as a non-string value and is turned into text with ToString
        /// here.
        /// </summary>
        public static string GetDeviceConfirmOrCancelKeyStatus()
        {
            return currentActiveSignObj.GetDeviceConfirmOrCancelKeyStatus().ToString();
        }

        /// <summary>
        /// The public name SaveDrawingVideo maps to the object's SaveDrawVideo with the same three
        /// arguments.
        /// </summary>
        public static string SaveDrawingVideo(int type, int fpsIndex, string path)
        {
            return currentActiveSignObj.SaveDrawVideo(type, fpsIndex, path);
        }

        public static string GetDrawingVideoBase64Data()
        {
            return currentActiveSignObj.GetDrawingVideoBase64Data();
        }

        public static string EnableSaveVideoData(bool bEnable)
        {
            return currentActiveSignObj.EnableSaveVideoData(bEnable);
        }

        public static string EnableMouse(bool bEnable)
        {
            return currentActiveSignObj.EnableMouse(bEnable);
        }

        public static string UpdateWebSignatureCanvasPosition(int nLeft, int nTop, int nWidth, int nHeight)
        {
            return currentActiveSignObj.UpdateWebSignatureCanvasPosition(nLeft, nTop, nWidth, nHeight);
        }

        public static string SetDisplayedFPImageAt(int nCanvasWidth, int nCanvasHeight, int nLeft, int nTop, int nWidth, int nHeight)
        {
            return currentActiveSignObj.SetDisplayedFPImageAt(nCanvasWidth, nCanvasHeight, nLeft, nTop, nWidth, nHeight);
        }

        public static string GetFingerPrintImage(bool bFPImageOnly)
        {
            return currentActiveSignObj.GetFingerPrintImage(bFPImageOnly);
        }

        public static string PWC_Navigate(string url)
        {
            return currentActiveSignObj.PWC_Navigate(url);
        }

        /// <summary>
        /// This and the other PWC_ methods that return bool pass the object's flag back unchanged.
        /// The matching string methods, such as PWC_Navigate and PWC_SaveWebPageAsPDF, do the same
        /// with their text.
        /// </summary>
        public static bool PWC_NavigateFinished()
        {
            return currentActiveSignObj.PWC_NavigateFinished();
        }

        public static string PWC_SignatureCompleted()
        {
            return currentActiveSignObj.PWC_SignatureCompleted();
        }

        public static bool PWC_IsSignatureCompleted()
        {
            return currentActiveSignObj.PWC_IsSignatureCompleted();
        }

        public static string PWC_SaveWebPageAsPDF(string pdfpath)
        {
            return currentActiveSignObj.PWC_SaveWebPageAsPDF(pdfpath);
        }

        public static bool PWC_SaveWebPageAsPDFFinished()
        {
            return currentActiveSignObj.PWC_SaveWebPageAsPDFFinished();
        }

        public static string PWC_Shutdown()
        {
            return currentActiveSignObj.PWC_Shutdown();
        }

        public static string PWC_SetEvaluationScoreRange(int nMin, int nMax)
        {
            return currentActiveSignObj.PWC_SetEvaluationScoreRange(nMin, nMax);
        }

        public static string PWC_EvaluationCompleted(int nFinalScore)
        {
            return currentActiveSignObj.PWC_EvaluationCompleted(nFinalScore);
        }

        public static bool PWC_IsEvaluationCompleted()
        {
            return currentActiveSignObj.PWC_IsEvaluationCompleted();
        }

        public static string PWC_GetEvaluationResult()
        {
            // The evaluation result is turned into text with ToString, like GetSize and
            // GetDeviceConfirmOrCancelKeyStatus.
            return currentActiveSignObj.PWC_GetEvaluationResult().ToString();
        }

        public static void Test()
        {
        }

        public static string SaveFPImage(int type, int dpi, string path)
        {
            return currentActiveSignObj.SaveFPImage(type, dpi, path);
        }

        public static string PWC_GetBase64DataFromFile(string filepath)
        {
            return currentActiveSignObj.PWC_GetBase64DataFromFile(filepath);
        }

        public static string PWC_MultiSignaturesCompleted()
        {
            return currentActiveSignObj.PWC_MultiSignaturesCompleted();
        }

        public static bool PWC_AreMultiSignaturesCompleted()
        {
            return currentActiveSignObj.PWC_AreMultiSignaturesCompleted();
        }

        /// <summary>
        /// Returns nothing, so the caller gets no result back from the object here.
        /// </summary>
        public static void PWC_DeleteLocalFile(string filepath)
        {
            currentActiveSignObj.PWC_DeleteLocalFile(filepath);
        }

        /// <summary>
        /// Like every pass-through except IsValid, this reads currentActiveSignObj without a check,
        /// so it needs an object set by InitialDevice.
        /// </summary>
        public static string GetSVGImageBase64Data()
        {
            return currentActiveSignObj.GetSVGImageBase64Data();
        }
    }
}
