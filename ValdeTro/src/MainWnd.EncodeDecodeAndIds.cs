/*
 * Connects the main window's buttons and combo boxes to per-model native calls. Those calls encode
 * pen packets as Base64, decode that text into an image file or a packet list, read single packets
 * with their times, set pen width, switch the pad LED and read version, pad ID and pen ID. The
 * handlers branch on m_deviceID, and a model with no branch keeps the default result. Encode and
 * the decode methods share the native buffer in strBuf. Encode frees any earlier buffer before
 * storing a new one, and a decode needs that buffer, frees it and zeroes the field so it is freed
 * once.
 */
using System;
using System.Runtime.InteropServices;
using System.Text;
using System.Windows.Forms;

namespace ValdeTro
{
    public partial class MainWnd : System.Windows.Forms.Form
    {
        #region EncodeL398Btn_Click
        /// <summary>
        /// Encodes the pen packets of the current model in the format chosen in combL398Encode and
        /// shows the Base64 text. The buffer stays in strBuf until the next encode or a decode frees
        /// it.
        /// </summary>
        private void EncodeL398Btn_Click(object sender, EventArgs e)
        {
            // Combo entries BMP, JPG, PNG, GIF, TIF and INK are the codes 1 to 6.
            int format = combL398Encode.SelectedIndex + 1;

            // Each model has its own pair of encode and free entry points, and the free must match
            // the model that made the buffer. When m_deviceID matches no branch, strBuf keeps
            // whatever it held.
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                // Freeing the earlier buffer before overwriting strBuf keeps each native string
                // freed once; a zero pointer means nothing is held.
                if (strBuf != IntPtr.Zero)
                    ImportDll.PPL398_PacketsBase64EncodeFree(m_deviceID, strBuf);
                // The new pointer is owned here until the next encode or a decode frees it.
                strBuf = ImportDll.PPL398_PacketsBase64Encode(m_deviceID, format);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE)
            {
                if (strBuf != IntPtr.Zero)
                    ImportDll.PPNature_PacketsBase64EncodeFree(m_deviceID, strBuf);
                // The Nature entry point takes the format as uint, so the 1 to 6 code is cast; the
                // other models take it as int.
                strBuf = ImportDll.PPNature_PacketsBase64Encode(m_deviceID, (uint)format);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                if (strBuf != IntPtr.Zero)
                    ImportDll.PPL500_PacketsBase64EncodeFree(m_deviceID, strBuf);
                strBuf = ImportDll.PPL500_PacketsBase64Encode(m_deviceID, format);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
            {
                if (strBuf != IntPtr.Zero)
                    ImportDll.PPL501F_PacketsBase64EncodeFree(m_deviceID, strBuf);
                strBuf = ImportDll.PPL501F_PacketsBase64Encode(m_deviceID, format);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE)
            {
                if (strBuf != IntPtr.Zero)
                    ImportDll.PPW300_PacketsBase64EncodeFree(m_deviceID, strBuf);
                strBuf = ImportDll.PPW300_PacketsBase64Encode(m_deviceID, format);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE)
            {
                if (strBuf != IntPtr.Zero)
                    ImportDll.PPL1000_PacketsBase64EncodeFree(m_deviceID, strBuf);
                strBuf = ImportDll.PPL1000_PacketsBase64Encode(m_deviceID, format);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE)
            {
                if (strBuf != IntPtr.Zero)
                    ImportDll.PPLC700_PacketsBase64EncodeFree(m_deviceID, strBuf);
                strBuf = ImportDll.PPLC700_PacketsBase64Encode(m_deviceID, format);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE)
            {
                if (strBuf != IntPtr.Zero)
                    ImportDll.PPE640_PacketsBase64EncodeFree(m_deviceID, strBuf);
                strBuf = ImportDll.PPE640_PacketsBase64Encode(m_deviceID, format);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE)
            {
                if (strBuf != IntPtr.Zero)
                    ImportDll.PPL401F_PacketsBase64EncodeFree(m_deviceID, strBuf);
                strBuf = ImportDll.PPL401F_PacketsBase64Encode(m_deviceID, format);
            }

            // The Base64 is copied into a managed string for the text box, which becomes the input
            // of a later decode. For a zero pointer PtrToStringAnsi returns null and the text box
            // shows empty text.
            textBoxfile.Text = Marshal.PtrToStringAnsi(strBuf);
        }
        #endregion

