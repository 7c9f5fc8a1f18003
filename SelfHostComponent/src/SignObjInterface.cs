/*
 * Declares a base class for signing-pad device objects, made up of public integer constants and
 * virtual methods. Each method here only returns a default value (false, 0 or null) or has an
 * empty body, so any real device behaviour has to come from a derived class that overrides it.
 * Callers can therefore work with one object type whatever the device model, and read a false, 0
 * or null result as the operation not being done.
 */
using System;

namespace SelfHostComponent
{
    /// <summary>
    /// Not abstract, so it can be created directly, and every call on a plain instance then gives
    /// the defaults below.
    /// </summary>
    public class SignObjInterface
    {
        #region Member variables

        /// <summary>
        /// The HW_ values 1 to 8 are distinct integer request codes declared together.
        /// </summary>
        public const Int32 HW_GET_STATUS = 1;

        public const Int32 HW_GET_AXIS_X = 2;

        public const Int32 HW_GET_AXIS_Y = 3;

        public const Int32 HW_GET_PRESSURE = 4;

        public const Int32 HW_GET_VENDOR = 5;

        public const Int32 HW_GET_PRODUCT = 6;

        public const Int32 HW_GET_DRV_VER = 7;

        public const Int32 HW_CLOSE = 8;

        /// <summary>
        /// Length constants are grouped per model prefix; most are 8 or 10.
        /// </summary>
        public const Int32 PPL398_SIGN_API_VERSION_LENGTH = 8;

        public const Int32 PPL398_SIGN_API_PAD_ID_LENGTH = 10;

        public const Int32 PPL398_SIGN_API_ID_BUFFER_LENGTH = 32;

        public const Int32 PPL500_SIGN_API_VERSION_LENGTH = 8;

        public const Int32 PPL500_SIGN_API_PAD_ID_LENGTH = 10;

        public const Int32 PPL500_SIGN_API_ID_BUFFER_LENGTH = 32;

        public const Int32 PPL501F_SIGN_API_VERSION_LENGTH = 8;

        public const Int32 PPL501F_SIGN_API_PAD_ID_LENGTH = 10;

        /// <summary>
        /// Note that this ID buffer length is 10, while the PPL398 and PPL500 ID buffers are 32.
        /// </summary>
        public const Int32 PPL501F_SIGN_API_ID_BUFFER_LENGTH = 10;

        public const Int32 PPL1000_SIGN_API_PAD_ID_LENGTH = 10;

        public const Int32 PPLC700_SIGN_API_PAD_ID_LENGTH = 10;

        public const int ff = 7;

        #endregion Member variables

        #region Member functions

        /// <summary>
        /// The base version returns false for every argument, so a caller that tests the result
        /// sees initialisation as failed unless a derived class overrides this.
        /// </summary>
        public virtual bool InitialDevice(int id, IntPtr hWnd, int width, int height)
        {
            return false;
        }

        public virtual bool UninitialDevice()
        {
            return false;
        }

        /// <summary>
        /// Gives back false here, so a plain base instance never counts as valid.
        /// </summary>
        public virtual bool IsValid()
        {
            return false;
        }

        /// <summary>
        /// 清除畫板。
        /// </summary>
        public virtual void Clear()
        {
            
        }

        /// <summary>
        /// Gives back 0 in the base class.
        /// </summary>
        public virtual int GetSize()
        {
            return 0;
        }

        public virtual string GetPointer()
        {
            return null;
        }

        public virtual void SetPenWidth(int width)
        {
           
        }

        public virtual void SetPenStyle(int style)
        {
            
        }

        public virtual void SetPenColor(int R, int G, int B)
        {
            
        }

        /// <summary>
        /// The string-returning members, such as this one, give back null in the base class, so
        /// callers must check for null before using the result.
        /// </summary>
        public virtual string Encode(int type)
        {
            return null;
        }

        /// <summary>
        /// The base version ignores all three arguments and gives back null.
        /// </summary>
        public virtual string Decode(int type, string encodeString, string path)
        {
            return null;
        }

        public virtual string GetDecodeFilePath()
        {
            return null;
        }

        public virtual void About()
        {
            
        }

