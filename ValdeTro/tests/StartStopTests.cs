/*
 * Tests that drive MainWnd through MainWndDriver and check its pad jobs. Each test builds a driver
 * from an optional pen file and a model name, clicks buttons, and then reads control states,
 * private fields or packet counts from the native imports. The small helpers read the L398 packet
 * count, take the saved path from a status text, and count dark pixels in a saved image before
 * deleting it. Tests that wait on pad input poll with WaitFor and assert that it returned true.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace ValdeTro.Tests
{
    /// <summary>
    /// The jobs of MainWnd that start, stop and clear the pad, show its pen and keys, and those
    /// that become reachable once a pad runs; then the branches they rest on.
    /// </summary>
    public class StartStopTests
    {
        /// <summary>
        /// The driver argument is unused. The count always comes from the L398 device id, so this
        /// helper only fits tests that start an L398-type pad.
        /// </summary>
        private static int Packets(MainWndDriver d)
        {
            return ImportDll.PPL398_GetTotalPacketsNumber(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE);
        }

        /// <summary>
        /// The file a save wrote, from the status text "path, result : 0".
        /// </summary>
        private static string SavedPath(string status)
        {
            // Precondition: the save must have succeeded. LastIndexOf cuts at the final marker, so
            // a path that itself contains ", result : " stays whole; for example "sig.bmp, result
            // : 0" gives "sig.bmp".
            Assert.EndsWith(", result : 0", status);
            return status.Substring(0, status.LastIndexOf(", result : "));
        }

        /// <summary>
        /// Counts the pixels of the saved image that pass the test, then deletes the file.
        /// </summary>
        private static int CountPixels(string path, Func<Color, bool> test)
        {
            int n = 0;
            // The using block disposes the bitmap before the delete below, because a GDI+ Bitmap
            // keeps its source file open while it lives.
            using (Bitmap bmp = new Bitmap(path))
            {
                for (int x = 0; x < bmp.Width; x++)
                    for (int y = 0; y < bmp.Height; y++)
                        if (test(bmp.GetPixel(x, y)))
                            n++;
            }
            MainWndDriver.DeleteNative(path);
            return n;
        }

        /// <summary>
        /// A pixel counts only when all three channels are under 100; for example (90,90,90)
        /// counts, but (90,90,120) does not.
        /// </summary>
        private static bool Dark(Color c)
        {
            return c.R < 100 && c.G < 100 && c.B < 100;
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
        public void StartAndStop_EachModel(string model)
        {
            // No pen file is passed, so the run only checks that starting and stopping switch the
            // controls on and off.
            using (MainWndDriver d = new MainWndDriver(null, model))
            {
                d.Click("L398InitBtn");
                Assert.True(d.Get<Button>("L398UnInitBtn").Enabled);
                Assert.False(d.Get<Button>("L398InitBtn").Enabled);
                Assert.False(d.Get<ComboBox>("comboBox_Device").Enabled);
                Assert.True(d.Get<Button>("ClearL398Btn").Enabled);
                Assert.Equal(7, d.Get<ComboBox>("combL398Image").Items.Count);
                // Only the L1000 model creates the separate signing form on start, and stopping
                // clears the field again below.
                Assert.Equal(model == "L1000", d.Field("g_L1000SignWndForm") != null);

                d.Click("L398UnInitBtn");
                Assert.True(d.Get<Button>("L398InitBtn").Enabled);
                Assert.True(d.Get<ComboBox>("comboBox_Device").Enabled);
                Assert.False(d.Get<Button>("ClearL398Btn").Enabled);
                Assert.Null(d.Field("g_L1000SignWndForm"));
            }
        }

        [Fact]
        public void Ok_StopsThePadAndClosesTheWindow()
        {
            using (MainWndDriver d = new MainWndDriver(null, "L370/L398"))
            {
                d.Click("L398InitBtn");
                // OK both stops the pad and disposes the window; the Clear call afterwards proves
                // the pad was stopped and did not just lose its window.
                d.Click("btnOK");
                Assert.True(d.Wnd.IsDisposed);
                // A stopped pad refuses work.
                Assert.NotEqual(0, ImportDll.PPL398_Clear(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE));
            }
        }

        [Fact]
        public void Clear_ForgetsTheInk()
        {
            using (MainWndDriver d = new MainWndDriver(MainWndDriver.PenFile(MainWndDriver.Stroke), "L370/L398"))
            {
                d.Click("L398InitBtn");
                // The Stroke replay is expected to leave four packets; waiting for them makes sure
                // the Clear below has ink to remove.
                Assert.True(MainWndDriver.WaitFor(() => Packets(d) == 4));
                d.Click("ClearL398Btn");
                Assert.Equal("Clear finished, result = 0", d.Status);
                Assert.Equal(0, Packets(d));
            }
        }

        [Fact]
        public void RealTimePenData_IsShownWhileSigning()
        {
            // The pen rests on one point for five seconds or more, then lifts.
            using (MainWndDriver d = new MainWndDriver(MainWndDriver.PenFile(Enumerable.Repeat("100 50 300", 500).ToArray()), "L370/L398"))
            {
                d.Click("L398InitBtn");
                TextBox rt = d.Get<TextBox>("RealTimeDataTextblock");
                Assert.True(MainWndDriver.WaitFor(() => rt.Text.EndsWith("pen-down)")));
                // The pad sends the point on a 0 to 65535 scale, so it may come back one pixel off.
                string[] v = rt.Text.Trim('(', ')').Split(',');
                // For example, "(100,50,300,pen-down)" loses its parentheses and splits into x, y,
                // pressure and state.
                Assert.InRange(int.Parse(v[0]), 99, 100);
                Assert.InRange(int.Parse(v[1]), 49, 50);
                Assert.Equal(new[] { "300", "pen-down" }, v.Skip(2));
                // After the 500 repeated points the pen lifts, and the last reading shows zero
                // pressure.
                Assert.True(MainWndDriver.WaitFor(() => rt.Text.EndsWith(",0,pen-up)")));
            }
        }

        [Fact]
        public void PadConfirmKey_SavesTheSignatureThenClears()
        {
            using (MainWndDriver d = new MainWndDriver(MainWndDriver.PenFile(MainWndDriver.Stroke.Concat(new[] { "key 1" }).ToArray()), "L370/L398"))
            {
                // The save names its file in the status, before the clear replaces it.
                List<string> shown = new List<string>();
                // This handler is hooked before the start click so the short-lived save status is
                // recorded before the clear overwrites it. Single then requires exactly one save
                // in the recorded texts.
                d.Get<TextBox>("textL398Status").TextChanged += (s, e) => shown.Add(d.Status);
                d.Click("L398InitBtn");
                Assert.True(MainWndDriver.WaitFor(() => d.Status == "You may start signing again !"));
                Assert.Equal(0, Packets(d));
                Assert.True(CountPixels(SavedPath(shown.Single(t => t.Contains(", result : "))), Dark) > 0);
            }
        }

        [Fact]
        public void L1000SigningWindow_OkSavesAndCancelClears()
        {
            using (MainWndDriver d = new MainWndDriver(MainWndDriver.PenFile(MainWndDriver.Stroke), "L1000"))
            {
                d.Click("L398InitBtn");
                Form sign = (Form)d.Field("g_L1000SignWndForm");
                // The test fixes the signing form's size at 1280 by 800.
                Assert.Equal(new Size(1280, 800), sign.Size);
                Assert.True(MainWndDriver.WaitFor(() => ImportDll.PPL1000_GetTotalPacketsNumber(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE) == 4));

                TextBox signStatus = (TextBox)sign.Controls.Find("L1000_tbStatus", false)[0];
                Button ok = sign.Controls.OfType<Button>().Single(b => b.Text == "OK");
                Button cancel = sign.Controls.OfType<Button>().Single(b => b.Text == "Cancel");

                // Pump is called after each click so the handlers can finish before their status
                // is read.
                ok.PerformClick();
                MainWndDriver.Pump();
                // The signing window's status repeats the main status, so it also carries the
                // saved path.
                Assert.Equal(d.Status, signStatus.Text);
                Assert.True(CountPixels(SavedPath(signStatus.Text), Dark) > 0);

                // Cancel empties the L1000 packet buffer and resets the prompt, and it leaves the
                // saved file alone.
                cancel.PerformClick();
                MainWndDriver.Pump();
                Assert.Equal("You may start signing now.", signStatus.Text);
                Assert.Equal(0, ImportDll.PPL1000_GetTotalPacketsNumber(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE));
            }
        }

        // ---- Branches of the pad keys ----

        [Theory]
        [InlineData("L370/L398", 3, "You may start signing again !", 0)]
        [InlineData("L370/L398", 2, "FingerPrint Image captured completed.", 4)]
        [InlineData("W300", 0, "You may start signing again !", 0)]
        [InlineData("W300", 1, "Left Key Clicked !", 4)]
        public void PadKeys_CancelClearsFingerprintAndW300KeysKeepTheInk(string model, int key, string status, int packetsLeft)
        {
            // The key event follows the four-packet stroke. Rows where the key clears expect 0
            // packets left, and rows where the key keeps the ink expect 4.
            using (MainWndDriver d = new MainWndDriver(MainWndDriver.PenFile(MainWndDriver.Stroke.Concat(new[] { "key " + key }).ToArray()), model))
            {
                d.Click("L398InitBtn");
                Assert.True(MainWndDriver.WaitFor(() => d.Status == status));
                // The device id read back decides which import gives the packet count, because
                // W300 has its own counter.
                ImportDll.DEVICE_TYPE_ID id = (ImportDll.DEVICE_TYPE_ID)d.Field("m_deviceID");
                int packets = id == ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE
                    ? ImportDll.PPW300_GetTotalPacketsNumber(id) : ImportDll.PPL398_GetTotalPacketsNumber(id);
                Assert.Equal(packetsLeft, packets);
            }
        }

        [Fact]
        public void L1000FingerprintCaptured_IsShownInTheSigningWindow()
        {
            // Only a key 2 event is replayed, with no strokes, so the status comes from the
            // fingerprint branch alone.
            using (MainWndDriver d = new MainWndDriver(MainWndDriver.PenFile("key 2"), "L1000"))
            {
                d.Click("L398InitBtn");
                Form sign = (Form)d.Field("g_L1000SignWndForm");
                TextBox signStatus = (TextBox)sign.Controls.Find("L1000_tbStatus", false)[0];
                Assert.True(MainWndDriver.WaitFor(() => signStatus.Text == "FingerPrint Image captured completed."));
            }
        }
    }
}
