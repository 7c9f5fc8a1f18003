using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Runtime.InteropServices;

using Newtonsoft.Json;

namespace SelfHostComponent
{
    internal class SignObjL1000 : SignObjInterface
    {
        private static string g_decodeFilePath;

        /// @ingroup APIS
        /// @brief 初始簽名裝置
        /// @param deviceID 所使用的裝置代碼
        /// @param hWnd 主視窗的句柄
        /// @param x 畫布的起始位置的 x 座標值
        /// @param y 畫布的起始位置的 y 座標值
        /// @param ulCanvasWidth 畫布的寬度
        /// @param ulCanvasHeight 畫布的高度
        /// @return 初始化的結果
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_InitialDevice")]
        public static extern bool PPL1000_InitialDevice(
            DEVICE_TYPE_ID deviceID,
            IntPtr hWnd,
            int x,
            int y,
            int ulCanvasWidth,
            int ulCanvasHeight);

        /// @ingroup APIS
        /// @brief 反初始簽名裝置
        /// @param deviceID 所使用的裝置代碼
        /// @return 反初始化的結果
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_UnInitialDevice")]
        public static extern IntPtr PPL1000_UnInitialDevice(DEVICE_TYPE_ID deviceID);

        /// @ingroup APIS
        /// @brief 取得簽名裝置訊息
        /// @param deviceID 所使用的裝置代碼
        /// @param nIndex 要取得的訊息類型
        /// @param lpOutput 傳回的訊息
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_getDeviceInfo"
        , ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_getDeviceInfo(DEVICE_TYPE_ID deviceID, int nIndex, out IntPtr lpOutput);

        /// @ingroup APIS
        /// @brief 取得簽名裝置的座標範圍
        /// @param deviceID 所使用的裝置代碼
        /// @param nIndex 要取得的訊息類型
        /// @param lpOutput 傳回訊息的結構
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_getDeviceInfo"
        , ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_getDeviceInfoPPAXIS(DEVICE_TYPE_ID deviceID, int nIndex, out tagPPAXIS lpOutput);

        /// @ingroup APIS
        /// @brief 取得簽名裝置的文字訊息
        /// @param deviceID 所使用的裝置代碼
        /// @param nIndex 要取得的訊息類型
        /// @param lpOutput 傳回的文字
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_getDeviceInfo"
        , ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_getDeviceInfoString(DEVICE_TYPE_ID deviceID, int nIndex, StringBuilder lpOutput);


        /// @ingroup APIS
        /// @brief 取得裝置的序號
        /// @param deviceID 所使用的裝置代碼
        /// @param padID 傳回的序號
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_GetHWPadID"
        , ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_GetHWPadID(DEVICE_TYPE_ID deviceID, StringBuilder padID);
        /// @ingroup APIS
        /// @brief 取得紀錄在裝置的筆跡總數量
        /// @param deviceID 所使用的裝置代碼
        /// @return 傳回所取得的筆跡總數量
        /// @see ::tagPACKETS, ::PPL1000_getPackets()
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_GetTotalPacketsNumber"
        , ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_GetTotalPacketsNumber(DEVICE_TYPE_ID deviceID);

        /// @ingroup APIS
        /// @brief 取得紀錄在裝置的指定筆跡資料
        /// @param deviceID 所使用的裝置代碼
        /// @param InputReport 要取得的筆跡，傳入的 btn 為序號
        /// @see ::tagPACKETS
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_getPackets"
        , ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_getPackets(DEVICE_TYPE_ID deviceID, ref tagPACKETS InputReport);

        /// @ingroup APIS
        /// @brief 將簽名畫面儲存為影像檔
        /// @param deviceID 所使用的裝置代碼
        /// @param ulFormat 匯出檔案的類型
        /// @param ImageName 檔案名稱
        /// @param dpi 影像圖片的解析度
        /// @return 0 表示成功
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_SaveDrawingImage"
        , ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_SaveDrawingImage(DEVICE_TYPE_ID deviceID,
                                                          uint ulFormat,
                                                          StringBuilder ImageName,
                                                          int dpi);

        /// @ingroup APIS
        /// @brief 清除簽名裝置內暫存的筆跡
        /// @param deviceID 所使用的裝置代碼
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_Clear"
        , ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_Clear(DEVICE_TYPE_ID deviceID);

        /// @ingroup APIS
        /// @brief 取得簽名筆跡資訊的 Base64 字串 (字串的記憶體配置由 DLL 控制)
        /// @param deviceID 所使用的裝置代碼
        /// @param ulFormat 筆跡資料的格式
        /// @return 所取得的 Base64 字串的指標
        /// @see ::PPL1000_PacketsBase64EncodeFree()
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_PacketsBase64Encode"
        , ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPL1000_PacketsBase64Encode(DEVICE_TYPE_ID deviceID, int ulFormat);

