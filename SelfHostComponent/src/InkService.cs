/*
 * Exposes a signature-pad and capture component over HTTP through WCF web bindings. Each operation
 * maps one URL path and its query values onto a single call to the same-named member of
 * SignObjManager, and returns that member's result, if any, as the response. The class keeps no
 * fields, so any state shared between requests, such as device setup, pen settings or captured
 * ink, lives behind SignObjManager. Decode is the only operation that reads a request body.
 */
using System;
using System.ServiceModel;
using System.ServiceModel.Web;
using System.IO;

namespace SelfHostComponent
{
    /// <summary>
    /// The contract is put directly on the class. Its OperationContract methods are the full set of
    /// endpoints, each reached by the path and query named in its WebGet or WebInvoke template.
    /// </summary>
    [ServiceContract]
    public class InkService
    {
        #region
        /// <summary>
        /// Query values bind to parameters by template variable name. For example,
        /// /InitialDevice?id=1&amp;width=800&amp;height=600 calls SignObjManager.InitialDevice(1,
        /// 800, 600), and its bool result becomes the response.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "/InitialDevice?id={id}&width={width}&height={height}")]
        public bool InitialDevice(int id, int width, int height)  
        {
            return SignObjManager.InitialDevice(id, width, height);
        }

        [OperationContract]
        [WebGet(UriTemplate = "/UninitialDevice")]
        public bool UninitialDevice()
        {
            return SignObjManager.UninitialDevice();
        }

        /// <summary>
        /// Void operations like this one send back an empty response, so the caller gets no success
        /// or failure value from them, unlike the string and bool operations.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "/CloseLCD")]
        public void CloseLCD()
        {
            SignObjManager.CloseLCD();
        }

        [OperationContract]
        [WebGet(UriTemplate = "/OpenLCD")]
        public void OpenLCD()
        {
            SignObjManager.OpenLCD();
        }

        [OperationContract]
        [WebGet(UriTemplate = "/Clear")]
        public void Clear()
        {
            SignObjManager.Clear();
        }

        [OperationContract]
        [WebGet(UriTemplate = "/GetSize")]
        public string GetSize()
        {
            return SignObjManager.GetSize();
        }

        [OperationContract]
        [WebGet(UriTemplate = "/GetPointer")]
        public string GetPointer()
        {
            return SignObjManager.GetPointer();
        }

        /// <summary>
        /// The query key here is Width while the parameter is width. Binding goes through the
        /// template variable {width}, and WCF matches template variables to parameter names without
        /// regard to case.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "/SetPenWidth?Width={width}")]
        public void SetPenWidth(int width)
        {
            SignObjManager.SetPenWidth(width);
        }

        [OperationContract]
        [WebGet(UriTemplate = "/SetPenStyle?Style={style}")]
        public void SetPenStyle(int style)
        {
            SignObjManager.SetPenStyle(style);
        }

        /// <summary>
        /// The three channel values are forwarded unchanged with no range check in this method. Any
        /// limit on R, G or B is left to SignObjManager.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "/SetPenColor?R={R}&G={G}&B={B}")]
        public void SetPenColor(int R, int G, int B)
        {
            SignObjManager.SetPenColor(R, G, B);
        }

        [OperationContract]
        [WebGet(UriTemplate = "/Encode?type={type}")]
        public string Encode(int type)
        {
            return SignObjManager.Encode(type);
        }

        /// <summary>
        /// This is the one POST operation. type and path come from the query string, and the
        /// encoded content comes from the raw request body as a stream.
        /// </summary>
        [OperationContract]
        [WebInvoke(Method = "POST", UriTemplate = "/Decode?type={type}&path={path}")]
        public string Decode(int type, string path, Stream encodeContent)
        {
            // StreamReader reads the body as UTF-8 by default, unless a byte order mark names
            // another encoding.
            StreamReader reader = new StreamReader(encodeContent);
            if (reader != null)
            {
                // ReadLine returns text up to the first line break, without the break itself. A
                // body of "abc\r\ndef" passes only "abc", and an empty body makes ReadLine return
                // null, which is passed on as is.
                return SignObjManager.Decode(type, reader.ReadLine(),path);
            }

            return null;
        }
        [OperationContract]
        [WebGet(UriTemplate = "/GetDecodeFilePath")]
        public string GetDecodeFilePath()
        {
            return SignObjManager.GetDecodeFilePath();
        }

