/*
 * Drives MainWnd on a started pad and checks each job by the status text it writes, by the file it
 * saves or by a private field read through reflection. Started initialises a model and, for ink,
 * polls the pad library directly until the last Stroke packet marks the end of the stroke. Save
 * clicks the save image button, takes the file path from a status of the form "<path>, result :
 * 0", copies the picture into memory and deletes the file. The video and L401F tests build their
 * own driver because they need a different pen file.
 */
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

namespace ValdeTro.Tests
{
    /// <summary>
    /// The jobs whose code ValdeTro held from the start and that a started pad makes reachable: pen
    /// style and colour, clip, device info, the data stored on the pad, video, and the
    /// L401F fingerprint feature and text.
    /// </summary>
    public class PadJobsTests
    {
        private static MainWndDriver Started(string model, bool ink)
        {
            MainWndDriver d = new MainWndDriver(ink ? MainWndDriver.PenFile(MainWndDriver.Stroke) : null, model);
            d.Click("L398InitBtn");
            if (ink)
            {
                // The pen lifts a moment after the last sample: the last packet then ends the stroke.
                ImportDll.tagPACKETS last = new ImportDll.tagPACKETS { btn = 3 };
                // The packet is filled through ref; polling stops once the call returns 0 and the
                // filled packet has bStrokeEnd set.
                Assert.True(MainWndDriver.WaitFor(() => ImportDll.PPL398_getPackets(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE, ref last) == 0 && last.bStrokeEnd));
            }
            return d;
        }

        /// <summary>
        /// Clicks Save Drawing Image and returns the saved bitmap; the file is deleted.
        /// </summary>
        private static Bitmap Save(MainWndDriver d)
        {
            d.Click("SaveImageL398Btn");
            Assert.EndsWith(", result : 0", d.Status);
            // LastIndexOf takes the path as everything before the final ", result : ", so a path
            // holding that text earlier still parses.
            string path = d.Status.Substring(0, d.Status.LastIndexOf(", result : "));
            Bitmap bmp;
            // A Bitmap built from a path keeps the file locked until it is disposed; copying into
            // a second Bitmap frees the file so it can be deleted.
            using (Bitmap file = new Bitmap(path))
                bmp = new Bitmap(file);
            // The path was written through the pad SDK, so DeleteNative removes it as a literal
            // name.
            MainWndDriver.DeleteNative(path);
            return bmp;
        }

        [Fact]
        public void PenStyleAndColour_DrawTheSavedInk()
        {
            using (MainWndDriver d = new MainWndDriver(MainWndDriver.PenFile(MainWndDriver.Stroke), "L370/L398"))
            {
                d.Click("L398InitBtn");
                // Style and colour are set right after init, each must report "0", and only then
                // does the test wait for all four packets.
                d.Select("combL398Style", "1 Fixed width");
                Assert.Equal("0", d.Status);
                d.Select("combL398Color", "Red");
                Assert.Equal("0", d.Status);
                Assert.True(MainWndDriver.WaitFor(() => ImportDll.PPL398_GetTotalPacketsNumber(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE) == 4));

                using (Bitmap bmp = Save(d))
                {
                    int red = 0;
                    for (int x = 0; x < bmp.Width; x++)
                        for (int y = 0; y < bmp.Height; y++)
                            if (bmp.GetPixel(x, y).ToArgb() == Color.Red.ToArgb())
                                red++;
                    Assert.True(red > 100);
                }
            }
        }

        [Fact]
        public void SaveImage_WritesTheChosenFormat()
        {
            using (MainWndDriver d = Started("L370/L398", true))
            {
                // TIFF is a picture; SVG, after PDF in the list, is sent as code 8 and written as vectors.
                foreach (string format in new[] { "TIFF", "SVG" })
                {
                    d.Select("combL398Image", format);
                    d.Click("SaveImageL398Btn");
                    // The saved file takes the format's lowercase name as its extension.
                    Assert.EndsWith("." + format.ToLower() + ", result : 0", d.Status);
                    string path = d.Status.Substring(0, d.Status.LastIndexOf(", result : "));
                    byte[] head = File.ReadAllBytes(path).Take(4).ToArray();
                    MainWndDriver.DeleteNative(path);
                    // TIFF is checked against a fixed four-byte header, SVG against the ASCII
                    // start of its opening tag.
                    Assert.Equal(format == "TIFF" ? new byte[] { 0x49, 0x49, 0x2A, 0 } : System.Text.Encoding.ASCII.GetBytes("<svg"), head);
                }
            }
        }

