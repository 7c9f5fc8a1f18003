/*
 * Runs a borderless signing window whose Cancel and OK buttons and status line are built in code,
 * added to the XAML grid, and relay each press to the owning MainWindow. Cancel fires MainWindow's
 * ClearL398Btn click and resets the prompt. OK fires SaveImageL398Btn click and then copies
 * MainWindow's status text into this window's status line.
 */
using System.Windows;
using System.Windows.Controls;

namespace VelreRix
{
    /// <summary>
    /// Interaction logic for L1000SignWnd.xaml
    /// </summary>
    public partial class L1000SignWnd : Window
    {
        public TextBlock g_tbStatus;
        private MainWindow mainWnd;
        public L1000SignWnd(MainWindow mw)
        {
            mainWnd = mw;

            InitializeComponent();

            this.WindowStyle = WindowStyle.None;
            this.ResizeMode = ResizeMode.NoResize;

            Button btnCancel = new Button();
            btnCancel.Name = "cancelBtn";
            btnCancel.HorizontalAlignment = HorizontalAlignment.Left;
            btnCancel.VerticalAlignment = VerticalAlignment.Top;
            // Left and Top alignment make the margin an absolute offset. Cancel sits 440 px from
            // the left and 730 px down, and OK sits at 740 on the same row.
            btnCancel.Margin = new System.Windows.Thickness(440, 730, 0, 0);
            btnCancel.Width = 100;
            btnCancel.Height = 50;
            btnCancel.Content = "Cancel";
            btnCancel.Click += CancelBtn_Click;

            grid.Children.Add(btnCancel);

            Button btnOk = new Button();
            btnOk.Name = "okBtn";
            btnOk.HorizontalAlignment = HorizontalAlignment.Left;
            btnOk.VerticalAlignment = VerticalAlignment.Top;
            btnOk.Margin = new System.Windows.Thickness(740, 730, 0, 0);
            btnOk.Width = 100;
            btnOk.Height = 50;
            btnOk.Content = "OK";
            btnOk.Click += OKBtn_Click;

            grid.Children.Add(btnOk);

            g_tbStatus = new TextBlock();
            g_tbStatus.Name = "L1000_tbStatus";
            g_tbStatus.Text = "You may start signing now.";
            g_tbStatus.TextAlignment = TextAlignment.Center;
            g_tbStatus.HorizontalAlignment = HorizontalAlignment.Left;
            g_tbStatus.VerticalAlignment = VerticalAlignment.Top;
            g_tbStatus.TextWrapping = TextWrapping.NoWrap;
            g_tbStatus.Margin = new System.Windows.Thickness(50, 660, 0, 0);
            g_tbStatus.Width = 1200 - 20;
            g_tbStatus.Height = 50;
            grid.Children.Add(g_tbStatus);
        }

        private void CancelBtn_Click(object sender, RoutedEventArgs e)
        {
            mainWnd.ClearL398Btn.RaiseEvent(new RoutedEventArgs(Button.ClickEvent));
            g_tbStatus.Text = "You may start signing now.";
        }

        private void OKBtn_Click(object sender, RoutedEventArgs e)
        {
            // RaiseEvent runs the Click handlers synchronously, so MainWindow's save handler has
            // already finished when the next line reads its status text.
            mainWnd.SaveImageL398Btn.RaiseEvent(new RoutedEventArgs(Button.ClickEvent));

            g_tbStatus.Text = mainWnd.textL398Status.Text;
        }
    }
}
