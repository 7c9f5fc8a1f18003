/*
 * Windows Forms handlers that pass user actions to the native device library, always passing
 * m_deviceID to identify the connected device. A toggle turns video saving on or off, using the
 * call for whichever device type is connected. A second window can be opened on a screen whose
 * size matches the L1000 constants. Other handlers show the fingerprint feature data as Base64 and
 * send a list of text lines to the device.
 */
using System;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.Dynamic;
using System.Text.RegularExpressions;

namespace ValdeTro
{
    public partial class MainWnd : Form
    {
        /// <summary>
        /// Each click flips m_bEnableSaveVideo after acting on it, so the flag holds what the next
        /// click will do. When it is true, the click enables saving and relabels the button
        /// "Disable"; the next click then disables saving.
        /// </summary>
        private void EnableVideoBtn_Click(object sender, EventArgs e)
        {
            // Clicks the clear button before toggling.
            ClearL398Btn.PerformClick();
            if (m_bEnableSaveVideo)
            {
                EnableVideoBtn.Text = "Disable";
                SaveVideoBtn.Enabled = true;
                VideoFormatCB.Enabled = true;
                FPSCB.Enabled = true;
                SaveDrawingVideoAction(true);
            }
            else
            {
                EnableVideoBtn.Text = "Enable";
                SaveVideoBtn.Enabled = false;
                VideoFormatCB.Enabled = false;
                FPSCB.Enabled = false;

                SaveDrawingVideoAction(false);
            }
            m_bEnableSaveVideo = !m_bEnableSaveVideo;
        }
        private void SaveDrawingVideoAction(Boolean bEnable)
        {
            // The first matching device type gets its own native call. An unlisted device ID makes
            // no call, though the UI in EnableVideoBtn_Click still toggles.
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
                ImportDll.PPL398_EnableSaveVideoData(m_deviceID, bEnable);
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE)
                ImportDll.PPNature_EnableSaveVideoData(m_deviceID, bEnable);
            else if(m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
                ImportDll.PPL500_EnableSaveVideoData(m_deviceID, bEnable);
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
                ImportDll.PPL501F_EnableSaveVideoData(m_deviceID, bEnable);
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE)
                ImportDll.PPW300_EnableSaveVideoData(m_deviceID, bEnable);
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE)
                ImportDll.PPL1000_EnableSaveVideoData(m_deviceID, bEnable);
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE)
                ImportDll.PPLC700_EnableSaveVideoData(m_deviceID, bEnable);
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE)
                ImportDll.PPE640_EnableSaveVideoData(m_deviceID, bEnable);
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE)
                ImportDll.PPL401F_EnableSaveVideoData(m_deviceID, bEnable);
        }

        /// <summary>
        /// Returns true only when a screen exactly matches both L1000 dimensions and the window was
        /// shown. If no screen matches, it returns false and g_L1000SignWndForm keeps its previous
        /// value.
        /// </summary>
        private bool CreateSignWndOnL1000Screen()
        {
            bool bVal = false;

            foreach(Screen screen in Screen.AllScreens)
            {
                if (screen.Bounds.Width == L1000_SCREEN_WIDTH && screen.Bounds.Height == L1000_SCREEN_HEIGHT)
                {
                    g_L1000SignWndForm = new L1000SignWndForm(this);
                    if(g_L1000SignWndForm == null)
                        break;
                    // Manual start position is required, or the Location set below is ignored when
                    // the form is shown.
                    g_L1000SignWndForm.StartPosition = FormStartPosition.Manual;
                    g_L1000SignWndForm.Location = new Point(screen.Bounds.Left, screen.Bounds.Top);
                    g_L1000SignWndForm.Width = L1000_SCREEN_WIDTH;
                    g_L1000SignWndForm.Height = L1000_SCREEN_HEIGHT;
                    g_L1000SignWndForm.Show();
                    bVal = true;
                    // Only the first matching screen gets a window.
                    break;
                }
            }

            return bVal;
        }
        private void FPFeatureL398Btn_Click(object sender, EventArgs e)
        {
            string strFPData = string.Empty;
            // Calls the PPL401F functions even though the handler name mentions L398.
            IntPtr fpFeatureBase64DataPtr = ImportDll.PPL401F_GetFPFeatureBase64Data(m_deviceID);
            if (fpFeatureBase64DataPtr != IntPtr.Zero)
            {
                // The native ANSI string must be copied into a managed string before the matching
                // free call releases the buffer.
                strFPData = Marshal.PtrToStringAnsi(fpFeatureBase64DataPtr);
                ImportDll.PPL401F_FreeFPFeatureBase64Data(m_deviceID, fpFeatureBase64DataPtr);
            }
            else
                strFPData = "Empty Data !";
            MessageBox.Show(strFPData, "FingerPrint Feature Base64 Data", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
        }

        private void combL398DevInfo_SelectedIndexChanged(object sender, EventArgs e)
        {
        }

        private void comboBox_dpi_SelectedIndexChanged(object sender, EventArgs e)
        {
        }
        private void SendTextToDeviceBtn_Click(object sender, EventArgs e)
        {
            using (SendTextToDeviceForm sTextForm = new SendTextToDeviceForm())
            {
                sTextForm.StartPosition = FormStartPosition.CenterParent;
                // Pre-fills the dialog with the last list sent, so the user edits what the device
                // already shows.
                sTextForm.UpdateDisplayTextList(m_displayTextListOnDevice);
                if (sTextForm.ShowDialog(this) == DialogResult.OK)
                {
                    ImportDll.DisplayStringList textList = sTextForm.GetDisplayTextList();
                    // A list with no entries leaves the device display and
                    // m_displayTextListOnDevice unchanged.
                    if (textList.ActualLength > 0) //at least there is one text to send
                    {
                        // Clears the device before sending, so the new list replaces the old text
                        // rather than adding to it.
                        ImportDll.PPL401F_Clear(m_deviceID);
                        ImportDll.PPL401F_SendTextToDevice(m_deviceID, ref textList, 255, 0, 0);
                        m_displayTextListOnDevice = textList;
                    }
                }
            }
        }
        /// <summary>
        /// Matches each run of one or more characters outside 0-9. Replacing matches with an empty
        /// string turns "12a-3" into "123".
        /// </summary>
        private static Regex nonDigitRegex = new Regex(@"[^0-9]+");
    }
}