        [Fact]
        public void UnpluggedL1000_PadIdAndSaveShowTheResult()
        {
            using (MainWndDriver d = Started("L1000", false))
            {
                // The pad is gone: it gives no ID and writes no image, and the status says so.
                ImportDll.PPL1000_UnInitialDevice(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE);
                d.Click("PadIDL398Btn");
                // With the pad uninitialised, the pad ID click writes an empty status.
                Assert.Equal("", d.Status);
                d.Click("SaveImageL398Btn");
                // The save still reports its path, but the result code is -14.
                Assert.EndsWith(", result : -14", d.Status);
            }
        }

        [Fact]
        public void Clip_SavesTheInkWithTheMargins()
        {
            using (MainWndDriver d = Started("L370/L398", true))
            {
                d.Get<TextBox>("textClipX").Text = "10";
                d.Get<TextBox>("textClipY").Text = "5";
                // Clip margins of 10 horizontally and 5 vertically must be accepted with result
                // "0".
                d.Click("SetClipL398Btn");
                Assert.Equal("0", d.Status);

                // The stroke spans 40..160 x 40..100; pen width 3 adds a pixel on each side.
                using (Bitmap bmp = Save(d))
                    Assert.Equal(new Size(121 + 2 * 11, 61 + 2 * 6), bmp.Size);

                // A letter typed in the middle goes, and the caret stays where it was typed.
                TextBox clipX = d.Get<TextBox>("textClipX");
                clipX.SelectionStart = 1;
                clipX.SelectedText = "a";
                Assert.Equal("10", clipX.Text);
                Assert.Equal(1, clipX.SelectionStart);
                // A size too large for 32 bits ends the click without a call.
                clipX.Text = "4294967296";
                d.Click("SetClipL398Btn");
            }
        }

        [Fact]
        public void DeviceInfo()
        {
            using (MainWndDriver d = Started("L370/L398", false))
            {
                // Item "6" reports the device name and item "2" the X range.
                d.Select("combL398DevInfo", "6");
                d.Click("GetDevInfL398Btn");
                Assert.Equal("Device Name: L398", d.Status);
                d.Select("combL398DevInfo", "2");
                d.Click("GetDevInfL398Btn");
                Assert.Equal("Device X Range : 0 - 65535", d.Status);
            }
        }

        [Fact]
        public void PadData_UploadDownloadAndDelete()
        {
            // The app uploads "<current directory>\sample.txt", a plain file name here.
            string sample = Environment.CurrentDirectory + "\\sample.txt";
            File.WriteAllText(sample, "sample data");
            try
            {
                using (MainWndDriver d = Started("L500", false))
                {
                    d.Select("combL398GetCert", "2");
                    d.Click("GetCertL398Btn");
                    Assert.Equal("upload sample.txt into device, return=0", d.Status);

                    d.Select("combL398ReadCert", "2");
                    d.Click("ReadCertL398Btn");
                    Assert.EndsWith(", return=0", d.Status);
                    // The download path is the status with the fixed prefix and the ", return=0"
                    // suffix cut off.
                    string downloaded = d.Status.Substring("download device data to ".Length, d.Status.Length - "download device data to ".Length - ", return=0".Length);
                    Assert.Equal("sample data", File.ReadAllText(downloaded));
                    MainWndDriver.DeleteNative(downloaded);

                    d.Select("combL398DelFile", "2");
                    d.Click("DelFileL398Btn");
                    // After the delete succeeds, reading the same slot again must return -1.
                    Assert.Equal("return=0", d.Status);
                    d.Click("ReadCertL398Btn");
                    Assert.EndsWith(", return=-1", d.Status);
                }
            }
            finally
            {
                // Runs even when an assert fails, so a later run never finds a leftover sample
                // file.
                File.Delete(sample);
            }
        }

