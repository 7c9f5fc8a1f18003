using System;
using System.Windows.Forms;

namespace ValdeTro
{
    static class Program
    {
        /// <summary>
        /// The application's entry point: runs the main window.
        /// </summary>
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            Application.Run(new MainWnd());
        }
    }
}
