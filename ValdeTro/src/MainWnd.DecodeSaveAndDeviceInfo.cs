/*
 * Handles the device buttons of the main window. They decode Base64 text from textBoxfile into an
 * image file or a packet listing, save the current drawing, clear, upload and download device
 * data, show the about box, and read one hardware property into the status box. Each action tests
 * m_deviceID and calls the matching ImportDll function for that model, so a new model needs a
 * branch in every dispatcher that should support it. The decode methods share the native buffer
 * strBuf with the rest of the class: they run only while it is set, then hand it to the model's
 * free function and reset it to IntPtr.Zero. Results and return codes are shown as text in
 * textL398Status or textBoxfile rather than raised as exceptions.
 */
using System;
using System.Drawing;
using System.Text;
using System.Windows.Forms;


namespace ValdeTro
{
	/// <summary>
	/// Summary description for MainWnd.
	/// </summary>
    public partial class MainWnd : System.Windows.Forms.Form
    {
        #region 解密 L1000
        /// <summary>
        /// Decodes the Base64 text in textBoxfile with the L1000 functions. The result goes either
        /// into an image file chosen in a save dialog or, when combo index 5 is selected, into a
        /// packet listing written back into textBoxfile. The zero-based combo index becomes the
        /// library's type code by adding one: index 0 (BMP) gives 1, index 4 (TIFF) gives 5 and
        /// index 5 gives 6, the packet mode. Both paths that reach the library release strBuf, so a
        /// second click does nothing until strBuf is set again.
        /// </summary>
        private void DecodeL1000Data()
        {
            // Nothing is decoded unless the native buffer is held, which also keeps the free calls
            // below from ever receiving a zero pointer.
            if (strBuf == IntPtr.Zero)
                return;

            // Empty input is rejected before any dialog is shown.
            if (textBoxfile.Text == "")
                return;

            SaveFileDialog saveDlg = new SaveFileDialog();

            // Convert.ToUInt32 throws OverflowException when nothing is selected (SelectedIndex
            // -1), so a selection is required. Indexes above 4 set no filter at all.
            uint imageType = System.Convert.ToUInt32(this.combL398Encode.SelectedIndex);
            if (imageType ==0)
                saveDlg.Filter = "BMP文件|*.bmp";
            else if (imageType == 1)
                saveDlg.Filter = "JPG文件|*.jpg";
            else if (imageType == 2)
                saveDlg.Filter = "PNG文件|*.png";
            else if (imageType == 3)
                saveDlg.Filter = "GIF文件|*.gif";
            else if (imageType == 4)
                saveDlg.Filter = "TIFF文件|*.tiff";

            // From here on the value is the library code, so the comparison with 6 below means
            // combo index 5.
            imageType += 1;
            
            // Packet mode (code 6) writes no file, so the dialog is skipped. Every other code,
            // including any above 6, asks for a path.
            if (imageType != 6)
            {
                saveDlg.AddExtension = true;
                saveDlg.FileName = "TelraRixDecodeImage";
                // Cancelling returns before the library call, so strBuf stays held and the decode
                // can be tried again.
                if (saveDlg.ShowDialog() != DialogResult.OK)
                    return;
               
            }
            // Path and input are passed as StringBuilder buffers. In packet mode the dialog was
            // never shown, so ppFileName carries the dialog's FileName as it was never set.
            StringBuilder ppFileName = new StringBuilder(saveDlg.FileName);
            StringBuilder strData = new StringBuilder(textBoxfile.Text);

            // The return value is not read, so the steps below run whether or not the decode
            // succeeded.
            ImportDll.PPL1000_Base64Decode(m_deviceID, imageType, strData, ppFileName);

            if (imageType != 6)
            {
                // Image mode ends here. The buffer goes back to the L1000 library and the field is
                // cleared, so the guard at the top refuses the released pointer afterwards.
                ImportDll.PPL1000_PacketsBase64EncodeFree(m_deviceID, this.strBuf);
                this.strBuf = IntPtr.Zero;
                return;
            }
            else
            {
                // Packet mode reads the decoded result back one packet at a time. A count of zero
                // or less skips the loop and leaves textBoxfile empty.
                int totalPackets = ImportDll.PPL1000_GetTotalDecodePacketsNumber(m_deviceID);
                StringBuilder sb = new StringBuilder();

                for (int index = 0; index < totalPackets; index++)
                {
                    // Each packet takes three calls with the same index, one per DecodePacketsData
                    // field.
                    int X = ImportDll.PPL1000_GetDecodePacketsData(m_deviceID, index, (int)ImportDll.DecodePacketsData.X);
                    int Y = ImportDll.PPL1000_GetDecodePacketsData(m_deviceID, index, (int)ImportDll.DecodePacketsData.Y);
                    int End = ImportDll.PPL1000_GetDecodePacketsData(m_deviceID, index, (int)ImportDll.DecodePacketsData.End);
                    
                    // One CRLF-terminated line per packet. Packet 0 with X 120, Y 45 and End 0
                    // gives "index = 0, X = 120, Y = 45, End = 0".
                    sb.AppendFormat("index = {0}, X = {1}, Y = {2}, End = {3}\r\n",
                        index, X, Y, End);
                }

                // The listing replaces the Base64 input, so the same text must be pasted again
                // before it can be decoded again.
                textBoxfile.Text = sb.ToString();
                // The buffer is released only after every packet query has run.
                ImportDll.PPL1000_PacketsBase64EncodeFree(m_deviceID, this.strBuf);
                this.strBuf = IntPtr.Zero;
            }
        }
        #endregion
        #region 解密 LC700
        /// <summary>
        /// Follows the same steps as DecodeL1000Data with every native call routed to the PPLC700
        /// functions. The format comes from combL398Encode here too, so codes 1 to 5 for image
        /// files and 6 for packets are shared by all models.
        /// </summary>
        private void DecodeLC700Data()
        {
            if (strBuf == IntPtr.Zero)
                return;

            if (textBoxfile.Text == "")
                return;

            SaveFileDialog saveDlg = new SaveFileDialog();

            // Same index-to-format mapping as the L1000 path. A change to the combo list has to be
            // made in all four decode methods.
            uint imageType = System.Convert.ToUInt32(this.combL398Encode.SelectedIndex);
            if (imageType == 0)
                saveDlg.Filter = "BMP文件|*.bmp";
            else if (imageType == 1)
                saveDlg.Filter = "JPG文件|*.jpg";
            else if (imageType == 2)
                saveDlg.Filter = "PNG文件|*.png";
            else if (imageType == 3)
                saveDlg.Filter = "GIF文件|*.gif";
            else if (imageType == 4)
                saveDlg.Filter = "TIFF文件|*.tiff";

            imageType += 1;

            if (imageType != 6)
            {
                saveDlg.AddExtension = true;
                saveDlg.FileName = "TelraRixDecodeImage";
                // A cancelled dialog leaves strBuf and textBoxfile as they were.
                if (saveDlg.ShowDialog() != DialogResult.OK)
                    return;

            }
            StringBuilder ppFileName = new StringBuilder(saveDlg.FileName);
            StringBuilder strData = new StringBuilder(textBoxfile.Text);

            // m_deviceID is passed as is; the dispatcher calls this method only when it equals
            // PPLC700_DEVICE.
            ImportDll.PPLC700_Base64Decode(m_deviceID, imageType, strData, ppFileName);

            if (imageType != 6)
            {
                // Releases through the LC700 function that belongs to the library that decoded the
                // data.
                ImportDll.PPLC700_PacketsBase64EncodeFree(m_deviceID, this.strBuf);
                this.strBuf = IntPtr.Zero;
                return;
            }
            else
            {
                // Builds the same listing format as the other decode methods, so output from
                // different models reads alike.
                int totalPackets = ImportDll.PPLC700_GetTotalDecodePacketsNumber(m_deviceID);
                StringBuilder sb = new StringBuilder();

                for (int index = 0; index < totalPackets; index++)
                {
                    int X = ImportDll.PPLC700_GetDecodePacketsData(m_deviceID, index, (int)ImportDll.DecodePacketsData.X);
                    int Y = ImportDll.PPLC700_GetDecodePacketsData(m_deviceID, index, (int)ImportDll.DecodePacketsData.Y);
                    int End = ImportDll.PPLC700_GetDecodePacketsData(m_deviceID, index, (int)ImportDll.DecodePacketsData.End);

                    sb.AppendFormat("index = {0}, X = {1}, Y = {2}, End = {3}\r\n",
                        index, X, Y, End);
                }

                // Overwrites the input text with the packet lines, as in the L1000 path.
                textBoxfile.Text = sb.ToString();
                ImportDll.PPLC700_PacketsBase64EncodeFree(m_deviceID, this.strBuf);
                this.strBuf = IntPtr.Zero;
            }
        }
        #endregion
        #region 解密E640
        /// <summary>
        /// Follows the same steps as DecodeL1000Data using the PPE640 functions and the same combo
        /// codes.
        /// </summary>
        private void DecodeE640Data()
        {
            if (strBuf == IntPtr.Zero)
                return;

            if (textBoxfile.Text == "")
                return;

            SaveFileDialog saveDlg = new SaveFileDialog();

            // Same OverflowException on an empty selection as in the other decode methods.
            uint imageType = System.Convert.ToUInt32(this.combL398Encode.SelectedIndex);
            if (imageType == 0)
                saveDlg.Filter = "BMP文件|*.bmp";
            else if (imageType == 1)
                saveDlg.Filter = "JPG文件|*.jpg";
            else if (imageType == 2)
                saveDlg.Filter = "PNG文件|*.png";
            else if (imageType == 3)
                saveDlg.Filter = "GIF文件|*.gif";
            else if (imageType == 4)
                saveDlg.Filter = "TIFF文件|*.tiff";

            imageType += 1;

            // Code 6 skips the dialog; any other value opens it, even one with no filter set.
            if (imageType != 6)
            {
                saveDlg.AddExtension = true;
                saveDlg.FileName = "TelraRixDecodeImage";
                if (saveDlg.ShowDialog() != DialogResult.OK)
                    return;

            }
            StringBuilder ppFileName = new StringBuilder(saveDlg.FileName);
            StringBuilder strData = new StringBuilder(textBoxfile.Text);

            // The decode result is not checked before the buffer is released below.
            ImportDll.PPE640_Base64Decode(m_deviceID, imageType, strData, ppFileName);

            if (imageType != 6)
            {
                ImportDll.PPE640_PacketsBase64EncodeFree(m_deviceID, this.strBuf);
                this.strBuf = IntPtr.Zero;
                return;
            }
            else
            {
                // Packet count and packet fields are read from the E640 library, after the decode
                // call above.
                int totalPackets = ImportDll.PPE640_GetTotalDecodePacketsNumber(m_deviceID);
                StringBuilder sb = new StringBuilder();

                for (int index = 0; index < totalPackets; index++)
                {
                    int X = ImportDll.PPE640_GetDecodePacketsData(m_deviceID, index, (int)ImportDll.DecodePacketsData.X);
                    int Y = ImportDll.PPE640_GetDecodePacketsData(m_deviceID, index, (int)ImportDll.DecodePacketsData.Y);
                    int End = ImportDll.PPE640_GetDecodePacketsData(m_deviceID, index, (int)ImportDll.DecodePacketsData.End);

                    sb.AppendFormat("index = {0}, X = {1}, Y = {2}, End = {3}\r\n",
                        index, X, Y, End);
                }

                // The packet listing replaces the Base64 text in the input box.
                textBoxfile.Text = sb.ToString();
                ImportDll.PPE640_PacketsBase64EncodeFree(m_deviceID, this.strBuf);
                this.strBuf = IntPtr.Zero;
            }
        }
        #endregion