        [Fact]
        public void Video_EnableThenSave()
        {
            // The pen waits three seconds (blank lines), so recording is on before the stroke comes.
            using (MainWndDriver d = new MainWndDriver(MainWndDriver.PenFile(Enumerable.Repeat("", 300).Concat(MainWndDriver.Stroke).ToArray()), "E640"))
            {
                d.Click("L398InitBtn");
                // Saving is disabled until recording is enabled.
                Assert.False(d.Get<Button>("SaveVideoBtn").Enabled);
                d.Click("EnableVideoBtn");
                // The first click turns recording on, so the button now offers to disable it.
                Assert.Equal("Disable", d.Get<Button>("EnableVideoBtn").Text);
                ImportDll.tagPACKETS last = new ImportDll.tagPACKETS { btn = 3 };
                // Waits on the E640 library until the stroke has ended, so the recording holds the
                // whole stroke.
                Assert.True(MainWndDriver.WaitFor(() => ImportDll.PPE640_getPackets(ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE, ref last) == 0 && last.bStrokeEnd));
                d.Select("VideoFormatCB", "WMV");
                d.Click("SaveVideoBtn");
                Assert.EndsWith(".wmv, result : 0", d.Status);
                string path = d.Status.Substring(0, d.Status.LastIndexOf(", result : "));
                byte[] video = File.ReadAllBytes(path);
                MainWndDriver.DeleteNative(path);
                // An ASF file starts with its header object's GUID.
                Assert.Equal(new byte[] { 0x30, 0x26, 0xB2, 0x75, 0x8E, 0x66, 0xCF, 0x11 }, video.Take(8));

                // A second click turns recording off and disables saving again.
                d.Click("EnableVideoBtn");
                Assert.False(d.Get<Button>("SaveVideoBtn").Enabled);
            }
        }

        [Fact]
        public void L401F_FingerprintFeatureAndSendText()
        {
            // The expected feature below is the Base64 of the word after "fp" in the pen file.
            using (MainWndDriver d = new MainWndDriver(MainWndDriver.PenFile("fp finger"), "L401F"))
            {
                d.Click("L398InitBtn");
                // Init starts the capture; the feature is asked for only after the status reports
                // the image as captured.
                Assert.True(MainWndDriver.WaitFor(() => d.Status == "FingerPrint Image captured completed."));
                string caption = null, text = null;
                MainWndDriver.WhenModal(f =>
                {
                    caption = f.Text;
                    // The message text is read from the box's private msgbox_text field, since the
                    // box shows it in no child control.
                    text = (string)f.GetType().GetField("msgbox_text", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(f);
                });
                d.Click("FPFeatureL398Btn");
                Assert.Equal("FingerPrint Feature Base64 Data", caption);
                Assert.Equal(Convert.ToBase64String(System.Text.Encoding.ASCII.GetBytes("finger")), text);

                MainWndDriver.WhenModal(f =>
                {
                    f.Controls.Find("tb_text_1", true)[0].Text = "Hello pad";
                    ((Button)f.Controls.Find("btnConfirm", true)[0]).PerformClick();
                });
                // The list the dialog confirmed is stored in m_displayTextListOnDevice, read back
                // here through reflection.
                d.Click("SendTextToDeviceBtn");
                ImportDll.DisplayStringList sent = (ImportDll.DisplayStringList)d.Field("m_displayTextListOnDevice");
                Assert.Equal(14, sent.ActualLength);
                Assert.Equal("Hello pad", sent.Items[0].Str);

                // All lines cleared: nothing is sent, and the last sent lines are kept.
                MainWndDriver.WhenModal(f =>
                {
                    ((Button)f.Controls.Find("btnClear", true)[0]).PerformClick();
                    ((Button)f.Controls.Find("btnConfirm", true)[0]).PerformClick();
                });
                d.Click("SendTextToDeviceBtn");
                // The field is read again after the second dialog, so this check sees its current
                // value.
                sent = (ImportDll.DisplayStringList)d.Field("m_displayTextListOnDevice");
                Assert.Equal("Hello pad", sent.Items[0].Str);
            }
        }
    }
}