        /// @ingroup APIS
        /// @brief 將由函式 PPL1000_PacketsBase64Encode() 配置的字串記憶體釋放
        /// @param deviceID 所使用的裝置代碼
        /// @param pMem 字串的記憶體位置
        /// @see ::PPL1000_PacketsBase64Encode()
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_PacketsBase64EncodeFree"
        , ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPL1000_PacketsBase64EncodeFree(DEVICE_TYPE_ID deviceID, IntPtr pMem);

        /// @ingroup APIS
        /// @brief 將簽名筆跡的 Base64 字串解碼並儲存成檔案
        /// @param deviceID 所使用的裝置代碼
        /// @param ulFormat 格式
        /// @param EncodeStr 簽名筆跡的 Base64 字串
        /// @param SaveFileStr 輸出檔的路徑
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_Base64Decode"
        , ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_Base64Decode(DEVICE_TYPE_ID deviceID,
                                                    uint ulFormat,
                                                    StringBuilder EncodeStr,
                                                    StringBuilder SaveFileStr);

        /// @ingroup APIS
        /// @brief 取得解碼後的 Ink point 數量。
        /// @param deviceID 所使用的裝置代碼
        /// @return 傳回 Ink points 數量
        /// @see ::PPL1000_Base64Decode()
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_GetTotalDecodePacketsNumber"
        , ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_GetTotalDecodePacketsNumber(DEVICE_TYPE_ID deviceID);

        /// @ingroup APIS
        /// @brief 取得解碼後指定 Ink point 的資訊。
        /// @param deviceID 所使用的裝置代碼
        /// @param lIndex  指定的 Ink point 序號
        /// @param lGetInkDataType  指定取得 Ink point 的類型
        /// @value 1 - 取得 Ink point 的 x 座標
        /// @value 2 - 取得 Ink point 的 y 座標
        /// @value 3 - 取得 Ink point 是否為 Stroke 結尾
        /// @see ::PPL1000_Base64Decode(), ::PPL1000_GetTotalDecodePacketsNumber()
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_GetDecodePacketsData"
        , ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_GetDecodePacketsData(DEVICE_TYPE_ID deviceID,
                                                            int lIndex,
                                                            int lGetInkDataType);

        /// @ingroup APIS
        /// @brief 設定筆尖顏色
        /// @param deviceID 所使用的裝置代碼
        /// @param ulR 要設定的筆尖顏色紅色成分
        /// @param ulG 要設定的筆尖顏色綠色成分
        /// @param ulB 要設定的筆尖顏色藍色成分
        /// @see ::PPL1000_SetPenWidth(), ::PPL1000_SetPenStyle()
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_SetPenColor"
        , ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_SetPenColor(DEVICE_TYPE_ID deviceID, uint ulR, uint ulG, uint ulB);

        /// @ingroup APIS
        /// @brief 設定筆尖的形狀
        /// @param deviceID 所使用的裝置代碼
        /// @param ulPenID 要設定的筆尖形狀編號
        /// @see ::PPL1000_SetPenWidth(), PPL1000_SetPenColor()
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_SetPenStyle"
        , ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_SetPenStyle(DEVICE_TYPE_ID deviceID, uint ulPenID);

        /// @ingroup APIS
        /// @brief 設定筆尖的粗細
        /// @param deviceID 所使用的裝置代碼
        /// @param ulWidth 要設定的筆尖粗細
        /// @see ::PPL1000_SetPenStyle(), ::PPL1000_SetPenColor()
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_SetPenWidth"
        , ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_SetPenWidth(DEVICE_TYPE_ID deviceID, uint ulWidth);

        /// @ingroup APIS
        /// @brief 設定儲存影像時的裁切
        /// @param deviceID 所使用的裝置代碼
        /// @param bClipBlank 是否剪裁掉空白區域
        /// @param ulHorMargin 左右兩邊要與邊緣保留的距離
        /// @param ulVerMargin 上下兩邊要與邊緣保留的距離
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_SetSaveCenterImageClip"
        , ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_SetSaveCenterImageClip(DEVICE_TYPE_ID deviceID, int bClipBlank, uint ulHorMargin, uint ulVerMargin);

        /// @ingroup APIS
        /// @brief 顯示關於簽名套件的訊息
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_AboutBox"
        , ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPL1000_AboutBox();

        /// @ingroup APIS
        /// @brief 取得指定 Ink point 的時間戳記字串 (字串的記憶體配置由 DLL 控制)
        /// @param deviceID 所使用的裝置代碼
        /// @param lIndex 指定的 Ink point 序號
        /// @return 時間戳記字串的記憶體位置指標
        /// @see ::PPL1000_FreeInkPointTime()
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_GetInkPointTime"
        , ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPL1000_GetInkPointTime(DEVICE_TYPE_ID deviceID, int lIndex);

