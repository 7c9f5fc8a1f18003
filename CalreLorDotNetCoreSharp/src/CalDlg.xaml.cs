/*
 * Dialog that drives PPL398 device calibration: Start begins calibration and swaps which button is
 * enabled, and End finishes it.
 */
using System.Windows;
using System.Windows.Controls;

namespace CalreLorDotNetCoreSharp
{
    /// <summary>
    /// Interaction logic for CalDlg.xaml
    /// </summary>
    public partial class CalDlg : Window
    {
        public CalDlg()
        {
            InitializeComponent();

        }

        private void btnStart_Click(object sender, RoutedEventArgs e)
        {
            btnEnd.IsEnabled = true;
            ImportDll.PPL398_BeginCalibrate(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE);
            btnStart.IsEnabled = false;

        }

        private void btnEnd_Click(object sender, RoutedEventArgs e)
        {
            // The dialog closes only when ending calibration returns 0; any other result leaves it
            // open so End can be pressed again.
            if(0==ImportDll.PPL398_EndCalibrate(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE, true))
            {
                this.Close();
            }
            
            
            
            
        }


    }
}