        public virtual string GetDeviceInfo(int type)
        {
            return null;
        }

        public virtual void SetClip(int width, int height)
        {
            
        }

        public virtual string SaveDrawImage(int type, int dpi, string path)
        {
            return null;
        }

        public virtual string GetInks()
        {
            return null;
        }

        /// <summary>
        /// Does nothing here, whatever the value of isActive.
        /// </summary>
        public virtual void ActiveTablet(bool isActive)
        {

        }
        
        public virtual string VersionID()
        {
            return null;
        }

        public virtual string PenID()
        {
            return null;
        }

        public virtual string PadID()
        {
            return null;
        }

        public virtual void DisplayDeviceInfoInLCD(bool bShow)
        {

        }

        public virtual void CloseLCD()
        {
            
        }

        public virtual void OpenLCD()
        {
            
        }

        public virtual string SaveDeviceData(string path, int index)
        {
            return null;
        }

        public virtual string ReadDeviceData(string path, int index)
        {
            return null;
        }

        public virtual string ClearDeviceData(int index)
        {
            return null;
        }

        /// <summary>
        /// Gives back 0, which callers get whenever a derived class does not override this.
        /// </summary>
        public virtual int GetDeviceConfirmOrCancelKeyStatus()
        {
            return 0;
        }

        public virtual string SaveDrawVideo(int type, int fpsIndex, string path)
        {
            return null;
        }

        public virtual string GetDrawingVideoBase64Data()
        {
            return null;
        }

        public virtual string EnableSaveVideoData(bool bEnable)
        {
            return null;
        }

        public virtual string EnableMouse(bool bEnable)
        {
            return null;
        }

        public virtual string UpdateWebSignatureCanvasPosition(int nLeft, int nTop, int nWidth, int nHeight)
        {
            return null;
        }

        public virtual string SetDisplayedFPImageAt(int nCanvasWidth, int nCanvasHeight, int nLeft, int nTop, int nWidth, int nHeight)
        {
            return null;
        }

        public virtual string GetFingerPrintImage(bool bFPImageOnly)
        {
            return null;
        }

        /// <summary>
        /// The PWC_ members come in request and status pairs, such as Navigate and
        /// NavigateFinished; in the base class each request gives back null and each status check
        /// gives back false.
        /// </summary>
        public virtual string PWC_Navigate(string url)
        {
            return null;
        }

        public virtual bool PWC_NavigateFinished()
        {
            return false;
        }
        
        public virtual string PWC_SignatureCompleted()
        {
            return null;
        }

        public virtual bool PWC_IsSignatureCompleted()
        {
            return false;
        }

        public virtual string PWC_SaveWebPageAsPDF(string pdfpath)
        {
            return null;
        }

        public virtual bool PWC_SaveWebPageAsPDFFinished()
        {
            return false;
        }


        public virtual string PWC_Shutdown()
        {
            return null;
        }

        public virtual string PWC_SetEvaluationScoreRange(int nMin, int nMax)
        {
            return null;
        }

        public virtual string PWC_EvaluationCompleted(int nFinalScore)
        {
            return null;
        }

        public virtual bool PWC_IsEvaluationCompleted()
        {
            return false;
        }

        /// <summary>
        /// Gives back 0 as the result when this is not overridden.
        /// </summary>
        public virtual int PWC_GetEvaluationResult()
        { 
            return 0;
        }

        public virtual string SaveFPImage(int type, int dpi, string path)
        {
            return null;
        }

        public virtual string PWC_GetBase64DataFromFile(string filepath)
        {
            return null;
        }

        public virtual string PWC_MultiSignaturesCompleted()
        {
            return null;
        }

        public virtual bool PWC_AreMultiSignaturesCompleted()
        {
            return false;
        }

        /// <summary>
        /// Does nothing with the path in the base class, so no file is removed.
        /// </summary>
        public virtual void PWC_DeleteLocalFile(string filepath)
        {
        }

        /// <summary>
        /// Gives back null, like the other data getters in the base class.
        /// </summary>
        public virtual string GetSVGImageBase64Data()
        {
            return null;
        }

        #endregion
    }
}
