namespace ValdeTro
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;

    /// <summary>
    /// Calibrates the L398 pad: Start begins the calibration, End finishes it and closes the
    /// dialog once the pad accepts it.
    /// </summary>
    public class CalDlg : Form
    {
        private Button btnStart;
        private Button btnEnd;
        private IContainer components;

        public CalDlg()
        {
            InitializeComponent();

            btnStart = new Button();
            btnStart.Name = "btnStart";
            btnStart.Left = 20;
            btnStart.Top = 210;
            btnStart.Width = 100;
            btnStart.Height = 30;
            btnStart.Text = "Start";
            btnStart.Click += new EventHandler(this.btnStart_Click);
            this.Controls.Add(btnStart);

            btnEnd = new Button();
            btnEnd.Name = "btnEnd";
            btnEnd.Left = 140;
            btnEnd.Top = 210;
            btnEnd.Width = 100;
            btnEnd.Height = 30;
            btnEnd.Text = "End";
            btnEnd.Click += new EventHandler(this.btnEnd_Click);
            this.Controls.Add(btnEnd);
        }

        private void btnStart_Click(object sender, EventArgs e)
        {
            // Start is not enabled again, so calibration begins at most once per dialog.
            btnEnd.Enabled = true;
            ImportDll.PPL398_BeginCalibrate(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE);
            btnStart.Enabled = false;
        }

        private void btnEnd_Click(object sender, EventArgs e)
        {
            // The dialog closes only on a zero result; otherwise End can be pressed again.
            if (0 == ImportDll.PPL398_EndCalibrate(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE, true))
            {
                this.Close();
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            components = new Container();
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(384, 261);
            this.StartPosition = FormStartPosition.CenterParent;
            this.Text = "CalDlg";
        }
    }
}