        /// @ingroup APIS
        /// @brief 將由函式 PPL1000_GetInkPointTime() 配置的字串記憶體釋放
        /// @param deviceID 所使用的裝置代碼
        /// @param pTimeString 時間戳記字串的記憶體位置
        /// @see ::PPL1000_GetInkPointTime()
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_FreeInkPointTime"
        , ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPL1000_FreeInkPointTime(DEVICE_TYPE_ID deviceID, IntPtr pTimeString);

        /// @ingroup APIS
        /// @brief 取得裝置上 Confirm 或 Cancel 按鈕的狀態
        /// @param deviceID 所使用的裝置代碼
        /// @return 按鈕狀態
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_GetDeviceConfirmOrCancelKeyStatus"
        , ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_GetDeviceConfirmOrCancelKeyStatus(DEVICE_TYPE_ID deviceID);

        /// @ingroup APIS
        /// @brief 將簽名過程儲存為影片檔
        /// @param deviceID 所使用的裝置代碼
        /// @param nVideoEncodingFormat 檔案格式
        /// @param nVideoFPSIndex 輸出影片的 FPS 參數
        /// @param strVideoOutputFilePath 輸出檔檔名
        /// @return 正常為 0，否則回傳錯誤碼
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_SaveDrawingVideo"
        , ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_SaveDrawingVideo(DEVICE_TYPE_ID deviceID,
                                                        int nVideoEncodingFormat,
                                                        int nVideoFPSIndex,
                                                        StringBuilder strVideoOutputFilePath);

        /// @ingroup APIS
        /// @brief 取得簽名影片的 Base64 字串。
        /// @param deviceID 所使用的裝置代碼
        /// @return Base64 字串的記憶體位置指標
        /// @see ::PPL1000_FreeDrawingVideoBase64Data()
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_GetDrawingVideoBase64Data"
        , ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPL1000_GetDrawingVideoBase64Data(DEVICE_TYPE_ID deviceID);

        /// @ingroup APIS
        /// @brief 將由函式 PPL1000_GetDrawingVideoBase64Data() 配置的字串記憶體釋放。
        /// @param deviceID 所使用的裝置代碼
        /// @param pMem 字串的記憶體位置
        /// @see ::PPL1000_GetDrawingVideoBase64Data()
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_FreeDrawingVideoBase64Data"
        , ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPL1000_FreeDrawingVideoBase64Data(DEVICE_TYPE_ID deviceID, IntPtr pMem);

        /// @ingroup APIS
        /// @brief 開啟或關閉影片資料的儲存
        /// @param deviceID 所使用的裝置代碼
        /// @param bEnable 開關
        /// @return 正常為 0，否則回傳錯誤碼
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_EnableSaveVideoData"
        , ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_EnableSaveVideoData(DEVICE_TYPE_ID deviceID, bool bEnable);

        /// @ingroup APIS
        /// @brief 是否開啟 Mouse
        /// @param deviceID 所使用的裝置代碼
        /// @param bEnable 開關
        /// @return 正常為 0，否則回傳錯誤碼
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_EnableMouse"
        , ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_EnableMouse(DEVICE_TYPE_ID deviceID, bool bEnable);

        /// @ingroup APIS
        /// @brief Update the position of the web signature canvas.
        /// @param deviceID 所使用的裝置代碼
        /// @param nLeft left of the canvas
        /// @param nTop top of the canvas
        /// @param nWidth width of the canvas
        /// @param nHeight height of the canvas
        /// @return 正常為 0，否則回傳錯誤碼
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_UpdateWebSignatureCanvasPosition"
        , ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_UpdateWebSignatureCanvasPosition(DEVICE_TYPE_ID deviceID, int nLeft, int nTop, int nWidth, int nHeight);

        /// @ingroup APIS
        /// @brief Load the web page given by URL.
        /// @param deviceID 所使用的裝置代碼
        /// @param strURL URL of the web page to load.
        /// @return 正常為 0，否則回傳錯誤碼
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_PWC_Navigate"
        , ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_PWC_Navigate(DEVICE_TYPE_ID deviceID, StringBuilder strURL);

        /// @ingroup APIS
        /// @brief A flag queried by the host to know if the page loading is finished.
        /// @param deviceID 所使用的裝置代碼
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_PWC_NavigateFinished")]
        public static extern bool PPL1000_PWC_NavigateFinished(DEVICE_TYPE_ID deviceID);