        /// <summary>
        /// SignObjManager's bool is turned into the literal text "true" or "false". Other bool
        /// results, such as PWC_NavigateFinished, are returned as bool.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "/IsValid")]
        public string IsValid()
        {
            if (SignObjManager.IsValid())
            {
                return "true";
            }
            else
            {
                return "false";
            }
        }

        /// <summary>
        /// The flag is active &gt; 0, so active=1 gives true, while 0 and -1 both give false. Under
        /// WCF query binding, an omitted active value binds as 0 and so also gives false.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "/ActiveTablet?active={active}")]
        public void ActiveTablet(int active)
        {
            SignObjManager.ActiveTablet(active > 0);
        }
        #endregion

        #region
        /// <summary>
        /// The path and index pair is forwarded unchanged. The same pair shape is used by
        /// SaveDeviceData, and ClearDeviceData takes only the index.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "/ReadDeviceData?path={path}&index={index}")]
        public string ReadDeviceData(string path, int index)
        {
            return SignObjManager.ReadDeviceData(path, index);
        }

        [OperationContract]
        [WebGet(UriTemplate = "/SaveDeviceData?path={path}&index={index}")]
        public string SaveDeviceData(string path, int index)
        {
            return SignObjManager.SaveDeviceData(path, index);
        }

        [OperationContract]
        [WebGet(UriTemplate = "/ClearDeviceData?index={index}")]
        public string ClearDeviceData(int index)
        {
            return SignObjManager.ClearDeviceData(index);
        }
        #endregion

        #region
        [OperationContract]
        [WebGet(UriTemplate = "/About")]
        public void About()
        {
            SignObjManager.About();
        }

        [OperationContract]
        [WebGet(UriTemplate = "/VersionID")]
        public string VersionID()
        {
            return SignObjManager.VersionID();
        }

        [OperationContract]
        [WebGet(UriTemplate = "/PenID")]
        public string PenID()
        {
            return SignObjManager.PenID();
        }

        [OperationContract]
        [WebGet(UriTemplate = "/PadID")]
        public string PadID()
        {
            return SignObjManager.PadID();
        }

        /// <summary>
        /// The conversion bShow == 0 ? false : true treats every nonzero value as true, so show=-1
        /// gives true here but active=-1 gives false in ActiveTablet. EnableSaveVideoData,
        /// EnableMouse and GetFingerPrintImage convert their flags the same way.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "/DisplayDeviceInfoInLCD?show={bShow}")]
        public void DisplayDeviceInfoInLCD(int bShow)
        {
            SignObjManager.DisplayDeviceInfoInLCD(bShow == 0 ? false : true);
        }

        [OperationContract]
        [WebGet(UriTemplate = "/GetDeviceInfo?type={type}")]
        public string GetDeviceInfo(int type)
        {
            return SignObjManager.GetDeviceInfo(type);
        }

        [OperationContract]
        [WebGet(UriTemplate = "/SetClip?width={width}&height={height}")]
        public void SetClip(int width, int height)
        {
            SignObjManager.SetClip(width, height);
        }

        /// <summary>
        /// type, dpi and path are forwarded in that order. SaveFPImage has the same shape.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "/SaveDrawingImage?type={type}&dpi={dpi}&path={path}")]
        public string SaveDrawingImage(int type, int dpi, string path)
        {
            return SignObjManager.SaveDrawingImage(type, dpi, path);
        }
        
        [OperationContract]
        [WebGet(UriTemplate = "/GetInks")]
        public string GetInks()
        {
            return SignObjManager.GetInks();
        }

        [OperationContract]
        [WebGet(UriTemplate = "/GetDeviceConfirmOrCancelKeyStatus")]
        public string GetDeviceConfirmOrCancelKeyStatus()
        {
            return SignObjManager.GetDeviceConfirmOrCancelKeyStatus();
        }