        #region 解密 L398
        /// <summary>
        /// Decodes the Base64 in textBoxfile with the L398 entry points, either into an image file
        /// chosen by the user or, for the INK format, into a listing of every decoded packet.
        /// Afterwards the encode buffer in strBuf is freed and zeroed.
        /// </summary>
        private void DecodeL398Data()
        {
            // With no encode buffer held there is nothing to free later, so a decode is only done
            // after an encode.
            if (strBuf == IntPtr.Zero)
                return;

            // An empty text box gives no Base64 to decode.
            if (textBoxfile.Text == "")
                return;

            SaveFileDialog saveDlg = new SaveFileDialog();

            // The combo index 0 to 5 gives the format. With no selection the index is -1 and
            // Convert.ToUInt32 throws OverflowException.
            uint imageType = System.Convert.ToUInt32(this.combL398Encode.SelectedIndex);
            // Index 5 (INK) gets no filter, because no file dialog is shown for it.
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

            // Moves the index onto the same 1 to 6 codes that encode uses, so for example index 2
            // (PNG) becomes 3 and index 5 becomes 6 (INK).
            imageType += 1;

            // Only the image formats need a target file; INK decodes into packets held by the
            // library.
            if (imageType != 6)
            {
                saveDlg.AddExtension = true;
                saveDlg.FileName = "TelraRixDecodeImage";
                // Cancelling returns before the decode, and strBuf stays allocated for another
                // try.
                if (saveDlg.ShowDialog() != DialogResult.OK)
                    return;

            }
            // The chosen path and the text are passed to the native call as StringBuilders.
            StringBuilder ppFileName = new StringBuilder(saveDlg.FileName);
            StringBuilder strData = new StringBuilder(textBoxfile.Text);

            // The format code picks between writing the image to ppFileName and filling the packet
            // list read below.
            ImportDll.PPL398_Base64Decode(m_deviceID, imageType, strData, ppFileName);

            if (imageType != 6)
            {
                // For image formats the work is done once the file is written, so the encode
                // buffer is released. Zeroing strBuf stops the next encode from freeing it again.
                ImportDll.PPL398_PacketsBase64EncodeFree(m_deviceID, this.strBuf);
                this.strBuf = IntPtr.Zero;
                return;
            }
            else
            {
                // After an INK decode the library holds the packets; this count bounds the index
                // loop.
                int totalPackets = ImportDll.PPL398_GetTotalDecodePacketsNumber(m_deviceID);
                StringBuilder sb = new StringBuilder();

                // Each packet needs three calls, one per field chosen by the DecodePacketsData
                // value. For example a count of 2 gives lines for index 0 and index 1.
                for (int index = 0; index < totalPackets; index++)
                {
                    int X = ImportDll.PPL398_GetDecodePacketsData(m_deviceID, index, (int)ImportDll.DecodePacketsData.X);
                    int Y = ImportDll.PPL398_GetDecodePacketsData(m_deviceID, index, (int)ImportDll.DecodePacketsData.Y);
                    int End = ImportDll.PPL398_GetDecodePacketsData(m_deviceID, index, (int)ImportDll.DecodePacketsData.End);

                    // One CRLF-ended line per packet, such as "index = 0, X = 120, Y = 45, End =
                    // 0".
                    sb.AppendFormat("index = {0}, X = {1}, Y = {2}, End = {3}\r\n",
                        index, X, Y, End);
                }

                // The packet listing replaces the Base64 in the text box, so a second decode finds
                // no Base64 there.
                textBoxfile.Text = sb.ToString();
                // The buffer is freed only after the listing is built, the same way as the image
                // path.
                ImportDll.PPL398_PacketsBase64EncodeFree(m_deviceID, this.strBuf);
                this.strBuf = IntPtr.Zero;
            }
        }
        #endregion

