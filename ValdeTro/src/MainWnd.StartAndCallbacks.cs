using System;
using System.Windows.Forms;
using System.Drawing;

namespace ValdeTro
{
    public partial class MainWnd : System.Windows.Forms.Form
    {
        /// <summary>
        /// L398 is the default model until another one is chosen.
        /// </summary>
        private ImportDll.DEVICE_TYPE_ID m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE;
        /// <summary>
        /// The buffer of the last encode; decode reads and frees it.
        /// </summary>
        private IntPtr strBuf = IntPtr.Zero;
        private bool m_bEnableSaveVideo = true;
        private ImportDll.DisplayStringList m_displayTextListOnDevice = ImportDll.DisplayStringList.Create();

        public MainWnd()
        {
            InitializeComponent();

            this.comboBox_Device.SelectedIndex = 0;
        }

        private void MainWnd_Load(object sender, EventArgs e)
        {
            // Kept so that stopping an L1000, which paints the panel white, can restore it.
            m_clrOriginalDrawAreaBackColor = panelDrawArea.BackColor;
        }

        #region L398InitBtn_Click
        /// <summary>
        /// Starts the model chosen in the device combo; an ID not listed here starts nothing.
        /// </summary>
        private void L398InitBtn_Click(object sender, EventArgs e)
        {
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
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE)
            {
                InitialL1000Device();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE)
            {
                InitialLC700Device();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE)
            {
                InitialE640Device();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE)
            {
                InitialL401FDevice();
            }
            // The next click on the video button enables recording.
            m_bEnableSaveVideo = true;
        }
        #endregion

        #region L398UnInitBtn_Click
        /// <summary>
        /// Stops the model chosen in the device combo and disables its controls again.
        /// </summary>
        private void L398UnInitBtn_Click(object sender, EventArgs e)
        {
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                // The LED is switched off and the pad cleared while it is still initialised.
                ImportDll.PPL398_CloseLed(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE);
                ImportDll.PPL398_Clear(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE);
                ImportDll.PPL398_UnInitialDevice(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE);
                EnableL398Btn(false);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE)
            {
                ImportDll.PPNature_Clear(ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE);
                ImportDll.PPNature_UnInitialDevice(ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE);
                EnableBtn(false);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                ImportDll.PPL500_CloseLed(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE);
                ImportDll.PPL500_Clear(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE);
                ImportDll.PPL500_UnInitialDevice(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE);
                EnableL398Btn(false);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
            {
                ImportDll.PPL501F_UnInitialDevice(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE);
                EnableL501FBtn(false);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE)
            {
                ImportDll.PPW300_UnInitialDevice(ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE);
                EnableBtn(false);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE)
            {
                // The signing window is closed first, so the next start creates a new one.
                if (g_L1000SignWndForm != null)
                {
                    g_L1000SignWndForm.Close();
                    g_L1000SignWndForm = null;
                }
                ImportDll.PPL1000_UnInitialDevice(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE);
                EnableL1000Btn(false);

                // Repainting drops the saved-image preview, then the load-time colour comes back.
                panelDrawArea.Refresh();
                panelDrawArea.BackColor = m_clrOriginalDrawAreaBackColor;
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE)
            {
                ImportDll.PPLC700_UnInitialDevice(ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE);
                EnableBtn(false);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE)
            {
                ImportDll.PPE640_UnInitialDevice(ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE);
                EnableBtn(false);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE)
            {
                ImportDll.PPL401F_UnInitialDevice(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE);
                EnableL401FBtn(false);
            }
            m_bEnableSaveVideo = false;

            textL398Status.Text = "";
            RealTimeDataTextblock.Text = "";
        }
        #endregion