        /// @ingroup APIS
        /// @brief Inform that the signature is completed.
        /// @param deviceID 所使用的裝置代碼
        /// @return 正常為 0，否則回傳錯誤碼
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_PWC_SignatureCompleted")]
        public static extern int PPL1000_PWC_SignatureCompleted(DEVICE_TYPE_ID deviceID);

        /// @ingroup APIS
        /// @brief A flag to know if the signature is completed.
        /// @param deviceID 所使用的裝置代碼
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_PWC_IsSignatureCompleted")]
        public static extern bool PPL1000_PWC_IsSignatureCompleted(DEVICE_TYPE_ID deviceID);

        /// @ingroup APIS
        /// @brief Save the loaded web page as a pdf file.
        /// @param deviceID 所使用的裝置代碼
        /// @param strPDFPath the path to save the pdf file
        /// @return 正常為 0，否則回傳錯誤碼
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_PWC_SaveWebPageAsPDF"
        , ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_PWC_SaveWebPageAsPDF(DEVICE_TYPE_ID deviceID, StringBuilder strPDFPath);

        /// @ingroup APIS
        /// @brief A flag to know if saving the pdf file is finished.
        /// @param deviceID 所使用的裝置代碼
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_PWC_SaveWebPageAsPDFFinished")]
        public static extern bool PPL1000_PWC_SaveWebPageAsPDFFinished(DEVICE_TYPE_ID deviceID);

        /// @ingroup APIS
        /// @brief Close the web signature canvas.
        /// @param deviceID 所使用的裝置代碼
        /// @return 正常為 0，否則回傳錯誤碼
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_PWC_Shutdown")]
        public static extern int PPL1000_PWC_Shutdown(DEVICE_TYPE_ID deviceID);

        /// @ingroup APIS
        /// @brief Set the evaluation score range.
        /// @param deviceID 所使用的裝置代碼
        /// @param nMin the lower bound of the evaluation score range
        /// @param nMax the upper bound of the evaluation score range
        /// @return 正常為 0，否則回傳錯誤碼
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_PWC_SetEvaluationScoreRange"
        , ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_PWC_SetEvaluationScoreRange(DEVICE_TYPE_ID deviceID, int nMin, int nMax);

        /// @ingroup APIS
        /// @brief Inform that the evaluation is completed.
        /// @param deviceID 所使用的裝置代碼
        /// @param nFinalScore the final score
        /// @return 正常為 0，否則回傳錯誤碼
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_PWC_EvaluationCompleted"
        , ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_PWC_EvaluationCompleted(DEVICE_TYPE_ID deviceID, int nFinalScore);

        /// @ingroup APIS
        /// @brief A flag to know if the evaluation is completed.
        /// @param deviceID 所使用的裝置代碼
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_PWC_IsEvaluationCompleted")]
        public static extern bool PPL1000_PWC_IsEvaluationCompleted(DEVICE_TYPE_ID deviceID);