        #region 解密 Nature
        /// <summary>
        /// Same flow as the L398 decode, but decoding, packet reads and the buffer free go through
        /// the Nature entry points.
        /// </summary>
        private void DecodeNatureData()
        {
            // A decode needs a buffer from an earlier encode, since that buffer is freed at the
            // end.
            if (strBuf == IntPtr.Zero)
                return;

            if (textBoxfile.Text == "")
                return;

            SaveFileDialog saveDlg = new SaveFileDialog();

            // Index -1 (no selection) makes Convert.ToUInt32 throw.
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

            // Shifts index 0 to 5 onto format codes 1 to 6, where 6 is INK.
            imageType += 1;

            if (imageType != 6)
            {
                saveDlg.AddExtension = true;
                saveDlg.FileName = "TelraRixDecodeImage";
                // A cancelled dialog leaves strBuf held.
                if (saveDlg.ShowDialog() != DialogResult.OK)
                    return;

            }
            StringBuilder ppFileName = new StringBuilder(saveDlg.FileName);
            StringBuilder strData = new StringBuilder(textBoxfile.Text);

            // The Nature decode takes the same uint format code, text and path as the other
            // models.
            ImportDll.PPNature_Base64Decode(m_deviceID, imageType, strData, ppFileName);

            if (imageType != 6)
            {
                // Releasing with the Nature free and zeroing strBuf keeps the buffer freed once.
                ImportDll.PPNature_PacketsBase64EncodeFree(m_deviceID, this.strBuf);
                this.strBuf = IntPtr.Zero;
                return;
            }
            else
            {
                // Packet count after an INK decode; zero packets gives an empty listing.
                int totalPackets = ImportDll.PPNature_GetTotalDecodePacketsNumber(m_deviceID);
                StringBuilder sb = new StringBuilder();

                for (int index = 0; index < totalPackets; index++)
                {
                    int X = ImportDll.PPNature_GetDecodePacketsData(m_deviceID, index, (int)ImportDll.DecodePacketsData.X);
                    int Y = ImportDll.PPNature_GetDecodePacketsData(m_deviceID, index, (int)ImportDll.DecodePacketsData.Y);
                    int End = ImportDll.PPNature_GetDecodePacketsData(m_deviceID, index, (int)ImportDll.DecodePacketsData.End);

                    sb.AppendFormat("index = {0}, X = {1}, Y = {2}, End = {3}\r\n",
                        index, X, Y, End);
                }

                // The listing replaces the Base64 text.
                textBoxfile.Text = sb.ToString();
                ImportDll.PPNature_PacketsBase64EncodeFree(m_deviceID, this.strBuf);
                this.strBuf = IntPtr.Zero;
            }
        }
        #endregion