        /// <summary>
        /// The template variable fpsindex and the parameter fpsIndex differ only in case, which is
        /// enough for the binding to match them.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "/SaveDrawingVideo?type={type}&fpsindex={fpsindex}&path={path}")]
        public string SaveDrawingVideo(int type, int fpsIndex, string path)
        {
            return SignObjManager.SaveDrawingVideo(type, fpsIndex, path);
        }

        [OperationContract]
        [WebGet(UriTemplate = "/GetDrawingVideoBase64Data")]
        public string GetDrawingVideoBase64Data()
        {
            return SignObjManager.GetDrawingVideoBase64Data();
        }

        /// <summary>
        /// The query key is show, the same as for DisplayDeviceInfoInLCD, and the result is a
        /// string rather than void.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "/EnableSaveVideoData?show={bShow}")]
        public string EnableSaveVideoData(int bShow)
        {
            return SignObjManager.EnableSaveVideoData(bShow == 0 ? false : true);
        }

        [OperationContract]
        [WebGet(UriTemplate = "/EnableMouse?enable={bEnable}")]
        public string EnableMouse(int bEnable)
        {
            return SignObjManager.EnableMouse(bEnable == 0 ? false : true);
        }
        #endregion
        #region PhantFPInink JavaScript API
        /// <summary>
        /// The four rectangle values are passed through in the order left, top, width, height.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "/UpdateWebSignatureCanvasPosition?nLeft={nLeft}&nTop={nTop}&nWidth={nWidth}&nHeight={nHeight}")]
        public string UpdateWebSignatureCanvasPosition(int nLeft, int nTop, int nWidth, int nHeight)
        {
            return SignObjManager.UpdateWebSignatureCanvasPosition(nLeft, nTop,nWidth,nHeight);
        }

