/*
 * A borderless window that builds Cancel and OK buttons and a read-only status box in code, and
 * works through the MainWnd given to its constructor. OK clicks MainWnd's "SaveImageL398Btn"
 * button, then copies the text of MainWnd's "textL398Status" box into its own status box. Cancel
 * clicks "ClearL398Btn" and restores the opening prompt.
 */
namespace ValdeTro
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;

    public class L1000SignWndForm : Form
    {
        private TextBox g_tbStatus;
        private MainWnd mainWnd;
        private IContainer components;

        public L1000SignWndForm(MainWnd mwForm)
        {
            mainWnd = mwForm;
            this.FormBorderStyle = FormBorderStyle.None;
            // Creates the components container that Dispose later releases.
            InitializeComponent();

            Button cancelBtn = new Button();
            cancelBtn.Left = 440;
            cancelBtn.Top = 730;
            cancelBtn.Width = 100;
            cancelBtn.Height = 50;
            cancelBtn.Text = "Cancel";
            cancelBtn.Click += new EventHandler(this.CancelBtn_Click);
            this.Controls.Add(cancelBtn);

            Button okBtn = new Button();
            okBtn.Left = 740;
            okBtn.Top = 730;
            okBtn.Width = 100;
            okBtn.Height = 50;
            okBtn.Text = "OK";
            okBtn.Click += new EventHandler(this.OkBtn_Click);
            this.Controls.Add(okBtn);

            g_tbStatus = new TextBox();
            g_tbStatus.Name = "L1000_tbStatus";
            g_tbStatus.ReadOnly = true;
            g_tbStatus.Left = 50;
            g_tbStatus.Top = 660;
            g_tbStatus.Width = 1180;
            g_tbStatus.Height = 50;
            g_tbStatus.Text = "You may start signing now.";
            this.Controls.Add(g_tbStatus);
        }

        private void OkBtn_Click(Object sender, EventArgs e)
        {
            // Find searches all of MainWnd's nested controls by name, and [0] throws if none
            // matches, so MainWnd must hold a button with this name.
            Button saveImageBtn = ((Button)mainWnd.Controls.Find("SaveImageL398Btn", true)[0]);
            saveImageBtn.PerformClick();
            TextBox mwStatus = ((TextBox)mainWnd.Controls.Find("textL398Status", true)[0]);
            // Read after the save click, so this window shows the same message as MainWnd.
            g_tbStatus.Text = mwStatus.Text;
        }

        private void CancelBtn_Click(Object sender, EventArgs e)
        {
            Button clearL398Btn = ((Button)mainWnd.Controls.Find("ClearL398Btn", true)[0]);
            clearL398Btn.PerformClick();
            // Same text the constructor sets, so the window looks freshly opened.
            g_tbStatus.Text = "You may start signing now.";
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
            this.Text = "L1000SignWndForm";
        }
    }
}