        #region 解密 L500
        /// <summary>
        /// Same flow as the L398 decode, using the L500 decode, packet and free entry points.
        /// </summary>
        private void DecodeL500Data()
        {
            if (strBuf == IntPtr.Zero)
                return;

            if (textBoxfile.Text == "")
                return;

            SaveFileDialog saveDlg = new SaveFileDialog();

            // Format index from the shared encode combo; encode and decode must read the same
            // selection for the codes to agree.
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

            // Index 5 becomes 6, the INK code that skips the file dialog.
            imageType += 1;

            if (imageType != 6)
            {
                saveDlg.AddExtension = true;
                saveDlg.FileName = "TelraRixDecodeImage";
                if (saveDlg.ShowDialog() != DialogResult.OK)
                    return;

            }
            StringBuilder ppFileName = new StringBuilder(saveDlg.FileName);
            StringBuilder strData = new StringBuilder(textBoxfile.Text);

            // Writes an image to ppFileName or fills the decoded packets, depending on imageType.
            ImportDll.PPL500_Base64Decode(m_deviceID, imageType, strData, ppFileName);

            if (imageType != 6)
            {
                // Image path: free the encode buffer and mark it gone.
                ImportDll.PPL500_PacketsBase64EncodeFree(m_deviceID, this.strBuf);
                this.strBuf = IntPtr.Zero;
                return;
            }
            else
            {
                // INK path: read how many packets the decode produced.
                int totalPackets = ImportDll.PPL500_GetTotalDecodePacketsNumber(m_deviceID);
                StringBuilder sb = new StringBuilder();

                for (int index = 0; index < totalPackets; index++)
                {
                    int X = ImportDll.PPL500_GetDecodePacketsData(m_deviceID, index, (int)ImportDll.DecodePacketsData.X);
                    int Y = ImportDll.PPL500_GetDecodePacketsData(m_deviceID, index, (int)ImportDll.DecodePacketsData.Y);
                    int End = ImportDll.PPL500_GetDecodePacketsData(m_deviceID, index, (int)ImportDll.DecodePacketsData.End);

                    sb.AppendFormat("index = {0}, X = {1}, Y = {2}, End = {3}\r\n",
                        index, X, Y, End);
                }

                // Listing replaces the Base64; the buffer is freed just after.
                textBoxfile.Text = sb.ToString();
                ImportDll.PPL500_PacketsBase64EncodeFree(m_deviceID, this.strBuf);
                this.strBuf = IntPtr.Zero;
            }
        }
        #endregion

        #region 解密 L501F
        /// <summary>
        /// Same flow as the L398 decode, using the L501F entry points throughout.
        /// </summary>
        private void DecodeL501FData()
        {
            if (strBuf == IntPtr.Zero)
                return;

            if (textBoxfile.Text == "")
                return;

            SaveFileDialog saveDlg = new SaveFileDialog();

            // The combo index maps to codes 1 to 6 after the increment below; -1 throws in
            // Convert.ToUInt32.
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

            // Only image codes 1 to 5 ask for a file.
            if (imageType != 6)
            {
                saveDlg.AddExtension = true;
                saveDlg.FileName = "TelraRixDecodeImage";
                if (saveDlg.ShowDialog() != DialogResult.OK)
                    return;

            }
            StringBuilder ppFileName = new StringBuilder(saveDlg.FileName);
            StringBuilder strData = new StringBuilder(textBoxfile.Text);

            // One call covers both image and INK output, chosen by imageType.
            ImportDll.PPL501F_Base64Decode(m_deviceID, imageType, strData, ppFileName);

            if (imageType != 6)
            {
                // Frees with the L501F free so the buffer goes back through the same model's entry
                // points.
                ImportDll.PPL501F_PacketsBase64EncodeFree(m_deviceID, this.strBuf);
                this.strBuf = IntPtr.Zero;
                return;
            }
            else
            {
                // INK output: one packet per index from 0 to this count minus 1.
                int totalPackets = ImportDll.PPL501F_GetTotalDecodePacketsNumber(m_deviceID);
                StringBuilder sb = new StringBuilder();

                for (int index = 0; index < totalPackets; index++)
                {
                    int X = ImportDll.PPL501F_GetDecodePacketsData(m_deviceID, index, (int)ImportDll.DecodePacketsData.X);
                    int Y = ImportDll.PPL501F_GetDecodePacketsData(m_deviceID, index, (int)ImportDll.DecodePacketsData.Y);
                    int End = ImportDll.PPL501F_GetDecodePacketsData(m_deviceID, index, (int)ImportDll.DecodePacketsData.End);

                    sb.AppendFormat("index = {0}, X = {1}, Y = {2}, End = {3}\r\n",
                        index, X, Y, End);
                }

                // Listing replaces the text box content, then strBuf is released and zeroed.
                textBoxfile.Text = sb.ToString();
                ImportDll.PPL501F_PacketsBase64EncodeFree(m_deviceID, this.strBuf);
                this.strBuf = IntPtr.Zero;
            }
        }
        #endregion

