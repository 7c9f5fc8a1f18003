/*
 * Drives MainWnd through MainWndDriver against a pad that replays a pen file, and checks the
 * packet count and points, the encode and decode results, the pen width and the hardware calls for
 * the listed device models. Started initialises a model and, when ink is wanted, polls until the
 * four samples of Stroke are in and the last one ends the stroke, so every ink test starts from
 * the same data. Decode clicks the decode button while a timer answers the save dialog from inside
 * its modal loop. DarkPixels turns a saved image into a count, and the private strBuf field is
 * read by reflection to see whether the encode buffer was kept or freed.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace ValdeTro.Tests
{
    /// <summary>
    /// The ink jobs of MainWnd (packet count and points, encode and decode, pen width), the LCD,
    /// the hardware IDs and calibration; then the decode branches that keep or free the buffer.
    /// </summary>
    public class EncodeDecodeTests
    {
        /// <summary>
        /// Walks the tree depth-first, each control followed at once by its descendants, so buttons
        /// and combo boxes nested in panels or group boxes of a dialog are found too.
        /// </summary>
        private static IEnumerable<Control> All(Control parent)
        {
            foreach (Control c in parent.Controls)
            {
                yield return c;
                foreach (Control child in All(c))
                    yield return child;
            }
        }

        /// <summary>
        /// Clicks Decode and answers the save dialog, if one opens: types path and saves, or
        /// cancels when path is null. Returns whether a dialog opened.
        /// </summary>
        private static bool Decode(MainWndDriver d, string path)
        {
            bool shown = false;
            // The timer must start before the click, because d.Click does not return while the
            // dialog's modal loop runs; Windows Forms timer ticks are still delivered by that
            // loop, so the lambda can find and answer the dialog.
            Timer timer = new Timer();
            timer.Interval = 50;
            timer.Tick += (s, e) =>
            {
                // Any visible modal form other than the main window counts as the save dialog.
                Form dlg = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f != d.Wnd && f.Visible && f.Modal);
                if (dlg == null)
                    return;
                // Stopping first means a tick that arrives while the dialog is closing cannot
                // answer it a second time.
                timer.Stop();
                shown = true;
                if (path != null)
                    All(dlg).OfType<ComboBox>().Single(c => c.Text == "TelraRixDecodeImage").Text = path;
                All(dlg).OfType<Button>().Single(b => b.Text == (path != null ? "Save" : "Cancel")).PerformClick();
            };
            timer.Start();
            d.Click("DecodeL398Btn");
            // When no dialog opened the timer is still running, so disposing it here ends the
            // polling and shown stays false.
            timer.Dispose();
            return shown;
        }

        private static MainWndDriver Started(string model, bool ink = true)
        {
            // With ink false no pen file is set, so the pad delivers no packets.
            MainWndDriver d = new MainWndDriver(ink ? MainWndDriver.PenFile(MainWndDriver.Stroke) : null, model);
            d.Click("L398InitBtn");
            if (ink)
            {
                // The pen lifts a moment after the last sample: the last point then ends the stroke.
                Assert.True(MainWndDriver.WaitFor(() =>
                {
                    // GetSize writes the packet count to the status; "4" means all four Stroke
                    // samples have arrived, the blank line only lifting the pen.
                    d.Click("GetSizeL398Btn");
                    if (d.Status != "4")
                        return false;
                    d.Get<ComboBox>("combL398GetPoint").SelectedIndex = 3;
                    d.Click("GetPointL398Btn");
                    // WaitFor returns false after its 30 second default, and Assert.True then
                    // fails the test.
                    return d.Status.EndsWith("End =1");
                }));
            }
            return d;
        }

        private static int DarkPixels(string path)
        {
            int n = 0;
            using (Bitmap bmp = new Bitmap(path))
            {
                for (int x = 0; x < bmp.Width; x++)
                    for (int y = 0; y < bmp.Height; y++)
                    {
                        Color c = bmp.GetPixel(x, y);
                        // A pixel counts as ink only when red, green and blue are each below 100,
                        // so a light background adds nothing.
                        if (c.R < 100 && c.G < 100 && c.B < 100)
                            n++;
                    }
            }
            return n;
        }

        private static string TempPath(string ext)
        {
            // The "N" format gives 32 hex digits without hyphens, so every call yields a new name
            // and runs do not overwrite each other's files.
            return Path.Combine(Path.GetTempPath(), "valdetro-decode-" + Guid.NewGuid().ToString("N") + ext);
        }

        // ---- Jobs ----

        [Theory]
        [InlineData("L370/L398")]
        [InlineData("Nature")]
        [InlineData("L500")]
        [InlineData("L501F/L501G")]
        [InlineData("W300")]
        [InlineData("L1000")]
        [InlineData("LC700")]
        [InlineData("E640")]
        [InlineData("L401F")]
        public void InkPointsEncodeAndDecode_EachModel(string model)
        {
            using (MainWndDriver d = Started(model))
            {
                // Packet count and one point.
                ComboBox points = d.Get<ComboBox>("combL398GetPoint");
                // One list item per packet, so four for the Stroke samples.
                Assert.Equal(4, points.Items.Count);
                points.SelectedIndex = 3;
                d.Click("GetPointL398Btn");
                // The time field is matched loosely because it changes from run to run; only index
                // 3 carries End =1.
                Assert.Matches(@"^index=3,X=160,Y=100,pressure=400, time = \S.*, End =1$", d.Status);

                // Encode to an image format, decode through the save dialog.
                d.Select("combL398Encode", "GIF");
                d.Click("EncodeL398Btn");
                RichTextBox text = d.Get<RichTextBox>("textBoxfile");
                Assert.NotEqual("", text.Text);
                string gif = TempPath(".gif");
                Assert.True(Decode(d, gif));
                // Both GIF87a and GIF89a files begin with these four ASCII bytes.
                Assert.Equal("GIF8", System.Text.Encoding.ASCII.GetString(File.ReadAllBytes(gif), 0, 4));
                Assert.True(DarkPixels(gif) > 0);
                File.Delete(gif);
                // A decode that saved an image leaves strBuf at zero, so the encode buffer is not
                // kept past it.
                Assert.Equal(IntPtr.Zero, d.Field("strBuf"));

                // Encode to INK, decode to the point list.
                d.Select("combL398Encode", "INK");
                d.Click("EncodeL398Btn");
                // An INK result opens no save dialog: the points are written into textBoxfile
                // instead.
                Assert.False(Decode(d, null));
                // Both line-break styles are split, and RemoveEmptyEntries drops the empty piece
                // after the final break.
                string[] lines = text.Text.Split(new[] { "\r\n", "\n" }, StringSplitOptions.RemoveEmptyEntries);
                Assert.Equal(4, lines.Length);
                // The first line is the first Stroke sample (40, 40) and the last is (160, 100),
                // the only one with End = 1.
                Assert.Equal("index = 0, X = 40, Y = 40, End = 0", lines[0]);
                Assert.Equal("index = 3, X = 160, Y = 100, End = 1", lines[3]);
                Assert.Equal(IntPtr.Zero, d.Field("strBuf"));
            }
        }

        [Theory]
        [InlineData("L370/L398")]
        [InlineData("Nature")]
        [InlineData("L500")]
        [InlineData("L501F/L501G")]
        [InlineData("W300")]
        [InlineData("L1000")]
        [InlineData("LC700")]
        [InlineData("E640")]
        [InlineData("L401F")]
        public void PenWidth_EachModel(string model)
        {
            using (MainWndDriver d = Started(model))
            {
                d.Select("combL398Encode", "BMP");
                int[] dark = new int[2];
                string[] widths = { "1", "8" };
                for (int i = 0; i < 2; i++)
                {
                    // The status is emptied so the "0" checked next comes from this width change
                    // and not from an earlier call.
                    d.Get<TextBox>("textL398Status").Text = "";
                    d.Select("combWidth", widths[i]);
                    Assert.Equal("0", d.Status);
                    d.Click("EncodeL398Btn");
                    string bmp = TempPath(".bmp");
                    Assert.True(Decode(d, bmp));
                    dark[i] = DarkPixels(bmp);
                    File.Delete(bmp);
                }
                // The same stroke drawn 8 wide must cover strictly more dark pixels than drawn 1
                // wide.
                Assert.True(dark[1] > dark[0]);
            }
        }

        [Theory]
        [InlineData("L370/L398")]
        [InlineData("L500")]
        public void Lcd_ShowsTheResultOfTheCall(string model)
        {
            using (MainWndDriver d = Started(model, false))
            {
                // The pad goes away: the LCD calls fail with "not ready", and the status shows it.
                if (model == "L500")
                    ImportDll.PPL500_UnInitialDevice(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE);
                else
                    ImportDll.PPL398_UnInitialDevice(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE);
                d.Click("OpenLedL398Btn");
                Assert.Equal("-14", d.Status);
                // Emptying the status between clicks makes the second "-14" the close call's own
                // result.
                d.Get<TextBox>("textL398Status").Text = "";
                d.Click("CloseLEDL398Btn");
                Assert.Equal("-14", d.Status);
            }
        }

        [Theory]
        [InlineData("L370/L398", true)]
        [InlineData("L500", true)]
        [InlineData("L501F/L501G", true)]
        [InlineData("L401F", true)]
        [InlineData("L1000", false)]
        [InlineData("LC700", false)]
        [InlineData("E640", false)]
        public void HardwareIds(string model, bool penAndVersion)
        {
            using (MainWndDriver d = Started(model, false))
            {
                d.Click("PadIDL398Btn");
                // Each listed model answers with a pad ID of exactly ten characters.
                Assert.Equal(10, d.Status.Length);
                // The pen ID button is enabled only for models marked true; for the others the
                // version and pen ID clicks are skipped, since Click fails on a disabled button.
                Assert.Equal(penAndVersion, d.Get<Button>("PenIDL398Btn").Enabled);
                if (penAndVersion)
                {
                    d.Click("VersionL398Btn");
                    Assert.NotEqual("", d.Status);
                    d.Click("PenIDL398Btn");
                    Assert.NotEqual("", d.Status);
                }
            }
        }

        [Fact]
        public void Calibrate_EndClosesTheDialogOnlyAfterStart()
        {
            using (MainWndDriver d = Started("L370/L398", false))
            {
                Form cal = null;
                // The callback only records what it sees; the asserts run after d.Click returns,
                // when the dialog's modal loop has ended.
                bool openAfterEarlyEnd = false, startDisabled = false, closedByEnd = false;
                MainWndDriver.WhenModal(f =>
                {
                    cal = f;
                    Button start = All(f).OfType<Button>().Single(b => b.Text == "Start");
                    Button end = All(f).OfType<Button>().Single(b => b.Text == "End");
                    // End pressed before Start must leave the dialog open.
                    end.PerformClick();
                    openAfterEarlyEnd = f.Visible;
                    start.PerformClick();
                    // Once pressed, Start must disable itself, and End then has to close the
                    // dialog.
                    startDisabled = !start.Enabled;
                    end.PerformClick();
                    closedByEnd = !f.Visible;
                });
                d.Click("CalL398Btn");
                // WhenModal hands over whichever new form showed first, so its type and owner are
                // checked here.
                Assert.IsType<CalDlg>(cal);
                Assert.Same(d.Wnd, cal.Owner);
                Assert.True(openAfterEarlyEnd);
                Assert.True(startDisabled);
                Assert.True(closedByEnd);
            }
        }

        // ---- Decode keeps the buffer until it decodes ----

        [Fact]
        public void Decode_BeforeAnyEncode_DoesNothing()
        {
            using (MainWndDriver d = Started("L370/L398"))
            {
                // Text that no encode produced must open no dialog and stay as it was.
                d.Get<RichTextBox>("textBoxfile").Text = "not encoded";
                Assert.False(Decode(d, null));
                Assert.Equal("not encoded", d.Get<RichTextBox>("textBoxfile").Text);
            }
        }

        [Fact]
        public void Decode_EmptyTextOrCancelledDialog_KeepsTheBufferForALaterDecode()
        {
            using (MainWndDriver d = Started("L370/L398"))
            {
                d.Click("EncodeL398Btn");
                // The pointer is kept so the next steps can show it is neither freed nor replaced.
                IntPtr buffer = (IntPtr)d.Field("strBuf");
                string encoded = d.Get<RichTextBox>("textBoxfile").Text;

                // With the text box empty, decode opens no dialog and the buffer stays.
                d.Get<RichTextBox>("textBoxfile").Text = "";
                Assert.False(Decode(d, null));
                Assert.Equal(buffer, d.Field("strBuf"));

                d.Get<RichTextBox>("textBoxfile").Text = encoded;
                // With the encoded text back, the dialog opens, yet cancelling it still leaves the
                // same buffer in strBuf.
                Assert.True(Decode(d, null));
                Assert.Equal(buffer, d.Field("strBuf"));
            }
        }

        [Fact]
        public void PacketCount_WithNoInk_DisablesThePoints()
        {
            using (MainWndDriver d = Started("L370/L398", false))
            {
                // The point button starts enabled; a packet count of 0 disables it and empties the
                // index list.
                Assert.True(d.Get<Button>("GetPointL398Btn").Enabled);
                d.Click("GetSizeL398Btn");
                Assert.Equal("0", d.Status);
                Assert.False(d.Get<Button>("GetPointL398Btn").Enabled);
                Assert.Empty(d.Get<ComboBox>("combL398GetPoint").Items);
            }
        }
    }
}
