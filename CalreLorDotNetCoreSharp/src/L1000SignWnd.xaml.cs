using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;

namespace CalreLorDotNetCoreSharp
{
    /// <summary>
    /// Interaction logic for L1000SignWnd.xaml
    /// </summary>
    public partial class L1000SignWnd : Window
    {
        public TextBlock g_tbStatus;
        MainWindow mainWnd;
        public L1000SignWnd(MainWindow mw)
        {
            mainWnd = mw;
            this.InitializeComponent();
            // Borderless and not resizable, so the fixed margins below keep every control at the
            // same pixel position in the 1280x800 window.
            this.WindowStyle = WindowStyle.None;
            this.ResizeMode = ResizeMode.NoResize;

            Button myButton1 = new Button();
            myButton1.Name = "cancelBtn";
            myButton1.HorizontalAlignment = System.Windows.HorizontalAlignment.Left;
            myButton1.VerticalAlignment = System.Windows.VerticalAlignment.Top;
            // Cancel spans x 440–540 and OK spans x 740–840, both at y 730–780, below the status
            // line.
            myButton1.Margin = new System.Windows.Thickness(440, 730, 0, 0);
            myButton1.Width = 100;
            myButton1.Height = 50;
            myButton1.Content = "Cancel";
            myButton1.Click += CancelBtn_Click;
            this.grid.Children.Add(myButton1);

            Button myButton2 = new Button();
            myButton2.Name = "okBtn";
            myButton2.HorizontalAlignment = System.Windows.HorizontalAlignment.Left;
            myButton2.VerticalAlignment = System.Windows.VerticalAlignment.Top;
            myButton2.Margin = new System.Windows.Thickness(740, 730, 0, 0);
            myButton2.Width = 100;
            myButton2.Height = 50;
            myButton2.Content = "OK";
            myButton2.Click += OKBtn_Click;
            this.grid.Children.Add(myButton2);

            g_tbStatus = new System.Windows.Controls.TextBlock();
            g_tbStatus.Name = "L1000_tbStatus";
            g_tbStatus.Text = "You may start signing now.";
            g_tbStatus.TextAlignment = System.Windows.TextAlignment.Center;
            g_tbStatus.HorizontalAlignment = System.Windows.HorizontalAlignment.Left;
            g_tbStatus.VerticalAlignment = System.Windows.VerticalAlignment.Top;
            g_tbStatus.TextWrapping = System.Windows.TextWrapping.NoWrap;
            // The status line spans x 50–1230 at y 660–710.
            g_tbStatus.Margin = new System.Windows.Thickness(50, 660, 0, 0);
            g_tbStatus.Width = 1180;
            g_tbStatus.Height = 50;
            this.grid.Children.Add(g_tbStatus);
        }
        private void CancelBtn_Click(object sender, RoutedEventArgs e)
        {
            // Raising Click runs the main window's clear handlers, so this window follows whatever
            // that button does.
            this.mainWnd.ClearL398Btn.RaiseEvent(new RoutedEventArgs(ButtonBase.ClickEvent));
            this.g_tbStatus.Text = "You may start signing now.";
        }
        private void OKBtn_Click(object sender, RoutedEventArgs e)
        {
            this.mainWnd.SaveImageL398Btn.RaiseEvent(new RoutedEventArgs(ButtonBase.ClickEvent));
            // RaiseEvent runs the handlers synchronously, so this shows the status the save
            // handler left.
            this.g_tbStatus.Text = this.mainWnd.textL398Status.Text;
        }

    }

}