        #region 解密 W300
        /// <summary>
        /// Same flow as the L398 decode, using the W300 entry points.
        /// </summary>
        private void DecodeW300Data()
        {
            if (strBuf == IntPtr.Zero)
                return;

            if (textBoxfile.Text == "")
                return;

            SaveFileDialog saveDlg = new SaveFileDialog();

            // Same index-to-format rule as the other decode methods.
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
                // Cancelling leaves strBuf held for a retry.
                if (saveDlg.ShowDialog() != DialogResult.OK)
                    return;

            }
            StringBuilder ppFileName = new StringBuilder(saveDlg.FileName);
            StringBuilder strData = new StringBuilder(textBoxfile.Text);

            // Decodes the text box content with the W300 library.
            ImportDll.PPW300_Base64Decode(m_deviceID, imageType, strData, ppFileName);

            if (imageType != 6)
            {
                // Releases the encode buffer for the image path.
                ImportDll.PPW300_PacketsBase64EncodeFree(m_deviceID, this.strBuf);
                this.strBuf = IntPtr.Zero;
                return;
            }
            else
            {
                // Packet count for the INK listing.
                int totalPackets = ImportDll.PPW300_GetTotalDecodePacketsNumber(m_deviceID);
                StringBuilder sb = new StringBuilder();

                for (int index = 0; index < totalPackets; index++)
                {
                    int X = ImportDll.PPW300_GetDecodePacketsData(m_deviceID, index, (int)ImportDll.DecodePacketsData.X);
                    int Y = ImportDll.PPW300_GetDecodePacketsData(m_deviceID, index, (int)ImportDll.DecodePacketsData.Y);
                    int End = ImportDll.PPW300_GetDecodePacketsData(m_deviceID, index, (int)ImportDll.DecodePacketsData.End);

                    sb.AppendFormat("index = {0}, X = {1}, Y = {2}, End = {3}\r\n",
                        index, X, Y, End);
                }

                // Replaces the Base64 with the listing, then frees and zeroes strBuf.
                textBoxfile.Text = sb.ToString();
                ImportDll.PPW300_PacketsBase64EncodeFree(m_deviceID, this.strBuf);
                this.strBuf = IntPtr.Zero;
            }
        }
        #endregion

        #region GetSizeL398Btn_Click
        /// <summary>
        /// Shows the number of pen packets and fills combL398GetPoint with their indexes. With no
        /// packets the point controls are disabled.
        /// </summary>
        private void GetSizeL398Btn_Click(object sender, EventArgs e)
        {
            // Stays 0 for a model with no branch, which disables the point controls below.
            int total = 0;
            // Each model reports its own packet count through its own entry point.
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                total = ImportDll.PPL398_GetTotalPacketsNumber(m_deviceID);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE)
            {
                total = ImportDll.PPNature_GetTotalPacketsNumber(m_deviceID);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                total = ImportDll.PPL500_GetTotalPacketsNumber(m_deviceID);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
            {
                total = ImportDll.PPL501F_GetTotalPacketsNumber(m_deviceID);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE)
            {
                total = ImportDll.PPW300_GetTotalPacketsNumber(m_deviceID);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE)
            {
                total = ImportDll.PPL1000_GetTotalPacketsNumber(m_deviceID);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE)
            {
                total = ImportDll.PPLC700_GetTotalPacketsNumber(m_deviceID);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE)
            {
                total = ImportDll.PPE640_GetTotalPacketsNumber(m_deviceID);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE)
            {
                total = ImportDll.PPL401F_GetTotalPacketsNumber(m_deviceID);
            }
            // The raw count is shown even when it is zero or negative.
            textL398Status.Text = total.ToString();

            // The old indexes are cleared first, so a smaller count leaves no stale entries.
            combL398GetPoint.Items.Clear();
            // Only a positive count enables picking a point; a zero or negative count disables
            // both controls.
            if (total > 0)
            {
                GetPointL398Btn.Enabled = true;
                combL398GetPoint.Enabled = true;
                for (int i = 0; i < total; i++)
                {
                    // Entries are the indexes 0 to total minus 1 stored as floats.
                    // GetPointL398Btn_Click uses the selected position, not the item value.
                    combL398GetPoint.Items.Add(Convert.ToSingle(i));
                }
                // Pre-selects the first packet so a point click has a valid index.
                combL398GetPoint.SelectedIndex = 0;
            }
            else
            {
                // With no packets the controls are disabled, so GetPointL398Btn_Click is not
                // reached from them.
                GetPointL398Btn.Enabled = false;
                combL398GetPoint.Enabled = false;
            }
        }
        #endregion