        /// @ingroup APIS
        /// @brief Get the evaluation result.
        /// @param deviceID 所使用的裝置代碼
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_PWC_GetEvaluationResult"
        , ExactSpelling = true, CharSet = CharSet.Ansi, CallingConvention = CallingConvention.Cdecl)]
        public static extern int PPL1000_PWC_GetEvaluationResult(DEVICE_TYPE_ID deviceID);

        /// @ingroup APIS
        /// @brief Read a local file and return its base64 data.
        /// @param deviceID 所使用的裝置代碼
        /// @param strFilePath file path of the local file
        /// @return pointer to the base64 data of the given file
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_PWC_GetBase64DataFromFile"
        , ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern IntPtr PPL1000_PWC_GetBase64DataFromFile(DEVICE_TYPE_ID deviceID, StringBuilder strFilePath);

        /// @ingroup APIS
        /// @brief Free the memory returned by PPL1000_PWC_GetBase64DataFromFile().
        /// @param deviceID 所使用的裝置代碼
        /// @param pMem the memory pointer of the allocated memory
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_PWC_FreeBase64DataFromFile"
        , ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPL1000_PWC_FreeBase64DataFromFile(DEVICE_TYPE_ID deviceID, IntPtr pMem);

        /// @ingroup APIS
        /// @brief Inform that the multiple signatures are completed.
        /// @param deviceID 所使用的裝置代碼
        /// @return 正常為 0，否則回傳錯誤碼
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_PWC_MultiSignaturesCompleted")]
        public static extern int PPL1000_PWC_MultiSignaturesCompleted(DEVICE_TYPE_ID deviceID);

        /// @ingroup APIS
        /// @brief A flag to know if the multiple signatures are completed.
        /// @param deviceID 所使用的裝置代碼
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_PWC_AreMultiSignaturesCompleted")]
        public static extern bool PPL1000_PWC_AreMultiSignaturesCompleted(DEVICE_TYPE_ID deviceID);

        /// @ingroup APIS
        /// @brief Delete a local file.
        /// @param deviceID 所使用的裝置代碼
        /// @param strFilePath file path of the local file
        [DllImport("TelraRixToolSDKProxyDll.dll", EntryPoint = "PPL1000_PWC_DeleteLocalFile"
        , ExactSpelling = true, CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        public static extern void PPL1000_PWC_DeleteLocalFile(DEVICE_TYPE_ID deviceID, StringBuilder strFilePath);

        public override bool InitialDevice(int id, IntPtr hWnd, int width, int height)
        {
            return PPL1000_InitialDevice((DEVICE_TYPE_ID)id, hWnd, 0, 0, width, height);
        }

        public override bool IsValid()
        {
            IntPtr lpOutput;
            PPL1000_getDeviceInfo(DEVICE_TYPE_ID.PPL1000_DEVICE, HW_GET_STATUS, out lpOutput);
            if (lpOutput.ToInt32() == 0)
            {
                return true;
            }
            return false;
        }

        public override bool UninitialDevice()
        {
            IntPtr result = PPL1000_UnInitialDevice(DEVICE_TYPE_ID.PPL1000_DEVICE);
            if (result != IntPtr.Zero)
            {
                return false;
            }
            return true;
        }

        public override void Clear()
        {
            PPL1000_Clear(DEVICE_TYPE_ID.PPL1000_DEVICE);
        }

        public override int GetSize()
        {
            return PPL1000_GetTotalPacketsNumber(DEVICE_TYPE_ID.PPL1000_DEVICE);
        }

        public override string GetPointer()
        {
            List<Ink> inkList = new List<Ink>();

            int size = GetSize();
            string jsonString = "";

            try
            {
                for (int i = 0; i < size; i++)
                {
                    tagPACKETS pk = new tagPACKETS();

                    pk.btn = i;
                    int result = PPL1000_getPackets(DEVICE_TYPE_ID.PPL1000_DEVICE, ref pk);

                    IntPtr time = PPL1000_GetInkPointTime(DEVICE_TYPE_ID.PPL1000_DEVICE, i);

                    if (result == 0)
                    {
                        Ink ink = new Ink();
                        ink.pressure = pk.Press;
                        ink.x = pk.X;
                        ink.y = pk.Y;
                        ink.bStrokeEnd = pk.bStrokeEnd;
                        ink.Time = Marshal.PtrToStringAnsi(time);

                        inkList.Add(ink);
                    }

                    PPL1000_FreeInkPointTime(DEVICE_TYPE_ID.PPL1000_DEVICE, time);
                }

                jsonString = JsonConvert.SerializeObject(inkList);
                inkList.Clear();
            }
            catch (Exception)
            { }

            return jsonString;
        }

        public override void SetPenWidth(int width)
        {
            PPL1000_SetPenWidth(DEVICE_TYPE_ID.PPL1000_DEVICE, (uint)width);
        }

        public override void SetPenStyle(int style)
        {
            PPL1000_SetPenStyle(DEVICE_TYPE_ID.PPL1000_DEVICE, (uint)style);
        }

        public override string Encode(int type)
        {
            IntPtr encodeStrPoint = PPL1000_PacketsBase64Encode(DEVICE_TYPE_ID.PPL1000_DEVICE, type);
            string buf = Marshal.PtrToStringAnsi(encodeStrPoint);
            PPL1000_PacketsBase64EncodeFree(DEVICE_TYPE_ID.PPL1000_DEVICE, encodeStrPoint);
            return buf;
        }

        public override string Decode(int type, string encodeString, string path)
        {
            StringBuilder encodeBuilder = new StringBuilder(encodeString);
            StringBuilder filePath = new StringBuilder(Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\" + path);
            g_decodeFilePath = filePath.ToString();
            PPL1000_Base64Decode(DEVICE_TYPE_ID.PPL1000_DEVICE, (uint)type, encodeBuilder, filePath);

            // 6: 不含壓力的筆跡
            if (type == 6)
            {
                string jsonString = "";
                List<NoPressureInk> inkList = new List<NoPressureInk>();

                int size = PPL1000_GetTotalDecodePacketsNumber(DEVICE_TYPE_ID.PPL1000_DEVICE);
                try
                {
                    for (int i = 0; i < size; i++)
                    {
                        int x, y, strokeEnd;

                        x = PPL1000_GetDecodePacketsData(DEVICE_TYPE_ID.PPL1000_DEVICE, i, 1);
                        y = PPL1000_GetDecodePacketsData(DEVICE_TYPE_ID.PPL1000_DEVICE, i, 2);
                        strokeEnd = PPL1000_GetDecodePacketsData(DEVICE_TYPE_ID.PPL1000_DEVICE, i, 3);

                        NoPressureInk ink = new NoPressureInk();
                        ink.x = x;
                        ink.y = y;
                        ink.bStrokeEnd = strokeEnd != 0;

                        inkList.Add(ink);
                    }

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
            PPL1000_AboutBox();
        }

        public override string GetDeviceInfo(int type)
        {
            if (type == HW_GET_STATUS)
            {
                IntPtr retPointer;
                PPL1000_getDeviceInfo(DEVICE_TYPE_ID.PPL1000_DEVICE, type, out retPointer);
                if (retPointer.ToInt32() == 0)
                {
                    return "true";
                }
                return "false";
            }
            if (type == HW_GET_AXIS_X)
            {
                tagPPAXIS ret;
                PPL1000_getDeviceInfoPPAXIS(DEVICE_TYPE_ID.PPL1000_DEVICE, type, out ret);
                StringBuilder str = new StringBuilder();
                str.AppendFormat("{0},{1}", ret.axMin, ret.axMax);
                return str.ToString();
            }
            else if (type == HW_GET_AXIS_Y)
            {
                tagPPAXIS ret;
                PPL1000_getDeviceInfoPPAXIS(DEVICE_TYPE_ID.PPL1000_DEVICE, type, out ret);
                StringBuilder str = new StringBuilder();
                str.AppendFormat("{0},{1}", ret.axMin, ret.axMax);
                return str.ToString();
            }
            else if (type == HW_GET_PRESSURE)
            {
                IntPtr ret;
                PPL1000_getDeviceInfo(DEVICE_TYPE_ID.PPL1000_DEVICE, type, out ret);
                StringBuilder str = new StringBuilder();
                str.AppendFormat("{0},{1}", 0, ret.ToInt32());
                return str.ToString();
            }
            else if (type == HW_GET_VENDOR)
            {
                StringBuilder str = new StringBuilder(256);
                PPL1000_getDeviceInfoString(DEVICE_TYPE_ID.PPL1000_DEVICE, type, str);
                return str.ToString();
            }
            else if (type == HW_GET_PRODUCT)
            {
                StringBuilder str = new StringBuilder(256);
                PPL1000_getDeviceInfoString(DEVICE_TYPE_ID.PPL1000_DEVICE, type, str);
                return str.ToString();
            }
            else if (type == HW_GET_DRV_VER)
            {
                IntPtr ret;
                PPL1000_getDeviceInfo(DEVICE_TYPE_ID.PPL1000_DEVICE, type, out ret);
                StringBuilder str = new StringBuilder();
                int version = ret.ToInt32();
                str.AppendFormat("{1}.{0}", (version & 65535), (version >> 16 & 65535));
                return str.ToString();
            }
            else if (type == 8)
            {
                IntPtr lpOutput;
                int index = -1;
                PPL1000_getDeviceInfo(DEVICE_TYPE_ID.PPL1000_DEVICE, index, out lpOutput);
                PPL1000_Clear(DEVICE_TYPE_ID.PPL1000_DEVICE);
                return lpOutput.ToString();
            }

            return null;
        }

        public override void SetClip(int width, int height)
        {
            if (width < 0 || height < 0)
                return;

            bool bClipBlank = true;
            if (width == 0 && height == 0)
                bClipBlank = false;
            PPL1000_SetSaveCenterImageClip(DEVICE_TYPE_ID.PPL1000_DEVICE, Convert.ToInt32(bClipBlank), (uint)width, (uint)height);
        }

        public override string SaveDrawImage(int type, int dpi, string path)
        {
            StringBuilder save_path = new StringBuilder();
            string pathPrefix = path.Substring(0, 2);
            if (path.Contains(":\\") || pathPrefix.CompareTo(@"\\") == 0)
            {
                save_path.Append(path);
            }
            else
            {
                save_path.Append(Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\" + path);
            }
            // save
            int result = PPL1000_SaveDrawingImage(DEVICE_TYPE_ID.PPL1000_DEVICE, (uint)type, save_path, dpi);

            if (result == 0)
            {
                return save_path.ToString();
            }
            
            return result.ToString();
        }

        public override string GetInks()
        {
            List<TelraRixEvent> eventList = new List<TelraRixEvent>();
            Class.DebugWriter.WriteLog("GetInks() : enter...");
            try
            {
                // Get Base64 Encoded Signature Content.
                IntPtr iEncodeContent = IntPtr.Zero;
                iEncodeContent = PPL1000_PacketsBase64Encode(DEVICE_TYPE_ID.PPL1000_DEVICE, 3);
                if ( iEncodeContent != IntPtr.Zero &&
                     !Marshal.PtrToStringAnsi(iEncodeContent).Equals(lastEncodeContent) )
                {
                    lastEncodeContent = Marshal.PtrToStringAnsi(iEncodeContent);
                    TelraRixEvent pEvent = new TelraRixEvent();
                    pEvent.type = EventType.INK;
                    pEvent.base64Image = lastEncodeContent;
                    eventList.Add(pEvent);
                    Class.DebugWriter.WriteLog("GetInks() : lastEncodeContent length = " + lastEncodeContent.Length);
                }

                if (iEncodeContent != IntPtr.Zero)
                {
                    PPL1000_PacketsBase64EncodeFree(DEVICE_TYPE_ID.PPL1000_DEVICE, iEncodeContent);
                }
            }
            catch (Exception)
            {
                JsonConvert.SerializeObject(eventList);
            }

            Class.DebugWriter.WriteLog("GetInks() : eventList count = " + eventList.Count);
            string result = JsonConvert.SerializeObject(eventList);
            eventList.Clear();
            return result;
        }

        public override string PadID()
        {
            StringBuilder sbuffer = new StringBuilder(PPL1000_SIGN_API_PAD_ID_LENGTH + 1);
            PPL1000_GetHWPadID(DEVICE_TYPE_ID.PPL1000_DEVICE, sbuffer);

            string padID = sbuffer.ToString();
            return padID.Length > PPL1000_SIGN_API_PAD_ID_LENGTH ? padID.Substring(0, PPL1000_SIGN_API_PAD_ID_LENGTH) : padID;
        }

        public override int GetDeviceConfirmOrCancelKeyStatus()
        {
            // Get Signature Status.
            int nKeyStatus = PPL1000_GetDeviceConfirmOrCancelKeyStatus(DEVICE_TYPE_ID.PPL1000_DEVICE);
            Class.DebugWriter.WriteLog("GetDeviceConfirmOrCancelKeyStatus() : nKeyStatus = " + nKeyStatus);
            return nKeyStatus;
        }

        public override string SaveDrawVideo(int type, int fpsIndex, string path)
        {
            StringBuilder save_path = new StringBuilder();
            string pathPrefix = path.Substring(0, 2);
            if (path.Contains(":\\") || pathPrefix.CompareTo(@"\\") == 0)
            {
                save_path.Append(path);
            }
            else
            {
                save_path.Append(Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\" + path);
            }
            // save
            int result = PPL1000_SaveDrawingVideo(DEVICE_TYPE_ID.PPL1000_DEVICE, type, fpsIndex, save_path);

            if (result == 0)
            {
                return save_path.ToString();
            }

            return result.ToString();
        }

        public override string GetDrawingVideoBase64Data()
        {
            List<TelraRixEvent> eventList = new List<TelraRixEvent>();
            Class.DebugWriter.WriteLog("GetDrawingVideoBase64Data() : enter...");
            try
            {
                // Get Base64 Encoded Signature Content.
                IntPtr iEncodeContent = IntPtr.Zero;
                iEncodeContent = PPL1000_GetDrawingVideoBase64Data(DEVICE_TYPE_ID.PPL1000_DEVICE);
                if ( iEncodeContent != IntPtr.Zero )
                {
                    String strVideoData = Marshal.PtrToStringAnsi(iEncodeContent);
                    TelraRixEvent pEvent = new TelraRixEvent();
                    pEvent.type = EventType.INK;
                    pEvent.base64Image = strVideoData;
                    pEvent.base64ImageLength = strVideoData.Length;
                    
                    eventList.Add(pEvent);
                    Class.DebugWriter.WriteLog("GetDrawingVideoBase64Data() : data size = " + strVideoData.Length);
                }
                else
                {
                    Class.DebugWriter.WriteLog("GetDrawingVideoBase64Data() : iEncodeContent==IntPtr.Zero !");
                }

                if (iEncodeContent != IntPtr.Zero)
                {
                    PPL1000_FreeDrawingVideoBase64Data(DEVICE_TYPE_ID.PPL1000_DEVICE, iEncodeContent);
                }
            }
            catch (Exception)
            {
                JsonConvert.SerializeObject(eventList);
            }

            Class.DebugWriter.WriteLog("GetDrawingVideoBase64Data() : eventList count = " + eventList.Count);
            string result = JsonConvert.SerializeObject(eventList);
            eventList.Clear();
            return result;
        }

        public override string EnableSaveVideoData(bool bEnable)
        {
            int result = PPL1000_EnableSaveVideoData(DEVICE_TYPE_ID.PPL1000_DEVICE, bEnable);

            if (result != 0)
            {
                return "false";
            }
            
            return "true";
        }

        public override string EnableMouse(bool bEnable)
        {
            int result = PPL1000_EnableMouse(DEVICE_TYPE_ID.PPL1000_DEVICE, bEnable);

            if (result != 0)
            {
                return "false";
            }
            
            return "true";
        }

        public override string UpdateWebSignatureCanvasPosition(int nLeft, int nTop, int nWidth, int nHeight)
        {
            int result = PPL1000_UpdateWebSignatureCanvasPosition(DEVICE_TYPE_ID.PPL1000_DEVICE, nLeft, nTop, nWidth, nHeight);

            if (result != 0)
            {
                return "false";
            }   
            return "true";
        }

        public override string PWC_Navigate(String url)
        {
            StringBuilder URL = new StringBuilder(url);
            int result = PPL1000_PWC_Navigate(DEVICE_TYPE_ID.PPL1000_DEVICE, URL);

            if (result != 0)
            {
                return "false";
            }
            
            return "true";
        }

        public override bool PWC_NavigateFinished()
        {
            return PPL1000_PWC_NavigateFinished(DEVICE_TYPE_ID.PPL1000_DEVICE);
        }

        public override String PWC_SignatureCompleted()
        {
            int result = PPL1000_PWC_SignatureCompleted(DEVICE_TYPE_ID.PPL1000_DEVICE);

            if (result != 0)
            {
                return "false";
            }
            
            return "true";
        }

        public override bool PWC_IsSignatureCompleted()
        {
            return PPL1000_PWC_IsSignatureCompleted(DEVICE_TYPE_ID.PPL1000_DEVICE);
        }

        public override String PWC_SaveWebPageAsPDF(String pdfpath)
        {
            StringBuilder SpdfPath = new StringBuilder(pdfpath);
            int result = PPL1000_PWC_SaveWebPageAsPDF(DEVICE_TYPE_ID.PPL1000_DEVICE, SpdfPath);

            if (result != 0)
            {
                return "false";
            }
            
            return "true";
        }

        public override bool PWC_SaveWebPageAsPDFFinished()
        {
            return PPL1000_PWC_SaveWebPageAsPDFFinished(DEVICE_TYPE_ID.PPL1000_DEVICE);
        }

        public override String PWC_Shutdown()
        {
            int result = PPL1000_PWC_Shutdown(DEVICE_TYPE_ID.PPL1000_DEVICE);

            if (result != 0)
            {
                return "false";
            }
            
            return "true";
        }

        public override String PWC_SetEvaluationScoreRange(int nMin, int nMax)
        {
            int result = PPL1000_PWC_SetEvaluationScoreRange(DEVICE_TYPE_ID.PPL1000_DEVICE, nMin, nMax);

            if (result != 0)
            {
                return "false";
            }
            return "true";
        }

        public override String PWC_EvaluationCompleted(int nFinalScore)
        {
            int result = PPL1000_PWC_EvaluationCompleted(DEVICE_TYPE_ID.PPL1000_DEVICE, nFinalScore);

            if (result != 0)
            {
                return "false";
            }
            
            return "true";
        }

        public override bool PWC_IsEvaluationCompleted()
        {
            return PPL1000_PWC_IsEvaluationCompleted(DEVICE_TYPE_ID.PPL1000_DEVICE);
        }

        public override int PWC_GetEvaluationResult()
        {
            return PPL1000_PWC_GetEvaluationResult(DEVICE_TYPE_ID.PPL1000_DEVICE);
        }

        private String lastEncodeContent="";

        public override String PWC_GetBase64DataFromFile(String filepath)
        {
            StringBuilder sFilePath = new StringBuilder(filepath);
            IntPtr p_base64Data = PPL1000_PWC_GetBase64DataFromFile(DEVICE_TYPE_ID.PPL1000_DEVICE, sFilePath);
            String base64Data = Marshal.PtrToStringAnsi(p_base64Data);
            PPL1000_PWC_FreeBase64DataFromFile(DEVICE_TYPE_ID.PPL1000_DEVICE, p_base64Data);
            return base64Data;
        }

        public override String PWC_MultiSignaturesCompleted()
        {
            int result = PPL1000_PWC_MultiSignaturesCompleted(DEVICE_TYPE_ID.PPL1000_DEVICE);

            if (result != 0)
            {
                return "false";
            }
            
            return "true";
        }

        public override bool PWC_AreMultiSignaturesCompleted()
        {
            return PPL1000_PWC_AreMultiSignaturesCompleted(DEVICE_TYPE_ID.PPL1000_DEVICE);
        }

        public override void PWC_DeleteLocalFile(String filepath)
        {
            StringBuilder sFilePath = new StringBuilder(filepath);
            PPL1000_PWC_DeleteLocalFile(DEVICE_TYPE_ID.PPL1000_DEVICE, sFilePath);
        }
    }
}