        #region 解密401F
        /// <summary>
        /// Follows the same steps as DecodeL1000Data using the PPL401F functions and the same combo
        /// codes.
        /// </summary>
        private void DecodeL401FData()
        {
            if (strBuf == IntPtr.Zero)
                return;

            if (textBoxfile.Text == "")
                return;

            SaveFileDialog saveDlg = new SaveFileDialog();

            uint imageType = System.Convert.ToUInt32(this.combL398Encode.SelectedIndex);
            if (imageType == 0)
                saveDlg.Filter = "BMP文件|*.bmp";
            else if (imageType == 1)
                saveDlg.Filter = "JPG文件|*.jpg";
            else if (imageType == 2)
                saveDlg.Filter = "PNG文件|*.png";
            else if (imageType == 3)
                saveDlg.Filter = "GIF文件|*.gif";
            else if (imageType == 4)
                saveDlg.Filter = "TIFF文件|*.tiff";

            imageType += 1;

            // As in the other decode methods, only packet mode (code 6) skips the save dialog.
            if (imageType != 6)
            {
                saveDlg.AddExtension = true;
                saveDlg.FileName = "TelraRixDecodeImage";
                if (saveDlg.ShowDialog() != DialogResult.OK)
                    return;

            }
            StringBuilder ppFileName = new StringBuilder(saveDlg.FileName);
            StringBuilder strData = new StringBuilder(textBoxfile.Text);

            // The call passes the code, the Base64 text and the chosen path in that order,
            // matching the other models.
            ImportDll.PPL401F_Base64Decode(m_deviceID, imageType, strData, ppFileName);

            if (imageType != 6)
            {
                // The field is cleared right after the free call so the released pointer is never
                // used again.
                ImportDll.PPL401F_PacketsBase64EncodeFree(m_deviceID, this.strBuf);
                this.strBuf = IntPtr.Zero;
                return;
            }
            else
            {
                // Packet mode: one line per packet, read with three calls per index.
                int totalPackets = ImportDll.PPL401F_GetTotalDecodePacketsNumber(m_deviceID);
                StringBuilder sb = new StringBuilder();

                for (int index = 0; index < totalPackets; index++)
                {
                    int X = ImportDll.PPL401F_GetDecodePacketsData(m_deviceID, index, (int)ImportDll.DecodePacketsData.X);
                    int Y = ImportDll.PPL401F_GetDecodePacketsData(m_deviceID, index, (int)ImportDll.DecodePacketsData.Y);
                    int End = ImportDll.PPL401F_GetDecodePacketsData(m_deviceID, index, (int)ImportDll.DecodePacketsData.End);

                    sb.AppendFormat("index = {0}, X = {1}, Y = {2}, End = {3}\r\n",
                        index, X, Y, End);
                }

                // Shows the listing in place of the input text, then releases the buffer.
                textBoxfile.Text = sb.ToString();
                ImportDll.PPL401F_PacketsBase64EncodeFree(m_deviceID, this.strBuf);
                this.strBuf = IntPtr.Zero;
            }
        }
        #endregion

