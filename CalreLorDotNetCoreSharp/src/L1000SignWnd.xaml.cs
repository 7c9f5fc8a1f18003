/*
 * Borderless, fixed-size signing window that builds its Cancel and OK buttons and a status line in
 * code and forwards them to the main window. Cancel raises a click on the main window's clear
 * button and resets the status text. OK raises a click on the main window's save-image button,
 * then copies the main window's status text here, so that handler must update it first.
 */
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
        /// <summary>
        /// Public so other code can set the status text; it is created in the constructor and is
        /// null until then.
        /// </summary>
        public TextBlock g_tbStatus;
        MainWindow mainWnd;
        public L1000SignWnd(MainWindow mw)
        {
            // Kept for the button handlers, which act only through the main window's controls.
            mainWnd = mw;
            this.InitializeComponent();
            this.WindowStyle = WindowStyle.None;
            this.ResizeMode = ResizeMode.NoResize;

            Button cancelBtn = new Button();
            cancelBtn.Name = "cancelBtn";
            cancelBtn.HorizontalAlignment = System.Windows.HorizontalAlignment.Left;
            cancelBtn.VerticalAlignment = System.Windows.VerticalAlignment.Top;
            // Both alignments are Left and Top, so margins give absolute positions from the grid's
            // top-left corner: Cancel at x 440 and OK at x 740, both at y 730.
            cancelBtn.Margin = new System.Windows.Thickness(440, 730, 0, 0);
            cancelBtn.Width = 100;
            cancelBtn.Height = 50;
            cancelBtn.Content = "Cancel";
            cancelBtn.Click += CancelBtn_Click;
            this.grid.Children.Add(cancelBtn);

            Button okBtn = new Button();
            okBtn.Name = "okBtn";
            okBtn.HorizontalAlignment = System.Windows.HorizontalAlignment.Left;
            okBtn.VerticalAlignment = System.Windows.VerticalAlignment.Top;
            okBtn.Margin = new System.Windows.Thickness(740, 730, 0, 0);
            okBtn.Width = 100;
            okBtn.Height = 50;
            okBtn.Content = "OK";
            okBtn.Click += OKBtn_Click;
            this.grid.Children.Add(okBtn);

            g_tbStatus = new System.Windows.Controls.TextBlock();
            g_tbStatus.Name = "L1000_tbStatus";
            g_tbStatus.Text = "You may start signing now.";
            g_tbStatus.TextAlignment = System.Windows.TextAlignment.Center;
            g_tbStatus.HorizontalAlignment = System.Windows.HorizontalAlignment.Left;
            g_tbStatus.VerticalAlignment = System.Windows.VerticalAlignment.Top;
            g_tbStatus.TextWrapping = System.Windows.TextWrapping.NoWrap;
            g_tbStatus.Margin = new System.Windows.Thickness(50, 660, 0, 0);
            g_tbStatus.Width = 1180;
            g_tbStatus.Height = 50;
            this.grid.Children.Add(g_tbStatus);
        }
        private void CancelBtn_Click(object sender, RoutedEventArgs e)
        {
            this.mainWnd.ClearL398Btn.RaiseEvent(new RoutedEventArgs(ButtonBase.ClickEvent));
            this.g_tbStatus.Text = "You may start signing now.";
        }
        private void OKBtn_Click(object sender, RoutedEventArgs e)
        {
            this.mainWnd.SaveImageL398Btn.RaiseEvent(new RoutedEventArgs(ButtonBase.ClickEvent));
            this.g_tbStatus.Text = this.mainWnd.textL398Status.Text;
        }

    }

}