        #region GetPointL398Btn_Click
        /// <summary>
        /// Shows the packet chosen in combL398GetPoint: its position, pressure, time and whether it
        /// ends a stroke.
        /// </summary>
        private void GetPointL398Btn_Click(object sender, EventArgs e)
        {
            // An empty list means no packet count has been loaded yet.
            if (combL398GetPoint.Items.Count <= 0)
                return;

            // -1 (no selection) falls back to packet 0.
            int index = combL398GetPoint.SelectedIndex;
            if (index < 0)
                index = 0;

            // btn carries the packet index in; the call fills in the rest.
            ImportDll.tagPACKETS packets = new ImportDll.tagPACKETS();
            packets.btn = index;
            // ret 0 counts as success below, so a model with no branch shows a zeroed packet.
            int ret = 0;
            // Stays zero unless a branch fetches a time; the free below is skipped for zero.
            IntPtr ptrTime = IntPtr.Zero;

            // The packet and its time come from two calls on the same model, both keyed by the
            // same index.
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                ret = ImportDll.PPL398_getPackets(m_deviceID, ref packets);
                ptrTime = ImportDll.PPL398_GetInkPointTime(m_deviceID, index);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE)
            {
                ret = ImportDll.PPNature_getPackets(m_deviceID, ref packets);
                ptrTime = ImportDll.PPNature_GetInkPointTime(m_deviceID, index);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                ret = ImportDll.PPL500_getPackets(m_deviceID, ref packets);
                ptrTime = ImportDll.PPL500_GetInkPointTime(m_deviceID, index);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
            {
                ret = ImportDll.PPL501F_getPackets(m_deviceID, ref packets);
                ptrTime = ImportDll.PPL501F_GetInkPointTime(m_deviceID, index);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE)
            {
                ret = ImportDll.PPW300_getPackets(m_deviceID, ref packets);
                ptrTime = ImportDll.PPW300_GetInkPointTime(m_deviceID, index);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE)
            {
                ret = ImportDll.PPL1000_getPackets(m_deviceID, ref packets);
                ptrTime = ImportDll.PPL1000_GetInkPointTime(m_deviceID, index);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE)
            {
                ret = ImportDll.PPLC700_getPackets(m_deviceID, ref packets);
                ptrTime = ImportDll.PPLC700_GetInkPointTime(m_deviceID, index);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE)
            {
                ret = ImportDll.PPE640_getPackets(m_deviceID, ref packets);
                ptrTime = ImportDll.PPE640_GetInkPointTime(m_deviceID, index);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE)
            {
                ret = ImportDll.PPL401F_getPackets(m_deviceID, ref packets);
                ptrTime = ImportDll.PPL401F_GetInkPointTime(m_deviceID, index);
            }

            // The time is copied before its native buffer is freed below.
            string strTime = Marshal.PtrToStringAnsi(ptrTime);
            StringBuilder sb = new StringBuilder();
            // A zero return prints the packet fields, with bStrokeEnd shown as 1 or 0. For example
            // index 3 gives "index=3,X=...,Y=...,pressure=..., time = ..., End =1" at the end of a
            // stroke.
            if (ret == 0)
            {
                sb.AppendFormat("index={0},X={1},Y={2},pressure={3}, time = {4}, End ={5}",
                    packets.btn, packets.X, packets.Y, packets.Press, strTime, packets.bStrokeEnd ? 1 : 0);
            }
            else
            {
                // Any other return is shown as a code, with the fields left out.
                sb.AppendFormat("code: {0} ", ret);
            }
            textL398Status.Text = sb.ToString();

            // A zero pointer has nothing to free. Otherwise the time goes back through the free of
            // the model that returned it.
            if (ptrTime != IntPtr.Zero)
            {
                if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
                    ImportDll.PPL398_FreeInkPointTime(m_deviceID, ptrTime);
                else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE)
                    ImportDll.PPNature_FreeInkPointTime(m_deviceID, ptrTime);
                else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
                    ImportDll.PPL500_FreeInkPointTime(m_deviceID, ptrTime);
                else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
                    ImportDll.PPL501F_FreeInkPointTime(m_deviceID, ptrTime);
                else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE)
                    ImportDll.PPW300_FreeInkPointTime(m_deviceID, ptrTime);
                else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE)
                    ImportDll.PPL1000_FreeInkPointTime(m_deviceID, ptrTime);
                else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE)
                    ImportDll.PPLC700_FreeInkPointTime(m_deviceID, ptrTime);
                else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE)
                    ImportDll.PPE640_FreeInkPointTime(m_deviceID, ptrTime);
                else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE)
                    ImportDll.PPL401F_FreeInkPointTime(m_deviceID, ptrTime);
            }
        }
        #endregion

        #region combWidth_SelectedIndexChanged
        /// <summary>
        /// Sends the pen width to the current model; the combo entries are the widths 1 to 8.
        /// </summary>
        private void combWidth_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Emptying the combo gives index -1 and so width 0.
            uint width = (uint)(combWidth.SelectedIndex + 1);

            // Stays 0 for a model with no branch, and that 0 is shown.
            Int32 iReturn = 0;
            // Each model's width call gets the same 1 to 8 width, so index 3 sends width 4.
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                iReturn = ImportDll.PPL398_SetPenWidth(m_deviceID, width);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE)
            {
                iReturn = ImportDll.PPNature_SetPenWidth(m_deviceID, width);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                iReturn = ImportDll.PPL500_SetPenWidth(m_deviceID, width);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
            {
                iReturn = ImportDll.PPL501F_SetPenWidth(m_deviceID, width);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE)
            {
                iReturn = ImportDll.PPW300_SetPenWidth(m_deviceID, width);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE)
            {
                iReturn = ImportDll.PPL1000_SetPenWidth(m_deviceID, width);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE)
            {
                iReturn = ImportDll.PPLC700_SetPenWidth(m_deviceID, width);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE)
            {
                iReturn = ImportDll.PPE640_SetPenWidth(m_deviceID, width);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE)
            {
                iReturn = ImportDll.PPL401F_SetPenWidth(m_deviceID, width);
            }

            // Shows the return value of the width call.
            textL398Status.Text = iReturn.ToString();
        }
        #endregion

        #region LED
        // Only the L398 and L500 have the LCD calls; other models show 0.
        private void OpenLedL398Btn_Click(object sender, EventArgs e)
        {
            // The return of the model's LED call is shown.
            int ret = 0;
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                ret = ImportDll.PPL398_OpenLed(m_deviceID);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                ret = ImportDll.PPL500_OpenLed(m_deviceID);
            }
            textL398Status.Text = ret.ToString();
        }

        /// <summary>
        /// Mirrors OpenLedL398Btn_Click with the close calls; other models show 0.
        /// </summary>
        private void CloseLEDL398Btn_Click(object sender, EventArgs e)
        {
            int ret = 0;
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                ret = ImportDll.PPL398_CloseLed(m_deviceID);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                ret = ImportDll.PPL500_CloseLed(m_deviceID);
            }
            textL398Status.Text = ret.ToString();
        }
        #endregion

        #region Version, Pad ID, Pen ID
        /// <summary>
        /// Fills a builder with the hardware version for the L398, L500, L501F and L401F. Other
        /// models leave it empty, so the status shows empty text.
        /// </summary>
        private void VersionL398Btn_Click(object sender, EventArgs e)
        {
            // The builder is passed to the native call to be filled in place.
            StringBuilder sbVersion = new StringBuilder();
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                ImportDll.PPL398_GetHWVersionID(m_deviceID, sbVersion);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                ImportDll.PPL500_GetHWVersionID(m_deviceID, sbVersion);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
            {
                ImportDll.PPL501F_GetHWVersionID(m_deviceID, sbVersion);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE)
            {
                ImportDll.PPL401F_GetHWVersionID(m_deviceID, sbVersion);
            }
            textL398Status.Text = sbVersion.ToString();
        }

        /// <summary>
        /// Each click toggles the version display on the pad (L398, L500).
        /// </summary>
        private void ShowVerL398Btn_Click(object sender, EventArgs e)
        {
            // The flag is toggled before any model check, so it also changes for models that have
            // no display call.
            m_bShowVersion = !m_bShowVersion;
            // Converts the flag to 1 or 0 for the native call.
            int iShow = Convert.ToInt32(m_bShowVersion);
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                ImportDll.PPL398_DisplayHWVersion(m_deviceID, iShow);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                ImportDll.PPL500_DisplayHWVersion(m_deviceID, iShow);
            }
            // Shows "Show Version True" or "Show Version False" after the toggle.
            textL398Status.Text = "Show Version " + m_bShowVersion.ToString();
        }

        /// <summary>
        /// The pad ID has 10 characters.
        /// </summary>
        private void PadIDL398Btn_Click(object sender, EventArgs e)
        {
            // Capacity 10 matches the pad ID size. Models with no branch leave the builder empty.
            StringBuilder sbPadID = new StringBuilder(10);
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                ImportDll.PPL398_GetHWPadID(m_deviceID, sbPadID);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                ImportDll.PPL500_GetHWPadID(m_deviceID, sbPadID);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
            {
                ImportDll.PPL501F_GetHWPadID(m_deviceID, sbPadID);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE)
            {
                ImportDll.PPL1000_GetHWPadID(m_deviceID, sbPadID);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE)
            {
                ImportDll.PPLC700_GetHWPadID(m_deviceID, sbPadID);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE)
            {
                ImportDll.PPE640_GetHWPadID(m_deviceID, sbPadID);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE)
            {
                ImportDll.PPL401F_GetHWPadID(m_deviceID, sbPadID);
            }
            // Shows at most PPL398_SIGN_API_PAD_ID_LENGTH characters. Math.Min keeps ToString(0,
            // n) within the builder's length, so a shorter or empty result does not throw.
            textL398Status.Text = sbPadID.ToString(0, Math.Min(ImportDll.PPL398_SIGN_API_PAD_ID_LENGTH, sbPadID.Length));
        }

        private void PenIDL398Btn_Click(object sender, EventArgs e)
        {
            // Passed by reference for the call to fill with a length; the display below uses the
            // builder's text.
            uint idLen = 0;
            // The same constant sizes the builder and tells each model's call how much room it
            // has.
            StringBuilder sbPenID = new StringBuilder(ImportDll.PPL398_SIGN_API_ID_BUFFER_LENGTH);
            if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
            {
                // The L398 constant is used as the buffer length for every model.
                ImportDll.PPL398_GetHWPenID(m_deviceID, sbPenID, ImportDll.PPL398_SIGN_API_ID_BUFFER_LENGTH, ref idLen);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE)
            {
                ImportDll.PPL500_GetHWPenID(m_deviceID, sbPenID, ImportDll.PPL398_SIGN_API_ID_BUFFER_LENGTH, ref idLen);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
            {
                ImportDll.PPL501F_GetHWPenID(m_deviceID, sbPenID, ImportDll.PPL398_SIGN_API_ID_BUFFER_LENGTH, ref idLen);
            }
            else if (m_deviceID == ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE)
            {
                ImportDll.PPL401F_GetHWPenID(m_deviceID, sbPenID, ImportDll.PPL398_SIGN_API_ID_BUFFER_LENGTH, ref idLen);
            }
            // Shows the pen ID text; models with no branch show empty text.
            textL398Status.Text = sbPenID.ToString();
        }
        #endregion
    }
}