        #region ClearL398Btn_Click
        private void ClearL398Btn_Click(object sender, EventArgs e)
        {
            textL398Status.Text = "Clearing data, please wait...";
            // This paints the message before the clear call runs.
            Application.DoEvents();

            // If no listed device is active, the reported result stays 0.
            int retValue = 0;
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                retValue = ImportDll.PPL398_Clear(m_deviceID);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE)
            {
                retValue = ImportDll.PPNature_Clear(m_deviceID);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                retValue = ImportDll.PPL500_Clear(m_deviceID);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
            {
                retValue = ImportDll.PPL501F_Clear(m_deviceID);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE)
            {
                retValue = ImportDll.PPW300_Clear(m_deviceID);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE)
            {
                // The panel may hold the last saved-image preview; repainting removes it.
                panelDrawArea.Refresh();
                retValue = ImportDll.PPL1000_Clear(m_deviceID);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE)
            {
                retValue = ImportDll.PPLC700_Clear(m_deviceID);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE)
            {
                retValue = ImportDll.PPE640_Clear(m_deviceID);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE)
            {
                retValue = ImportDll.PPL401F_Clear(m_deviceID);
            }
            textL398Status.Text = "Clear finished, result = " + retValue;
        }
        #endregion

        #region Initial devices
        /// <summary>
        /// Registers the status and real-time callbacks. Both delegates are created once and kept
        /// in fields, so they stay referenced while the device can still call them.
        /// </summary>
        private void CreateCallbacks()
        {
            if (_StatusCallback == null)
                _StatusCallback = new ImportDll.SignatureStatusCallback(TelraRixStatusNotify);
            if (_RealDataCallback == null)
                _RealDataCallback = new ImportDll.NOTIFYREALTIMESIGNDATA(RealTimeDataCallback);
        }