        #region DecodeL398Btn_Click
        /// <summary>
        /// Routes the decode button to the method for the connected model. m_deviceID is compared
        /// in order, and a model not listed gets no action and no status message.
        /// </summary>
        private void DecodeL398Btn_Click(object sender, EventArgs e)
        {
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)       // L398
            {
            
                DecodeL398Data();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE)
            {
                DecodeNatureData();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {        //L500
                DecodeL500Data();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
            {        //L501F
                DecodeL501FData();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE)
            {        //W300
                DecodeW300Data();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE)
            {
                DecodeL1000Data();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE)
            {
                DecodeLC700Data();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE)
            {
                DecodeE640Data();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE)
            {
                DecodeL401FData();
            }
        }
        #endregion

        #region AboutL398Btn_Click
        /// <summary>
        /// Opens the about box from the connected model's library. An unlisted model gets no
        /// response.
        /// </summary>
        private void AboutL398Btn_Click(object sender, EventArgs e)
        {
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)       // L398
            {
                ImportDll.PPL398_AboutBox();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE)
            {
                ImportDll.PPNature_AboutBox();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {        //L500
                ImportDll.PPL500_AboutBox();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
            {        //L501F
                ImportDll.PPL501F_AboutBox();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE)
            {        //W300
                ImportDll.PPW300_AboutBox();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE)
            {
                ImportDll.PPL1000_AboutBox(); 
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE)
            {
                ImportDll.PPLC700_AboutBox();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE)
            {
                ImportDll.PPE640_AboutBox();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE)
            {
                ImportDll.PPL401F_AboutBox();
            }
        }
        #endregion

        #region SaveDrawingImage
        //保存签名图片
        private void SaveDrawingImage()
        {
            // Saves the current drawing with the connected model's library to a timestamped file
            // in the user's documents folder, in the format picked in combL398Image, then reports
            // path and return code in textL398Status. Indexes 0 to 4 become codes 1 to 5. PDF
            // (index 5) and SVG (index 6) get one more step and end as 7 and 8, so code 6 is never
            // sent from here. Convert.ToUInt32 throws when nothing is selected.
            uint imageType = System.Convert.ToUInt32(this.combL398Image.SelectedIndex);
            
            // An index with no case here, such as 7, keeps the .bmp extension while its own
            // shifted code is still sent.
            string imgExt = ".bmp";
            if (imageType == 0)
                imgExt = ".bmp";
            else if (imageType == 1)
                imgExt = ".jpg";
            else if (imageType == 2)
                imgExt = ".png";
            else if (imageType == 3)
                imgExt = ".gif";
            else if (imageType == 4)
                imgExt = ".tiff";
            else if (imageType == 5)
                imgExt = ".pdf";
            else if (imageType == 6)
                imgExt = ".svg";

            // Skips code 6 for the last two formats. With the shift below, index 5 goes 5 → 6 → 7
            // and index 6 goes 6 → 7 → 8.
            if (imageType >= 5)
                imageType += 1;

            // The name has one-second resolution: 14 digits for year to second plus the extension.
            // Two saves in the same second build the same path.
            string strImageName = DateTime.Now.ToString("yyyyMMddHHmmss") + imgExt;
            // SpecialFolder.Personal is the user's documents folder. Paths are joined with a
            // backslash, Windows style.
            string myDocumentsPath = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal);
            
            StringBuilder sb = new StringBuilder(myDocumentsPath + @"\" + strImageName);

            // dpiindex is the combo index, not the DPI text; dpi holds the text and is not used.
            // SelectedIndex of -1 would throw on the Items lookup.
            int dpiindex = comboBox_dpi.SelectedIndex;
            string dpi = comboBox_dpi.Items[dpiindex].ToString();

            // Stays 0 for a model with no branch below; the status then still shows the path,
            // though no save was attempted.
            int saveResult = 0;

            // Final shift to the library code. Index 2 (PNG), for example, ends as 3.
            imageType += 1;
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                // Each branch passes its own device constant, which equals m_deviceID inside that
                // branch.
                saveResult = ImportDll.PPL398_SaveDrawingImage(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE, imageType, sb, dpiindex);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE)
            {
                saveResult = ImportDll.PPNature_SaveDrawingImage(ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE, imageType, sb, dpiindex);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                saveResult = ImportDll.PPL500_SaveDrawingImage(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE, imageType, sb, dpiindex);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
            {
                saveResult = ImportDll.PPL501F_SaveDrawingImage(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE, imageType, sb, dpiindex);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE)
            {
                saveResult = ImportDll.PPW300_SaveDrawingImage(ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE, imageType, sb, dpiindex);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE)
            {
                string previewPath = myDocumentsPath + @"\" + strImageName;
                // PDF and SVG cannot be loaded by Image.FromFile. A JPG copy (code 2) is written
                // beside the file first so the preview below has something to load. For other
                // formats previewPath stays the real output path.
                if (imageType == 7)
                {
                    // Replace changes every ".pdf" in the string, the folder part included, not
                    // only the extension.
                    previewPath = previewPath.Replace(".pdf", ".jpg");
                    StringBuilder jpgPath = new StringBuilder(previewPath);
                    // Code 2 is what this method sends for the JPG entry (index 1 plus one), so
                    // the copy is a JPG.
                    saveResult = ImportDll.PPL1000_SaveDrawingImage(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, 2, jpgPath, dpiindex);
                }
                else if(imageType == 8)
                {
                    previewPath = previewPath.Replace(".svg", ".jpg");
                    StringBuilder jpgPath = new StringBuilder(previewPath);
                    // Same JPG copy for SVG output, written beside the .svg name.
                    saveResult = ImportDll.PPL1000_SaveDrawingImage(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, 2, jpgPath, dpiindex);
                }

                // This call writes the format the user picked and overwrites saveResult, so the
                // status shows this result, not the result of the JPG preview write.
                saveResult = ImportDll.PPL1000_SaveDrawingImage(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, imageType, sb, dpiindex);

                // Image.FromFile keeps the file locked until Dispose. When the library wrote no file
                // at that path, only the status is shown.
                if (!System.IO.File.Exists(previewPath))
                {
                    textL398Status.Text = myDocumentsPath + @"\" + strImageName + ", result : " + saveResult;
                    return;
                }
                Image imgSave = Image.FromFile(previewPath);
                Graphics panelGraphic = panelDrawArea.CreateGraphics();

                int width = panelDrawArea.Width;
                // Scales the image to the panel width and keeps its aspect ratio. An 800 × 300
                // image on a 400-pixel-wide panel gets height 400 * 300 / 800 = 150.
                int height = (int)((float)width * imgSave.Height / imgSave.Width);
                // Centres the image vertically. With a panel 300 high, y = (300 - 150) >> 1 = 75;
                // a taller image gives a negative y and its top falls outside the panel.
                int y = (panelDrawArea.Height - height) >> 1;

                panelGraphic.DrawImage(imgSave, 0, y, width, height);

                // Disposing the image ends the file lock on previewPath; the Graphics from
                // CreateGraphics is disposed as well.
                imgSave.Dispose();
                panelGraphic.Dispose();
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE)
            {
                saveResult = ImportDll.PPLC700_SaveDrawingImage(ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE, imageType, sb, dpiindex);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE)
            {
                saveResult = ImportDll.PPE640_SaveDrawingImage(ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE, imageType, sb, dpiindex);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE)
            {
                saveResult = ImportDll.PPL401F_SaveDrawingImage(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE, imageType, sb, dpiindex);
            }


            // Reached by every model except an L1000 save with no preview file, which has already
            // written the same text.
            textL398Status.Text = myDocumentsPath + @"\" + strImageName + ", result : " + saveResult;
        }
        #endregion

        #region SaveImageL398Btn_Click
        /// <summary>
        /// All work and status output happen in SaveDrawingImage.
        /// </summary>
        private void SaveImageL398Btn_Click(object sender, EventArgs e)
        {
            
            SaveDrawingImage();
        }
        #endregion

        #region DelFileL398Btn_Click
        /// <summary>
        /// Asks the library to clear the device data chosen in combL398DelFile. The raw index is
        /// passed, so -1 reaches the library when nothing is selected. Only L398, L500 and L501F
        /// have branches; any other model shows "return=0" with no native call.
        /// </summary>
        private void DelFileL398Btn_Click(object sender, EventArgs e)
        {
            int index = combL398DelFile.SelectedIndex;

            int retValue = 0;

            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                retValue = ImportDll.PPL398_ClearDeviceData(m_deviceID, index);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                retValue = ImportDll.PPL500_ClearDeviceData(m_deviceID, index);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
            {
                retValue = ImportDll.PPL501F_ClearDeviceData(m_deviceID, index);
            }
            textL398Status.Text = "return=" + retValue;
        }
        #endregion

        #region GetCertL398Btn_Click
        /// <summary>
        /// Uploads sample.txt from the process's current directory to the device, using the package
        /// type chosen in combL398GetCert. The current directory can differ from the program's own
        /// folder if the program was started from elsewhere. Package types start at 1, so index 0
        /// sends 1. Only L398, L500 and L501F are called; other models report return=0.
        /// </summary>
        private void GetCertL398Btn_Click(object sender, EventArgs e)
        {
            textL398Status.Text = "";
            int retValue = 0;
            int packageType = combL398GetCert.SelectedIndex + 1;
            // uploaded data file path
            string strLocalPath = Environment.CurrentDirectory;
            strLocalPath = strLocalPath + @"\";
            strLocalPath += @"sample.txt";
            StringBuilder sb = new StringBuilder(strLocalPath);

            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                retValue = ImportDll.PPL398_SaveDeviceData(m_deviceID, sb, packageType);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                retValue = ImportDll.PPL500_SaveDeviceData(m_deviceID, sb, packageType);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
            {
                retValue = ImportDll.PPL501F_SaveDeviceData(m_deviceID, sb, packageType);
            }

            // The message names the upload whatever the return code; the number is the only sign
            // of success.
            textL398Status.Text = "upload sample.txt into device, return=" + retValue;
        }
        #endregion

        #region ReadCertL398Btn_Click
        /// <summary>
        /// Downloads device data of the package type chosen in combL398ReadCert into a new
        /// timestamped .txt file in the documents folder. It covers the same three models as the
        /// upload, and every other model reports return=0.
        /// </summary>
        private void ReadCertL398Btn_Click(object sender, EventArgs e)
        {
            textL398Status.Text = "";
            int retValue = 0;
            int packageType = combL398ReadCert.SelectedIndex + 1;
            string strLocalPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal) + @"\" + DateTime.Now.ToString("yyyyMMddHHmmss") + ".txt";
            // Download data file path

            StringBuilder sb = new StringBuilder(strLocalPath);

            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                retValue = ImportDll.PPL398_ReadDeviceData(m_deviceID, sb, packageType);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                retValue = ImportDll.PPL500_ReadDeviceData(m_deviceID, sb, packageType);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
            {
                retValue = ImportDll.PPL501F_ReadDeviceData(m_deviceID, sb, packageType);
            }
            // The target path is shown even when the library returned a failure code.
            textL398Status.Text = "download device data to " + strLocalPath + ", return=" + retValue;
        }
        #endregion

        #region GetMouseDeviceInfo
        private void GetMouseDeviceInfo()
        {
        }
        #endregion

        #region GetNatureDeviceInfo
        /// <summary>
        /// Reads one hardware property from the Nature device, chosen by combL398DevInfo, and
        /// writes it to textL398Status. The combo index plus one has to equal one of the
        /// ImportDll.HW_GET_* constants. A value that matches none leaves the status text
        /// unchanged.
        /// </summary>
        private void GetNatureDeviceInfo()
        {
            int item = combL398DevInfo.SelectedIndex + 1;
            IntPtr status;
            ImportDll.tagPPAXIS xAxis;
            StringBuilder xRangeText;
            ImportDll.tagPPAXIS yAxis;
            StringBuilder yRangeText;
            IntPtr pressure;
            StringBuilder pressureText;
            StringBuilder strCompany;
            StringBuilder strDevice;
            IntPtr versionInfo;
            StringBuilder versionText;
            int packedVersion;
            switch (item)
            {
                case ImportDll.HW_GET_STATUS:
                    {
                        ImportDll.PPNature_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE, item, out status);
                        // A status of 0 counts as connected and any other value as failed.
                        // IntPtr.ToInt32 throws OverflowException in a 64-bit process when the
                        // value does not fit in 32 bits.
                        if (status.ToInt32() == 0)
                        {
                            textL398Status.Text = "Device Connection : Successful";
                        }
                        else
                        {
                            textL398Status.Text = "Device Connection : Failed";
                        }
                        break;
                    }
                case ImportDll.HW_GET_AXIS_X:
                    {
                        // Axis queries use the tagPPAXIS overload and show only its axMin and
                        // axMax fields.
                        ImportDll.PPNature_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE, item, out xAxis);
                        xRangeText = new StringBuilder();
                        xRangeText.AppendFormat("Device X Range : {0} - {1}", xAxis.axMin, xAxis.axMax);
                        textL398Status.Text = xRangeText.ToString();
                        break;
                    }
                case ImportDll.HW_GET_AXIS_Y:
                    {
                        ImportDll.PPNature_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE, item, out yAxis);
                        yRangeText = new StringBuilder();
                        yRangeText.AppendFormat("Device Y Range : {0} - {1}", yAxis.axMin, yAxis.axMax);
                        textL398Status.Text = yRangeText.ToString();
                        break;
                    }
                case ImportDll.HW_GET_PRESSURE:
                    {
                        // The library returns only the upper pressure value; the lower bound 0 is
                        // written into the text, so 1023 shows as "0 - 1023".
                        ImportDll.PPNature_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE, item, out pressure);
                        pressureText = new StringBuilder();
                        pressureText.AppendFormat("Device Pressure Range : {0} - {1}", 0, pressure.ToInt32());
                        textL398Status.Text = pressureText.ToString();
                        break;
                    }
                case ImportDll.HW_GET_VENDOR:
                    {
                        // MAX_PATH sets the buffer capacity the library can write the text into.
                        strCompany = new StringBuilder(MAX_PATH);
                        ImportDll.PPNature_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE, item, strCompany);
                        textL398Status.Text = "Device Vendor: " + strCompany.ToString();
                        break;
                    }
                case ImportDll.HW_GET_PRODUCT:
                    {
                        strDevice = new StringBuilder(MAX_PATH);
                        ImportDll.PPNature_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE, item, strDevice);
                        textL398Status.Text = "Device Name: " + strDevice.ToString();
                        break;
                    }
                case ImportDll.HW_GET_DRV_VER:
                    {
                        ImportDll.PPNature_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE, item, out versionInfo);
                        versionText = new StringBuilder();
                        packedVersion = versionInfo.ToInt32();
                        // Prints the high 16 bits, a dot, then the low 16 bits. Here each half is
                        // cast to Byte, keeping only its low 8 bits: 0x00020005 shows "2.5", but a
                        // low half of 0x0105 shows as 5.
                        versionText.AppendFormat("{1}.{0}", (Byte)((packedVersion & 0xffff)), (Byte)((packedVersion >> 16) & 0xffff));
                        textL398Status.Text = versionText.ToString();
                        break;
                    }
            }
        }
        #endregion
        #region GetL398DeviceInfo
        /// <summary>
        /// Same queries and messages as GetNatureDeviceInfo, sent to the PPL398 functions with the
        /// PPL398_DEVICE constant instead of m_deviceID.
        /// </summary>
        private void GetL398DeviceInfo()
        {
            int item = combL398DevInfo.SelectedIndex + 1;
            IntPtr status;
            ImportDll.tagPPAXIS xAxis;
            StringBuilder xRangeText;
            ImportDll.tagPPAXIS yAxis;
            StringBuilder yRangeText;
            IntPtr pressure;
            StringBuilder pressureText;
            StringBuilder strCompany;
            StringBuilder strDevice;
            IntPtr versionInfo;
            StringBuilder versionText;
            int packedVersion;
            switch (item)
            {
                case ImportDll.HW_GET_STATUS:
                    {
                        ImportDll.PPL398_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE, item, out status);
                        // Connected only when the returned value is 0.
                        if (status.ToInt32() == 0)
                        {
                            textL398Status.Text = "Device Connection : Successful";
                        }
                        else
                        {
                            textL398Status.Text = "Device Connection : Failed";
                        }
                        break;
                    }
                case ImportDll.HW_GET_AXIS_X:
                    {
                        ImportDll.PPL398_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE, item, out xAxis);
                        xRangeText = new StringBuilder();
                        xRangeText.AppendFormat("Device X Range : {0} - {1}", xAxis.axMin, xAxis.axMax);
                        textL398Status.Text = xRangeText.ToString();
                        break;
                    }
                case ImportDll.HW_GET_AXIS_Y:
                    {
                        ImportDll.PPL398_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE, item, out yAxis);
                        yRangeText = new StringBuilder();
                        yRangeText.AppendFormat("Device Y Range : {0} - {1}", yAxis.axMin, yAxis.axMax);
                        textL398Status.Text = yRangeText.ToString();
                        break;
                    }
                case ImportDll.HW_GET_PRESSURE:
                    {
                        // The shown range always starts at 0; only the maximum comes from the
                        // device.
                        ImportDll.PPL398_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE, item, out pressure);
                        pressureText = new StringBuilder();
                        pressureText.AppendFormat("Device Pressure Range : {0} - {1}", 0, pressure.ToInt32());
                        textL398Status.Text = pressureText.ToString();
                        break;
                    }
                case ImportDll.HW_GET_VENDOR:
                    {
                        strCompany = new StringBuilder(MAX_PATH);
                        ImportDll.PPL398_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE, item, strCompany);
                        textL398Status.Text = "Device Vendor: " + strCompany.ToString();
                        break;
                    }
                case ImportDll.HW_GET_PRODUCT:
                    {
                        strDevice = new StringBuilder(MAX_PATH);
                        ImportDll.PPL398_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE, item, strDevice);
                        textL398Status.Text = "Device Name: " + strDevice.ToString();
                        break;
                    }
                case ImportDll.HW_GET_DRV_VER:
                    {
                        ImportDll.PPL398_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE, item, out versionInfo);
                        versionText = new StringBuilder();
                        packedVersion = versionInfo.ToInt32();
                        // Unlike the Nature version, the halves are not cast to Byte, so all 16
                        // bits of each appear: 0x00010105 prints "1.261".
                        versionText.AppendFormat("{1}.{0}", (packedVersion & 0xffff), ((packedVersion >> 16) & 0xffff));
                        textL398Status.Text = versionText.ToString();
                        break;
                    }
            }
        }
        #endregion

        #region GetL500DeviceInfo
        /// <summary>
        /// Same as GetL398DeviceInfo using the PPL500 functions and the PPL500_DEVICE constant.
        /// </summary>
        private void GetL500DeviceInfo()
        {
            int item = combL398DevInfo.SelectedIndex + 1;
            IntPtr status;
            ImportDll.tagPPAXIS xAxis;
            StringBuilder xRangeText;
            ImportDll.tagPPAXIS yAxis;
            StringBuilder yRangeText;
            IntPtr pressure;
            StringBuilder pressureText;
            StringBuilder strCompany;
            StringBuilder strDevice;
            IntPtr versionInfo;
            StringBuilder versionText;
            int packedVersion;
            switch (item)
            {
                case ImportDll.HW_GET_STATUS:
                    {
                        ImportDll.PPL500_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE, item, out status);
                        // Any non-zero status is reported as a failed connection.
                        if (status.ToInt32() == 0)
                        {
                            textL398Status.Text = "Device Connection : Successful";
                        }
                        else
                        {
                            textL398Status.Text = "Device Connection : Failed";
                        }
                        break;
                    }
                case ImportDll.HW_GET_AXIS_X:
                    {
                        ImportDll.PPL500_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE, item, out xAxis);
                        xRangeText = new StringBuilder();
                        xRangeText.AppendFormat("Device X Range : {0} - {1}", xAxis.axMin, xAxis.axMax);
                        textL398Status.Text = xRangeText.ToString();
                        break;
                    }
                case ImportDll.HW_GET_AXIS_Y:
                    {
                        ImportDll.PPL500_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE, item, out yAxis);
                        yRangeText = new StringBuilder();
                        yRangeText.AppendFormat("Device Y Range : {0} - {1}", yAxis.axMin, yAxis.axMax);
                        textL398Status.Text = yRangeText.ToString();
                        break;
                    }
                case ImportDll.HW_GET_PRESSURE:
                    {
                        ImportDll.PPL500_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE, item, out pressure);
                        pressureText = new StringBuilder();
                        pressureText.AppendFormat("Device Pressure Range : {0} - {1}", 0, pressure.ToInt32());
                        textL398Status.Text = pressureText.ToString();
                        break;
                    }
                case ImportDll.HW_GET_VENDOR:
                    {
                        strCompany = new StringBuilder(MAX_PATH);
                        ImportDll.PPL500_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE, item, strCompany);
                        textL398Status.Text = "Device Vendor: " + strCompany.ToString();
                        break;
                    }
                case ImportDll.HW_GET_PRODUCT:
                    {
                        strDevice = new StringBuilder(MAX_PATH);
                        ImportDll.PPL500_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE, item, strDevice);
                        textL398Status.Text = "Device Name: " + strDevice.ToString();
                        break;
                    }
                case ImportDll.HW_GET_DRV_VER:
                    {
                        ImportDll.PPL500_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE, item, out versionInfo);
                        versionText = new StringBuilder();
                        packedVersion = versionInfo.ToInt32();
                        // Version text is high half, dot, low half with full 16-bit values, as in
                        // the L398 method.
                        versionText.AppendFormat("{1}.{0}", (packedVersion & 0xffff), ((packedVersion >> 16) & 0xffff));
                        textL398Status.Text = versionText.ToString();
                        break;
                    }
            }
        }
        #endregion

        #region GetL501FDeviceInfo
        /// <summary>
        /// Same as GetL398DeviceInfo using the PPL501F functions. Only the vendor and product
        /// labels differ, with a space before the colon.
        /// </summary>
        private void GetL501FDeviceInfo()
        {
            int item = combL398DevInfo.SelectedIndex + 1;
            IntPtr status;
            ImportDll.tagPPAXIS xAxis;
            StringBuilder xRangeText;
            ImportDll.tagPPAXIS yAxis;
            StringBuilder yRangeText;
            IntPtr pressure;
            StringBuilder pressureText;
            StringBuilder strCompany;
            StringBuilder strDevice;
            IntPtr versionInfo;
            StringBuilder versionText;
            int packedVersion;
            switch (item)
            {
                case ImportDll.HW_GET_STATUS:
                    {
                        ImportDll.PPL501F_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE, item, out status);
                        if (status.ToInt32() == 0)
                        {
                            textL398Status.Text = "Device Connection : Successful";
                        }
                        else
                        {
                            textL398Status.Text = "Device Connection : Failed";
                        }
                        break;
                    }
                case ImportDll.HW_GET_AXIS_X:
                    {
                        ImportDll.PPL501F_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE, item, out xAxis);
                        xRangeText = new StringBuilder();
                        xRangeText.AppendFormat("Device X Range : {0} - {1}", xAxis.axMin, xAxis.axMax);
                        textL398Status.Text = xRangeText.ToString();
                        break;
                    }
                case ImportDll.HW_GET_AXIS_Y:
                    {
                        ImportDll.PPL501F_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE, item, out yAxis);
                        yRangeText = new StringBuilder();
                        yRangeText.AppendFormat("Device Y Range : {0} - {1}", yAxis.axMin, yAxis.axMax);
                        textL398Status.Text = yRangeText.ToString();
                        break;
                    }
                case ImportDll.HW_GET_PRESSURE:
                    {
                        ImportDll.PPL501F_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE, item, out pressure);
                        pressureText = new StringBuilder();
                        pressureText.AppendFormat("Device Pressure Range : {0} - {1}", 0, pressure.ToInt32());
                        textL398Status.Text = pressureText.ToString();
                        break;
                    }
                case ImportDll.HW_GET_VENDOR:
                    {
                        strCompany = new StringBuilder(MAX_PATH);
                        ImportDll.PPL501F_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE, item, strCompany);
                        // The text ends at whatever the library wrote into the MAX_PATH-sized
                        // buffer.
                        textL398Status.Text = "Device Vendor : " + strCompany.ToString();
                        break;
                    }
                case ImportDll.HW_GET_PRODUCT:
                    {
                        strDevice = new StringBuilder(MAX_PATH);
                        ImportDll.PPL501F_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE, item, strDevice);
                        textL398Status.Text = "Device Name : " + strDevice.ToString();
                        break;
                    }
                case ImportDll.HW_GET_DRV_VER:
                    {
                        ImportDll.PPL501F_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE, item, out versionInfo);
                        versionText = new StringBuilder();
                        packedVersion = versionInfo.ToInt32();
                        // Prints high.low with full 16-bit halves, so 0x00030002 shows "3.2".
                        versionText.AppendFormat("{1}.{0}", (packedVersion & 0xffff), ((packedVersion >> 16) & 0xffff));
                        textL398Status.Text = versionText.ToString();
                        break;
                    }
            }
        }
        #endregion

       
    }
}
