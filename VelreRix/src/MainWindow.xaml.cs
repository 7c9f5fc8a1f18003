/*
 * Runs a test window for several signature-pad models, each reached through its own set of
 * ImportDll entry points. The device combo stores the chosen model in m_deviceID, and almost every
 * handler branches on that field to call the matching model's function. The field must therefore
 * stay fixed while a device is initialised, which is why every Enable* helper locks the combo.
 * Init registers status and real-time delegates held in fields, enables the control set for that
 * model and, for the L1000, opens a full-screen sign window on the pad's own display. A sign-OK
 * status saves the image and, on several models, clears the pad. Encode leaves a native Base64
 * buffer in strBuf until Decode or the next Encode releases it, and Uninit, closing the window and
 * the OK button all pass through L398UnInitBtn_Click, which returns the controls to the Init-only
 * state.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Interop;
using System.ComponentModel;
using System.Diagnostics;
using System.Text;
using System.Threading;
using System.Runtime.InteropServices;
using System.IO;

namespace VelreRix
{
    /// <summary>
    /// Interaction logic for MainWindow.xaml
    /// </summary>
    public partial class MainWindow
    {
        /// <summary>
        /// This is read once, when the type is first used, from the TEMP environment variable.
        /// SetClipL398Btn_Click joins it with tempImageName to build the path of the temporary
        /// bitmap it deletes after a clip change.
        /// </summary>
        private static String tempFolder = System.Environment.GetEnvironmentVariable("TEMP");
        /// <summary>
        /// The leading backslash supplies the path separator when this name is appended directly to
        /// tempFolder, so the two fields must stay in this form.
        /// </summary>
        private static String tempImageName = "\\TelraRixTempImage.bmp";
        /// <summary>
        /// This is the capacity, in characters, given to the StringBuilder buffers that the vendor
        /// and product queries fill. The SDK writes the text into that space, and it is then read
        /// back with ToString.
        /// </summary>
        private const int MAX_PATH = 260;
        /// <summary>
        /// This is the width of the pad's own screen. CreateSignWndOnL1000Screen picks a monitor
        /// only when both its width and its height match these values exactly, and it sizes the
        /// sign window to the same numbers.
        /// </summary>
        private const int L1000_SCREEN_WIDTH = 1280;
        /// <summary>
        /// This is paired with the width above. A 1280x1024 monitor, for example, is not chosen
        /// because its height differs.
        /// </summary>
        private const int L1000_SCREEN_HEIGHT = 800;
        /// <summary>
        /// ShowVerL398Btn_Click flips this flag and sends it as 1 or 0. Because it starts at false,
        /// the first click sends 1 and the status line reads "Show Version True".
        /// </summary>
        private bool m_bShow = false;
        /// <summary>
        /// The delegate is created on the first init that reaches callback registration and is
        /// reused afterwards. It is never set back to null, so later inits, even of a different
        /// model, register the same instance.
        /// </summary>
        private ImportDll.SignatureStatusCallback _StatusCallback;  //刷新状态函数
        /// <summary>
        /// This has the same lifetime as _StatusCallback. It is used only by models whose init
        /// calls a *_RealTimeSignatureDataCallback function, and neither the Nature nor the L1000
        /// path registers it.
        /// </summary>
        private ImportDll.NOTIFYREALTIMESIGNDATA _RealDataCallback;
        /// <summary>
        /// This is non-null only between a successful CreateSignWndOnL1000Screen and the close in
        /// the L1000 failure path or the L1000 uninit. TelraRixStatusNotify checks it before
        /// copying text to the window's status box.
        /// </summary>
        private L1000SignWnd g_L1000SignWnd = null;
        /// <summary>
        /// Window_Loaded fills this in so that the L1000 uninit can restore the draw region's
        /// original background after it has been painted white or given a preview image.
        /// </summary>
        private Brush m_brushOriginalDrawRegionBackground;
        /// <summary>
        /// This text list is handed to the SendTextToDevice dialog each time it opens. It is
        /// replaced only when the dialog returns OK with at least one entry.
        /// </summary>
        private ImportDll.DisplayStringList m_displayTextListOnDevice = ImportDll.DisplayStringList.Create();
        /// <summary>
        /// This is the model selector read by every dispatching handler. Only
        /// comboBox_device_SelectionChanged assigns it, so until that handler has run it holds the
        /// enum's default value.
        /// </summary>
        private ImportDll.DEVICE_TYPE_ID m_deviceID;
        /// <summary>
        /// This starts as true, matching the "Enable" label that the Enable* helpers put on the
        /// video toggle right after init.
        /// </summary>
        private bool m_bEnableSaveVideo = true;
        /// <summary>
        /// This handle is also passed to the PPL501F and PPL401F fingerprint placement calls, so
        /// for those models the fingerprint box is drawn in the main window next to the signature.
        /// </summary>
        private IntPtr g_hMainWnd = IntPtr.Zero;
        /// <summary>
        /// This is the native handle of the L1000 sign window, read just after the window is shown.
        /// It is used for that model's init and fingerprint placement, and it is reset to zero
        /// whenever the window is closed.
        /// </summary>
        private IntPtr g_hL1000SignWnd = IntPtr.Zero;
        /// <summary>
        /// This holds the native Base64 buffer from the last Encode and is shared by every model's
        /// encode and decode methods. IntPtr.Zero means nothing is pending, and in that case every
        /// Decode method returns at once.
        /// </summary>
        private IntPtr strBuf = IntPtr.Zero;

        /// <summary>
        /// 主窗口构造函数
        /// </summary>
        public MainWindow()
        {

            // This creates the named controls from the XAML. Every control access in this
            // constructor and in the handlers depends on it having run first.
            InitializeComponent();
            // This picks the first device entry. If the selection actually changes,
            // comboBox_device_SelectionChanged runs and maps index 0 to the PPL398 model.
            comboBox_device.SelectedIndex = 0;
            // The DPI combo starts on its first entry. SaveDrawingImage later sends this index to
            // the SDK unchanged as the resolution selector.
            comboBox_dpi.SelectedIndex = 0;
                
            Closing += MainWindow_Closing;  //主窗口关闭事件
            // The list handed to the Send Text dialog starts with 14 entries marked as used.
            m_displayTextListOnDevice.ActualLength = 14;
        }
        
        /// <summary>
        /// 主窗口关闭函数
        /// </summary>
        /// <param name="sender">关闭指针</param>
        /// <param name="e">关闭事件</param>
        void MainWindow_Closing(object sender, CancelEventArgs e)
        {
            // Closing the window goes through the same path as the UnInit button, so the active
            // model is released and the UI is reset.
            L398UnInitBtn.RaiseEvent(new System.Windows.RoutedEventArgs(System.Windows.Controls.Primitives.ButtonBase.ClickEvent));

        }

        #region param config module
        /// <summary>
        /// 使按钮可用或者不可用
        /// </summary>
        /// <param name="bEnable">是否可用</param>
        private void EnableBtn(bool bEnable)
        {
            // When enabling, only UnInit is available. When disabling, only Init is available and
            // the certificate, LED and file controls are forced off.
            if (bEnable)
            {
                // Init and UnInit are always set to opposite states, so only one of them can be
                // pressed at a time and a device cannot be initialised twice through the button.
                L398InitBtn.IsEnabled = false;
                L398UnInitBtn.IsEnabled = true;
            }
            else
            {
                L398InitBtn.IsEnabled = true;
                L398UnInitBtn.IsEnabled = false;
                OpenLedL398Btn.IsEnabled = false;
                CloseLEDL398Btn.IsEnabled = false;
                GetCertL398Btn.IsEnabled = false;
                VersionL398Btn.IsEnabled = false;
                ReadCertL398Btn.IsEnabled = false;
                PadIDL398Btn.IsEnabled = false; 
                DelFileL398Btn.IsEnabled = false;
                PenIDL398Btn.IsEnabled = false;
                ShowVerL398Btn.IsEnabled = false;
                combL398GetCert.IsEnabled = false;
                combL398ReadCert.IsEnabled = false;
                combL398DelFile.IsEnabled = false;
            }
            // The device combo is locked while a model is active. This keeps m_deviceID on the
            // model that was initialised until UnInit runs, so every dispatch reaches the right
            // SDK.
            comboBox_device.IsEnabled = !bEnable;

            
            // These controls follow bEnable for every model routed here: PPNature, PPW300, PPLC700
            // and PPE640. Each of their handlers has a branch for all four.
            textL398Status.IsEnabled = bEnable;
            SaveImageL398Btn.IsEnabled = bEnable;        //保存图片
            GetSizeL398Btn.IsEnabled = bEnable;          //截取数据
            GetPointL398Btn.IsEnabled = bEnable;
            EncodeL398Btn.IsEnabled = bEnable;
            DecodeL398Btn.IsEnabled = bEnable;
            AboutL398Btn.IsEnabled = bEnable;

            // Device info and Set Clip have branches for all four models that use this helper, so
            // both buttons are enabled together with the rest.
            GetDevInfL398Btn.IsEnabled = bEnable;
            SetClipL398Btn.IsEnabled = bEnable;


           
            // The image list is rebuilt on every call, in the fixed order that SaveDrawingImage
            // relies on.
            combL398Image.Items.Clear();
            combL398Image.Items.Add("BMP");
            combL398Image.Items.Add("JPG");
            combL398Image.Items.Add("PNG");
            combL398Image.Items.Add("GIF");
            combL398Image.Items.Add("TIFF");
            combL398Image.Items.Add("PDF");
            combL398Image.Items.Add("SVG");
            // The first item, BMP, is the default save format after every call. SaveDrawingImage
            // maps index 0 to ".bmp" and SDK code 1.
            combL398Image.SelectedIndex = 0;
            combL398Image.IsEnabled = bEnable;

            // This colour list includes White and omits Yellow. The models using EnableBtn start
            // with index 3, which is Black.
            combL398Color.Items.Clear();
            combL398Color.Items.Add("Red");
            combL398Color.Items.Add("Green");
            combL398Color.Items.Add("Blue");
            combL398Color.Items.Add("Black");
            combL398Color.Items.Add("White");
            // No colour is selected here. The default is chosen only in the enabling branch at the
            // end, after the list has been filled, so on disable the list is left with no
            // selection.
            combL398Color.IsEnabled = bEnable;    


            // The style, point, encode and info combos follow bEnable. Their selections are reset
            // only in the enabling branch below.
            combL398Style.IsEnabled = bEnable;
            combL398GetPoint.IsEnabled = bEnable;        //截取数据
            combL398Encode.IsEnabled = bEnable;
            combL398DevInfo.IsEnabled = bEnable;          //信息


            // The Clear button and both clip text boxes also follow bEnable, so clipping can be
            // set only while a device is active.
            ClearL398Btn.IsEnabled = bEnable;          //清屏按钮      
            textClipX.IsEnabled = bEnable;
            textClipY.IsEnabled = bEnable;
            ColorL398lab.IsEnabled = bEnable;
            StyleL398lab.IsEnabled = bEnable;
            labelWidth.IsEnabled = bEnable;
            InputL398lab.IsEnabled = bEnable; 


            // Clearing the encode output means a later Decode returns early until Encode is
            // pressed again, because every Decode method refuses an empty box.
            textBoxfile.Text = "";
            combWidth.IsEnabled = bEnable;

            // Video controls always start disabled. The Enable/Disable button turns them on.
            this.SaveVideoBtn.IsEnabled = false;
            this.ComboVideo.IsEnabled = false;
            this.comboBox_FPS.IsEnabled = false;
            // The toggle itself follows bEnable, so right after init it is the only video control
            // that can be used.
            this.EnableVideoBtn.IsEnabled = bEnable;
            if (bEnable)
            {
                // The label is reset to "Enable" only when enabling. This matches the true value
                // that L398InitBtn_Click gives m_bEnableSaveVideo after the init returns.
                this.EnableVideoBtn.Content = "Enable";
            }

            // Only the PPLC700 and PPE640 among the EnableBtn models get the Pad ID button.
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE || m_deviceID == ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE)
            {
                PadIDL398Btn.IsEnabled = bEnable;
            }
           
            // Real-time data is enabled only for the models that register a real-time callback.
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE || m_deviceID == ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE || m_deviceID == ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE)
            {
                RealTimeDataPanel.IsEnabled = bEnable;
            }
            // The DPI combo follows bEnable for every model using this helper, because
            // SaveDrawingImage reads it for all of them.
            comboBox_dpi.IsEnabled = bEnable;
            // Resetting the selections raises their SelectionChanged handlers, which push the
            // default colour, style and width to the device.
            if (bEnable)
            {
                textClipX.Text = "";
                textClipY.Text = "";
                // Index 0 of the info combo becomes query code 1, the connection check, once the
                // Get*DeviceInfo methods add 1.
                combL398DevInfo.SelectedIndex = 0;
                combL398Image.SelectedIndex = 0;
                combL398Color.SelectedIndex = 3;     
                combL398Style.SelectedIndex = 0;
                combL398GetPoint.SelectedIndex = 0;
                combL398Encode.SelectedIndex = 0;
                // Index 2 becomes pen width 3 after the +1 in combWidth_SelectionChanged. When the
                // index actually changes, that handler sends the width to the device.
                combWidth.SelectedIndex = 2;                 
            }
         }

        /// <summary>
        /// 启用或者关闭一些按钮
        /// </summary>
        /// <param name="bEnable">是否启用按钮</param>
        private void EnableL398Btn(bool bEnable)
        {
            // PPL398 and PPL500 use this helper for both init and uninit. Unlike EnableBtn, it
            // switches nearly every control by the same flag instead of forcing some off only on
            // disable.
            if (bEnable)
            {
                L398InitBtn.IsEnabled = false;
                L398UnInitBtn.IsEnabled = true;
            }
            else
            {
                L398InitBtn.IsEnabled = true;
                L398UnInitBtn.IsEnabled = false;
            }
            comboBox_device.IsEnabled = !bEnable;

            ClearL398Btn.IsEnabled = bEnable;
            SaveImageL398Btn.IsEnabled = bEnable;
            ColorL398lab.IsEnabled = bEnable;
            GetDevInfL398Btn.IsEnabled = bEnable;
            textL398Status.IsEnabled = bEnable;


            // This is the same seven-entry format list as in every Enable* helper, so
            // SaveDrawingImage's index checks hold for these models too.
            this.combL398Image.Items.Clear();
            this.combL398Image.Items.Add("BMP");
            this.combL398Image.Items.Add("JPG");
            this.combL398Image.Items.Add("PNG");
            this.combL398Image.Items.Add("GIF");
            this.combL398Image.Items.Add("TIFF");
            this.combL398Image.Items.Add("PDF");
            this.combL398Image.Items.Add("SVG");
            this.combL398Image.SelectedIndex = 0;
            this.combL398Image.IsEnabled = bEnable;

            // This order starts with Black at index 0, so the default selection below is black.
            combL398Color.Items.Clear();
            combL398Color.Items.Add("Black");
            combL398Color.Items.Add("Red");
            combL398Color.Items.Add("Green");
            combL398Color.Items.Add("Blue");
            combL398Color.Items.Add("Yellow");
            combL398Color.SelectedIndex = 0;
            combL398Color.IsEnabled = bEnable;    

            labelWidth.IsEnabled = bEnable;
            // The LED and Show Version buttons are enabled here. Their handlers act only for
            // PPL398 and PPL500, which are exactly the two models that use this helper.
            OpenLedL398Btn.IsEnabled = bEnable;
            CloseLEDL398Btn.IsEnabled = bEnable;
            ShowVerL398Btn.IsEnabled = bEnable;
            PadIDL398Btn.IsEnabled = bEnable;
            EncodeL398Btn.IsEnabled = bEnable;
            StyleL398lab.IsEnabled = bEnable;
            // The certificate upload and read buttons are enabled because GetCertL398Btn_Click and
            // ReadCertL398Btn_Click have PPL398 and PPL500 branches.
            GetCertL398Btn.IsEnabled = bEnable;
            ReadCertL398Btn.IsEnabled = bEnable;
            PenIDL398Btn.IsEnabled = bEnable;
            GetSizeL398Btn.IsEnabled = bEnable;
            combL398Encode.IsEnabled = bEnable;
            combL398Style.IsEnabled = bEnable;
            combL398GetCert.IsEnabled = bEnable;
            combL398ReadCert.IsEnabled = bEnable;
            VersionL398Btn.IsEnabled = bEnable;
            GetPointL398Btn.IsEnabled = bEnable;
            DecodeL398Btn.IsEnabled = bEnable;
            DelFileL398Btn.IsEnabled = bEnable;
            SetClipL398Btn.IsEnabled = bEnable;
            combL398GetPoint.IsEnabled = bEnable;
            combL398DelFile.IsEnabled = bEnable;
            combL398DevInfo.IsEnabled = bEnable;
            textClipX.IsEnabled = bEnable;
            textClipY.IsEnabled = bEnable;
            AboutL398Btn.IsEnabled = bEnable;
            ColorL398lab.IsEnabled = bEnable;
            StyleL398lab.IsEnabled = bEnable;
            InputL398lab.IsEnabled = bEnable;
            // Both models that use this helper register a real-time callback during init, so the
            // panel is enabled without a model check.
            RealTimeDataPanel.IsEnabled = bEnable;
            this.SaveVideoBtn.IsEnabled = false;
            this.ComboVideo.IsEnabled = false;
            this.comboBox_FPS.IsEnabled = false;
            this.EnableVideoBtn.IsEnabled = bEnable;
            if (bEnable)
            {
                this.EnableVideoBtn.Content = "Enable";
            }

            this.comboBox_dpi.IsEnabled = bEnable;
            this.combWidth.IsEnabled = bEnable;
            if (bEnable)
            {
                this.textClipX.Text = "";
                this.textClipY.Text = "";
                // Every combo with a fixed list goes back to its first entry when enabling. The
                // style and encode resets raise their change handlers, which send the pen style to
                // the device and clear the output box.
                combL398DevInfo.SelectedIndex = 0;
                combL398DelFile.SelectedIndex = 0;
                combL398GetPoint.SelectedIndex = 0;
                combL398ReadCert.SelectedIndex = 0;
                combL398GetCert.SelectedIndex = 0;
                combL398Style.SelectedIndex = 0;     
                combL398Encode.SelectedIndex = 0;
                combL398Image.SelectedIndex = 0;
                // Index 2 is width 3, the same default as in the XAML.
                combWidth.SelectedIndex = 2;                     
            }
            // The encode output box is cleared on both enable and disable.
            this.textBoxfile.Text = "";
         }

        /// <summary>
        /// 启用或者关闭L401F按钮
        /// </summary>
        /// <param name="bEnable">使用or禁用L401F按钮</param>
        private void EnableL401FBtn(bool bEnable) //按钮控制状态
        {
            // Only the PPL401F uses this helper. Its control set matches EnableL501FBtn without
            // the certificate and file controls, and it adds the fingerprint feature and Send Text
            // buttons.
            if (bEnable)
            {
                L398InitBtn.IsEnabled = false;
                L398UnInitBtn.IsEnabled = true;
            }
            else
            {
                L398InitBtn.IsEnabled = true;
                L398UnInitBtn.IsEnabled = false;
            }
            comboBox_device.IsEnabled = !bEnable;

            ClearL398Btn.IsEnabled = bEnable;
            SaveImageL398Btn.IsEnabled = bEnable;
            ColorL398lab.IsEnabled = bEnable;
            GetDevInfL398Btn.IsEnabled = bEnable;
            textL398Status.IsEnabled = bEnable;


            this.combL398Image.Items.Clear();
            this.combL398Image.Items.Add("BMP");
            this.combL398Image.Items.Add("JPG");
            this.combL398Image.Items.Add("PNG");
            this.combL398Image.Items.Add("GIF");
            this.combL398Image.Items.Add("TIFF");
            this.combL398Image.Items.Add("PDF");
            this.combL398Image.Items.Add("SVG");
            this.combL398Image.SelectedIndex = 0;
            this.combL398Image.IsEnabled = bEnable;

            combL398Color.Items.Clear();
            combL398Color.Items.Add("Black");
            combL398Color.Items.Add("Red");
            combL398Color.Items.Add("Green");
            combL398Color.Items.Add("Blue");
            combL398Color.Items.Add("Yellow");
            // Setting index 0 after the refill raises combL398Color_SelectionChanged, which sends
            // black to the current model. Index 0 is Black in this order.
            combL398Color.SelectedIndex = 0;

            labelWidth.IsEnabled = bEnable;
            // Pad ID, Pen ID and Version all have PPL401F branches in their handlers, so they are
            // enabled here.
            PadIDL398Btn.IsEnabled = bEnable;
            EncodeL398Btn.IsEnabled = bEnable;
            StyleL398lab.IsEnabled = bEnable;
            PenIDL398Btn.IsEnabled = bEnable;
            GetSizeL398Btn.IsEnabled = bEnable;
            combL398Encode.IsEnabled = bEnable;
            combL398Style.IsEnabled = bEnable;
            VersionL398Btn.IsEnabled = bEnable;
            GetPointL398Btn.IsEnabled = bEnable;
            DecodeL398Btn.IsEnabled = bEnable;
            SetClipL398Btn.IsEnabled = bEnable;
            combL398GetPoint.IsEnabled = bEnable;
            combL398DevInfo.IsEnabled = bEnable;
            textClipX.IsEnabled = bEnable;
            textClipY.IsEnabled = bEnable;
            AboutL398Btn.IsEnabled = bEnable;
            ColorL398lab.IsEnabled = bEnable;
            StyleL398lab.IsEnabled = bEnable;
            InputL398lab.IsEnabled = bEnable;
            // The 401F init registers a real-time callback, so the panel follows bEnable.
            RealTimeDataPanel.IsEnabled = bEnable;
            this.SaveVideoBtn.IsEnabled = false;
            this.ComboVideo.IsEnabled = false;
            this.comboBox_FPS.IsEnabled = false;
            this.EnableVideoBtn.IsEnabled = bEnable;
            if (bEnable)
            {
                this.EnableVideoBtn.Content = "Enable";
            }

            this.comboBox_dpi.IsEnabled = bEnable;
            this.combWidth.IsEnabled = bEnable;
            // Only the 401F model family enables the fingerprint feature and Send Text buttons.
            this.FPFeatureBtn.IsEnabled = bEnable;
            this.btnSendTextToDevice.IsEnabled = bEnable;
            if (bEnable)
            {
                this.textClipX.Text = "";
                this.textClipY.Text = "";
                combL398DevInfo.SelectedIndex = 0;
                combL398GetPoint.SelectedIndex = 0;
                combL398Style.SelectedIndex = 0;
                combL398Encode.SelectedIndex = 0;
                combL398Image.SelectedIndex = 0;
                combWidth.SelectedIndex = 2;
            }
            // The encode output is cleared on both enable and disable, so Decode waits for a fresh
            // Encode.
            this.textBoxfile.Text = "";
        }

        /// <summary>
        /// 开启或者不开启L501F按钮
        /// </summary>
        /// <param name="bEnable">启用or禁用L501F按钮</param>
        private void EnableL501FBtn(bool bEnable)
        {
            // Only the PPL501F uses this helper. The set matches EnableL398Btn without the LED and
            // Show Version buttons, whose handlers have no PPL501F branch.
            if (bEnable)
            {
                L398InitBtn.IsEnabled = false;
                L398UnInitBtn.IsEnabled = true;
            }
            else
            {
                L398InitBtn.IsEnabled = true;
                L398UnInitBtn.IsEnabled = false;
            }
            comboBox_device.IsEnabled = !bEnable;

            ClearL398Btn.IsEnabled = bEnable;
            SaveImageL398Btn.IsEnabled = bEnable;
            ColorL398lab.IsEnabled = bEnable;
            GetDevInfL398Btn.IsEnabled = bEnable;
            textL398Status.IsEnabled = bEnable;


            this.combL398Image.Items.Clear();
            this.combL398Image.Items.Add("BMP");
            this.combL398Image.Items.Add("JPG");
            this.combL398Image.Items.Add("PNG");
            this.combL398Image.Items.Add("GIF");
            this.combL398Image.Items.Add("TIFF");
            this.combL398Image.Items.Add("PDF");
            this.combL398Image.Items.Add("SVG");
            this.combL398Image.SelectedIndex = 0;
            this.combL398Image.IsEnabled = bEnable;

            combL398Color.Items.Clear();
            combL398Color.Items.Add("Black");
            combL398Color.Items.Add("Red");
            combL398Color.Items.Add("Green");
            combL398Color.Items.Add("Blue");
            combL398Color.Items.Add("Yellow");
            combL398Color.SelectedIndex = 0;

            labelWidth.IsEnabled = bEnable;
            PadIDL398Btn.IsEnabled = bEnable;
            EncodeL398Btn.IsEnabled = bEnable;
            StyleL398lab.IsEnabled = bEnable;
            // Certificate upload, certificate read and file delete all have PPL501F branches, so
            // those buttons and combos are enabled here.
            GetCertL398Btn.IsEnabled = bEnable;
            ReadCertL398Btn.IsEnabled = bEnable;
            PenIDL398Btn.IsEnabled = bEnable;
            GetSizeL398Btn.IsEnabled = bEnable;
            combL398Encode.IsEnabled = bEnable;
            combL398Style.IsEnabled = bEnable;
            combL398GetCert.IsEnabled = bEnable;
            combL398ReadCert.IsEnabled = bEnable;
            VersionL398Btn.IsEnabled = bEnable;
            GetPointL398Btn.IsEnabled = bEnable;
            DecodeL398Btn.IsEnabled = bEnable;
            DelFileL398Btn.IsEnabled = bEnable;
            SetClipL398Btn.IsEnabled = bEnable;
            combL398GetPoint.IsEnabled = bEnable;
            combL398DelFile.IsEnabled = bEnable;
            combL398DevInfo.IsEnabled = bEnable;
            textClipX.IsEnabled = bEnable;
            textClipY.IsEnabled = bEnable;
            AboutL398Btn.IsEnabled = bEnable;
            ColorL398lab.IsEnabled = bEnable;
            StyleL398lab.IsEnabled = bEnable;
            InputL398lab.IsEnabled = bEnable;
            // The 501F init registers a real-time callback, so the panel follows bEnable.
            RealTimeDataPanel.IsEnabled = bEnable;
            this.SaveVideoBtn.IsEnabled = false;
            this.ComboVideo.IsEnabled = false;
            this.comboBox_FPS.IsEnabled = false;
            this.EnableVideoBtn.IsEnabled = bEnable;
            if (bEnable)
            {
                this.EnableVideoBtn.Content = "Enable";
            }

            this.comboBox_dpi.IsEnabled = bEnable;
            this.combWidth.IsEnabled = bEnable;
            if (bEnable)
            {
                this.textClipX.Text = "";
                this.textClipY.Text = "";
                combL398DevInfo.SelectedIndex = 0;
                combL398DelFile.SelectedIndex = 0;
                combL398GetPoint.SelectedIndex = 0;
                combL398ReadCert.SelectedIndex = 0;
                combL398GetCert.SelectedIndex = 0;
                combL398Style.SelectedIndex = 0;
                combL398Encode.SelectedIndex = 0;
                combL398Image.SelectedIndex = 0;
                combWidth.SelectedIndex = 2;
            }
            this.textBoxfile.Text = "";
        }

        /// <summary>
        /// 启用或者关闭L1000按钮
        /// </summary>
        /// <param name="bEnable">启用或者禁用L1000按钮</param>
        private void EnableL1000Btn(bool bEnable)
        {
            // Only the L1000 uses this helper. It follows EnableBtn's layout but never touches the
            // LED, certificate, file, Pen ID or Version controls, and it does not switch
            // RealTimeDataPanel.
            if (bEnable)
            {
                L398InitBtn.IsEnabled = false;
                L398UnInitBtn.IsEnabled = true;
            }
            else
            {
                L398InitBtn.IsEnabled = true;
                L398UnInitBtn.IsEnabled = false;
            }
            comboBox_device.IsEnabled = !bEnable;

            textL398Status.IsEnabled = bEnable;
            SaveImageL398Btn.IsEnabled = bEnable;        //保存图片
            GetSizeL398Btn.IsEnabled = bEnable;          //截取数据
            GetPointL398Btn.IsEnabled = bEnable;
            EncodeL398Btn.IsEnabled = bEnable;
            DecodeL398Btn.IsEnabled = bEnable;
            AboutL398Btn.IsEnabled = bEnable;

            GetDevInfL398Btn.IsEnabled = bEnable;
            SetClipL398Btn.IsEnabled = bEnable;

            // The L1000 always gets the Pad ID button.
            PadIDL398Btn.IsEnabled = bEnable;


            this.combL398Image.Items.Clear();
            this.combL398Image.Items.Add("BMP");
            this.combL398Image.Items.Add("JPG");
            this.combL398Image.Items.Add("PNG");
            this.combL398Image.Items.Add("GIF");
            this.combL398Image.Items.Add("TIFF");
            this.combL398Image.Items.Add("PDF");
            this.combL398Image.Items.Add("SVG");
            this.combL398Image.SelectedIndex = 0;
            this.combL398Image.IsEnabled = bEnable;

            combL398Color.Items.Clear();
            combL398Color.Items.Add("Black");
            combL398Color.Items.Add("Red");
            combL398Color.Items.Add("Green");
            combL398Color.Items.Add("Blue");
            combL398Color.Items.Add("Yellow");
            // Black at index 0 is selected here on both enable and disable, and the enabling
            // branch below does not change the colour again.
            combL398Color.SelectedIndex = 0;


            combL398Style.IsEnabled = bEnable;
            combL398GetPoint.IsEnabled = bEnable;        //截取数据
            combL398Encode.IsEnabled = bEnable;
            combL398DevInfo.IsEnabled = bEnable;          //信息

            ClearL398Btn.IsEnabled = bEnable;          //清屏按钮      
            textClipX.IsEnabled = bEnable;
            textClipY.IsEnabled = bEnable;
            ColorL398lab.IsEnabled = bEnable;
            StyleL398lab.IsEnabled = bEnable;
            labelWidth.IsEnabled = bEnable;
            InputL398lab.IsEnabled = bEnable;

            textBoxfile.Text = "";
            combWidth.IsEnabled = bEnable;

            
            this.SaveVideoBtn.IsEnabled = false;
            this.ComboVideo.IsEnabled = false;
            this.comboBox_FPS.IsEnabled = false;
            this.EnableVideoBtn.IsEnabled = bEnable;
            if (bEnable)
            {
                this.EnableVideoBtn.Content = "Enable";
            }

            // The DPI combo follows bEnable, because SaveDrawingImage reads it for the L1000 as
            // well.
            this.comboBox_dpi.IsEnabled = bEnable;
            if (bEnable)
            {
                this.textClipX.Text = "";
                this.textClipY.Text = "";
                combL398DevInfo.SelectedIndex = 0;
                combL398Image.SelectedIndex = 0;
                combL398Style.SelectedIndex = 0;    
                combL398GetPoint.SelectedIndex = 0;
                combL398Encode.SelectedIndex = 0;
                combWidth.SelectedIndex = 2;               
            }
        }
        #endregion

        #region device init
        /// <summary>
        /// 初始化Nature设备
        /// </summary>
        private void InitialNatureDevice()
        {
            // Unlike the other models, the Nature init takes only the model ID and the window
            // handle. The drawing rectangle is set afterwards by PPNature_SetCanvasSize.
            IntPtr result = ImportDll.PPNature_InitialDevice(ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE, g_hMainWnd);
            // PPNature init reports failure as a negative value, unlike the other models, which
            // return a bool.
            if(result.ToInt32() < 0)
            {
               // On failure the controls stay in their Init-only state, so the user can pick
               // another model or retry.
               System.Windows.MessageBox.Show(" No Device！", "CalreLor", MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }

            // The Nature pad gets its canvas rectangle in a separate call, and no status or
            // real-time callbacks are registered for it.
            ImportDll.PPNature_SetCanvasSize(ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE, 0, 0, (int)(this.DrawRegion.Width), (int)(this.DrawRegion.Height));
            // The Nature pad uses the shared EnableBtn set. Its Pad ID button stays off because
            // EnableBtn enables it only for PPLC700 and PPE640.
            this.EnableBtn(true);

        }

        /// <summary>
        /// 初始化398设备
        /// </summary>
        private void InitialL398Device()
        {
            // The drawing rectangle is the DrawRegion label's size in device-independent units,
            // cast to int. It is 225x186 as laid out in the XAML.
            bool   bRet = ImportDll.PPL398_InitialDevice(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE,g_hMainWnd, 0, 0, (int)(this.DrawRegion.Width), (int)(this.DrawRegion.Height));
            // On failure nothing is registered and the controls are untouched. L398InitBtn_Click
            // still sets m_bEnableSaveVideo after this method returns.
            if(!bRet)
            {
                System.Windows.MessageBox.Show(" No Device！", "CalreLor", MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }

            // The delegate is stored in a field, not passed inline, so it stays alive as long as
            // the window does. The native side keeps only a function pointer, and the garbage
            // collector cannot see that reference. Each init reuses the same instance when it
            // already exists.
            if (this._StatusCallback == null)
                this._StatusCallback = TelraRixStatusNotify;

            // This is the same lifetime rule as the status delegate. The real-time delegate must
            // outlive every registration made with it.
            if (this._RealDataCallback == null)
                this._RealDataCallback = RealTimeDataCallback;

            // The callbacks are registered against m_deviceID, which must already equal the model
            // being initialised. The combo selection guarantees this because the dispatch in
            // L398InitBtn_Click is keyed on the same field.
            ImportDll.PPL398_SignatureStatusCallback(m_deviceID, this._StatusCallback);
            ImportDll.PPL398_RealTimeSignatureDataCallback(m_deviceID, this._RealDataCallback);
            // The control set is enabled only as the last step of a successful init, after both
            // registrations.
            this.EnableL398Btn(true);
        }

        /// <summary>
        /// 初始化500设备
        /// </summary>
        private void InitialL500Device()
        {
            // This is the same sequence as InitialL398Device, with the PPL500 entry points and the
            // same DrawRegion rectangle.
            bool bRet = ImportDll.PPL500_InitialDevice(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE, g_hMainWnd, 0, 0, (int)(this.DrawRegion.Width), (int)(this.DrawRegion.Height));
            if(!bRet)
            {
                System.Windows.MessageBox.Show(" No Device！", "CalreLor", MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }
            if (this._StatusCallback == null)
                this._StatusCallback = TelraRixStatusNotify;
            
            ImportDll.PPL500_SignatureStatusCallback(m_deviceID, this._StatusCallback);

            if (this._RealDataCallback == null)
                this._RealDataCallback = RealTimeDataCallback;

            ImportDll.PPL500_RealTimeSignatureDataCallback(m_deviceID, this._RealDataCallback);

            // The PPL500 shares EnableL398Btn, so it also gets the LED, certificate and file
            // controls.
            this.EnableL398Btn(true);
        }

        /// <summary>
        /// 初始化501F设备
        /// </summary>
        private void InitialL501FDevice()
        {
            // The 501F also draws in the main window. Unlike the 398, it must place a fingerprint
            // image before the init counts as complete.
            bool bRet = ImportDll.PPL501F_InitialDevice(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE, g_hMainWnd, 0, 0, (int)(this.DrawRegion.Width), (int)(this.DrawRegion.Height));
            if (!bRet)
            {
                System.Windows.MessageBox.Show(" No Device！", "CalreLor", MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }
            // This is the fingerprint image size used for the centring below. The 401F uses the
            // same 135x150 box.
            int width = 135;
            int height = 150;
            int nDrawWidth = (int)this.DrawRegion.Width;
            int nDrawHeight = (int)this.DrawRegion.Height;
            // This centres a 135x150 fingerprint image in the draw region. With the 225x186 label,
            // (225 - 135) >> 1 = 45 and (186 - 150) >> 1 = 18.
            int X = (nDrawWidth - width)>>1;
            int Y = (nDrawHeight - height)>>1;
            // The image is placed in the main window at the centred X and Y. A return of 0 is the
            // only value treated as success.
            int ret = ImportDll.PPL501F_SetDisplayedFPImageAt(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE, g_hMainWnd, X, Y, width, height);
            // If the fingerprint area cannot be placed, the device is uninitialised and init
            // returns before any callbacks are registered and before the buttons are enabled.
            if(ret != 0)
            {
                ImportDll.PPL501F_UnInitialDevice(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE);
                string strInfo = "PPL501F_SetDisplayedFPImageAt(), error = " + ret.ToString();
                System.Windows.MessageBox.Show(strInfo, "CalreLor", MessageBoxButton.OK, MessageBoxImage.Warning);                
                return;
            }
            if (this._StatusCallback == null)
                this._StatusCallback = TelraRixStatusNotify;

            ImportDll.PPL501F_SignatureStatusCallback(m_deviceID, this._StatusCallback);

            if (this._RealDataCallback == null)
                this._RealDataCallback = RealTimeDataCallback;

            ImportDll.PPL501F_RealTimeSignatureDataCallback(m_deviceID, this._RealDataCallback);

            // The 501F controls are enabled only after every step has succeeded.
            this.EnableL501FBtn(true);
        }

        /// <summary>
        /// 初始化W300设备
        /// </summary>
        private void InitialW300Device()
        {
            // This is the same sequence as InitialL398Device, with the PPW300 entry points. The
            // W300 has no fingerprint step.
            bool bRet = ImportDll.PPW300_InitialDevice(ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE, g_hMainWnd, 0, 0, (int)(this.DrawRegion.Width), (int)(this.DrawRegion.Height));
            if (!bRet)
            {
                System.Windows.MessageBox.Show(" No Device！", "CalreLor", MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }
            if (this._StatusCallback == null)
                this._StatusCallback = TelraRixStatusNotify;

            // For this model TelraRixStatusNotify treats every status code as a pad key or a
            // cancel, so this registration is what makes the pad's keys do anything.
            ImportDll.PPW300_SignatureStatusCallback(m_deviceID, this._StatusCallback);

            if (this._RealDataCallback == null)
                this._RealDataCallback = RealTimeDataCallback;

            ImportDll.PPW300_RealTimeSignatureDataCallback(m_deviceID, this._RealDataCallback);
            // The W300 uses the shared EnableBtn set, which also enables the real-time panel for
            // this model.
            this.EnableBtn(true);
        }

        /// <summary>
        /// 初始化L1000设备
        /// </summary>
        private void InitialL1000Device()
        {
            // The L1000 draws into its own window on the pad's screen, not into the main window.
            // If no screen of the pad's size is found, init stops with "No Device".
            bool bRet = this.CreateSignWndOnL1000Screen();
            // This is the signing area inside the 1280x800 pad screen. It starts at offset 50,20,
            // as passed to PPL1000_InitialDevice.
            Size L1000DeviceSize = new Size(1180, 620);
            // The SDK init runs only if a 1280x800 screen was found and the window exists.
            // Otherwise bRet stays false and the failure path below runs.
            if (bRet && (null != g_L1000SignWnd))
            {
                // The handle passed here belongs to the sign window on the pad's screen, so the
                // window must be shown before this call.
                bRet = ImportDll.PPL1000_InitialDevice(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, g_hL1000SignWnd, 50, 20, (int)(L1000DeviceSize.Width), (int)(L1000DeviceSize.Height));
            }
            // A failure at either step closes the sign window and clears both references, so the
            // next Init starts without a leftover window.
            if (bRet == false)
            {
                if (null != this.g_L1000SignWnd)
                {
                    this.g_L1000SignWnd.Close();
                    this.g_L1000SignWnd = null;
                    this.g_hL1000SignWnd = IntPtr.Zero;
                }
                System.Windows.MessageBox.Show(" No Device！", "CalreLor", MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }
            // This is the L1000's fingerprint box, narrower than the 135x150 box used by the 501F
            // and 401F.
            int width = 107;
            int height = 150;
            // This centres a 107x150 fingerprint box inside the 1180x620 signing area: (1180 -
            // 107) >> 1 = 536 and (620 - 150) >> 1 = 235. The coordinates are relative to the
            // L1000 sign window, not the main window.
            int X = ((int)L1000DeviceSize.Width - width) >> 1;
            int Y = ((int)L1000DeviceSize.Height - height) >> 1;
            int ret = ImportDll.PPL1000_SetDisplayedFPImageAt(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, g_hL1000SignWnd, X, Y, width, height);
            // -14 is not treated as a failure. The device is initialised and usable, but the
            // fingerprint path below is skipped and the status line reports that there is no
            // fingerprint feature.
            if (ret != 0 && ret != -14)
            {
                // Any other error undoes both the window and the SDK init before reporting the
                // code, leaving the controls in the Init-only state.
                this.g_L1000SignWnd.Close();
                this.g_L1000SignWnd = null;
                this.g_hL1000SignWnd = IntPtr.Zero;
                ImportDll.PPL1000_UnInitialDevice(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE);
                string strInfo = "PPL1000_SetDisplayedFPImageAt(), error = " + ret.ToString();
                System.Windows.MessageBox.Show(strInfo, "CalreLor", MessageBoxButton.OK, MessageBoxImage.Warning);
                return; 
            }
            // Mouse input is enabled only for the L1000.
            ImportDll.PPL1000_EnableMouse(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, true);
            // The L1000 control set is enabled before the -14 check, so the device is usable even
            // without a fingerprint feature.
            this.EnableL1000Btn(true);
            // The draw region is blanked to white while the L1000 is active. Uninit restores the
            // brush captured in Window_Loaded.
            this.DrawRegion.Background = new SolidColorBrush(Colors.White);
            // When the result is -14, no status callback is registered and no capture threshold is
            // set. Sign OK and cancel notifications are then never delivered for this device.
            if(ret == -14)
            {
                 textL398Status.Text = @"No Finger Print Feature !";
                 return;
            }

            if (this._StatusCallback == null)
                this._StatusCallback = TelraRixStatusNotify;
            ImportDll.PPL1000_SignatureStatusCallback(m_deviceID, this._StatusCallback);
            // This capture threshold is sent only on the L1000 path.
            int nThresholdValue = 20;
            ImportDll.PPL1000_SetCaptureFPImageThresholdValue(m_deviceID, nThresholdValue);
        }

        /// <summary>
        /// This is the same sequence as InitialW300Device, with the PPLC700 entry points. It inits
        /// against the main window, registers both callbacks and enables the shared EnableBtn set.
        /// </summary>
        private void InitialLC700Device()
        {
            bool bRet = ImportDll.PPLC700_InitialDevice(ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE, g_hMainWnd, 0, 0, (int)(this.DrawRegion.Width), (int)(this.DrawRegion.Height));
            if (bRet == false)
            {
                System.Windows.MessageBox.Show(" No Device！", "CalreLor", MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }
            if (this._StatusCallback == null)
                this._StatusCallback = TelraRixStatusNotify;

            ImportDll.PPLC700_SignatureStatusCallback(m_deviceID, this._StatusCallback);

            if (this._RealDataCallback == null)
                this._RealDataCallback = RealTimeDataCallback;

            ImportDll.PPLC700_RealTimeSignatureDataCallback(m_deviceID, this._RealDataCallback);

            // EnableBtn checks m_deviceID for PPLC700 and therefore also enables the Pad ID button
            // and the real-time panel for this model.
            this.EnableBtn(true);
        }

        /// <summary>
        /// This is identical to InitialLC700Device apart from the PPE640 entry points. EnableBtn
        /// gives this model the same Pad ID and real-time controls.
        /// </summary>
        private void InitialE640Device()
        {
            bool bRet = ImportDll.PPE640_InitialDevice(ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE, g_hMainWnd, 0, 0, (int)(this.DrawRegion.Width), (int)(this.DrawRegion.Height));
            if (bRet == false)
            {
                System.Windows.MessageBox.Show(" No Device！", "CalreLor", MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }
            if (this._StatusCallback == null)
                this._StatusCallback = TelraRixStatusNotify;

            ImportDll.PPE640_SignatureStatusCallback(m_deviceID, this._StatusCallback);

            if (this._RealDataCallback == null)
                this._RealDataCallback = RealTimeDataCallback;

            ImportDll.PPE640_RealTimeSignatureDataCallback(m_deviceID, this._RealDataCallback);

            this.EnableBtn(true);
        }

        /// <summary>
        /// The 401F follows the 501F sequence: main-window init, then a centred 135x150 fingerprint
        /// image, then both callbacks.
        /// </summary>
        private void InitialL401FDevice()
        {
            bool bRet = ImportDll.PPL401F_InitialDevice(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE, g_hMainWnd, 0, 0, (int)(this.DrawRegion.Width), (int)(this.DrawRegion.Height));
            if (!bRet)
            {
                System.Windows.MessageBox.Show(" No Device！", "CalreLor", MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }
            int width = 135;
            int height = 150;
            int nDrawWidth = (int)this.DrawRegion.Width;
            int nDrawHeight = (int)this.DrawRegion.Height;
            // This is the same centring as the 501F: 45,18 for a 135x150 image in the 225x186
            // region.
            int X = (nDrawWidth - width) >> 1;
            int Y = (nDrawHeight - height) >> 1;
            int ret = ImportDll.PPL401F_SetDisplayedFPImageAt(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE, g_hMainWnd, X, Y, width, height);
            // A failure here uninitialises the device the SDK init call has already started.
            if (ret != 0)
            {
                ImportDll.PPL401F_UnInitialDevice(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE);
                string strInfo = "PPL401F_SetDisplayedFPImageAt(), error = " + ret.ToString();
                System.Windows.MessageBox.Show(strInfo, "CalreLor", MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }
            if (this._StatusCallback == null)
                this._StatusCallback = TelraRixStatusNotify;

            ImportDll.PPL401F_SignatureStatusCallback(m_deviceID, this._StatusCallback);

            if (this._RealDataCallback == null)
                this._RealDataCallback = RealTimeDataCallback;

            ImportDll.PPL401F_RealTimeSignatureDataCallback(m_deviceID, this._RealDataCallback);

            // The 401F control set adds the fingerprint feature and Send Text buttons to the usual
            // controls.
            this.EnableL401FBtn(true);
        }

        /// <summary>
        /// 屏幕初始化按钮
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void L398InitBtn_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            // This dispatches on m_deviceID. An ID with no branch does nothing, but the flag
            // assignment below still runs.
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                InitialL398Device();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE)
            {
                InitialNatureDevice();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                InitialL500Device();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
            {
                InitialL501FDevice();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE)
            {
                InitialW300Device();
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE)
            {
                this.InitialL1000Device();
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE)
            {
                InitialLC700Device();
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE)
            {
                InitialE640Device();
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE)
            {
                InitialL401FDevice();
            }
            // The flag is set whether or not the init succeeded, so the next click on the video
            // toggle turns recording on.
            m_bEnableSaveVideo = true;
        }

        /// <summary>
        /// uninit device
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void L398UnInitBtn_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            // For the PPL398 the LED is switched off before the device is released.
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                ImportDll.PPL398_CloseLed(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE);
                // Each branch releases its model through that model's UnInitialDevice call and
                // then calls, with false, the same Enable* helper that its init used.
                ImportDll.PPL398_UnInitialDevice(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE);
                this.EnableL398Btn(false);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE)
            {
                ImportDll.PPNature_UnInitialDevice(ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE);
                this.EnableBtn(false);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                ImportDll.PPL500_UnInitialDevice(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE);
                this.EnableL398Btn(false);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
            {
                ImportDll.PPL501F_UnInitialDevice(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE);
                this.EnableL501FBtn(false);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE)
            {
                ImportDll.PPW300_UnInitialDevice(ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE);
                this.EnableBtn(false);
            }
            else if(m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE)
            {
                // The L1000's sign window is closed and both references are cleared before the SDK
                // is uninitialised. The next Init then creates a fresh window and handle.
                if (null != this.g_L1000SignWnd)
                {
                    this.g_L1000SignWnd.Close();
                    this.g_L1000SignWnd = null;
                    this.g_hL1000SignWnd = IntPtr.Zero;
                }
                ImportDll.PPL1000_UnInitialDevice(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE);
                this.EnableL1000Btn(false);
                // This restores the background captured in Window_Loaded, replacing the white fill
                // or the preview image left by a save.
                this.DrawRegion.Background = m_brushOriginalDrawRegionBackground;
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE)
            {
                ImportDll.PPLC700_UnInitialDevice(ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE);
                this.EnableBtn(false);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE)
            {
                ImportDll.PPE640_UnInitialDevice(ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE);
                this.EnableBtn(false);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE)
            {
                ImportDll.PPL401F_UnInitialDevice(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE);
                this.EnableL401FBtn(false);
            }

            // This makes the next Enable click start from the "enable video" branch, and init sets
            // it back to true.
            m_bEnableSaveVideo = false;
            // The status line is cleared for every model, including when no branch matched.
            textL398Status.Text = "";
        }
        #endregion

        #region Get Device Information
        /// <summary>
        /// This queries one property of the Nature pad, chosen by the info combo, and writes one
        /// formatted line to the status box. Each of the other Get*DeviceInfo methods follows the
        /// same layout with its own model's entry points.
        /// </summary>
        private void GetNatureDeviceInfo()
        {
            // The info combo is zero-based, but the SDK query codes start at 1. This gives codes 1
            // to 7: connection, X range, Y range, pressure, vendor, name and version.
            int index = combL398DevInfo.SelectedIndex + 1;
            switch(index)
            {
                case ImportDll.HW_GET_STATUS:
                    {
                        IntPtr ret;
                        // Scalar queries return their value through an IntPtr out parameter, and
                        // only its 32-bit value is used.
                        ImportDll.PPNature_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE, index, out ret);
                        // The connection query reports success as 0.
                        if (ret.ToInt32() == 0) 
                        {
                            textL398Status.Text = "Device Connection : Successful";
                        }
                        else
                        {
                            textL398Status.Text = "Device Connection : Failed";
                        }
                    }
                    break;
                case ImportDll.HW_GET_AXIS_X:
                    {
                        ImportDll.tagPPAXIS xAxis;
                        // Axis queries fill a tagPPAXIS instead, and its axMin and axMax fields
                        // give the range shown, for example "Device X Range : 0 - 4095" for a 0 to
                        // 4095 axis.
                        ImportDll.PPNature_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE, index, out xAxis);
                        StringBuilder xRange = new StringBuilder();
                        xRange.AppendFormat("Device X Range : {0} - {1}", xAxis.axMin, xAxis.axMax);
                        textL398Status.Text = xRange.ToString();
                    }
                    break;
                case ImportDll.HW_GET_AXIS_Y:
                    {
                        ImportDll.tagPPAXIS yAxis;
                        ImportDll.PPNature_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE, index, out yAxis);
                        StringBuilder yRange = new StringBuilder();
                        yRange.AppendFormat("Device Y Range : {0} - {1}", yAxis.axMin, yAxis.axMax);
                        textL398Status.Text = yRange.ToString();
                    }
                    break;
                case ImportDll.HW_GET_PRESSURE:
                    {
                        IntPtr maxPressure;
                        ImportDll.PPNature_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE, index, out maxPressure);
                        StringBuilder pressure = new StringBuilder();
                        // The SDK returns only the maximum pressure, so the lower bound is shown
                        // as 0.
                        pressure.AppendFormat("Device Pressure Range : {0} - {1}", 0, maxPressure.ToInt32());
                        textL398Status.Text = pressure.ToString();
                    }
                    break;
                case ImportDll.HW_GET_VENDOR:
                    {
                        // The string buffer is given a capacity of MAX_PATH (260) characters for
                        // the SDK to fill.
                        StringBuilder vendor = new StringBuilder(MAX_PATH);
                        // The SDK writes the vendor text into the builder's buffer, which is then
                        // read back as a managed string.
                        ImportDll.PPNature_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE, index, vendor);
                        textL398Status.Text = "Device Vendor : " + vendor.ToString();
                    }
                    break;
                case ImportDll.HW_GET_PRODUCT:
                    {
                        StringBuilder name = new StringBuilder(MAX_PATH);
                        ImportDll.PPNature_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE, index, name);
                        textL398Status.Text = "Device Name : " + name.ToString();
                    }
                    break;
                case ImportDll.HW_GET_DRV_VER:
                    {
                        IntPtr ver;
                        ImportDll.PPNature_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE, index, out ver);
                        StringBuilder version = new StringBuilder();
                        int num = ver.ToInt32();
                        // Each half is narrowed to a byte before formatting, so only the low 8
                        // bits of each part appear.
                        version.AppendFormat("{1}.{0}", (byte)((num >> 0) & 0xffff), (byte)((num >> 16) & 0xffff));
                        textL398Status.Text = version.ToString();
                    }
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// 获取L398设备信息
        /// </summary>
        private void GetL398DeviceInfo()
        {
            // This uses the same query codes as GetNatureDeviceInfo, answered by the PPL398 entry
            // points.
            int index = combL398DevInfo.SelectedIndex + 1;
            switch (index)
            {
                case ImportDll.HW_GET_STATUS:
                    {
                        IntPtr ret;
                        ImportDll.PPL398_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE, index, out ret);
                        if (ret.ToInt32() == 0) 
                        {
                            textL398Status.Text = "Device Connection : Successful";
                        }
                        else
                        {
                            textL398Status.Text = "Device Connection : Failed";
                        }
                    }
                    break;
                case ImportDll.HW_GET_AXIS_X:
                    {
                        ImportDll.tagPPAXIS xAxis;
                        ImportDll.PPL398_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE, index, out xAxis);
                        StringBuilder xRange = new StringBuilder();
                        xRange.AppendFormat("Device X Range : {0} - {1}", xAxis.axMin, xAxis.axMax);
                        textL398Status.Text = xRange.ToString();
                    }
                    break;
                case ImportDll.HW_GET_AXIS_Y:
                    {
                        ImportDll.tagPPAXIS yAxis;
                        ImportDll.PPL398_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE, index, out yAxis);
                        StringBuilder yRange = new StringBuilder();
                        yRange.AppendFormat("Device Y Range : {0} - {1}", yAxis.axMin, yAxis.axMax);
                        textL398Status.Text = yRange.ToString();
                    }
                    break;
                case ImportDll.HW_GET_PRESSURE:
                    {
                        IntPtr maxPressure;
                        ImportDll.PPL398_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE, index, out maxPressure);
                        StringBuilder pressure = new StringBuilder();
                        pressure.AppendFormat("Device Pressure Range : {0} - {1}", 0, maxPressure.ToInt32());
                        textL398Status.Text = pressure.ToString();
                    }
                    break;
                case ImportDll.HW_GET_VENDOR:
                    {
                        StringBuilder vendor = new StringBuilder(MAX_PATH);
                        ImportDll.PPL398_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE, index, vendor);
                        textL398Status.Text = "Device Vendor : " + vendor.ToString();
                    }
                    break;
                case ImportDll.HW_GET_PRODUCT:
                    {
                        StringBuilder name = new StringBuilder(MAX_PATH);
                        ImportDll.PPL398_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE, index, name);
                        textL398Status.Text = "Device Name : " + name.ToString();
                    }
                    break;
                case ImportDll.HW_GET_DRV_VER:
                    {
                        IntPtr ver;
                        ImportDll.PPL398_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE, index, out ver);
                        StringBuilder version = new StringBuilder();
                        int num = ver.ToInt32(); ;
                        // The version word holds the major part in the high 16 bits and the minor
                        // part in the low 16 bits. For example, 0x00020005 is shown as "2.5".
                        version.AppendFormat("{1}.{0}", num & 0xffff, (num >> 16) & 0xffff);
                        textL398Status.Text = version.ToString();
                    }
                    break;
                default:
                    break;
            }

        }

        /// <summary>
        /// 获取５００的设备信息
        /// </summary>
        private void GetL500DeviceInfo()
        {
            // This is the PPL500 copy of the query layout. The version uses the same
            // high-word.low-word format, so 0x00010003 reads as "1.3".
            int index = combL398DevInfo.SelectedIndex + 1;
            switch (index)
            {
                case ImportDll.HW_GET_STATUS:
                    {
                        IntPtr ret;
                        ImportDll.PPL500_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE, index, out ret);
                        if (ret.ToInt32() == 0) 
                        {
                            textL398Status.Text = "Device Connection : Successful";
                        }
                        else
                        {
                            textL398Status.Text = "Device Connection : Failed";
                        }
                    }
                    break;
                case ImportDll.HW_GET_AXIS_X:
                    {
                        ImportDll.tagPPAXIS xAxis;
                        ImportDll.PPL500_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE, index, out xAxis);
                        StringBuilder xRange = new StringBuilder();
                        xRange.AppendFormat("Device X Range : {0} - {1}", xAxis.axMin, xAxis.axMax);
                        textL398Status.Text = xRange.ToString();
                    }
                    break;
                case ImportDll.HW_GET_AXIS_Y:
                    {
                        ImportDll.tagPPAXIS yAxis;
                        ImportDll.PPL500_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE, index, out yAxis);
                        StringBuilder yRange = new StringBuilder();
                        yRange.AppendFormat("Device Y Range : {0} - {1}", yAxis.axMin, yAxis.axMax);
                        textL398Status.Text = yRange.ToString();
                    }
                    break;
                case ImportDll.HW_GET_PRESSURE:
                    {
                        IntPtr maxPressure;
                        ImportDll.PPL500_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE, index, out maxPressure);
                        StringBuilder pressure = new StringBuilder();
                        pressure.AppendFormat("Device Pressure Range : {0} - {1}", 0, maxPressure.ToInt32());
                        textL398Status.Text = pressure.ToString();
                    }
                    break;
                case ImportDll.HW_GET_VENDOR:
                    {
                        StringBuilder vendor = new StringBuilder(MAX_PATH);
                        ImportDll.PPL500_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE, index, vendor);
                        textL398Status.Text = "Device Vendor : " + vendor.ToString();
                    }
                    break;
                case ImportDll.HW_GET_PRODUCT:
                    {
                        StringBuilder name = new StringBuilder(MAX_PATH);
                        ImportDll.PPL500_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE, index, name);
                        textL398Status.Text = "Device Name : " + name.ToString();
                    }
                    break;
                case ImportDll.HW_GET_DRV_VER:
                    {
                        IntPtr ver;
                        ImportDll.PPL500_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE, index, out ver);
                        StringBuilder version = new StringBuilder();
                        int num = ver.ToInt32(); ;
                        version.AppendFormat("{1}.{0}", num & 0xffff, (num >> 16) & 0xffff);
                        textL398Status.Text = version.ToString();
                    }
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// 获取501F的设备信息
        /// </summary>
        private void GetL501FDeviceInfo()
        {
             // This is the PPL501F copy of the query layout. As with the other models, the
             // connection check reports success only when the value is 0.
             int index = combL398DevInfo.SelectedIndex + 1;
            switch (index)
            {
                case ImportDll.HW_GET_STATUS:
                    {
                        IntPtr ret;
                        ImportDll.PPL501F_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE, index, out ret);
                        if (ret.ToInt32() == 0) 
                        {
                            textL398Status.Text = "Device Connection : Successful";
                        }
                        else
                        {
                            textL398Status.Text = "Device Connection : Failed";
                        }
                    }
                    break;
                case ImportDll.HW_GET_AXIS_X:
                    {
                        ImportDll.tagPPAXIS xAxis;
                        ImportDll.PPL501F_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE, index, out xAxis);
                        StringBuilder xRange = new StringBuilder();
                        xRange.AppendFormat("Device X Range : {0} - {1}", xAxis.axMin, xAxis.axMax);
                        textL398Status.Text = xRange.ToString();
                    }
                    break;
                case ImportDll.HW_GET_AXIS_Y:
                    {
                        ImportDll.tagPPAXIS yAxis;
                        ImportDll.PPL501F_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE, index, out yAxis);
                        StringBuilder yRange = new StringBuilder();
                        yRange.AppendFormat("Device Y Range : {0} - {1}", yAxis.axMin, yAxis.axMax);
                        textL398Status.Text = yRange.ToString();
                    }
                    break;
                case ImportDll.HW_GET_PRESSURE:
                    {
                        IntPtr maxPressure;
                        ImportDll.PPL501F_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE, index, out maxPressure);
                        StringBuilder pressure = new StringBuilder();
                        pressure.AppendFormat("Device Pressure Range : {0} - {1}", 0, maxPressure.ToInt32());
                        textL398Status.Text = pressure.ToString();
                    }
                    break;
                case ImportDll.HW_GET_VENDOR:
                    {
                        StringBuilder vendor = new StringBuilder(MAX_PATH);
                        ImportDll.PPL501F_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE, index, vendor);
                        textL398Status.Text = "Device Vendor : " + vendor.ToString();
                    }
                    break;
                case ImportDll.HW_GET_PRODUCT:
                    {
                        StringBuilder name = new StringBuilder(MAX_PATH);
                        ImportDll.PPL501F_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE, index, name);
                        textL398Status.Text = "Device Name : " + name.ToString();
                    }
                    break;
                case ImportDll.HW_GET_DRV_VER:
                    {
                        IntPtr ver;
                        ImportDll.PPL501F_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE, index, out ver);
                        StringBuilder version = new StringBuilder();
                        int num = ver.ToInt32(); ;
                        version.AppendFormat("{1}.{0}", num & 0xffff, (num >> 16) & 0xffff);
                        textL398Status.Text = version.ToString();
                    }
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// 获取W300的设备信息
        /// </summary>
        private void GetW300DeviceInfo()
        {
            // This is the PPW300 version of the query switch, and each case writes exactly one
            // status line.
            int index = combL398DevInfo.SelectedIndex + 1;
            switch (index)
            {
                case ImportDll.HW_GET_STATUS:
                    {
                        IntPtr ret;
                        ImportDll.PPW300_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE, index, out ret);
                        if (ret.ToInt32() == 0) 
                        {
                            textL398Status.Text = "Device Connection : Successful";
                        }
                        else
                        {
                            textL398Status.Text = "Device Connection : Failed";
                        }
                    }
                    break;
                case ImportDll.HW_GET_AXIS_X:
                    {
                        ImportDll.tagPPAXIS xAxis;
                        ImportDll.PPW300_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE, index, out xAxis);
                        StringBuilder xRange = new StringBuilder();
                        xRange.AppendFormat("Device X Range : {0} - {1}", xAxis.axMin, xAxis.axMax);
                        textL398Status.Text = xRange.ToString();
                    }
                    break;
                case ImportDll.HW_GET_AXIS_Y:
                    {
                        ImportDll.tagPPAXIS yAxis;
                        ImportDll.PPW300_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE, index, out yAxis);
                        StringBuilder yRange = new StringBuilder();
                        yRange.AppendFormat("Device Y Range : {0} - {1}", yAxis.axMin, yAxis.axMax);
                        textL398Status.Text = yRange.ToString();
                    }
                    break;
                case ImportDll.HW_GET_PRESSURE:
                    {
                        IntPtr maxPressure;
                        ImportDll.PPW300_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE, index, out maxPressure);
                        StringBuilder pressure = new StringBuilder();
                        pressure.AppendFormat("Device Pressure Range : {0} - {1}", 0, maxPressure.ToInt32());
                        textL398Status.Text = pressure.ToString();
                    }
                    break;
                case ImportDll.HW_GET_VENDOR:
                    {
                        StringBuilder vendor = new StringBuilder(MAX_PATH);
                        ImportDll.PPW300_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE, index, vendor);
                        textL398Status.Text = "Device Vendor : " + vendor.ToString();
                    }
                    break;
                case ImportDll.HW_GET_PRODUCT:
                    {
                        StringBuilder name = new StringBuilder(MAX_PATH);
                        ImportDll.PPW300_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE, index, name);
                        textL398Status.Text = "Device Name : " + name.ToString();
                    }
                    break;
                case ImportDll.HW_GET_DRV_VER:
                    {
                        IntPtr ver;
                        ImportDll.PPW300_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE, index, out ver);
                        StringBuilder version = new StringBuilder();
                        int num = ver.ToInt32(); ;
                        version.AppendFormat("{1}.{0}", num & 0xffff, (num >> 16) & 0xffff);
                        textL398Status.Text = version.ToString();
                    }
                    break;
                default:
                    break;
            }
        }
        
        /// <summary>
        /// 获取L1000设备信息
        /// </summary>
        private void GetL1000DeviceInfo()
        {
            // This is the PPL1000 version of the query switch, formatting each result the same way
            // as the other models.
            int index = combL398DevInfo.SelectedIndex + 1;
            switch (index)
            {
                case ImportDll.HW_GET_STATUS:
                    {
                        IntPtr ret;
                        ImportDll.PPL1000_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, index, out ret);
                        if (ret.ToInt32() == 0)
                        {
                            textL398Status.Text = "Device Connection : Successful";
                        }
                        else
                        {
                            textL398Status.Text = "Device Connection : Failed";
                        }
                    }
                    break;
                case ImportDll.HW_GET_AXIS_X:
                    {
                        ImportDll.tagPPAXIS xAxis;
                        ImportDll.PPL1000_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, index, out xAxis);
                        StringBuilder xRange = new StringBuilder();
                        xRange.AppendFormat("Device X Range : {0} - {1}", xAxis.axMin, xAxis.axMax);
                        textL398Status.Text = xRange.ToString();
                    }
                    break;
                case ImportDll.HW_GET_AXIS_Y:
                    {
                        ImportDll.tagPPAXIS yAxis;
                        ImportDll.PPL1000_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, index, out yAxis);
                        StringBuilder yRange = new StringBuilder();
                        yRange.AppendFormat("Device Y Range : {0} - {1}", yAxis.axMin, yAxis.axMax);
                        textL398Status.Text = yRange.ToString();
                    }
                    break;
                case ImportDll.HW_GET_PRESSURE:
                    {
                        IntPtr maxPressure;
                        ImportDll.PPL1000_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, index, out maxPressure);
                        StringBuilder pressure = new StringBuilder();
                        pressure.AppendFormat("Device Pressure Range : {0} - {1}", 0, maxPressure.ToInt32());
                        textL398Status.Text = pressure.ToString();
                    }
                    break;
                case ImportDll.HW_GET_VENDOR:
                    {
                        StringBuilder vendor = new StringBuilder(MAX_PATH);
                        ImportDll.PPL1000_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, index, vendor);
                        textL398Status.Text = "Device Vendor : " + vendor.ToString();
                    }
                    break;
                case ImportDll.HW_GET_PRODUCT:
                    {
                        StringBuilder name = new StringBuilder(MAX_PATH);
                        ImportDll.PPL1000_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, index, name);
                        textL398Status.Text = "Device Name : " + name.ToString();
                    }
                    break;
                case ImportDll.HW_GET_DRV_VER:
                    {
                        IntPtr ver;
                        ImportDll.PPL1000_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, index, out ver);
                        StringBuilder version = new StringBuilder();
                        int num = ver.ToInt32(); ;
                        version.AppendFormat("{1}.{0}", num & 0xffff, (num >> 16) & 0xffff);
                        textL398Status.Text = version.ToString();
                    }
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// This is the PPLC700 version of the query switch. The pressure line always starts at 0
        /// because only the maximum is returned.
        /// </summary>
        private void GetLC700DeviceInfo()
        {
            int index = combL398DevInfo.SelectedIndex + 1;
            switch (index)
            {
                case ImportDll.HW_GET_STATUS:
                    {
                        IntPtr ret;
                        ImportDll.PPLC700_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE, index, out ret);
                        if (ret.ToInt32() == 0)
                        {
                            textL398Status.Text = "Device Connection : Successful";
                        }
                        else
                        {
                            textL398Status.Text = "Device Connection : Failed";
                        }
                    }
                    break;
                case ImportDll.HW_GET_AXIS_X:
                    {
                        ImportDll.tagPPAXIS xAxis;
                        ImportDll.PPLC700_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE, index, out xAxis);
                        StringBuilder xRange = new StringBuilder();
                        xRange.AppendFormat("Device X Range : {0} - {1}", xAxis.axMin, xAxis.axMax);
                        textL398Status.Text = xRange.ToString();
                    }
                    break;
                case ImportDll.HW_GET_AXIS_Y:
                    {
                        ImportDll.tagPPAXIS yAxis;
                        ImportDll.PPLC700_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE, index, out yAxis);
                        StringBuilder yRange = new StringBuilder();
                        yRange.AppendFormat("Device Y Range : {0} - {1}", yAxis.axMin, yAxis.axMax);
                        textL398Status.Text = yRange.ToString();
                    }
                    break;
                case ImportDll.HW_GET_PRESSURE:
                    {
                        IntPtr maxPressure;
                        ImportDll.PPLC700_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE, index, out maxPressure);
                        StringBuilder pressure = new StringBuilder();
                        pressure.AppendFormat("Device Pressure Range : {0} - {1}", 0, maxPressure.ToInt32());
                        textL398Status.Text = pressure.ToString();
                    }
                    break;
                case ImportDll.HW_GET_VENDOR:
                    {
                        StringBuilder vendor = new StringBuilder(MAX_PATH);
                        ImportDll.PPLC700_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE, index, vendor);
                        textL398Status.Text = "Device Vendor : " + vendor.ToString();
                    }
                    break;
                case ImportDll.HW_GET_PRODUCT:
                    {
                        StringBuilder name = new StringBuilder(MAX_PATH);
                        ImportDll.PPLC700_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE, index, name);
                        textL398Status.Text = "Device Name : " + name.ToString();
                    }
                    break;
                case ImportDll.HW_GET_DRV_VER:
                    {
                        IntPtr ver;
                        ImportDll.PPLC700_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE, index, out ver);
                        StringBuilder version = new StringBuilder();
                        int num = ver.ToInt32(); ;
                        version.AppendFormat("{1}.{0}", num & 0xffff, (num >> 16) & 0xffff);
                        textL398Status.Text = version.ToString();
                    }
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// This is the PPE640 version of the query switch. A version word of 0x00030010 prints as
        /// "3.16", because both halves are shown in decimal.
        /// </summary>
        private void GetE640DeviceInfo()
        {
            int index = combL398DevInfo.SelectedIndex + 1;
            switch (index)
            {
                case ImportDll.HW_GET_STATUS:
                    {
                        IntPtr ret;
                        ImportDll.PPE640_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE, index, out ret);
                        if (ret.ToInt32() == 0) 
                        {
                            textL398Status.Text = "Device Connection : Successful";
                        }
                        else
                        {
                            textL398Status.Text = "Device Connection : Failed";
                        }
                    }
                    break;
                case ImportDll.HW_GET_AXIS_X:
                    {
                        ImportDll.tagPPAXIS xAxis;
                        ImportDll.PPE640_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE, index, out xAxis);
                        StringBuilder xRange = new StringBuilder();
                        xRange.AppendFormat("Device X Range : {0} - {1}", xAxis.axMin, xAxis.axMax);
                        textL398Status.Text = xRange.ToString();
                    }
                    break;
                case ImportDll.HW_GET_AXIS_Y:
                    {
                        ImportDll.tagPPAXIS yAxis;
                        ImportDll.PPE640_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE, index, out yAxis);
                        StringBuilder yRange = new StringBuilder();
                        yRange.AppendFormat("Device Y Range : {0} - {1}", yAxis.axMin, yAxis.axMax);
                        textL398Status.Text = yRange.ToString();
                    }
                    break;
                case ImportDll.HW_GET_PRESSURE:
                    {
                        IntPtr maxPressure;
                        ImportDll.PPE640_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE, index, out maxPressure);
                        StringBuilder pressure = new StringBuilder();
                        pressure.AppendFormat("Device Pressure Range : {0} - {1}", 0, maxPressure.ToInt32());
                        textL398Status.Text = pressure.ToString();
                    }
                    break;
                case ImportDll.HW_GET_VENDOR:
                    {
                        StringBuilder vendor = new StringBuilder(MAX_PATH);
                        ImportDll.PPE640_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE, index, vendor);
                        textL398Status.Text = "Device Vendor : " + vendor.ToString();
                    }
                    break;
                case ImportDll.HW_GET_PRODUCT:
                    {
                        StringBuilder name = new StringBuilder(MAX_PATH);
                        ImportDll.PPE640_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE, index, name);
                        textL398Status.Text = "Device Name : " + name.ToString();
                    }
                    break;
                case ImportDll.HW_GET_DRV_VER:
                    {
                        IntPtr ver;
                        ImportDll.PPE640_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE, index, out ver);
                        StringBuilder version = new StringBuilder();
                        int num = ver.ToInt32(); ;
                        version.AppendFormat("{1}.{0}", num & 0xffff, (num >> 16) & 0xffff);
                        textL398Status.Text = version.ToString();
                    }
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// This is the PPL401F version of the query switch, with the same seven cases.
        /// </summary>
        private void GetL401FDeviceInfo()
        {
            int index = combL398DevInfo.SelectedIndex + 1;
            switch (index)
            {
                case ImportDll.HW_GET_STATUS:
                    {
                        IntPtr ret;
                        ImportDll.PPL401F_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE, index, out ret);
                        if (ret.ToInt32() == 0) 
                        {
                            textL398Status.Text = "Device Connection : Successful";
                        }
                        else
                        {
                            textL398Status.Text = "Device Connection : Failed";
                        }
                    }
                    break;
                case ImportDll.HW_GET_AXIS_X:
                    {
                        ImportDll.tagPPAXIS xAxis;
                        ImportDll.PPL401F_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE, index, out xAxis);
                        StringBuilder xRange = new StringBuilder();
                        xRange.AppendFormat("Device X Range : {0} - {1}", xAxis.axMin, xAxis.axMax);
                        textL398Status.Text = xRange.ToString();
                    }
                    break;
                case ImportDll.HW_GET_AXIS_Y:
                    {
                        ImportDll.tagPPAXIS yAxis;
                        ImportDll.PPL401F_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE, index, out yAxis);
                        StringBuilder yRange = new StringBuilder();
                        yRange.AppendFormat("Device Y Range : {0} - {1}", yAxis.axMin, yAxis.axMax);
                        textL398Status.Text = yRange.ToString();
                    }
                    break;
                case ImportDll.HW_GET_PRESSURE:
                    {
                        IntPtr maxPressure;
                        ImportDll.PPL401F_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE, index, out maxPressure);
                        StringBuilder pressure = new StringBuilder();
                        pressure.AppendFormat("Device Pressure Range : {0} - {1}", 0, maxPressure.ToInt32());
                        textL398Status.Text = pressure.ToString();
                    }
                    break;
                case ImportDll.HW_GET_VENDOR:
                    {
                        StringBuilder vendor = new StringBuilder(MAX_PATH);
                        ImportDll.PPL401F_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE, index, vendor);
                        textL398Status.Text = "Device Vendor : " + vendor.ToString();
                    }
                    break;
                case ImportDll.HW_GET_PRODUCT:
                    {
                        StringBuilder name = new StringBuilder(MAX_PATH);
                        ImportDll.PPL401F_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE, index, name);
                        textL398Status.Text = "Device Name : " + name.ToString();
                    }
                    break;
                case ImportDll.HW_GET_DRV_VER:
                    {
                        IntPtr ver;
                        ImportDll.PPL401F_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE, index, out ver);
                        StringBuilder version = new StringBuilder();
                        int num = ver.ToInt32(); ;
                        version.AppendFormat("{1}.{0}", num & 0xffff, (num >> 16) & 0xffff);
                        textL398Status.Text = version.ToString();
                    }
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// This routes the info request to the current model's query method. An unknown ID matches
        /// no branch, and the status text is left as it was.
        /// </summary>
        private void GetDevInfL398Btn_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                GetL398DeviceInfo();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE)
            {
                GetNatureDeviceInfo();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                GetL500DeviceInfo();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
            {
                this.GetL501FDeviceInfo();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE)
            {
                this.GetW300DeviceInfo();
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE)
            {
                this.GetL1000DeviceInfo();
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE)
            {
                this.GetLC700DeviceInfo();
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE)
            {
                this.GetE640DeviceInfo();
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE)
            {
                this.GetL401FDeviceInfo();
            }
        }
        #endregion

        #region PAD ID PEN ID Version
        /// <summary>
        /// This reads the hardware pad ID into a 10-character buffer and shows at most
        /// PPL398_SIGN_API_PAD_ID_LENGTH characters of it.
        /// </summary>
        private void PadIDL398Btn_Click(object sender, RoutedEventArgs e)
        {
            // The pad ID buffer is created with a capacity of 10 characters.
            StringBuilder csID = new StringBuilder(10);
            // The buffer is passed to the matching model's GetHWPadID call, which writes the ID
            // text into it.
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                ImportDll.PPL398_GetHWPadID(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE, csID);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                ImportDll.PPL500_GetHWPadID(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE, csID);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
            {
                ImportDll.PPL501F_GetHWPadID(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE, csID);
            }else if(m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE)
            {
                ImportDll.PPL1000_GetHWPadID(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, csID);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE)
            {
                ImportDll.PPLC700_GetHWPadID(ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE, csID);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE)
            {
                ImportDll.PPE640_GetHWPadID(ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE, csID);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE)
            {
                ImportDll.PPL401F_GetHWPadID(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE, csID);
            }

            // At most 10 characters are shown. For the models without a branch above, the builder
            // stays empty and so does the status.
            this.textL398Status.Text = csID.ToString(0, Math.Min(ImportDll.PPL398_SIGN_API_PAD_ID_LENGTH, csID.Length));
        }

        /// <summary>
        /// This reads the pen ID for the four models that support it: PPL398, PPL500, PPL501F and
        /// PPL401F. Any other model shows an empty line.
        /// </summary>
        private void PenIDL398Btn_Click(object sender, RoutedEventArgs e)
        {
            uint idLen = 0;
            // The pen ID text buffer holds 32 characters, and the same size is passed to the SDK.
            // The length returned through idLen is not displayed.
            StringBuilder penId = new StringBuilder(ImportDll.PPL398_SIGN_API_ID_BUFFER_LENGTH);
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                ImportDll.PPL398_GetHWPenID(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE, penId, ImportDll.PPL398_SIGN_API_ID_BUFFER_LENGTH, ref idLen);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                ImportDll.PPL500_GetHWPenID(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE, penId, ImportDll.PPL398_SIGN_API_ID_BUFFER_LENGTH, ref idLen);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
            {
                ImportDll.PPL501F_GetHWPenID(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE, penId, ImportDll.PPL398_SIGN_API_ID_BUFFER_LENGTH, ref idLen);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE)
            {
                ImportDll.PPL401F_GetHWPenID(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE, penId, ImportDll.PPL398_SIGN_API_ID_BUFFER_LENGTH, ref idLen);
            }

            this.textL398Status.Text = penId.ToString();
        }

        /// <summary>
        /// This shows the hardware version string for the same four models. The builder is created
        /// with its default capacity, and any other model shows an empty line.
        /// </summary>
        private void VersionL398Btn_Click(object sender, RoutedEventArgs e)
        {
            StringBuilder csVersion = new StringBuilder();
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                ImportDll.PPL398_GetHWVersionID(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE, csVersion);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                ImportDll.PPL500_GetHWVersionID(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE, csVersion);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
            {
                ImportDll.PPL501F_GetHWVersionID(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE, csVersion);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE)
            {
                ImportDll.PPL401F_GetHWVersionID(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE, csVersion);
            }

            this.textL398Status.Text = csVersion.ToString();
        }

        private void ShowVerL398Btn_Click(object sender, RoutedEventArgs e)
        {
            // The flag toggles on every click and is sent to the SDK as 1 or 0. Only the PPL398
            // and PPL500 act on it, but the status line flips for every model.
            this.m_bShow = !this.m_bShow;
            int iShow = Convert.ToInt32(m_bShow);
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                ImportDll.PPL398_DisplayHWVersion(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE, iShow);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                ImportDll.PPL500_DisplayHWVersion(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE, iShow);
            }

            // The text shows the new flag value, for example "Show Version True" after the first
            // click and "Show Version False" after the second.
            this.textL398Status.Text = "Show Version " + this.m_bShow.ToString();
        }
        #endregion

        #region control the led
        /// <summary>
        /// This switches the pad LED on for the PPL398 or PPL500 and shows the raw return code.
        /// </summary>
        private void OpenLedL398Btn_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            // Models without an LED call leave ret at 0, so the status shows 0.
            int ret = 0;
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                ret = ImportDll.PPL398_OpenLed(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                ret = ImportDll.PPL500_OpenLed(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE);
            }
            this.textL398Status.Text = ret.ToString();
        }

        /// <summary>
        /// This mirrors OpenLedL398Btn_Click. L398UnInitBtn_Click also calls PPL398_CloseLed before
        /// releasing that model.
        /// </summary>
        private void CloseLEDL398Btn_Click(object sender, RoutedEventArgs e)
        {
            int ret = 0;
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                ret = ImportDll.PPL398_CloseLed(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                ret = ImportDll.PPL500_CloseLed(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE);
            }

            this.textL398Status.Text = ret.ToString();
        }
        #endregion

        #region capture and dispaly point
        /// <summary>
        /// This asks the current model for its total packet count, shows it, and refills the point
        /// combo with one entry per packet.
        /// </summary>
        private void GetSizeL398Btn_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            // Models without a branch leave length at 0, so the status shows 0 and the combo is
            // emptied.
            int length = 0;
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                length = ImportDll.PPL398_GetTotalPacketsNumber(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE)
            {
                length = ImportDll.PPNature_GetTotalPacketsNumber(ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                length = ImportDll.PPL500_GetTotalPacketsNumber(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
            {
                length = ImportDll.PPL501F_GetTotalPacketsNumber(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE)
            {
                length = ImportDll.PPW300_GetTotalPacketsNumber(ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE)
            {
                length = ImportDll.PPL1000_GetTotalPacketsNumber(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE)
            {
                length = ImportDll.PPLC700_GetTotalPacketsNumber(ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE)
            {
                length = ImportDll.PPE640_GetTotalPacketsNumber(ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE)
            {
                length = ImportDll.PPL401F_GetTotalPacketsNumber(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE);
            }

            this.textL398Status.Text = length.ToString();

            // Each packet index is listed as a float. The Point button then uses SelectedIndex,
            // not the item value.
            combL398GetPoint.Items.Clear();
            // For a length of 3 the combo holds 0, 1 and 2, matching the packet indices that
            // GetPointL398Btn_Click later requests.
            for (int i = 0; i < length; i++)
            {
                combL398GetPoint.Items.Add(Convert.ToSingle(i));
            }
            combL398GetPoint.SelectedIndex = 0;
        }


        private void GetPointL398Btn_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            int packetIndex;
            // The packet list is empty until Size has been pressed.
            if (combL398GetPoint.Items.Count <= 0)
            {
                return;
            }

            // The combo index, not the float shown in it, is the packet index sent to the SDK.
            packetIndex = combL398GetPoint.SelectedIndex;

            // With nothing selected, SelectedIndex is -1, so this falls back to the first packet.
            if (packetIndex < 0) packetIndex = 0;

            ImportDll.tagPACKETS packet;
            // A fresh struct is used on every click, and only btn is set before the call.
            packet = new ImportDll.tagPACKETS();
            // btn carries the requested packet index into getPackets, and the call fills in X, Y,
            // pressure and the stroke-end flag.
            packet.btn = packetIndex;
            int ret = 0;
            // This stays zero for a model with no branch. Marshal.PtrToStringAnsi then returns
            // null, and the free step at the end is skipped.
            IntPtr csTime = IntPtr.Zero;

            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                ret = ImportDll.PPL398_getPackets(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE, ref packet);
                csTime = ImportDll.PPL398_GetInkPointTime(m_deviceID, combL398GetPoint.SelectedIndex);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE)
            {
                ret = ImportDll.PPNature_getPackets(ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE, ref packet);
                csTime = ImportDll.PPNature_GetInkPointTime(m_deviceID, combL398GetPoint.SelectedIndex);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                ret = ImportDll.PPL500_getPackets(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE, ref packet);
                csTime = ImportDll.PPL500_GetInkPointTime(m_deviceID, combL398GetPoint.SelectedIndex);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
            {
                ret = ImportDll.PPL501F_getPackets(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE, ref packet);
                csTime = ImportDll.PPL501F_GetInkPointTime(m_deviceID, combL398GetPoint.SelectedIndex);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE)
            {
                ret = ImportDll.PPW300_getPackets(ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE, ref packet);
                csTime = ImportDll.PPW300_GetInkPointTime(m_deviceID, combL398GetPoint.SelectedIndex);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE)
            {
                ret = ImportDll.PPL1000_getPackets(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, ref packet);
                csTime = ImportDll.PPL1000_GetInkPointTime(m_deviceID, combL398GetPoint.SelectedIndex);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE)
            {
                ret = ImportDll.PPLC700_getPackets(ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE, ref packet);
                csTime = ImportDll.PPLC700_GetInkPointTime(m_deviceID, combL398GetPoint.SelectedIndex);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE)
            {
                ret = ImportDll.PPE640_getPackets(ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE, ref packet);
                csTime = ImportDll.PPE640_GetInkPointTime(m_deviceID, combL398GetPoint.SelectedIndex);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE)
            {
                ret = ImportDll.PPL401F_getPackets(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE, ref packet);
                csTime = ImportDll.PPL401F_GetInkPointTime(m_deviceID, combL398GetPoint.SelectedIndex);
            }

            StringBuilder point = new StringBuilder();
            // The time string is copied into managed memory before the native buffer is released
            // below. Freeing it first would leave timeText reading freed memory.
            string timeText = Marshal.PtrToStringAnsi(csTime);
            // A non-zero return is shown as a raw code, and the packet fields are not printed.
            if (ret == 0)
            {
                // bStrokeEnd is printed as 1 or 0 so that the whole line stays numeric.
                point.AppendFormat("index={0},X={1},Y={2},pressure={3}, time = {4},End={5}", packet.btn, packet.X, packet.Y, packet.Press, timeText, packet.bStrokeEnd ? 1 : 0);
            }
            else
            {
                point.AppendFormat("code: {0} ", ret);
            }

            // The status line shows either the formatted packet or "code: " followed by the SDK's
            // non-zero return.
            this.textL398Status.Text = point.ToString();
            // The time string was allocated by the SDK. It must be returned through the same
            // model's Free call, and only when non-null.
            if(csTime != IntPtr.Zero)
            {
                if(m_deviceID == ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE)
                {
                    ImportDll.PPNature_FreeInkPointTime(m_deviceID, csTime);
                }
                else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
                {
                    ImportDll.PPL398_FreeInkPointTime(m_deviceID, csTime);
                }
                else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
                {
                    ImportDll.PPL500_FreeInkPointTime(m_deviceID, csTime);
                }
                else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
                {
                    ImportDll.PPL501F_FreeInkPointTime(m_deviceID, csTime);
                }
                else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE)
                {
                    ImportDll.PPW300_FreeInkPointTime(m_deviceID, csTime);
                }
                else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE)
                {
                    ImportDll.PPL1000_FreeInkPointTime(m_deviceID, csTime);
                }
                else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE)
                {
                    ImportDll.PPLC700_FreeInkPointTime(m_deviceID, csTime);
                }
                else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE)
                {
                    ImportDll.PPE640_FreeInkPointTime(m_deviceID, csTime);
                }
                else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE)
                {
                    ImportDll.PPL401F_FreeInkPointTime(m_deviceID, csTime);
                }
            }
        }
        #endregion

        #region save image
        /// <summary>
        /// save drawing image
        /// </summary>
        private void SaveDrawingImage()
        {
            // The combo order BMP, JPG, PNG, GIF, TIFF, PDF, SVG set in the Enable* methods is
            // what these index checks depend on. Reordering the items changes which format is
            // requested.
            uint format = Convert.ToUInt32(combL398Image.SelectedIndex);
            // BMP is the default extension when the index is above 6.
            String extension = ".bmp";
            if (format == 0)
            {
                extension = ".bmp";
            }
            else if (format == 1)
            {
                extension = ".jpg";
            }
            else if (format == 2)
            {
                extension = ".png";
            }
            else if (format == 3)
            {
                extension = ".gif";
            }
            else if (format == 4)
            {
                extension = ".tiff";
            }
            else if (format == 5)
            {
                extension = ".pdf";
            }
            else if (format == 6)
            {
                extension = ".svg";
            }

            // This maps the image combo index to the SDK format code before the common +1 below.
            // Indices 0 to 4 (BMP to TIFF) become codes 1 to 5. PDF (index 5) becomes 7 and SVG
            // (index 6) becomes 8, so code 6 is never produced here.
            if (format >= 5) format++;

            // The file name is built from the current time to the second. Two saves within the
            // same second produce the same path.
            string timeStampedName = System.DateTime.Now.ToString("yyyyMMddHHmmss") + extension;
            // SpecialFolder.Personal is the user's Documents folder. The name is the timestamp
            // followed by the chosen extension.
            string sSaveFileName = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal) + "\\" + timeStampedName;
            // The full path is handed to the SDK as a StringBuilder, which is how every
            // SaveDrawingImage call receives it.
            StringBuilder fileName = new StringBuilder(sSaveFileName);

            // The DPI combo's zero-based index is passed directly to the SDK as the resolution
            // selector, so the item order in the XAML matters.
            int sel = comboBox_dpi.SelectedIndex;

            int ret = 0; //返回结果

            // Every format reaches the SDK one higher than its adjusted index. For example, BMP
            // index 0 is sent as 1, and JPG index 1 is sent as 2.
            format = format + 1; //传参时的值为原值＋1
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                ret = ImportDll.PPL398_SaveDrawingImage(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE, format, fileName, sel);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE)
            {
                ret = ImportDll.PPNature_SaveDrawingImage(ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE, format, fileName, sel);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                ret = ImportDll.PPL500_SaveDrawingImage(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE, format, fileName, sel);

            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
            {
                ret = ImportDll.PPL501F_SaveDrawingImage(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE, format, fileName, sel);

            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE)
            {
                ret = ImportDll.PPW300_SaveDrawingImage(ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE, format, fileName, sel);

            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE)
            {
                // previewPath starts as the path of the saved file and is redirected to a JPG copy
                // for PDF and SVG.
                string previewPath = sSaveFileName;
                // On the L1000, code 7 is PDF. A JPG copy (code 2) is written beside it because
                // the preview below loads the file through BitmapImage, and that class cannot
                // decode PDF or SVG. The PDF itself is still written by the call after this block.
                if (format == 7)//pdf
                {
                    // Only the extension differs between the PDF path and its JPG copy, so both
                    // files land in the same folder with the same timestamp.
                    previewPath = previewPath.Replace(".pdf", ".jpg");
                    StringBuilder tempNameBuilder = new StringBuilder(previewPath);
                    ret = ImportDll.PPL1000_SaveDrawingImage(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, 2, tempNameBuilder, sel);
                    
                }else if (format == 8)
                {
                    // Code 8 is SVG. It gets the same JPG side copy as PDF so the preview has a
                    // raster file to load.
                    previewPath = previewPath.Replace(".svg", ".jpg");
                    StringBuilder tempNameBuilder = new StringBuilder(previewPath);
                    ret = ImportDll.PPL1000_SaveDrawingImage(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, 2, tempNameBuilder, sel);
                }
                // This writes the file in the format the user chose. The return value replaces any
                // result from the JPG side copy, so only this call's result is shown.
                ret = ImportDll.PPL1000_SaveDrawingImage(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, format, fileName, sel);
                // If no file exists at previewPath, for example after a failed save, the status is
                // set here and the method returns without the pause or the preview.
                if (!File.Exists(previewPath))
                {
                    this.textL398Status.Text = sSaveFileName + ", result : " + ret;
                    return;
                }
                ImageBrush imgBrush = new ImageBrush();
                // previewPath points to the JPG copy for PDF and SVG and to the saved file for every
                // other format. The file must already exist on disk when the Uri is loaded.
                imgBrush.ImageSource = new System.Windows.Media.Imaging.BitmapImage(new Uri(previewPath, UriKind.Absolute));
                // Uniform stretch keeps the image's aspect ratio inside the draw region.
                imgBrush.Stretch = Stretch.Uniform;
                // The saved signature is shown in the local draw region because on the L1000 the
                // ink is drawn on the pad's own screen window, not here.
                this.DrawRegion.Background = imgBrush;
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE)
            {
                ret = ImportDll.PPLC700_SaveDrawingImage(ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE, format, fileName, sel);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE)
            {
                ret = ImportDll.PPE640_SaveDrawingImage(ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE, format, fileName, sel);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE)
            {
                ret = ImportDll.PPL401F_SaveDrawingImage(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE, format, fileName, sel);
            }
            
            // This gives the SDK a short pause before the status line reports the path.
            Thread.Sleep(100);
            // Every model ends here with the full path and the raw SDK result, except an L1000
            // save whose preview file was missing.
            this.textL398Status.Text = sSaveFileName + ", result : " + ret;
        }

        private void SaveImageL398Btn_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            // TelraRixStatusNotify also reaches SaveDrawingImage on a sign-OK code, so both paths
            // save with the same combo settings.
            SaveDrawingImage();
            
        }
        #endregion

        #region sign complete process
        /// <summary>
        /// status notify process
        /// </summary>
        /// <param name="nVal"></param>
		public void TelraRixStatusNotify(int nVal)
		{
            // The W300 uses its own status codes: 0 means cancel and 1 to 4 mean pad keys. Its
            // branch returns early, so the shared clearing below never runs for it.
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE)
            {
                switch (nVal)
                {
                    case (int)ImportDll.W300_HOTKEY.W300_CLEAN_KEY_CLICK:  //此时需要清空数据
                        this.textL398Status.Text = "Sign Canceled ! Clearing data, please wait...";
                        // DoEvents lets the status text paint before the blocking clear call.
                        System.Windows.Forms.Application.DoEvents();
                        // The W300 clears through its own entry point here because its branch
                        // returns before the shared clear below.
                        ImportDll.PPW300_Clear(m_deviceID);
                        this.textL398Status.Text = "You may start signing again !";
                        break;
                    case (int)ImportDll.W300_HOTKEY.W300_EXTRA_KEY_CLICK:
                        // The key codes only change the status text. No save or clear happens for
                        // them.
                        this.textL398Status.Text = "Extra Key Clicked !";
                        break;
                    case (int)ImportDll.W300_HOTKEY.W300_LEFT_KEY_CLICK:
                        this.textL398Status.Text = "Left Key Clicked !";
                        break;
                    case (int)ImportDll.W300_HOTKEY.W300_MIDDLE_KEY_CLICK:
                        this.textL398Status.Text = "Middle Key Clicked !";
                        break;
                    case (int)ImportDll.W300_HOTKEY.W300_RIGHT_KEY_CLICK:
                        this.textL398Status.Text = "Right Key Clicked !";
                        break;
                    default:
                        break;
                }
                return;
            }
            else if(2 == nVal)
            {
                // Code 2 (fingerprint captured) is also mirrored to the L1000 sign window's status
                // box when that window exists.
                this.textL398Status.Text = @"FingerPrint Image captured completed.";
                if (null != this.g_L1000SignWnd)
                {
                    // The same text is copied into g_tbStatus on the sign window.
                    this.g_L1000SignWnd.g_tbStatus.Text = this.textL398Status.Text;
                }
            }
            else if (1 == nVal)
            {
                // Code 1 saves the signature with the current image settings and then clears the
                // pad for the next signer.
                this.textL398Status.Text = "Sign OK .";
                SaveDrawingImage();
            }
            else
            {
                // Any code other than 1 or 2 is treated as a cancel.
                this.textL398Status.Text = "Sign Canceled ! Clearing data, please wait...";
            }

            // A fingerprint notification must not clear the pad, because that would discard the
            // signature still in progress.
            if (2 != nVal)
            {
                // The L1000 and Nature have no branch here, so on those models a notification
                // changes only the status text.
                System.Windows.Forms.Application.DoEvents();
                if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
                {
                    ImportDll.PPL398_Clear(m_deviceID);
                }
                else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
                {
                    ImportDll.PPL500_Clear(m_deviceID);
                }
                else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
                {
                    ImportDll.PPL501F_Clear(m_deviceID);
                }
                else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE)
                {
                    ImportDll.PPLC700_Clear(m_deviceID);
                }
                else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE)
                {
                    ImportDll.PPE640_Clear(m_deviceID);
                }
                else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE)
                {

                    ImportDll.PPL401F_Clear(m_deviceID);
                }
            }
            else
            {
                return ;
            }
  
            // This line is reached for every code other than 2 on the non-W300 models, whether or
            // not a clear call ran.
            this.textL398Status.Text = "You may start signing again !";
        }

        /// <summary>
        /// Returns the low 16 bits. For example, 0x00050002 gives 2.
        /// </summary>
        public static UInt16 LOWORD(UInt32 value)
        {
            return (UInt16)(value & 0xffff);
        }
        /// <summary>
        /// Returns the high 16 bits. For example, 0x00050002 gives 5.
        /// </summary>
        public static UInt16 HIWORD(UInt32 value)
        {
            return (UInt16)(value >> 16);
        }
        /// <summary>
        /// This is called by the SDK for every real-time pen sample once it is registered through a
        /// *_RealTimeSignatureDataCallback call during device init. It only formats the sample into
        /// RealTimeDataBlock and keeps no state.
        /// </summary>
        private void RealTimeDataCallback(IntPtr wParam, IntPtr lParam)
        {
            // IntPtr.ToInt32 throws OverflowException in a 64-bit process if the value does not
            // fit in 32 bits. The values here are treated as packed 32-bit words.
            int wValue = wParam.ToInt32();
            int lValue = lParam.ToInt32();
            // The callback packs both coordinates into wParam: the low word is X and the high word
            // is Y, each on a 0 to 65535 scale. Each value is scaled to the draw region in pixels.
            // For example, a low word of 32768 with a region width of 225 gives 32768 / 65535 *
            // 225 ≈ 112.5, which truncates to 112.
            int posX = (int)(MainWindow.LOWORD((UInt32)wValue) / 65535.0 * (int)this.DrawRegion.Width);
            // Y uses the high word of wParam and the region height. A high word of 65535 with a
            // height of 186 maps to 186, the bottom edge.
            int posY = (int)(MainWindow.HIWORD((UInt32)wValue) / 65535.0 * (int)this.DrawRegion.Height);
            // lParam carries pressure in its low word. The high word is a pen flag: any non-zero
            // value means the pen is down, and zero means it is up.
            int pressure = LOWORD((UInt32)lValue);
            bool pen_down = (HIWORD((UInt32)lValue) == 0 ? false : true);
            if (pen_down)
            {
                // For example, a sample at X 112 and Y 93 with pressure 300 and the pen down reads
                // "(112,93,300,pen-down)".
                this.RealTimeDataBlock.Text = "(" + posX + "," + posY + "," + pressure + ",pen-down)";
            }
            else
            {
                this.RealTimeDataBlock.Text = "(" + posX + "," + posY + "," + pressure + ",pen-up)";
            }
        }
        #endregion

        #region Encode and Decode Process
         /// <summary>
        /// encode nature data
        /// </summary>
        private void EncodeNatureData()
        {
            // Convert.ToUInt32 turns the zero-based encode index into the unsigned format that the
            // Nature call takes. The other models take an int.
            uint format = Convert.ToUInt32(combL398Encode.SelectedIndex);
            // Encode formats are one-based in the SDK. Combo index 0 is sent as 1.
            format++; //传参时的值为原值＋1
            // strBuf holds the last encoded buffer allocated by the SDK. It is released before a
            // new encode so that only one live buffer exists, and it is reset to zero so that
            // Decode can tell nothing is pending.
            if (!(strBuf.Equals(IntPtr.Zero)))
            {
                ImportDll.PPNature_PacketsBase64EncodeFree(m_deviceID, strBuf);
                strBuf = IntPtr.Zero;
            }

            // The returned pointer belongs to the SDK. It stays in strBuf until this method frees
            // it on the next Encode or a Decode frees it.
            strBuf = ImportDll.PPNature_PacketsBase64Encode(m_deviceID, format);
            // This copies the native Base64 text into the output box. strBuf stays allocated so
            // that a later Decode can release it.
            this.textBoxfile.Text = Marshal.PtrToStringAnsi(strBuf);
        }

        /// <summary>
        /// encode l398 data
        /// </summary>
        private void EncodeL398Data()
        {
            // This follows the same steps as EncodeNatureData with the PPL398 entry points, and
            // encode index 0 is sent as format 1.
            int format = combL398Encode.SelectedIndex;
            format++; //传参时的值为原值＋1
            if (!(strBuf.Equals(IntPtr.Zero)))
            {
                ImportDll.PPL398_PacketsBase64EncodeFree(m_deviceID, strBuf);
                strBuf = IntPtr.Zero;
            }

            strBuf = ImportDll.PPL398_PacketsBase64Encode(m_deviceID, format);
            this.textBoxfile.Text = Marshal.PtrToStringAnsi(strBuf);
        }

        /// <summary>
        /// encode l500 data
        /// </summary>
        private void EncodeL500Data()
        {
            // This is the PPL500 copy: release any previous buffer, encode, then show the text.
            int format = combL398Encode.SelectedIndex;
            format++; //传参时的值为原值＋1
            if (!(strBuf.Equals(IntPtr.Zero)))
            {
                ImportDll.PPL500_PacketsBase64EncodeFree(m_deviceID, strBuf);
                strBuf = IntPtr.Zero;
            }

            strBuf = ImportDll.PPL500_PacketsBase64Encode(m_deviceID, format);
            this.textBoxfile.Text = Marshal.PtrToStringAnsi(strBuf);
        }

        /// <summary>
        /// encode l501f data
        /// </summary>
        private void EncodeL501FData()
        {
            // This is the PPL501F copy of the encode steps.
            int format = combL398Encode.SelectedIndex;
            format++; //传参时的值为原值＋1
            if (!(strBuf.Equals(IntPtr.Zero)))
            {
                ImportDll.PPL501F_PacketsBase64EncodeFree(m_deviceID, strBuf);
                strBuf = IntPtr.Zero;
            }

            strBuf = ImportDll.PPL501F_PacketsBase64Encode(m_deviceID, format);
            this.textBoxfile.Text = Marshal.PtrToStringAnsi(strBuf);
        }

        /// <summary>
        /// encode W300 data
        /// </summary>
        private void EncodeW300Data()
        {
            // This is the PPW300 copy of the encode steps.
            int format = combL398Encode.SelectedIndex;
            format++; //传参时的值为原值＋1
            if (!(strBuf.Equals(IntPtr.Zero)))
            {
                ImportDll.PPW300_PacketsBase64EncodeFree(m_deviceID, strBuf);
                strBuf = IntPtr.Zero;
            }

            strBuf = ImportDll.PPW300_PacketsBase64Encode(m_deviceID, format);
            this.textBoxfile.Text = Marshal.PtrToStringAnsi(strBuf);
        }

        /// <summary>
        /// This is the PPL1000 copy of the encode steps. Its buffer is freed through
        /// PPL1000_PacketsBase64EncodeFree.
        /// </summary>
        private void EncodeL1000Data()
        {
            int format = combL398Encode.SelectedIndex;
            format++; //传参时的值为原值＋1
            if (!(strBuf.Equals(IntPtr.Zero)))
            {
                ImportDll.PPL1000_PacketsBase64EncodeFree(m_deviceID, strBuf);
                strBuf = IntPtr.Zero;
            }

            strBuf = ImportDll.PPL1000_PacketsBase64Encode(m_deviceID, format);
            this.textBoxfile.Text = Marshal.PtrToStringAnsi(strBuf);
        }

        /// <summary>
        /// This is the PPLC700 copy of the encode steps.
        /// </summary>
        private void EncodeLC700Data()
        {
            int format = combL398Encode.SelectedIndex;
            format++; //传参时的值为原值＋1
            if (!(strBuf.Equals(IntPtr.Zero)))
            {
                ImportDll.PPLC700_PacketsBase64EncodeFree(m_deviceID, strBuf);
                strBuf = IntPtr.Zero;
            }

            strBuf = ImportDll.PPLC700_PacketsBase64Encode(m_deviceID, format);
            this.textBoxfile.Text = Marshal.PtrToStringAnsi(strBuf);
        }

        /// <summary>
        /// This is the PPE640 copy of the encode steps.
        /// </summary>
        private void EncodeE640Data()
        {
            int format = combL398Encode.SelectedIndex;
            format++; //传参时的值为原值＋1
            if (!(strBuf.Equals(IntPtr.Zero)))
            {
                ImportDll.PPE640_PacketsBase64EncodeFree(m_deviceID, strBuf);
                strBuf = IntPtr.Zero;
            }

            strBuf = ImportDll.PPE640_PacketsBase64Encode(m_deviceID, format);
            this.textBoxfile.Text = Marshal.PtrToStringAnsi(strBuf);
        }

        /// <summary>
        /// This is the PPL401F copy of the encode steps.
        /// </summary>
        private void EncodeL401FData()
        {
            int format = combL398Encode.SelectedIndex;
            format++; //传参时的值为原值＋1
            if (!(strBuf.Equals(IntPtr.Zero)))
            {
                ImportDll.PPL401F_PacketsBase64EncodeFree(m_deviceID, strBuf);
                strBuf = IntPtr.Zero;
            }

            strBuf = ImportDll.PPL401F_PacketsBase64Encode(m_deviceID, format);
            this.textBoxfile.Text = Marshal.PtrToStringAnsi(strBuf);
        }
        /// <summary>
        /// 数据转换
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void EncodeL398Btn_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            // This routes Encode to the current model. That model's own free call releases the
            // previous buffer before the new one is stored.
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                this.EncodeL398Data();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE)
            {
                this.EncodeNatureData();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                this.EncodeL500Data();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
            {
                this.EncodeL501FData();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE)
            {
                this.EncodeW300Data();
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE)
            {
                this.EncodeL1000Data();
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE)
            {
                this.EncodeLC700Data();
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE)
            {
                this.EncodeE640Data();
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE)
            {
                this.EncodeL401FData();
            }
        }

        /// <summary>
        /// decode l398 data
        /// </summary>
        private void DecodeL398Data()
        {
            // Decode needs both a live encode buffer and non-empty text. An empty box after an
            // encode returns without releasing strBuf.
            if (strBuf == IntPtr.Zero)
            {
                return;
            }

            if (this.textBoxfile.Text == "")
            {
                return;
            }

            // The dialog is created up front so that its FileName can be passed even when no
            // dialog is shown.
            System.Windows.Forms.SaveFileDialog sfd = new System.Windows.Forms.SaveFileDialog();
            // Combo indices 0 to 4 are image formats with a matching save filter. Index 5 has no
            // filter because it means raw packet data, not a file.
            uint format = Convert.ToUInt32(combL398Encode.SelectedIndex);
            if (format == 0)
            {
                sfd.Filter = "BMP文件|*.bmp";
            }
            else if (format == 1)
            {
                sfd.Filter = "JPG文件|*.jpg";
            }
            else if (format == 2)
            {
                sfd.Filter = "PNG文件|*.png";
            }
            else if (format == 3)
            {
                sfd.Filter = "GIF文件|*.gif";
            }
            else if (format == 4)
            {
                sfd.Filter = "TIFF文件|*.tiff";
            }
            // After the +1, code 6 is the packet-data mode. It skips the file dialog, so fileName
            // is passed as the dialog's unset FileName.
            format++;
            if (format != 6)
            {
                sfd.AddExtension = true;
                sfd.FileName = "TelraRixDecodeImage";
                // Cancelling the dialog returns without decoding, and strBuf stays allocated.
                if (sfd.ShowDialog() != System.Windows.Forms.DialogResult.OK)
                {
                    return;
                }
            }

            //根据用户输入设置地址和params
            StringBuilder fileName = new StringBuilder(sfd.FileName);
            // The text actually in the box is decoded, including any edits the user made after
            // encoding.
            StringBuilder strbase64 = new StringBuilder(this.textBoxfile.Text);
            // The decode call's return value is not read. What follows depends on the format:
            // codes 1 to 5 write a file, and code 6 leaves points to read.
            ImportDll.PPL398_Base64Decode(m_deviceID, format, strbase64, fileName);

            // In the image modes the decoded image goes to the chosen file. The encode buffer is
            // then released, so the next Decode needs a fresh Encode.
            if (format != 6)
            {
                ImportDll.PPL398_PacketsBase64EncodeFree(m_deviceID, strBuf);
                strBuf = IntPtr.Zero;
                return;
            }

            // In the packet mode the SDK keeps the decoded points. Each point is read by index
            // with field 1 for X, 2 for Y and 3 for the stroke-end flag.
            int PacketsNum = ImportDll.PPL398_GetTotalDecodePacketsNumber(m_deviceID);

            StringBuilder points = new StringBuilder();
            // Each point takes three SDK calls, one per field. For 2 packets the box gets two
            // lines, index 0 and index 1.
            for (int i = 0; i < PacketsNum; i++)
            {
                int x = ImportDll.PPL398_GetDecodePacketsData(m_deviceID, i, (int)ImportDll.DecodePacketsData.X);
                int y = ImportDll.PPL398_GetDecodePacketsData(m_deviceID, i, (int)ImportDll.DecodePacketsData.Y);
                int e = ImportDll.PPL398_GetDecodePacketsData(m_deviceID, i, (int)ImportDll.DecodePacketsData.End);
                points.AppendFormat("index = {0}, X = {1}, Y = {2}, End = {3}\r\n", i, x, y, e);
            }
            // The Base64 text in the box is replaced by the point list, so decoding it again is
            // not possible without re-encoding.
            this.textBoxfile.Text = points.ToString();

            // The encode buffer is freed after the point list is built, so both decode modes end
            // with strBuf at zero.
            ImportDll.PPL398_PacketsBase64EncodeFree(m_deviceID, strBuf);
            strBuf = IntPtr.Zero;
        }

        /// <summary>
        /// decode nature data
        /// </summary>
        private void DecodeNatureData()
        {
            // This is the Nature copy of DecodeL398Data, with the same guards, the same filters
            // and the same format-6 packet mode.
            if (strBuf == IntPtr.Zero)
            {
                return;
            }

            if (this.textBoxfile.Text == "")
            {
                return;
            }

            System.Windows.Forms.SaveFileDialog sfd = new System.Windows.Forms.SaveFileDialog();
            uint format = Convert.ToUInt32(combL398Encode.SelectedIndex);
            if (format == 0)
            {
                sfd.Filter = "BMP文件|*.bmp";
            }
            else if (format == 1)
            {
                sfd.Filter = "JPG文件|*.jpg";
            }
            else if (format == 2)
            {
                sfd.Filter = "PNG文件|*.png";
            }
            else if (format == 3)
            {
                sfd.Filter = "GIF文件|*.gif";
            }
            else if (format == 4)
            {
                sfd.Filter = "TIFF文件|*.tiff";
            }
            format++;
            if (format != 6)
            {
                sfd.AddExtension = true;
                sfd.FileName = "TelraRixDecodeImage";
                if (sfd.ShowDialog() != System.Windows.Forms.DialogResult.OK)
                {
                    return;
                }
            }

            //根据用户输入设置地址和params
            StringBuilder fileName = new StringBuilder(sfd.FileName);
            StringBuilder strbase64 = new StringBuilder(this.textBoxfile.Text);
            ImportDll.PPNature_Base64Decode(m_deviceID, format, strbase64, fileName);

            if (format != 6)
            {
                ImportDll.PPNature_PacketsBase64EncodeFree(m_deviceID, strBuf);
                strBuf = IntPtr.Zero;
                return;
            }

            int PacketsNum = ImportDll.PPNature_GetTotalDecodePacketsNumber(m_deviceID);

            StringBuilder points = new StringBuilder();
            for (int i = 0; i < PacketsNum; i++)
            {
                int x = ImportDll.PPNature_GetDecodePacketsData(m_deviceID, i, (int)ImportDll.DecodePacketsData.X);
                int y = ImportDll.PPNature_GetDecodePacketsData(m_deviceID, i, (int)ImportDll.DecodePacketsData.Y);
                int e = ImportDll.PPNature_GetDecodePacketsData(m_deviceID, i, (int)ImportDll.DecodePacketsData.End);
                points.AppendFormat("index = {0}, X = {1}, Y = {2}, End = {3}\r\n", i, x, y, e);
            }
            this.textBoxfile.Text = points.ToString();

            ImportDll.PPNature_PacketsBase64EncodeFree(m_deviceID, strBuf);
            strBuf = IntPtr.Zero;
        }

        /// <summary>
        /// decode l500 data
        /// </summary>
        private void DecodeL500Data()
        {
            // This is the PPL500 copy of the decode steps.
            if (strBuf == IntPtr.Zero)
            {
                return;
            }

            if (this.textBoxfile.Text == "")
            {
                return;
            }

            System.Windows.Forms.SaveFileDialog sfd = new System.Windows.Forms.SaveFileDialog();
            uint format = Convert.ToUInt32(combL398Encode.SelectedIndex);
            if (format == 0)
            {
                sfd.Filter = "BMP文件|*.bmp";
            }
            else if (format == 1)
            {
                sfd.Filter = "JPG文件|*.jpg";
            }
            else if (format == 2)
            {
                sfd.Filter = "PNG文件|*.png";
            }
            else if (format == 3)
            {
                sfd.Filter = "GIF文件|*.gif";
            }
            else if (format == 4)
            {
                sfd.Filter = "TIFF文件|*.tiff";
            }
            format++;
            if (format != 6)
            {
                sfd.AddExtension = true;
                sfd.FileName = "TelraRixDecodeImage";
                if (sfd.ShowDialog() != System.Windows.Forms.DialogResult.OK)
                {
                    return;
                }
            }

            //根据用户输入设置地址和params
            StringBuilder fileName = new StringBuilder(sfd.FileName);
            StringBuilder strbase64 = new StringBuilder(this.textBoxfile.Text);
            ImportDll.PPL500_Base64Decode(m_deviceID, format, strbase64, fileName);

            if (format != 6)
            {
                ImportDll.PPL500_PacketsBase64EncodeFree(m_deviceID, strBuf);
                strBuf = IntPtr.Zero;
                return;
            }

            int PacketsNum = ImportDll.PPL500_GetTotalDecodePacketsNumber(m_deviceID);

            StringBuilder points = new StringBuilder();
            for (int i = 0; i < PacketsNum; i++)
            {
                int x = ImportDll.PPL500_GetDecodePacketsData(m_deviceID, i, (int)ImportDll.DecodePacketsData.X);
                int y = ImportDll.PPL500_GetDecodePacketsData(m_deviceID, i, (int)ImportDll.DecodePacketsData.Y);
                int e = ImportDll.PPL500_GetDecodePacketsData(m_deviceID, i, (int)ImportDll.DecodePacketsData.End);
                points.AppendFormat("index = {0}, X = {1}, Y = {2}, End = {3}\r\n", i, x, y, e);
            }
            this.textBoxfile.Text = points.ToString();

            ImportDll.PPL500_PacketsBase64EncodeFree(m_deviceID, strBuf);
            strBuf = IntPtr.Zero;
        }

        /// <summary>
        /// decode l501f data
        /// </summary>
        private void DecodeL501FData()
        {
            // This is the PPL501F copy of the decode steps.
            if (strBuf == IntPtr.Zero)
            {
                return;
            }

            if (this.textBoxfile.Text == "")
            {
                return;
            }

            System.Windows.Forms.SaveFileDialog sfd = new System.Windows.Forms.SaveFileDialog();
            uint format = Convert.ToUInt32(combL398Encode.SelectedIndex);
            if (format == 0)
            {
                sfd.Filter = "BMP文件|*.bmp";
            }
            else if (format == 1)
            {
                sfd.Filter = "JPG文件|*.jpg";
            }
            else if (format == 2)
            {
                sfd.Filter = "PNG文件|*.png";
            }
            else if (format == 3)
            {
                sfd.Filter = "GIF文件|*.gif";
            }
            else if (format == 4)
            {
                sfd.Filter = "TIFF文件|*.tiff";
            }
            format++;
            if (format != 6)
            {
                sfd.AddExtension = true;
                sfd.FileName = "TelraRixDecodeImage";
                if (sfd.ShowDialog() != System.Windows.Forms.DialogResult.OK)
                {
                    return;
                }
            }

            //根据用户输入设置地址和params
            StringBuilder fileName = new StringBuilder(sfd.FileName);
            StringBuilder strbase64 = new StringBuilder(this.textBoxfile.Text);
            ImportDll.PPL501F_Base64Decode(m_deviceID, format, strbase64, fileName);

            if (format != 6)
            {
                ImportDll.PPL501F_PacketsBase64EncodeFree(m_deviceID, strBuf);
                strBuf = IntPtr.Zero;
                return;
            }

            int PacketsNum = ImportDll.PPL501F_GetTotalDecodePacketsNumber(m_deviceID);

            StringBuilder points = new StringBuilder();
            for (int i = 0; i < PacketsNum; i++)
            {
                int x = ImportDll.PPL501F_GetDecodePacketsData(m_deviceID, i, (int)ImportDll.DecodePacketsData.X);
                int y = ImportDll.PPL501F_GetDecodePacketsData(m_deviceID, i, (int)ImportDll.DecodePacketsData.Y);
                int e = ImportDll.PPL501F_GetDecodePacketsData(m_deviceID, i, (int)ImportDll.DecodePacketsData.End);
                points.AppendFormat("index = {0}, X = {1}, Y = {2}, End = {3}\r\n", i, x, y, e);
            }
            this.textBoxfile.Text = points.ToString();

            ImportDll.PPL501F_PacketsBase64EncodeFree(m_deviceID, strBuf);
            strBuf = IntPtr.Zero;
        }

        /// <summary>
        /// decoede w300 data
        /// </summary>
        private void DecodeW300Data()
        {
            // This is the PPW300 copy of the decode steps.
            if (strBuf == IntPtr.Zero)
            {
                return;
            }

            if (this.textBoxfile.Text == "")
            {
                return;
            }

            System.Windows.Forms.SaveFileDialog sfd = new System.Windows.Forms.SaveFileDialog();
            uint format = Convert.ToUInt32(combL398Encode.SelectedIndex);
            if (format == 0)
            {
                sfd.Filter = "BMP文件|*.bmp";
            }
            else if (format == 1)
            {
                sfd.Filter = "JPG文件|*.jpg";
            }
            else if (format == 2)
            {
                sfd.Filter = "PNG文件|*.png";
            }
            else if (format == 3)
            {
                sfd.Filter = "GIF文件|*.gif";
            }
            else if (format == 4)
            {
                sfd.Filter = "TIFF文件|*.tiff";
            }
            format++;
            if (format != 6)
            {
                sfd.AddExtension = true;
                sfd.FileName = "TelraRixDecodeImage";
                if (sfd.ShowDialog() != System.Windows.Forms.DialogResult.OK)
                {
                    return;
                }
            }

            //根据用户输入设置地址和params
            StringBuilder fileName = new StringBuilder(sfd.FileName);
            StringBuilder strbase64 = new StringBuilder(this.textBoxfile.Text);
            ImportDll.PPW300_Base64Decode(m_deviceID, format, strbase64, fileName);

            if (format != 6)
            {
                ImportDll.PPW300_PacketsBase64EncodeFree(m_deviceID, strBuf);
                strBuf = IntPtr.Zero;
                return;
            }

            int PacketsNum = ImportDll.PPW300_GetTotalDecodePacketsNumber(m_deviceID);

            StringBuilder points = new StringBuilder();
            for (int i = 0; i < PacketsNum; i++)
            {
                int x = ImportDll.PPW300_GetDecodePacketsData(m_deviceID, i, (int)ImportDll.DecodePacketsData.X);
                int y = ImportDll.PPW300_GetDecodePacketsData(m_deviceID, i, (int)ImportDll.DecodePacketsData.Y);
                int e = ImportDll.PPW300_GetDecodePacketsData(m_deviceID, i, (int)ImportDll.DecodePacketsData.End);
                points.AppendFormat("index = {0}, X = {1}, Y = {2}, End = {3}\r\n", i, x, y, e);
            }
            this.textBoxfile.Text = points.ToString();

            ImportDll.PPW300_PacketsBase64EncodeFree(m_deviceID, strBuf);
            strBuf = IntPtr.Zero;
        }

        /// <summary>
        /// This is the PPL1000 copy of the decode steps.
        /// </summary>
        private void DecodeL1000Data()
        {
            if (strBuf == IntPtr.Zero)
            {
                return;
            }

            if (this.textBoxfile.Text == "")
            {
                return;
            }

            System.Windows.Forms.SaveFileDialog sfd = new System.Windows.Forms.SaveFileDialog();
            uint format = Convert.ToUInt32(combL398Encode.SelectedIndex);
            if (format == 0)
            {
                sfd.Filter = "BMP文件|*.bmp";
            }
            else if (format == 1)
            {
                sfd.Filter = "JPG文件|*.jpg";
            }
            else if (format == 2)
            {
                sfd.Filter = "PNG文件|*.png";
            }
            else if (format == 3)
            {
                sfd.Filter = "GIF文件|*.gif";
            }
            else if (format == 4)
            {
                sfd.Filter = "TIFF文件|*.tiff";
            }
            format++;
            if (format != 6)
            {
                sfd.AddExtension = true;
                sfd.FileName = "TelraRixDecodeImage";
                if (sfd.ShowDialog() != System.Windows.Forms.DialogResult.OK)
                {
                    return;
                }
            }

            //根据用户输入设置地址和params
            StringBuilder fileName = new StringBuilder(sfd.FileName);
            StringBuilder strbase64 = new StringBuilder(this.textBoxfile.Text);
            ImportDll.PPL1000_Base64Decode(m_deviceID, format, strbase64, fileName);

            if (format != 6)
            {
                ImportDll.PPL1000_PacketsBase64EncodeFree(m_deviceID, strBuf);
                strBuf = IntPtr.Zero;
                return;
            }

            int PacketsNum = ImportDll.PPL1000_GetTotalDecodePacketsNumber(m_deviceID);

            StringBuilder points = new StringBuilder();
            for (int i = 0; i < PacketsNum; i++)
            {
                int x = ImportDll.PPL1000_GetDecodePacketsData(m_deviceID, i, (int)ImportDll.DecodePacketsData.X);
                int y = ImportDll.PPL1000_GetDecodePacketsData(m_deviceID, i, (int)ImportDll.DecodePacketsData.Y);
                int e = ImportDll.PPL1000_GetDecodePacketsData(m_deviceID, i, (int)ImportDll.DecodePacketsData.End);
                points.AppendFormat("index = {0}, X = {1}, Y = {2}, End = {3}\r\n", i, x, y, e);
            }
            this.textBoxfile.Text = points.ToString();

            ImportDll.PPL1000_PacketsBase64EncodeFree(m_deviceID, strBuf);
            strBuf = IntPtr.Zero;
        }

        /// <summary>
        /// This is the PPLC700 copy of the decode steps.
        /// </summary>
        private void DecodeLC700Data()
        {
            if (strBuf == IntPtr.Zero)
            {
                return;
            }

            if (this.textBoxfile.Text == "")
            {
                return;
            }

            System.Windows.Forms.SaveFileDialog sfd = new System.Windows.Forms.SaveFileDialog();
            uint format = Convert.ToUInt32(combL398Encode.SelectedIndex);
            if (format == 0)
            {
                sfd.Filter = "BMP文件|*.bmp";
            }
            else if (format == 1)
            {
                sfd.Filter = "JPG文件|*.jpg";
            }
            else if (format == 2)
            {
                sfd.Filter = "PNG文件|*.png";
            }
            else if (format == 3)
            {
                sfd.Filter = "GIF文件|*.gif";
            }
            else if (format == 4)
            {
                sfd.Filter = "TIFF文件|*.tiff";
            }
            format++;
            if (format != 6)
            {
                sfd.AddExtension = true;
                sfd.FileName = "TelraRixDecodeImage";
                if (sfd.ShowDialog() != System.Windows.Forms.DialogResult.OK)
                {
                    return;
                }
            }

            //根据用户输入设置地址和params
            StringBuilder fileName = new StringBuilder(sfd.FileName);
            StringBuilder strbase64 = new StringBuilder(this.textBoxfile.Text);
            ImportDll.PPLC700_Base64Decode(m_deviceID, format, strbase64, fileName);

            if (format != 6)
            {
                ImportDll.PPLC700_PacketsBase64EncodeFree(m_deviceID, strBuf);
                strBuf = IntPtr.Zero;
                return;
            }

            int PacketsNum = ImportDll.PPLC700_GetTotalDecodePacketsNumber(m_deviceID);

            StringBuilder points = new StringBuilder();
            for (int i = 0; i < PacketsNum; i++)
            {
                int x = ImportDll.PPLC700_GetDecodePacketsData(m_deviceID, i, (int)ImportDll.DecodePacketsData.X);
                int y = ImportDll.PPLC700_GetDecodePacketsData(m_deviceID, i, (int)ImportDll.DecodePacketsData.Y);
                int e = ImportDll.PPLC700_GetDecodePacketsData(m_deviceID, i, (int)ImportDll.DecodePacketsData.End);
                points.AppendFormat("index = {0}, X = {1}, Y = {2}, End = {3}\r\n", i, x, y, e);
            }
            this.textBoxfile.Text = points.ToString();

            ImportDll.PPLC700_PacketsBase64EncodeFree(m_deviceID, strBuf);
            strBuf = IntPtr.Zero;
        }

        /// <summary>
        /// This is the PPE640 copy of the decode steps.
        /// </summary>
        private void DecodeE640Data()
        {
            if (strBuf == IntPtr.Zero)
            {
                return;
            }

            if (this.textBoxfile.Text == "")
            {
                return;
            }

            System.Windows.Forms.SaveFileDialog sfd = new System.Windows.Forms.SaveFileDialog();
            uint format = Convert.ToUInt32(combL398Encode.SelectedIndex);
            if (format == 0)
            {
                sfd.Filter = "BMP文件|*.bmp";
            }
            else if (format == 1)
            {
                sfd.Filter = "JPG文件|*.jpg";
            }
            else if (format == 2)
            {
                sfd.Filter = "PNG文件|*.png";
            }
            else if (format == 3)
            {
                sfd.Filter = "GIF文件|*.gif";
            }
            else if (format == 4)
            {
                sfd.Filter = "TIFF文件|*.tiff";
            }
            format++;
            if (format != 6)
            {
                sfd.AddExtension = true;
                sfd.FileName = "TelraRixDecodeImage";
                if (sfd.ShowDialog() != System.Windows.Forms.DialogResult.OK)
                {
                    return;
                }
            }

            //根据用户输入设置地址和params
            StringBuilder fileName = new StringBuilder(sfd.FileName);
            StringBuilder strbase64 = new StringBuilder(this.textBoxfile.Text);
            ImportDll.PPE640_Base64Decode(m_deviceID, format, strbase64, fileName);

            if (format != 6)
            {
                ImportDll.PPE640_PacketsBase64EncodeFree(m_deviceID, strBuf);
                strBuf = IntPtr.Zero;
                return;
            }

            int PacketsNum = ImportDll.PPE640_GetTotalDecodePacketsNumber(m_deviceID);

            StringBuilder points = new StringBuilder();
            for (int i = 0; i < PacketsNum; i++)
            {
                int x = ImportDll.PPE640_GetDecodePacketsData(m_deviceID, i, (int)ImportDll.DecodePacketsData.X);
                int y = ImportDll.PPE640_GetDecodePacketsData(m_deviceID, i, (int)ImportDll.DecodePacketsData.Y);
                int e = ImportDll.PPE640_GetDecodePacketsData(m_deviceID, i, (int)ImportDll.DecodePacketsData.End);
                points.AppendFormat("index = {0}, X = {1}, Y = {2}, End = {3}\r\n", i, x, y, e);
            }
            this.textBoxfile.Text = points.ToString();

            ImportDll.PPE640_PacketsBase64EncodeFree(m_deviceID, strBuf);
            strBuf = IntPtr.Zero;
        }

        /// <summary>
        /// This is the PPL401F copy of the decode steps.
        /// </summary>
        private void DecodeL401FData()
        {
            if (strBuf == IntPtr.Zero)
            {
                return;
            }

            if (this.textBoxfile.Text == "")
            {
                return;
            }

            System.Windows.Forms.SaveFileDialog sfd = new System.Windows.Forms.SaveFileDialog();
            uint format = Convert.ToUInt32(combL398Encode.SelectedIndex);
            if (format == 0)
            {
                sfd.Filter = "BMP文件|*.bmp";
            }
            else if (format == 1)
            {
                sfd.Filter = "JPG文件|*.jpg";
            }
            else if (format == 2)
            {
                sfd.Filter = "PNG文件|*.png";
            }
            else if (format == 3)
            {
                sfd.Filter = "GIF文件|*.gif";
            }
            else if (format == 4)
            {
                sfd.Filter = "TIFF文件|*.tiff";
            }
            format++;
            if (format != 6)
            {
                sfd.AddExtension = true;
                sfd.FileName = "TelraRixDecodeImage";
                if (sfd.ShowDialog() != System.Windows.Forms.DialogResult.OK)
                {
                    return;
                }
            }

            //根据用户输入设置地址和params
            StringBuilder fileName = new StringBuilder(sfd.FileName);
            StringBuilder strbase64 = new StringBuilder(this.textBoxfile.Text);
            ImportDll.PPL401F_Base64Decode(m_deviceID, format, strbase64, fileName);

            if (format != 6)
            {
                ImportDll.PPL401F_PacketsBase64EncodeFree(m_deviceID, strBuf);
                strBuf = IntPtr.Zero;
                return;
            }

            int PacketsNum = ImportDll.PPL401F_GetTotalDecodePacketsNumber(m_deviceID);

            StringBuilder points = new StringBuilder();
            for (int i = 0; i < PacketsNum; i++)
            {
                int x = ImportDll.PPL401F_GetDecodePacketsData(m_deviceID, i, (int)ImportDll.DecodePacketsData.X);
                int y = ImportDll.PPL401F_GetDecodePacketsData(m_deviceID, i, (int)ImportDll.DecodePacketsData.Y);
                int e = ImportDll.PPL401F_GetDecodePacketsData(m_deviceID, i, (int)ImportDll.DecodePacketsData.End);
                points.AppendFormat("index = {0}, X = {1}, Y = {2}, End = {3}\r\n", i, x, y, e);
            }
            this.textBoxfile.Text = points.ToString();

            ImportDll.PPL401F_PacketsBase64EncodeFree(m_deviceID, strBuf);
            strBuf = IntPtr.Zero;
        }

        /// <summary>
        /// 数据翻译
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void DecodeL398Btn_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            // This routes Decode to the current model's method. Each of those checks strBuf and
            // the text box before showing any dialog.
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                this.DecodeL398Data();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE)
            {
                this.DecodeNatureData();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                this.DecodeL500Data();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
            {
                this.DecodeL501FData();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE)
            {
                this.DecodeW300Data();
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE)
            {
                this.DecodeL1000Data();
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE)
            {
                this.DecodeLC700Data();
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE)
            {
                this.DecodeE640Data();
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE)
            {
                this.DecodeL401FData();
            }
        }
        #endregion

        #region set pen color and change line width
        private void combL398Encode_SelectionChanged(object sender, System.Windows.Controls.SelectionChangedEventArgs e)
        {
            // Changing the encode format clears the output box. Decode then returns early until
            // the user encodes again.
            this.textBoxfile.Text = "";
        }

        /// <summary>
        /// 笔颜色选择变动函数
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void combL398Color_SelectionChanged(object sender, System.Windows.Controls.SelectionChangedEventArgs e)
        {
            // Each channel is 0 or 255, so each choice maps to a pure RGB value, such as
            // (255,255,0) for Yellow.
            uint r=0,g=0,b=0;
            // SelectedItem is null while the item list is being cleared and refilled by the
            // Enable* methods.
            if (this.combL398Color.SelectedItem == null)
            {
                return;
            }
            String selecttext = this.combL398Color.SelectedItem.ToString();
            // Colours are matched by item text because the Enable* methods fill this list in
            // different orders. Any text not matched here falls through to black.
            if (selecttext.CompareTo("Red") == 0)
            {
                r = 255;
            }
            else if (selecttext.CompareTo("Green") == 0)
            {
                g = 255;
            }
            else if (selecttext.CompareTo("Blue") == 0)
            {
                b = 255;
            }
            else if (selecttext.CompareTo("Yellow") == 0)
            {
                r = 255;
                g = 255;
            }
            else if (selecttext.CompareTo("White") == 0)
            {
                r = 255;
                g = 255;
                b = 255;
            }
            else
            {
                r = 0;
                g = 0;
                b = 0;
            }
            // Every model has a SetPenColor branch, and the raw return value is shown in the
            // status line.
            int ret = 0;
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                ret = ImportDll.PPL398_SetPenColor(m_deviceID, r, g, b);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE)
            {
                ret = ImportDll.PPNature_SetPenColor(m_deviceID, r, g, b);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                ret = ImportDll.PPL500_SetPenColor(m_deviceID, r, g, b);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
            {
                ret = ImportDll.PPL501F_SetPenColor(m_deviceID, r, g, b);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE)
            {
                ret = ImportDll.PPW300_SetPenColor(m_deviceID, r, g, b);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE)
            {
                ret = ImportDll.PPL1000_SetPenColor(m_deviceID, r, g, b);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE)
            {
                ret = ImportDll.PPLC700_SetPenColor(m_deviceID, r, g, b);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE)
            {
                ret = ImportDll.PPE640_SetPenColor(m_deviceID, r, g, b);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE)
            {
                ret = ImportDll.PPL401F_SetPenColor(m_deviceID, r, g, b);
            }
            
            this.textL398Status.Text = ret.ToString();
        }

        /// <summary>
        /// This pushes the Nature pen style and shows the return code.
        /// </summary>
        private void SetNaturePenStyle()
        {
            // The style combo index is passed unchanged as the SDK pen style.
            uint penStyle = Convert.ToUInt32(combL398Style.SelectedIndex);
            int ret = ImportDll.PPNature_SetPenStyle(m_deviceID, penStyle);
            this.textL398Status.Text = ret.ToString();
        }

        /// <summary>
        /// 设置398笔的样式
        /// </summary>
        private void SetL398PenStyle()
        {
            // This is the same as SetNaturePenStyle, with the PPL398 entry point.
            uint penStyle = Convert.ToUInt32(combL398Style.SelectedIndex);
            int ret = ImportDll.PPL398_SetPenStyle(m_deviceID, penStyle);
            this.textL398Status.Text = ret.ToString();
        }

        /// <summary>
        /// 设置500笔的样式
        /// </summary>
        private void SetL500PenStyle()
        {
            uint penStyle = Convert.ToUInt32(combL398Style.SelectedIndex);
            int ret = ImportDll.PPL500_SetPenStyle(m_deviceID, penStyle);
            this.textL398Status.Text = ret.ToString();
        }

        /// <summary>
        /// 设置501F笔的样式
        /// </summary>
        private void SetL501FPenStyle()
        {
            uint penStyle = Convert.ToUInt32(combL398Style.SelectedIndex);
            int ret = ImportDll.PPL501F_SetPenStyle(m_deviceID, penStyle);
            this.textL398Status.Text = ret.ToString();
        }

        /// <summary>
        /// 设置Ｗ３００笔的类型
        /// </summary>
        private void SetW300PenStyle()
        {
            uint penStyle = Convert.ToUInt32(combL398Style.SelectedIndex);
            int ret = ImportDll.PPW300_SetPenStyle(m_deviceID, penStyle);
            this.textL398Status.Text = ret.ToString();
        }

        /// <summary>
        /// 设置L1000笔的类型
        /// </summary>
        private void SetL1000PenStyle()
        {
            uint penStyle = Convert.ToUInt32(combL398Style.SelectedIndex);
            int ret = ImportDll.PPL1000_SetPenStyle(m_deviceID, penStyle);
            this.textL398Status.Text = ret.ToString();
        }

        /// <summary>
        /// 设置ＬＣ７００笔的类型
        /// </summary>
        private void SetLC700PenStyle()
        {
            uint penStyle = Convert.ToUInt32(combL398Style.SelectedIndex);
            int ret = ImportDll.PPLC700_SetPenStyle(m_deviceID, penStyle);
            this.textL398Status.Text = ret.ToString();
        }

        /// <summary>
        /// 设置E640笔的类型
        /// </summary>
        private void SetE640PenStyle()
        {
            uint penStyle = Convert.ToUInt32(combL398Style.SelectedIndex);
            int ret = ImportDll.PPE640_SetPenStyle(m_deviceID, penStyle);
            this.textL398Status.Text = ret.ToString();
        }

        /// <summary>
        /// 设置L401F笔的类型
        /// </summary>
        private void SetL401FPenStyle()
        {
            uint penStyle = Convert.ToUInt32(combL398Style.SelectedIndex);
            int ret = ImportDll.PPL401F_SetPenStyle(m_deviceID, penStyle);
            this.textL398Status.Text = ret.ToString();
        }

        /// <summary>
        /// 设置笔的类型
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void combL398Style_SelectionChanged(object sender, System.Windows.Controls.SelectionChangedEventArgs e)
        {
            // This runs whenever the style selection changes, including the reset to index 0 in
            // the Enable* helpers, so the style is pushed right after init.
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                this.SetL398PenStyle();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE)
            {
                this.SetNaturePenStyle();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                this.SetL500PenStyle();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
            {
                this.SetL501FPenStyle();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE)
            {
                this.SetW300PenStyle();
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE)
            {
                this.SetL1000PenStyle();
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE)
            {
                this.SetLC700PenStyle();
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE)
            {
                this.SetE640PenStyle();
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE)
            {
                this.SetL401FPenStyle();
            }
         }
        #endregion

        #region operate device data
        /// <summary>
        /// 从设备上读取图片数据
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void ReadCertL398Btn_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            this.textL398Status.Text = "";
            // Read Cert slots are numbered from 1.
            int index = combL398ReadCert.SelectedIndex + 1; //从1开始

            // The file goes to the Documents folder and is named by the current second with a .txt
            // extension. The SDK writes the device data there.
            string sSaveFileName = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal) + "\\" + System.DateTime.Now.ToString("yyyyMMddHHmmss") + ".txt";
            StringBuilder fileName = new StringBuilder(sSaveFileName);
            int ret = 0;
            // Only PPL398, PPL500 and PPL501F have a read branch. Other models report return=0 and
            // no SDK call is made.
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                ret = ImportDll.PPL398_ReadDeviceData(m_deviceID, fileName, index);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                ret = ImportDll.PPL500_ReadDeviceData(m_deviceID, fileName, index);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
            {
                ret = ImportDll.PPL501F_ReadDeviceData(m_deviceID, fileName, index);
            }
            this.textL398Status.Text = "download device data to " + sSaveFileName + ", return=" + ret.ToString();
        }

        /// <summary>
        /// get user message from user device
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void GetCertL398Btn_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            this.textL398Status.Text = "";
            // Get Cert slots are also numbered from 1. The file name is relative, so sample.txt is
            // resolved against the process working directory.
            int packageType = combL398GetCert.SelectedIndex + 1;
            StringBuilder fileName = new StringBuilder("sample.txt");
            int ret = 0;
            // Only the three certificate-capable models are handled, and the others report
            // return=0.
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                ret = ImportDll.PPL398_SaveDeviceData(m_deviceID, fileName, packageType);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                ret = ImportDll.PPL500_SaveDeviceData(m_deviceID, fileName, packageType);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
            {
                ret = ImportDll.PPL501F_SaveDeviceData(m_deviceID, fileName, packageType);
            }
            // The message names sample.txt whatever the model or result.
            this.textL398Status.Text = "upload sample.txt into device, return=" + ret.ToString();
        }

        private void DelFileL398Btn_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            // The delete index is passed zero-based, unlike the read and upload slots above.
            int index = combL398DelFile.SelectedIndex;
            int ret = 0;
            // The same three models handle the delete, with the index sent as it stands in the
            // combo.
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                ret = ImportDll.PPL398_ClearDeviceData(m_deviceID,index);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                ret = ImportDll.PPL500_ClearDeviceData(m_deviceID, index);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
            {
                ret = ImportDll.PPL501F_ClearDeviceData(m_deviceID, index);
            }
            this.textL398Status.Text = "return=" + ret.ToString();
        }
        #endregion

        /// <summary>
        /// Loaded runs after the window has a native handle, so the handle read below is valid.
        /// </summary>
        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            WindowInteropHelper wih = new WindowInteropHelper(this);
            // The native handle exists only once the window is loaded. Every non-L1000 init passes
            // g_hMainWnd, so Init before Loaded would pass a zero handle.
            g_hMainWnd = wih.Handle;
            // The original brush is kept so that the L1000 uninit can restore the draw region
            // after it has been painted white or with a saved image.
            this.m_brushOriginalDrawRegionBackground = this.DrawRegion.Background;
        }

        /// <summary>
        /// This does nothing. The X box is read only when SetClipL398Btn_Click runs.
        /// </summary>
        private void textClipX_TextChanged(object sender, System.Windows.Controls.TextChangedEventArgs e)
        {

        }

        /// <summary>
        /// This does nothing. The Y box is read only when SetClipL398Btn_Click runs.
        /// </summary>
        private void textClipY_TextChanged(object sender, System.Windows.Controls.TextChangedEventArgs e)
        {

        }
        #region clip image

        /// <summary>
        /// clip image
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void SetClipL398Btn_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            string clipXText = this.textClipX.Text;
            string clipYText = this.textClipY.Text;
            // Both values start at 0, so an empty box sends 0 for that side.
            uint Clip_x = 0, Clip_y = 0;
            try
            {
                // An empty box leaves that clip dimension at 0. Negative or non-numeric text shows
                // a warning and sends nothing.
                if (clipXText != "")
                {
                    // Convert.ToUInt32 accepts surrounding spaces, so " 40 " gives 40, while "-5"
                    // raises OverflowException and "4.5" raises FormatException.
                    Clip_x = Convert.ToUInt32(clipXText);
                }
                if (clipYText != "")
                {
                    Clip_y = Convert.ToUInt32(clipYText);
                }
            }
            catch (FormatException)
            {
                System.Windows.MessageBox.Show("Input Clip X, Y should be positive value !", "CalreLor", MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }
            catch (System.OverflowException)
            {
                System.Windows.MessageBox.Show("Input Clip X, Y should be positive value !", "CalreLor", MessageBoxButton.OK, MessageBoxImage.Warning);
                return;
            }

            // The enable argument is passed as 1 (true). This path has no way to turn clipping
            // off.
            int clipBlank = Convert.ToInt32(true);
            // Every model has a clip branch, and the raw result goes to the status line.
            int ret = 0;
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                ret = ImportDll.PPL398_SetSaveCenterImageClip(m_deviceID, clipBlank, Clip_x, Clip_y);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE)
            {
                ret = ImportDll.PPNature_SetSaveCenterImageClip(m_deviceID, clipBlank, Clip_x, Clip_y);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                ret = ImportDll.PPL500_SetSaveCenterImageClip(m_deviceID, clipBlank, Clip_x, Clip_y);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
            {
                ret = ImportDll.PPL501F_SetSaveCenterImageClip(m_deviceID, clipBlank, Clip_x, Clip_y);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE)
            {
                ret = ImportDll.PPW300_SetSaveCenterImageClip(m_deviceID, clipBlank, Clip_x, Clip_y);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE)
            {
                ret = ImportDll.PPL1000_SetSaveCenterImageClip(m_deviceID, clipBlank, Clip_x, Clip_y);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE)
            {
                ret = ImportDll.PPLC700_SetSaveCenterImageClip(m_deviceID, clipBlank, Clip_x, Clip_y);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE)
            {
                ret = ImportDll.PPE640_SetSaveCenterImageClip(m_deviceID, clipBlank, Clip_x, Clip_y);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE)
            {
                ret = ImportDll.PPL401F_SetSaveCenterImageClip(m_deviceID, clipBlank, Clip_x, Clip_y);
            }
            this.textL398Status.Text =ret.ToString();

            // A 50 ms pause sits between the SDK call and the file check.
            Thread.Sleep(50);
            // The fixed temporary bitmap in the TEMP folder is deleted after a clip change.
            string sfile = tempFolder + tempImageName;
            // The file is removed only when it is present at the path built from TEMP and
            // tempImageName.
            if (File.Exists(sfile))
                File.Delete(sfile);
        }
        #endregion

        private void ClearL398Btn_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            this.textL398Status.Text = "Clearing data, please wait...";
            // DoEvents lets "Clearing data" paint before the blocking clear.
            System.Windows.Forms.Application.DoEvents();
            // Models without a branch keep iRet at 0 and report "Clear finished, result = 0".
            int iRet = 0;
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                iRet = ImportDll.PPL398_Clear(m_deviceID);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE)
            {
                iRet = ImportDll.PPNature_Clear(m_deviceID);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                iRet = ImportDll.PPL500_Clear(m_deviceID);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
            {
                iRet = ImportDll.PPL501F_Clear(m_deviceID);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE)
            {
                iRet = ImportDll.PPW300_Clear(m_deviceID);
            }
            else if(m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE)
            {
                // On the L1000 the draw region also holds the last saved image, so it is reset to
                // white.
                this.DrawRegion.Background = new SolidColorBrush(Colors.White);
                iRet = ImportDll.PPL1000_Clear(m_deviceID);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE)
            {
                iRet = ImportDll.PPLC700_Clear(m_deviceID);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE)
            {
                iRet = ImportDll.PPE640_Clear(m_deviceID);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE)
            {
                iRet = ImportDll.PPL401F_Clear(m_deviceID);
            }
            this.textL398Status.Text = "Clear finished, result = " + iRet;
        }

        /// <summary>
        /// This opens the CalDlg window modally, owned by this window, and waits until it closes.
        /// </summary>
        private void CalL398Btn_Click(object sender, RoutedEventArgs e)
        {
            CalDlg cw = new CalDlg();
            cw.Owner = this;
            cw.ShowDialog();
        }

        /// <summary>
        /// This shows the current model's about box through its SDK call. An unknown ID shows
        /// nothing.
        /// </summary>
        private void AboutL398Btn_Click(object sender, RoutedEventArgs e)
        {
            if(m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                ImportDll.PPL398_AboutBox();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE)
            {
                ImportDll.PPNature_AboutBox();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                ImportDll.PPL500_AboutBox();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
            {
                ImportDll.PPL501F_AboutBox();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE)
            {
                ImportDll.PPW300_AboutBox();
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE)
            {
                ImportDll.PPL1000_AboutBox();
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE)
            {
                ImportDll.PPLC700_AboutBox();
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE)
            {
                ImportDll.PPE640_AboutBox();
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE)
            {
                ImportDll.PPL401F_AboutBox();
            }
        }

        private void combWidth_SelectionChanged(object sender, System.Windows.Controls.SelectionChangedEventArgs e)
        {
            // The width combo lists 1 to 6, and index + 1 gives the pen width. The XAML default
            // index 2 gives width 3.
            uint width = Convert.ToUInt32(combWidth.SelectedIndex);             //获取当前画笔的width
            width = width + 1;
            // Every model has a width branch, so the reset raised by the Enable* helpers sends
            // width 3 right after init.
            int ret = 0;
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                ret = ImportDll.PPL398_SetPenWidth(m_deviceID, width);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE)
            {
                ret = ImportDll.PPNature_SetPenWidth(m_deviceID, width);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                ret = ImportDll.PPL500_SetPenWidth(m_deviceID, width);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
            {
                ret = ImportDll.PPL501F_SetPenWidth(m_deviceID, width);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE)
            {
                ret = ImportDll.PPW300_SetPenWidth(m_deviceID, width);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE)
            {
                ret = ImportDll.PPL1000_SetPenWidth(m_deviceID, width);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE)
            {
                ret = ImportDll.PPLC700_SetPenWidth(m_deviceID, width);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE)
            {
                ret = ImportDll.PPE640_SetPenWidth(m_deviceID, width);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE)
            {
                ret = ImportDll.PPL401F_SetPenWidth(m_deviceID, width);
            }
            // The status line shows the raw return of the width call.
            this.textL398Status.Text = ret.ToString();
        }

        private void okbtn_Click(object sender, RoutedEventArgs e)
        {
            // This path uninitialises explicitly and then closes. Close also fires
            // MainWindow_Closing, which raises the UnInit click a second time for the same device.
            this.L398UnInitBtn_Click(this,e);
            this.Close();
        }

        /// <summary>
        /// Changing the selection only swaps m_deviceID. The list is disabled while a device is
        /// initialised, so Uninit goes to the model that was started.
        /// </summary>
        private void comboBox_device_SelectionChanged(object sender, System.Windows.Controls.SelectionChangedEventArgs e)
        {
            // An index outside 0 to 9 matches no branch and keeps the previous m_deviceID.
            int index = this.comboBox_device.SelectedIndex;
            // Combo entries 0 (PPL398) and 2 (PPL400/PPL410) both drive the PPL398 SDK entry
            // points.
            if (index == 0 || index == 2)
            {
                this.m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE;
            }
            else if (index == 1)
            {
                this.m_deviceID = ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE;
            }
            else if (index == 3)
            {
                this.m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE;
            }
            else if (index == 4)
            {
                this.m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE;
            }
            else if (index == 5)
            {
                this.m_deviceID = ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE;
            }else if (index == 6)
            {
                this.m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE;
            }else if (index == 7)
            {
                this.m_deviceID = ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE;
            }else if (index == 8)
            {
                this.m_deviceID = ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE;
            }else if (index == 9)
            {
                this.m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE;
            }
        }

        private void SaveVideoBtn_Click(object sender, RoutedEventArgs e)
        {
            // Video index 0 is MP4 and 1 is WMV. The SDK receives them as 1 and 2.
            uint format = Convert.ToUInt32(this.ComboVideo.SelectedIndex);
            string extension = ".mp4";
            if (format == 0)
            {
                extension = ".mp4";
            }
            else if (format == 1)
            {
                extension = ".wmv";
            }

            // Videos use the same second-resolution timestamp naming as image saves, in the
            // Documents folder.
            string timeStampedName = System.DateTime.Now.ToString("yyyyMMddHHmmss") + extension;
            string sSaveFileName = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal) + "\\" + timeStampedName;
            StringBuilder fileName = new StringBuilder(sSaveFileName);

            // The frame rate is read from the index, not from the item text.
            int sel = comboBox_FPS.SelectedIndex;
            // The FPS combo index is sent as 1 for 30 fps and 2 for 60 fps, not as the frame rate
            // itself.
            int fpsIndex = sel + 1;

            int ret = 0; //返回结果

            format = format + 1; //传参时的值为原值＋1
            // Every model has a video branch, and the FPS code comes before the file name in each
            // call.
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                ret = ImportDll.PPL398_SaveDrawingVideo(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE, format, fpsIndex, fileName);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE)
            {
                ret = ImportDll.PPNature_SaveDrawingVideo(ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE, format, fpsIndex, fileName);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                ret = ImportDll.PPL500_SaveDrawingVideo(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE, format, fpsIndex, fileName);

            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
            {
                ret = ImportDll.PPL501F_SaveDrawingVideo(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE, format, fpsIndex, fileName);

            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE)
            {
                ret = ImportDll.PPW300_SaveDrawingVideo(ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE, format, fpsIndex, fileName);

            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE)
            {
                ret = ImportDll.PPL1000_SaveDrawingVideo(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, format, fpsIndex, fileName);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE)
            {
                ret = ImportDll.PPLC700_SaveDrawingVideo(ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE, format, fpsIndex, fileName);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE)
            {
                ret = ImportDll.PPE640_SaveDrawingVideo(ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE, format, fpsIndex, fileName);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE)
            {
                ret = ImportDll.PPL401F_SaveDrawingVideo(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE, format, fpsIndex, fileName);
            }

            // This is the same 100 ms pause as the image save, before the path and result are
            // shown.
            Thread.Sleep(100);
            this.textL398Status.Text = sSaveFileName + ", result : " + ret;
        }

        private void EnableVideoBtn_Click(object sender, RoutedEventArgs e)
        {
            // The canvas is cleared before recording is toggled, so a video never starts partway
            // through an existing signature.
            this.ClearL398Btn.RaiseEvent(new System.Windows.RoutedEventArgs(System.Windows.Controls.Primitives.ButtonBase.ClickEvent));
            // m_bEnableSaveVideo means "the next click turns recording on". Init sets it to true
            // and uninit sets it to false.
            if(m_bEnableSaveVideo)
            {
                this.EnableVideoBtn.Content = "Disable";
                this.SaveVideoBtn.IsEnabled = true;
                this.ComboVideo.IsEnabled = true;
                this.comboBox_FPS.IsEnabled = true;
                this.SaveDrawingVideoAction(true);
            }
            else
            {
                this.EnableVideoBtn.Content = "Enable";
                this.SaveVideoBtn.IsEnabled = false;
                this.ComboVideo.IsEnabled = false;
                this.comboBox_FPS.IsEnabled = false;
                this.SaveDrawingVideoAction(false);
            }
            // The flag is flipped after the SDK call so that the label, the controls and the SDK
            // state stay in step.
            m_bEnableSaveVideo = !m_bEnableSaveVideo;
        }

        /// <summary>
        /// This passes the on/off flag to the current model's EnableSaveVideoData. Nothing is
        /// returned or shown.
        /// </summary>
        private void SaveDrawingVideoAction(bool bEnable)
        {
            if(m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                ImportDll.PPL398_EnableSaveVideoData(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE, bEnable);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE)
            {
                ImportDll.PPNature_EnableSaveVideoData(ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE, bEnable);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                ImportDll.PPL500_EnableSaveVideoData(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE, bEnable);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
            {
                ImportDll.PPL501F_EnableSaveVideoData(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE, bEnable);
            }else  if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE)
            {
                ImportDll.PPW300_EnableSaveVideoData(ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE, bEnable);
            }else  if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE)
            {
                ImportDll.PPL1000_EnableSaveVideoData(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, bEnable);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE)
            {
                ImportDll.PPLC700_EnableSaveVideoData(ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE, bEnable);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE)
            {
                ImportDll.PPE640_EnableSaveVideoData(ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE, bEnable);
            }else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE)
            {
                ImportDll.PPL401F_EnableSaveVideoData(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE, bEnable);
            }
        }

        /// <summary>
        /// 将子窗口传递到L1000屏幕上
        /// </summary>
        private bool CreateSignWndOnL1000Screen()
        {
            // This stays false unless a matching screen is found and its window is shown.
            bool bRet = false;
            // The monitors are listed through Windows Forms, whose Bounds give each screen's
            // position and size.
            System.Windows.Forms.Screen[] screenArray = System.Windows.Forms.Screen.AllScreens;
            foreach (System.Windows.Forms.Screen screenItem in screenArray)
            {
                // The L1000's own display is found by its 1280x800 resolution. The first screen
                // with that exact size is used, and any other monitor at that size would be picked
                // the same way.
                if (screenItem.Bounds.Width == MainWindow.L1000_SCREEN_WIDTH && screenItem.Bounds.Height == MainWindow.L1000_SCREEN_HEIGHT)
                {
                    // The sign window gets this MainWindow as its constructor argument.
                    g_L1000SignWnd = new L1000SignWnd(this);
                    if (null == g_L1000SignWnd)
                    {
                        break;
                    }
                    // The window is placed at the screen's top-left corner and sized to the full
                    // screen so it covers the pad display.
                    g_L1000SignWnd.Left = screenItem.Bounds.Left;
                    g_L1000SignWnd.Top = screenItem.Bounds.Top;
                    // The window's Width and Height are WPF units, set to the same 1280x800
                    // numbers used for the match.
                    g_L1000SignWnd.Width = MainWindow.L1000_SCREEN_WIDTH;
                    g_L1000SignWnd.Height = MainWindow.L1000_SCREEN_HEIGHT;
                    // Show must come before reading the handle. WindowInteropHelper.Handle stays
                    // zero until the window's native window has been created.
                    g_L1000SignWnd.Show();
                    WindowInteropHelper wih = new WindowInteropHelper(g_L1000SignWnd);
                    g_hL1000SignWnd = wih.Handle;
                    bRet = true;
                    break;
                }
            }
            // InitialL1000Device treats false as "No Device" and closes nothing, because no window
            // was created.
            return bRet;
        }

        /// <summary>
        /// This shows the fingerprint feature as Base64 text in a message box, or "Empty Data !"
        /// when the SDK returns no buffer.
        /// </summary>
        private void FPFeatureBtn_Click(object sender, RoutedEventArgs e)
        {
            string base64String = string.Empty;
            // The fingerprint feature is always read through the PPL401F entry points. The button
            // is enabled only by EnableL401FBtn.
            IntPtr pFeatureData = ImportDll.PPL401F_GetFPFeatureBase64Data(this.m_deviceID);
            if (pFeatureData != IntPtr.Zero)
            {
                // The string is copied before the SDK buffer is freed.
                base64String = Marshal.PtrToStringAnsi(pFeatureData);
                ImportDll.PPL401F_FreeFPFeatureBase64Data(this.m_deviceID, pFeatureData);
            }
            else
            {
                base64String = @"Empty Data !";
            }
            // The message box is modal, so the window waits until the user dismisses it.
            System.Windows.MessageBox.Show(base64String, "FingerPrint Feature Base64 Data", MessageBoxButton.OK, MessageBoxImage.Information);
        }

        private void btnSendTextToDevice_Click(object sender, RoutedEventArgs e)
        {
            // A new dialog is created on every click and loaded with the current list before it is
            // shown.
            SendTextToDevice w = new SendTextToDevice();
            w.Owner = this;
            w.UpdateDisplayTextList(this.m_displayTextListOnDevice);
            bool? bIsOk = w.ShowDialog();
            // ShowDialog returns a nullable bool. Only an explicit OK is acted on, so closing or
            // cancelling the dialog leaves the list unchanged.
            if(bIsOk.HasValue == true && bIsOk.Value == true)
            {
                // The edited list is read back only after an OK result.
                ImportDll.DisplayStringList newDisplayTextOnDevice = w.GetDisplayTextList();
                // An empty list sends nothing and keeps the previous list for the next time the
                // dialog opens.
                if (newDisplayTextOnDevice.ActualLength > 0)
                {
                    // The pad is cleared before the text is sent. The text goes out with the
                    // colour arguments 255, 0, 0.
                    ImportDll.PPL401F_Clear(m_deviceID);
                    ImportDll.PPL401F_SendTextToDevice(this.m_deviceID, ref newDisplayTextOnDevice, 255, 0, 0);
                    // The sent list is kept so that the dialog opens with it next time.
                    this.m_displayTextListOnDevice = newDisplayTextOnDevice;
                }
            }
        }
    }
}
