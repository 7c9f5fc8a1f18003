using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Xunit;

// One window and one pad stand-in per process: the tests take turns.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace ValdeTro.Tests
{
    /// <summary>
    /// Drives MainWnd as Program.Main builds it, shown, on the pad stand-in: finds controls by
    /// name, picks combo items, clicks, and pumps the message loop until a condition holds.
    /// </summary>
    public sealed class MainWndDriver : IDisposable
    {
        public readonly MainWnd Wnd;

        /// <summary>
        /// penFile: replayed by the stand-in after each pad start (TELRARIX_PEN); null for none.
        /// </summary>
        public MainWndDriver(string penFile = null, string model = null)
        {
            // The stand-in reads the variable when a device is initialised.
            Environment.SetEnvironmentVariable("TELRARIX_PEN", penFile);
            Wnd = new MainWnd();
            Wnd.Show();
            Pump();
            if (model != null)
                Select("comboBox_Device", model);
        }

        public T Get<T>(string name) where T : Control
        {
            return (T)Wnd.Controls.Find(name, true)[0];
        }

        public string Status => Get<TextBox>("textL398Status").Text;

        public void Select(string combo, string item)
        {
            ComboBox cb = Get<ComboBox>(combo);
            int index = cb.Items.IndexOf(item);
            Assert.True(index >= 0, combo + " has no item " + item);
            cb.SelectedIndex = index;
            Pump();
        }

        /// <summary>
        /// Clicks a control of the main window; a click on a disabled button fails the test, as it
        /// would do nothing for a user.
        /// </summary>
        public void Click(string name)
        {
            Button btn = Get<Button>(name);
            Assert.True(btn.Enabled && btn.Visible, name + " is not clickable");
            btn.PerformClick();
            Pump();
        }

        /// <summary>
        /// Calls a private member of MainWnd (a callback or a helper) with the given arguments.
        /// </summary>
        public object Call(string method, params object[] args)
        {
            object ret = typeof(MainWnd).GetMethod(method, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public).Invoke(Wnd, args);
            Pump();
            return ret;
        }

        public object Field(string name)
        {
            return typeof(MainWnd).GetField(name, BindingFlags.Instance | BindingFlags.NonPublic).GetValue(Wnd);
        }

        public static void Pump()
        {
            for (int i = 0; i < 5; i++)
                Application.DoEvents();
        }

        /// <summary>
        /// Pumps messages until cond holds or the time is up; returns cond's last value.
        /// </summary>
        public static bool WaitFor(Func<bool> cond, int timeoutMs = 30000)
        {
            DateTime end = DateTime.Now.AddMilliseconds(timeoutMs);
            while (!cond())
            {
                if (DateTime.Now > end)
                    return false;
                Application.DoEvents();
                System.Threading.Thread.Sleep(10);
            }
            return true;
        }

        /// <summary>
        /// Runs act on the next form that opens (a modal dialog or message box) while the caller's
        /// click is still inside its modal loop; the form is closed afterwards if act left it open.
        /// </summary>
        public static void WhenModal(Action<Form> act)
        {
            HashSet<Form> before = new HashSet<Form>(Application.OpenForms.Cast<Form>());
            Timer timer = new Timer();
            timer.Interval = 50;
            timer.Tick += (s, e) =>
            {
                Form modal = Application.OpenForms.Cast<Form>().FirstOrDefault(f => !before.Contains(f) && f.Visible);
                if (modal == null)
                    return;
                timer.Stop();
                timer.Dispose();
                act(modal);
                if (modal.Visible)
                    modal.Close();
            };
            timer.Start();
        }

        /// <summary>
        /// Writes a pen file for the stand-in: each line "x y pressure", a blank line lifts the pen,
        /// "key N" presses pad key N.
        /// </summary>
        public static string PenFile(params string[] lines)
        {
            string path = Path.Combine(Path.GetTempPath(), "valdetro-pen-" + Guid.NewGuid().ToString("N") + ".txt");
            File.WriteAllText(path, string.Join("\n", lines) + "\n");
            return path;
        }

        /// <summary>
        /// A short stroke, for tests that only need some ink.
        /// </summary>
        public static readonly string[] Stroke = { "40 40 300", "80 60 400", "120 80 500", "160 100 400", "" };

        [DllImport("libc", EntryPoint = "unlink")]
        private static extern int unlink(string path);

        /// <summary>
        /// Deletes a file the app wrote through the pad SDK. Its Windows-style path ("HOME\name")
        /// is a literal file name here, which File.Delete under MONO_IOMAP would remap.
        /// </summary>
        public static void DeleteNative(string path)
        {
            unlink(path);
        }

        public void Dispose()
        {
            // The pad is stopped as the OK button does, so the next test starts from a free pad.
            if (!Wnd.IsDisposed)
            {
                Button unInit = Get<Button>("L398UnInitBtn");
                if (unInit.Enabled)
                    unInit.PerformClick();
                Wnd.Close();
                Wnd.Dispose();
            }
            Pump();
            Environment.SetEnvironmentVariable("TELRARIX_PEN", null);
        }
    }
}