        private void InitialL398Device()
        {
            // The pad draws into the panel's client area, starting at 0, 0.
            bool bRet = ImportDll.PPL398_InitialDevice(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE, panelDrawArea.Handle, 0, 0, panelDrawArea.ClientSize.Width, panelDrawArea.ClientSize.Height);
            // On failure nothing else is set up, so the form stays in its stopped state.
            if (!bRet)
            {
                MessageBox.Show(" No Device！", "CalreLor", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
            CreateCallbacks();
            ImportDll.PPL398_SignatureStatusCallback(m_deviceID, _StatusCallback);
            ImportDll.PPL398_RealTimeSignatureDataCallback(m_deviceID, _RealDataCallback);

            EnableL398Btn(true);
        }

        /// <summary>
        /// The Nature pad gets the panel handle only, then its canvas size; it has no callbacks.
        /// </summary>
        private void InitialNatureDevice()
        {
            // A negative value means no device was found.
            if (ImportDll.PPNature_InitialDevice(ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE, panelDrawArea.Handle).ToInt32() < 0)
            {
                MessageBox.Show(" No Device！", "CalreLor", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
            ImportDll.PPNature_SetCanvasSize(ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE, 0, 0, panelDrawArea.Width, panelDrawArea.Height);

            EnableBtn(true);
        }

        private void InitialL500Device()
        {
            bool bRet = ImportDll.PPL500_InitialDevice(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE, panelDrawArea.Handle, 0, 0, panelDrawArea.ClientSize.Width, panelDrawArea.ClientSize.Height);
            if (!bRet)
            {
                MessageBox.Show(" No Device！", "CalreLor", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
            CreateCallbacks();
            ImportDll.PPL500_SignatureStatusCallback(m_deviceID, _StatusCallback);
            ImportDll.PPL500_RealTimeSignatureDataCallback(m_deviceID, _RealDataCallback);

            EnableL398Btn(true);
        }

        private void InitialL501FDevice()
        {
            bool bRet = ImportDll.PPL501F_InitialDevice(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE, panelDrawArea.Handle, 0, 0, panelDrawArea.ClientSize.Width, panelDrawArea.ClientSize.Height);
            if (!bRet)
            {
                MessageBox.Show(" No Device！", "CalreLor", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
            // A 135 x 150 fingerprint area is centred in the panel.
            int width = 135;
            int height = 150;
            int X = (panelDrawArea.ClientSize.Width - width) >> 1;
            int Y = (panelDrawArea.ClientSize.Height - height) >> 1;
            int ret = ImportDll.PPL501F_SetDisplayedFPImageAt(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE, panelDrawArea.Handle, X, Y, width, height);
            if (ret != 0)
            {
                ImportDll.PPL501F_UnInitialDevice(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE);
                MessageBox.Show("PPL501F_SetDisplayedFPImageAt(), error = " + ret, "CalreLor", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
            CreateCallbacks();
            ImportDll.PPL501F_SignatureStatusCallback(m_deviceID, _StatusCallback);
            ImportDll.PPL501F_RealTimeSignatureDataCallback(m_deviceID, _RealDataCallback);

            EnableL501FBtn(true);
        }

        private void InitialW300Device()
        {
            bool bRet = ImportDll.PPW300_InitialDevice(ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE, panelDrawArea.Handle, 0, 0, panelDrawArea.ClientSize.Width, panelDrawArea.ClientSize.Height);
            if (!bRet)
            {
                MessageBox.Show(" No Device！", "CalreLor", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
            CreateCallbacks();
            ImportDll.PPW300_SignatureStatusCallback(m_deviceID, _StatusCallback);
            ImportDll.PPW300_RealTimeSignatureDataCallback(m_deviceID, _RealDataCallback);

            EnableBtn(true);
        }

        /// <summary>
        /// The L1000 draws into its own signing window on the pad's 1280 x 800 screen. Without
        /// such a screen it starts nothing.
        /// </summary>
        private void InitialL1000Device()
        {
            bool bRet = CreateSignWndOnL1000Screen();
            // The signing area inside the pad screen, at offset 50, 20.
            Size deviceSize = new Size(1180, 620);
            if (bRet && g_L1000SignWndForm != null)
            {
                bRet = ImportDll.PPL1000_InitialDevice(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, g_L1000SignWndForm.Handle, 50, 20, deviceSize.Width, deviceSize.Height);
            }
            if (!bRet)
            {
                if (g_L1000SignWndForm != null)
                {
                    g_L1000SignWndForm.Close();
                    g_L1000SignWndForm = null;
                }
                MessageBox.Show(" No Device！", "CalreLor", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
            // A 107 x 150 fingerprint area is centred in the signing area: 536, 235.
            int width = 107;
            int height = 150;
            int X = (deviceSize.Width - width) >> 1;
            int Y = (deviceSize.Height - height) >> 1;
            int ret = ImportDll.PPL1000_SetDisplayedFPImageAt(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, g_L1000SignWndForm.Handle, X, Y, width, height);
            // -14 means the pad has no fingerprint reader; the pad still works without it.
            if (ret != 0 && ret != -14)
            {
                g_L1000SignWndForm.Close();
                g_L1000SignWndForm = null;
                ImportDll.PPL1000_UnInitialDevice(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE);
                MessageBox.Show("PPL1000_SetDisplayedFPImageAt(), error = " + ret, "CalreLor", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
            ImportDll.PPL1000_EnableMouse(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, true);
            EnableL1000Btn(true);
            // The saved-image preview is drawn on white; stopping restores the load-time colour.
            panelDrawArea.BackColor = Color.White;

            if (ret == -14)
            {
                // Without a fingerprint reader no status callback is registered.
                textL398Status.Text = "No Finger Print Feature !";
                return;
            }
            CreateCallbacks();
            ImportDll.PPL1000_SignatureStatusCallback(m_deviceID, _StatusCallback);
            // The first 20 fingerprint feature points are captured.
            ImportDll.PPL1000_SetCaptureFPImageThresholdValue(m_deviceID, 20);
        }

        private void InitialLC700Device()
        {
            bool bRet = ImportDll.PPLC700_InitialDevice(ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE, panelDrawArea.Handle, 0, 0, panelDrawArea.ClientSize.Width, panelDrawArea.ClientSize.Height);
            if (!bRet)
            {
                MessageBox.Show(" No Device！", "CalreLor", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
            CreateCallbacks();
            ImportDll.PPLC700_SignatureStatusCallback(m_deviceID, _StatusCallback);
            ImportDll.PPLC700_RealTimeSignatureDataCallback(m_deviceID, _RealDataCallback);

            EnableBtn(true);
        }

        private void InitialE640Device()
        {
            bool bRet = ImportDll.PPE640_InitialDevice(ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE, panelDrawArea.Handle, 0, 0, panelDrawArea.ClientSize.Width, panelDrawArea.ClientSize.Height);
            if (!bRet)
            {
                MessageBox.Show(" No Device！", "CalreLor", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
            CreateCallbacks();
            ImportDll.PPE640_SignatureStatusCallback(m_deviceID, _StatusCallback);
            ImportDll.PPE640_RealTimeSignatureDataCallback(m_deviceID, _RealDataCallback);

            EnableBtn(true);
        }

        private void InitialL401FDevice()
        {
            bool bRet = ImportDll.PPL401F_InitialDevice(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE, panelDrawArea.Handle, 0, 0, panelDrawArea.ClientSize.Width, panelDrawArea.ClientSize.Height);
            if (!bRet)
            {
                MessageBox.Show(" No Device！", "CalreLor", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
            // A 135 x 150 fingerprint area is centred in the panel.
            int width = 135;
            int height = 150;
            int X = (panelDrawArea.ClientSize.Width - width) >> 1;
            int Y = (panelDrawArea.ClientSize.Height - height) >> 1;
            int ret = ImportDll.PPL401F_SetDisplayedFPImageAt(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE, panelDrawArea.Handle, X, Y, width, height);
            if (ret != 0)
            {
                ImportDll.PPL401F_UnInitialDevice(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE);
                MessageBox.Show("PPL401F_SetDisplayedFPImageAt(), error = " + ret, "CalreLor", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
            CreateCallbacks();
            ImportDll.PPL401F_SignatureStatusCallback(m_deviceID, _StatusCallback);
            ImportDll.PPL401F_RealTimeSignatureDataCallback(m_deviceID, _RealDataCallback);

            EnableL401FBtn(true);
        }
        #endregion

        #region Signature Pad Callback
        /// <summary>
        /// Handles status and key notices from the pad. The W300 has its own codes: 0 is cancel and
        /// 1 to 4 are its keys. For the others 1 is sign OK (save, then clear), 2 is fingerprint
        /// captured and any other value is cancel (clear).
        /// </summary>
        private void TelraRixStatusNotify(int status)
        {
            // The pad calls from its own thread; the work is done on the UI thread.
            if (InvokeRequired)
            {
                BeginInvoke(new ImportDll.SignatureStatusCallback(TelraRixStatusNotify), status);
                return;
            }
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE)
            {
                switch (status)
                {
                    case (int)ImportDll.W300_HOTKEY.W300_CLEAN_KEY_CLICK:
                        textL398Status.Text = "Sign Canceled ! Clearing data, please wait...";
                        Application.DoEvents();
                        ImportDll.PPW300_Clear(m_deviceID);
                        textL398Status.Text = "You may start signing again !";
                        break;
                    case (int)ImportDll.W300_HOTKEY.W300_LEFT_KEY_CLICK:
                        textL398Status.Text = "Left Key Clicked !";
                        break;
                    case (int)ImportDll.W300_HOTKEY.W300_MIDDLE_KEY_CLICK:
                        textL398Status.Text = "Middle Key Clicked !";
                        break;
                    case (int)ImportDll.W300_HOTKEY.W300_RIGHT_KEY_CLICK:
                        textL398Status.Text = "Right Key Clicked !";
                        break;
                    case (int)ImportDll.W300_HOTKEY.W300_EXTRA_KEY_CLICK:
                        textL398Status.Text = "Extra Key Clicked !";
                        break;
                }
                return;
            }
            if (status == 2)
            {
                // Nothing is cleared: the signature in progress stays on the pad.
                textL398Status.Text = "FingerPrint Image captured completed.";
                if (g_L1000SignWndForm != null)
                {
                    ((TextBox)g_L1000SignWndForm.Controls.Find("L1000_tbStatus", true)[0]).Text = textL398Status.Text;
                }
                return;
            }
            if (status == 1)
            {
                // Saved before the clear below, so the image still holds the signature.
                SaveDrawingImage();
            }
            else
            {
                textL398Status.Text = "Sign Canceled ! Clearing data, please wait...";
            }
            Application.DoEvents();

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
            textL398Status.Text = "You may start signing again !";
        }

        /// <summary>
        /// Returns the low 16 bits. For example, 0x00050002 gives 2.
        /// </summary>
        private static UInt16 LOWORD(UInt32 value)
        {
            return (UInt16)(value & 0xffff);
        }
        /// <summary>
        /// Returns the high 16 bits. For example, 0x00050002 gives 5.
        /// </summary>
        private static UInt16 HIWORD(UInt32 value)
        {
            return (UInt16)(value >> 16);
        }

        /// <summary>
        /// Shows one pen sample. wParam holds X in its low word and Y in its high word, each on a 0
        /// to 65535 scale that is mapped to the panel; lParam holds the pressure in its low word
        /// and the pen state in its high word (non-zero is pen-down).
        /// </summary>
        private void RealTimeDataCallback(IntPtr wParam, IntPtr lParam)
        {
            if (InvokeRequired)
            {
                BeginInvoke(new ImportDll.NOTIFYREALTIMESIGNDATA(RealTimeDataCallback), wParam, lParam);
                return;
            }
            UInt32 wValue = (UInt32)wParam.ToInt64();
            UInt32 lValue = (UInt32)lParam.ToInt64();
            int posX = (int)(LOWORD(wValue) / 65535.0 * panelDrawArea.Width);
            int posY = (int)(HIWORD(wValue) / 65535.0 * panelDrawArea.Height);
            int pressure = LOWORD(lValue);
            if (HIWORD(lValue) != 0)
            {
                RealTimeDataTextblock.Text = "(" + posX + "," + posY + "," + pressure + ",pen-down)";
            }
            else
            {
                RealTimeDataTextblock.Text = "(" + posX + "," + posY + "," + pressure + ",pen-up)";
            }
        }
        #endregion

        #region Enable buttons
        /// <summary>
        /// Fills the option lists when a pad starts. Each list is cleared first, so starting again
        /// does not duplicate entries. Selecting the defaults sends the pen colour, style and
        /// width to the pad through the lists' handlers.
        /// </summary>
        private void FillComboBoxes(object[] colors, int defaultColor)
        {
            combL398DevInfo.Items.Clear();
            combL398DevInfo.Items.AddRange(new object[] { "1", "2", "3", "4", "5", "6", "7" });
            combL398DevInfo.SelectedIndex = 0;

            combL398Image.Items.Clear();
            combL398Image.Items.AddRange(new object[] { "BMP", "JPG", "PNG", "GIF", "TIFF", "PDF", "SVG" });
            combL398Image.SelectedIndex = 0;

            combL398Color.Items.Clear();
            combL398Color.Items.AddRange(colors);
            combL398Color.SelectedIndex = defaultColor;

            // The index is the style: 0 pressure sensitivity, 1 fixed width.
            combL398Style.Items.Clear();
            combL398Style.Items.AddRange(new object[] { "0 Pressure sensitivity", "1 Fixed width" });
            combL398Style.SelectedIndex = 0;

            combL398Encode.Items.Clear();
            combL398Encode.Items.AddRange(new object[] { "BMP", "JPG", "PNG", "GIF", "TIF", "INK" });
            combL398Encode.SelectedIndex = 0;

            // Index 2 selects width "3".
            combWidth.Items.Clear();
            combWidth.Items.AddRange(new object[] { "1", "2", "3", "4", "5", "6", "7", "8" });
            combWidth.SelectedIndex = 2;

            comboBox_dpi.Items.Clear();
            comboBox_dpi.Items.AddRange(new object[] { "150 dpi", "300 dpi" });
            comboBox_dpi.SelectedIndex = 0;

            VideoFormatCB.Items.Clear();
            VideoFormatCB.Items.AddRange(new object[] { "MP4", "WMV" });
            VideoFormatCB.SelectedIndex = 0;

            // Index 5 selects "FPS(30)".
            FPSCB.Items.Clear();
            FPSCB.Items.AddRange(new object[] { "FPS(5)", "FPS(10)", "FPS(15)", "FPS(20)", "FPS(25)", "FPS(30)", "FPS(60)", "FPS(90)", "FPS(120)", "FPS(150)" });
            FPSCB.SelectedIndex = 5;
        }

        /// <summary>
        /// Fills the package lists of the data stored on the pad (L398, L500, L501F).
        /// </summary>
        private void FillDeviceDataComboBoxes()
        {
            combL398ReadCert.Items.Clear();
            combL398ReadCert.Items.AddRange(new object[] { "1", "2", "3", "4", "5" });
            combL398ReadCert.SelectedIndex = 0;

            combL398GetCert.Items.Clear();
            combL398GetCert.Items.AddRange(new object[] { "1", "2", "3", "4", "5" });
            combL398GetCert.SelectedIndex = 0;

            combL398DelFile.Items.Clear();
            combL398DelFile.Items.AddRange(new object[] { "0", "1", "2", "3", "4", "5" });
            combL398DelFile.SelectedIndex = 0;
        }

        /// <summary>
        /// Sets the controls shared by every model for a started or stopped pad. The Init and
        /// UnInit buttons are always opposite. The video save, format and rate controls are turned
        /// off either way; only the video button turns them on.
        /// </summary>
        private void EnableCommonBtn(bool bEnable)
        {
            L398InitBtn.Enabled = !bEnable;
            L398UnInitBtn.Enabled = bEnable;
            comboBox_Device.Enabled = !bEnable;

            ClearL398Btn.Enabled = bEnable;
            SaveImageL398Btn.Enabled = bEnable;
            GetSizeL398Btn.Enabled = bEnable;
            EncodeL398Btn.Enabled = bEnable;
            DecodeL398Btn.Enabled = bEnable;
            AboutL398Btn.Enabled = bEnable;
            GetDevInfL398Btn.Enabled = bEnable;
            SetClipL398Btn.Enabled = bEnable;
            combL398Image.Enabled = bEnable;
            combL398Style.Enabled = bEnable;
            combL398Encode.Enabled = bEnable;
            combL398DevInfo.Enabled = bEnable;
            textClipX.Enabled = bEnable;
            textClipY.Enabled = bEnable;
            ColorL398lab.Enabled = bEnable;
            StyleL398lab.Enabled = bEnable;
            labelWidth.Enabled = bEnable;
            InputL398lab.Enabled = bEnable;
            textL398Status.Enabled = bEnable;
            comboBox_dpi.Enabled = bEnable;
            combWidth.Enabled = bEnable;

            SaveVideoBtn.Enabled = false;
            VideoFormatCB.Enabled = false;
            FPSCB.Enabled = false;
            EnableVideoBtn.Enabled = bEnable;
            if (bEnable)
            {
                EnableVideoBtn.Text = "Enable";
                textBoxfile.Text = "";
            }
        }

        /// <summary>
        /// L398 and L500: every control except the fingerprint and send-text buttons. Calibrate
        /// (CalDlg) is for the L398 only.
        /// </summary>
        private void EnableL398Btn(bool bEnable)
        {
            EnableCommonBtn(bEnable);
            combL398Color.Enabled = bEnable;
            PadIDL398Btn.Enabled = bEnable;
            PenIDL398Btn.Enabled = bEnable;
            VersionL398Btn.Enabled = bEnable;
            GetPointL398Btn.Enabled = bEnable;
            combL398GetPoint.Enabled = bEnable;
            GetCertL398Btn.Enabled = bEnable;
            ReadCertL398Btn.Enabled = bEnable;
            DelFileL398Btn.Enabled = bEnable;
            combL398GetCert.Enabled = bEnable;
            combL398ReadCert.Enabled = bEnable;
            combL398DelFile.Enabled = bEnable;
            OpenLedL398Btn.Enabled = bEnable;
            CloseLEDL398Btn.Enabled = bEnable;
            ShowVerL398Btn.Enabled = bEnable;
            CalL398Btn.Enabled = bEnable && m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE;
            panelDrawArea.Enabled = bEnable;
            RealTimeDataTextblock.Enabled = bEnable;
            RealTimeDataLabel.Enabled = bEnable;

            if (bEnable)
            {
                FillComboBoxes(new object[] { "Black", "Red", "Green", "Blue", "Yellow" }, 0);
                FillDeviceDataComboBoxes();
            }
        }

        /// <summary>
        /// Nature, W300, LC700 and E640. Pad ID is only for LC700 and E640, real-time data only for
        /// W300, LC700 and E640; m_deviceID must already name the model.
        /// </summary>
        private void EnableBtn(bool bEnable)
        {
            EnableCommonBtn(bEnable);
            combL398Color.Enabled = bEnable;

            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE || m_deviceID == ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE)
            {
                PadIDL398Btn.Enabled = bEnable;
            }
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE || m_deviceID == ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE || m_deviceID == ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE)
            {
                RealTimeDataTextblock.Enabled = bEnable;
                RealTimeDataLabel.Enabled = bEnable;
            }

            if (bEnable)
            {
                textClipX.Text = "";
                textClipY.Text = "";
                // Index 3 is Black in this list.
                FillComboBoxes(new object[] { "Red", "Green", "Blue", "Black", "White" }, 3);
            }
        }

        /// <summary>
        /// L501F: like the L398 without the LCD and version display, and without the colour list.
        /// </summary>
        private void EnableL501FBtn(bool bEnable)
        {
            EnableCommonBtn(bEnable);
            PadIDL398Btn.Enabled = bEnable;
            PenIDL398Btn.Enabled = bEnable;
            VersionL398Btn.Enabled = bEnable;
            GetPointL398Btn.Enabled = bEnable;
            combL398GetPoint.Enabled = bEnable;
            GetCertL398Btn.Enabled = bEnable;
            ReadCertL398Btn.Enabled = bEnable;
            DelFileL398Btn.Enabled = bEnable;
            combL398GetCert.Enabled = bEnable;
            combL398ReadCert.Enabled = bEnable;
            combL398DelFile.Enabled = bEnable;
            panelDrawArea.Enabled = bEnable;
            RealTimeDataTextblock.Enabled = bEnable;
            RealTimeDataLabel.Enabled = bEnable;

            if (bEnable)
            {
                FillComboBoxes(new object[] { "Red", "Green", "Blue", "Black", "White" }, 3);
                FillDeviceDataComboBoxes();
            }
        }

        /// <summary>
        /// L401F: like the L501F without the data stored on the pad, plus the fingerprint feature
        /// and send-text buttons.
        /// </summary>
        private void EnableL401FBtn(bool bEnable)
        {
            EnableCommonBtn(bEnable);
            PadIDL398Btn.Enabled = bEnable;
            PenIDL398Btn.Enabled = bEnable;
            VersionL398Btn.Enabled = bEnable;
            GetPointL398Btn.Enabled = bEnable;
            combL398GetPoint.Enabled = bEnable;
            panelDrawArea.Enabled = bEnable;
            RealTimeDataTextblock.Enabled = bEnable;
            RealTimeDataLabel.Enabled = bEnable;
            FPFeatureL398Btn.Enabled = bEnable;
            SendTextToDeviceBtn.Enabled = bEnable;

            if (bEnable)
            {
                FillComboBoxes(new object[] { "Red", "Green", "Blue", "Black", "White" }, 3);
            }
        }

        /// <summary>
        /// L1000: the shared controls and Pad ID. Clear and Save stay enabled while it runs,
        /// because the signing window's Cancel and OK click them.
        /// </summary>
        private void EnableL1000Btn(bool bEnable)
        {
            EnableCommonBtn(bEnable);
            PadIDL398Btn.Enabled = bEnable;
            textBoxfile.Text = "";

            if (bEnable)
            {
                textClipX.Text = "";
                textClipY.Text = "";
                FillComboBoxes(new object[] { "Red", "Green", "Blue", "Black", "White" }, 3);
            }
        }
        #endregion
    }
}
