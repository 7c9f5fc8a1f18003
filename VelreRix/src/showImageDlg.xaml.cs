/*
 * Shows a bitmap from the TEMP folder named TelraRixTempImage.bmp and lets the user zoom it with
 * the mouse wheel around the pointer. On Save, it copies the file as test.bmp into a folder the
 * user picks. The constructor loads the file through System.Drawing, re-encodes it as BMP into a
 * memory stream, and hands that stream to a WPF BitmapImage.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using System.IO;

namespace VelreRix
{
    /// <summary>
    /// Interaction logic for showImageDlg.xaml
    /// </summary>
    public partial class showImageDlg : Window
    {
        private static string tempFolder = System.Environment.GetEnvironmentVariable("TEMP");
        private static string tempImageName = "\\TelraRixTempImage.bmp";
        public showImageDlg()
        {
            InitializeComponent();
            if (System.IO.File.Exists(tempFolder + tempImageName)) 
            {
                string localFilePath = tempFolder + tempImageName;
                if (File.Exists(localFilePath))
                {
                    // Image.FromFile keeps the file open until the image is disposed. Copying the
                    // image into the memory stream lets img be disposed right after, so the file
                    // is not held while the window is open.
                    System.Drawing.Image img = System.Drawing.Image.FromFile(tempFolder + tempImageName);
                    MemoryStream ms = new MemoryStream();
                    img.Save(ms, System.Drawing.Imaging.ImageFormat.Bmp);
                    ms.Position = 0;
                    BitmapImage image = new BitmapImage();
                    image.BeginInit();
                    image.StreamSource = ms;
                    image.EndInit();
                    imagebmp.Source = image;
                    img.Dispose();
                }
                else
                {
                    // This branch runs only if the file disappears between the two Exists checks.
                    // If the file is missing at the first check, the window opens with no image
                    // and Save still enabled.
                    MessageBox.Show("Load Image Failed", "CalreLor", MessageBoxButton.OK, MessageBoxImage.Warning);
                    SaveBtn.IsEnabled = false;

                }
            }
        }

        private void SaveBtn_Click(object sender, RoutedEventArgs e)
        {
            string localFilePath = tempFolder + tempImageName;
            if (File.Exists(localFilePath))
            {
                System.Windows.Forms.FolderBrowserDialog wfb = new System.Windows.Forms.FolderBrowserDialog();
                wfb.SelectedPath = "c:";
                wfb.Description = "请选择保存pfx文件的目录";
                // Cancelling the folder dialog returns without closing the window.
                if (wfb.ShowDialog() != System.Windows.Forms.DialogResult.OK)
                    return;
                string destPath = wfb.SelectedPath + "\\";
                destPath += "test.bmp";
                // The third argument overwrites any existing test.bmp in the chosen folder.
                File.Copy(localFilePath, destPath, true);
            }
            this.Close();
            
        }

        private void img_MouseWheel(object sender, System.Windows.Input.MouseWheelEventArgs e)
        {
            //获得鼠标位置
            Point mouse = e.GetPosition(this);
            //以鼠标位置为中心点进行放缩
            imageScale.CenterX = mouse.X;
            imageScale.CenterY = mouse.Y;
            // Zooming out stops once both scales are below 0.3, and zooming in has no upper bound.
            if (imageScale.ScaleX < 0.3 && imageScale.ScaleY < 0.3 && e.Delta < 0)
            {
                return;
            }
            // A standard wheel notch has a Delta of 120, so each notch changes the scale by about
            // 0.034. From 0.31, one notch down gives about 0.276, and the next notch down is
            // ignored.
            imageScale.ScaleX += e.Delta / 3500.0;//这个值需要根据需求设定
            imageScale.ScaleY += e.Delta / 3500.0;
        }
    }
}