        /// <summary>
        /// The first two values give the canvas size and the last four give a rectangle within it.
        /// For example,
        /// ?nCanvasWidth=640&amp;nCanvasHeight=480&amp;nLeft=10&amp;nTop=20&amp;nWidth=100&amp;nHeight=50
        /// calls SetDisplayedFPImageAt(640, 480, 10, 20, 100, 50).
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "/SetDisplayedFPImageAt?nCanvasWidth={nCanvasWidth}&nCanvasHeight={nCanvasHeight}&nLeft={nLeft}&nTop={nTop}&nWidth={nWidth}&nHeight={nHeight}")]
        public string SetDisplayedFPImageAt(int nCanvasWidth, int nCanvasHeight, int nLeft, int nTop, int nWidth, int nHeight)
        {
            return SignObjManager.SetDisplayedFPImageAt(nCanvasWidth, nCanvasHeight, nLeft, nTop, nWidth, nHeight);
        }

        [OperationContract]
        [WebGet(UriTemplate = "/GetFingerPrintImage?FPImageOnly={bFPImageOnly}")]
        public string GetFingerPrintImage(int bFPImageOnly)
        {
            return SignObjManager.GetFingerPrintImage(bFPImageOnly == 0 ? false : true);
        }
        #endregion
        #region PDF Web Capture
        /// <summary>
        /// The url travels as one query value, so the caller must percent-encode it. Otherwise an
        /// '&amp;' inside it would end the value early and start a new query parameter.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "/PWC_Navigate?url={url}")]
        public string PWC_Navigate(string url)
        {
            return SignObjManager.PWC_Navigate(url);
        }

        [OperationContract]
        [WebGet(UriTemplate = "/PWC_NavigateFinished")]
        public bool PWC_NavigateFinished()
        {
            return SignObjManager.PWC_NavigateFinished();
        }

        [OperationContract]
        [WebGet(UriTemplate = "/PWC_SignatureCompleted")]
        public string PWC_SignatureCompleted()
        {
            return SignObjManager.PWC_SignatureCompleted();
        }

        [OperationContract]
        [WebGet(UriTemplate = "/PWC_IsSignatureCompleted")]
        public bool PWC_IsSignatureCompleted()
        {
            return SignObjManager.PWC_IsSignatureCompleted();
        }

        /// <summary>
        /// pdfpath arrives already URL-decoded and is passed on without any change in this method.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "/PWC_SaveWebPageAsPDF?pdfpath={pdfpath}")]
        public string PWC_SaveWebPageAsPDF(string pdfpath)
        {
            return SignObjManager.PWC_SaveWebPageAsPDF(pdfpath);
        }

        [OperationContract]
        [WebGet(UriTemplate = "/PWC_SaveWebPageAsPDFFinished")]
        public bool PWC_SaveWebPageAsPDFFinished()
        {
            return SignObjManager.PWC_SaveWebPageAsPDFFinished();
        }

        [OperationContract]
        [WebGet(UriTemplate = "/PWC_Shutdown")]
        public string PWC_Shutdown()
        {
            return SignObjManager.PWC_Shutdown();
        }

        /// <summary>
        /// nMin and nMax are forwarded as given. Nothing in this method checks that nMin is not
        /// greater than nMax.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "/PWC_SetEvaluationScoreRange?nMin={nMin}&nMax={nMax}")]
        public string PWC_SetEvaluationScoreRange(int nMin, int nMax)
        {
            return SignObjManager.PWC_SetEvaluationScoreRange(nMin, nMax);
        }

        [OperationContract]
        [WebGet(UriTemplate = "/PWC_EvaluationCompleted?nFinalScore={nFinalScore}")]
        public string PWC_EvaluationCompleted(int nFinalScore)
        {
            return SignObjManager.PWC_EvaluationCompleted(nFinalScore);
        }

        [OperationContract]
        [WebGet(UriTemplate = "/PWC_IsEvaluationCompleted")]
        public bool PWC_IsEvaluationCompleted()
        {
            return SignObjManager.PWC_IsEvaluationCompleted();
        }

        [OperationContract]
        [WebGet(UriTemplate = "/PWC_GetEvaluationResult")]
        public string PWC_GetEvaluationResult()
        {
            return SignObjManager.PWC_GetEvaluationResult();
        }
        #endregion

        #region others
        /// <summary>
        /// Test takes no input and returns nothing, so a request to /Test only triggers
        /// SignObjManager.Test.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "/Test")]
        public void Test()
        {
            SignObjManager.Test();
        }

        [OperationContract]
        [WebGet(UriTemplate = "/SaveFPImage?type={type}&dpi={dpi}&path={path}")]
        public string SaveFPImage(int type, int dpi, string path)
        {
            return SignObjManager.SaveFPImage(type, dpi, path);
        }

        /// <summary>
        /// The file path from the query is handed unchanged to SignObjManager, which returns the
        /// file's data as a string.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "/PWC_GetBase64DataFromFile?filepath={filepath}")]
        public string PWC_GetBase64DataFromFile(string filepath)
        {
            return SignObjManager.PWC_GetBase64DataFromFile(filepath);
        }

        [OperationContract]
        [WebGet(UriTemplate = "/PWC_MultiSignaturesCompleted")]
        public string PWC_MultiSignaturesCompleted()
        {
            return SignObjManager.PWC_MultiSignaturesCompleted();
        }

        [OperationContract]
        [WebGet(UriTemplate = "/PWC_AreMultiSignaturesCompleted")]
        public bool PWC_AreMultiSignaturesCompleted()
        {
            return SignObjManager.PWC_AreMultiSignaturesCompleted();
        }

        /// <summary>
        /// The file path is passed on unchanged. Because the operation is void, the caller gets no
        /// result telling whether a file was deleted.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "/PWC_DeleteLocalFile?filepath={filepath}")]
        public void PWC_DeleteLocalFile(string filepath)
        {
            SignObjManager.PWC_DeleteLocalFile(filepath);
        }
        #endregion
        /// <summary>
        /// This operation sits outside every region but follows the same pattern: no input, and a
        /// string result taken directly from SignObjManager.
        /// </summary>
        [OperationContract]
        [WebGet(UriTemplate = "/GetSVGImageBase64Data")]
        public string GetSVGImageBase64Data()
        {
            return SignObjManager.GetSVGImageBase64Data();
        }
    }
}
