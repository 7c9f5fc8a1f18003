using System;
using System.Windows.Forms;
using System.Drawing;

namespace ValdeTro
{
    public partial class MainWnd : Form
    {
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MainWnd));
            this.combWidth = new System.Windows.Forms.ComboBox();
            this.labelWidth = new System.Windows.Forms.Label();
            this.L398UnInitBtn = new System.Windows.Forms.Button();
            this.L398InitBtn = new System.Windows.Forms.Button();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.FPFeatureL398Btn = new System.Windows.Forms.Button();
            this.EnableVideoBtn = new System.Windows.Forms.Button();
            this.FPSCB = new System.Windows.Forms.ComboBox();
            this.VideoFormatCB = new System.Windows.Forms.ComboBox();
            this.SaveVideoBtn = new System.Windows.Forms.Button();
            this.RealTimeDataTextblock = new System.Windows.Forms.TextBox();
            this.RealTimeDataLabel = new System.Windows.Forms.Label();
            this.comboBox_dpi = new System.Windows.Forms.ComboBox();
            this.comboBox_Device = new System.Windows.Forms.ComboBox();
            this.label_device = new System.Windows.Forms.Label();
            this.ReadCertL398Btn = new System.Windows.Forms.Button();
            this.GetPointL398Btn = new System.Windows.Forms.Button();
            this.combL398GetPoint = new System.Windows.Forms.ComboBox();
            this.GetCertL398Btn = new System.Windows.Forms.Button();
            this.combL398ReadCert = new System.Windows.Forms.ComboBox();
            this.combL398GetCert = new System.Windows.Forms.ComboBox();
            this.combL398DelFile = new System.Windows.Forms.ComboBox();
            this.DelFileL398Btn = new System.Windows.Forms.Button();
            this.ShowVerL398Btn = new System.Windows.Forms.Button();
            this.VersionL398Btn = new System.Windows.Forms.Button();
            this.PenIDL398Btn = new System.Windows.Forms.Button();
            this.PadIDL398Btn = new System.Windows.Forms.Button();
            this.CloseLEDL398Btn = new System.Windows.Forms.Button();
            this.OpenLedL398Btn = new System.Windows.Forms.Button();
            this.ClearL398Btn = new System.Windows.Forms.Button();
            this.textClipY = new System.Windows.Forms.TextBox();
            this.combL398Style = new System.Windows.Forms.ComboBox();
            this.StyleL398lab = new System.Windows.Forms.Label();
            this.textClipX = new System.Windows.Forms.TextBox();
            this.InputL398lab = new System.Windows.Forms.Label();
            this.AboutL398Btn = new System.Windows.Forms.Button();
            this.combL398DevInfo = new System.Windows.Forms.ComboBox();
            this.combL398Encode = new System.Windows.Forms.ComboBox();
            this.GetDevInfL398Btn = new System.Windows.Forms.Button();
            this.SetClipL398Btn = new System.Windows.Forms.Button();
            this.DecodeL398Btn = new System.Windows.Forms.Button();
            this.EncodeL398Btn = new System.Windows.Forms.Button();
            this.combL398Color = new System.Windows.Forms.ComboBox();
            this.combL398Image = new System.Windows.Forms.ComboBox();
            this.textL398Status = new System.Windows.Forms.TextBox();
            this.ColorL398lab = new System.Windows.Forms.Label();
            this.GetSizeL398Btn = new System.Windows.Forms.Button();
            this.SaveImageL398Btn = new System.Windows.Forms.Button();
            this.textBoxfile = new System.Windows.Forms.RichTextBox();
            this.groupBox3 = new System.Windows.Forms.GroupBox();
            this.panelDrawArea = new System.Windows.Forms.Panel();
            this.SendTextToDeviceBtn = new System.Windows.Forms.Button();
            this.CalL398Btn = new System.Windows.Forms.Button();
            this.btnOK = new System.Windows.Forms.Button();
            this.groupBox2.SuspendLayout();
            this.groupBox3.SuspendLayout();
            this.SuspendLayout();
            // 
            // combWidth
            // 
            this.combWidth.Enabled = false;
            this.combWidth.FormattingEnabled = true;
            this.combWidth.Location = new System.Drawing.Point(355, 74);
            this.combWidth.Name = "combWidth";
            this.combWidth.Size = new System.Drawing.Size(42, 26);
            this.combWidth.TabIndex = 19;
            this.combWidth.SelectedIndexChanged += new System.EventHandler(this.combWidth_SelectedIndexChanged);
            // 
            // labelWidth
            // 
            this.labelWidth.AutoSize = true;
            this.labelWidth.Enabled = false;
            this.labelWidth.Location = new System.Drawing.Point(261, 79);
            this.labelWidth.Name = "labelWidth";
            this.labelWidth.Size = new System.Drawing.Size(98, 18);
            this.labelWidth.TabIndex = 16;
            this.labelWidth.Text = "Pen Width:";
            // 
            // L398UnInitBtn
            // 
            this.L398UnInitBtn.Enabled = false;
            this.L398UnInitBtn.Location = new System.Drawing.Point(284, 2);
            this.L398UnInitBtn.Name = "L398UnInitBtn";
            this.L398UnInitBtn.Size = new System.Drawing.Size(80, 25);
            this.L398UnInitBtn.TabIndex = 10;
            this.L398UnInitBtn.Text = "Uninitial";
            this.L398UnInitBtn.UseVisualStyleBackColor = true;
            this.L398UnInitBtn.Click += new System.EventHandler(this.L398UnInitBtn_Click);
            // 
            // L398InitBtn
            // 
            this.L398InitBtn.Location = new System.Drawing.Point(192, 2);
            this.L398InitBtn.Name = "L398InitBtn";
            this.L398InitBtn.Size = new System.Drawing.Size(90, 25);
            this.L398InitBtn.TabIndex = 9;
            this.L398InitBtn.Text = "Initial";
            this.L398InitBtn.UseVisualStyleBackColor = true;
            this.L398InitBtn.Click += new System.EventHandler(this.L398InitBtn_Click);
            // 
            // groupBox2
            // 
            this.groupBox2.BackColor = System.Drawing.SystemColors.Control;
            this.groupBox2.BackgroundImage = ((System.Drawing.Image)(resources.GetObject("groupBox2.BackgroundImage")));
            this.groupBox2.Controls.Add(this.SendTextToDeviceBtn);
            this.groupBox2.Controls.Add(this.CalL398Btn);
            this.groupBox2.Controls.Add(this.btnOK);
            this.groupBox2.Controls.Add(this.FPFeatureL398Btn);
            this.groupBox2.Controls.Add(this.EnableVideoBtn);
            this.groupBox2.Controls.Add(this.FPSCB);
            this.groupBox2.Controls.Add(this.VideoFormatCB);
            this.groupBox2.Controls.Add(this.SaveVideoBtn);
            this.groupBox2.Controls.Add(this.RealTimeDataTextblock);
            this.groupBox2.Controls.Add(this.RealTimeDataLabel);
            this.groupBox2.Controls.Add(this.comboBox_dpi);
            this.groupBox2.Controls.Add(this.comboBox_Device);
            this.groupBox2.Controls.Add(this.label_device);
            this.groupBox2.Controls.Add(this.ReadCertL398Btn);
            this.groupBox2.Controls.Add(this.GetPointL398Btn);
            this.groupBox2.Controls.Add(this.combWidth);
            this.groupBox2.Controls.Add(this.combL398GetPoint);
            this.groupBox2.Controls.Add(this.GetCertL398Btn);
            this.groupBox2.Controls.Add(this.combL398ReadCert);
            this.groupBox2.Controls.Add(this.labelWidth);
            this.groupBox2.Controls.Add(this.combL398GetCert);
            this.groupBox2.Controls.Add(this.combL398DelFile);
            this.groupBox2.Controls.Add(this.DelFileL398Btn);
            this.groupBox2.Controls.Add(this.ShowVerL398Btn);
            this.groupBox2.Controls.Add(this.VersionL398Btn);
            this.groupBox2.Controls.Add(this.PenIDL398Btn);
            this.groupBox2.Controls.Add(this.PadIDL398Btn);
            this.groupBox2.Controls.Add(this.CloseLEDL398Btn);
            this.groupBox2.Controls.Add(this.OpenLedL398Btn);
            this.groupBox2.Controls.Add(this.ClearL398Btn);
            this.groupBox2.Controls.Add(this.textClipY);
            this.groupBox2.Controls.Add(this.L398UnInitBtn);
            this.groupBox2.Controls.Add(this.combL398Style);
            this.groupBox2.Controls.Add(this.StyleL398lab);
            this.groupBox2.Controls.Add(this.textClipX);
            this.groupBox2.Controls.Add(this.L398InitBtn);
            this.groupBox2.Controls.Add(this.InputL398lab);
            this.groupBox2.Controls.Add(this.AboutL398Btn);
            this.groupBox2.Controls.Add(this.combL398DevInfo);
            this.groupBox2.Controls.Add(this.combL398Encode);
            this.groupBox2.Controls.Add(this.GetDevInfL398Btn);
            this.groupBox2.Controls.Add(this.SetClipL398Btn);
            this.groupBox2.Controls.Add(this.DecodeL398Btn);
            this.groupBox2.Controls.Add(this.EncodeL398Btn);
            this.groupBox2.Controls.Add(this.combL398Color);
            this.groupBox2.Controls.Add(this.combL398Image);
            this.groupBox2.Controls.Add(this.textL398Status);
            this.groupBox2.Controls.Add(this.ColorL398lab);
            this.groupBox2.Controls.Add(this.GetSizeL398Btn);
            this.groupBox2.Controls.Add(this.SaveImageL398Btn);
            this.groupBox2.Location = new System.Drawing.Point(7, 380);
            this.groupBox2.Margin = new System.Windows.Forms.Padding(0);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Size = new System.Drawing.Size(703, 235);
            this.groupBox2.TabIndex = 12;
            this.groupBox2.TabStop = false;
            // 
            // FPFeatureL398Btn
            // 
            this.FPFeatureL398Btn.Enabled = false;
            this.FPFeatureL398Btn.Location = new System.Drawing.Point(472, 121);
            this.FPFeatureL398Btn.Name = "FPFeatureL398Btn";
            this.FPFeatureL398Btn.Size = new System.Drawing.Size(145, 25);
            this.FPFeatureL398Btn.TabIndex = 49;
            this.FPFeatureL398Btn.Text = "FP Feature";
            this.FPFeatureL398Btn.UseVisualStyleBackColor = true;
            this.FPFeatureL398Btn.Click += new System.EventHandler(this.FPFeatureL398Btn_Click);
            // 
            // EnableVideoBtn
            // 
            this.EnableVideoBtn.Enabled = false;
            this.EnableVideoBtn.Location = new System.Drawing.Point(355, 171);
            this.EnableVideoBtn.Name = "EnableVideoBtn";
            this.EnableVideoBtn.Size = new System.Drawing.Size(74, 25);
            this.EnableVideoBtn.TabIndex = 48;
            this.EnableVideoBtn.Text = "Enable";
            this.EnableVideoBtn.UseVisualStyleBackColor = true;
            this.EnableVideoBtn.Click += new System.EventHandler(this.EnableVideoBtn_Click);
            // 
            // FPSCB
            // 
            this.FPSCB.Enabled = false;
            this.FPSCB.FormattingEnabled = true;
            this.FPSCB.Location = new System.Drawing.Point(264, 170);
            this.FPSCB.Name = "FPSCB";
            this.FPSCB.Size = new System.Drawing.Size(84, 26);
            this.FPSCB.TabIndex = 47;
            // 
            // VideoFormatCB
            // 
            this.VideoFormatCB.Enabled = false;
            this.VideoFormatCB.FormattingEnabled = true;
            this.VideoFormatCB.Location = new System.Drawing.Point(169, 170);
            this.VideoFormatCB.Name = "VideoFormatCB";
            this.VideoFormatCB.Size = new System.Drawing.Size(89, 26);
            this.VideoFormatCB.TabIndex = 46;
            // 
            // SaveVideoBtn
            // 
            this.SaveVideoBtn.Enabled = false;
            this.SaveVideoBtn.Location = new System.Drawing.Point(4, 170);
            this.SaveVideoBtn.Name = "SaveVideoBtn";
            this.SaveVideoBtn.Size = new System.Drawing.Size(163, 23);
            this.SaveVideoBtn.TabIndex = 45;
            this.SaveVideoBtn.Text = "Save Drawing Video";
            this.SaveVideoBtn.UseVisualStyleBackColor = true;
            this.SaveVideoBtn.Click += new System.EventHandler(this.SaveVideoBtn_Click);
            // 
            // RealTimeDataTextblock
            // 
            this.RealTimeDataTextblock.Enabled = false;
            this.RealTimeDataTextblock.Location = new System.Drawing.Point(355, 197);
            this.RealTimeDataTextblock.Name = "RealTimeDataTextblock";
            this.RealTimeDataTextblock.ReadOnly = true;
            this.RealTimeDataTextblock.Size = new System.Drawing.Size(336, 28);
            this.RealTimeDataTextblock.TabIndex = 44;
            // 
            // RealTimeDataLabel
            // 
            this.RealTimeDataLabel.Enabled = false;
            this.RealTimeDataLabel.Location = new System.Drawing.Point(5, 201);
            this.RealTimeDataLabel.Name = "RealTimeDataLabel";
            this.RealTimeDataLabel.Size = new System.Drawing.Size(344, 18);
            this.RealTimeDataLabel.TabIndex = 43;
            this.RealTimeDataLabel.Text = "Real-time data :(X,Y,Pressure,Pen-down/up)";
            // 
            // comboBox_dpi
            // 
            this.comboBox_dpi.FormattingEnabled = true;
            this.comboBox_dpi.Location = new System.Drawing.Point(264, 146);
            this.comboBox_dpi.Name = "comboBox_dpi";
            this.comboBox_dpi.Size = new System.Drawing.Size(85, 26);
            this.comboBox_dpi.TabIndex = 42;
            this.comboBox_dpi.SelectedIndexChanged += new System.EventHandler(this.comboBox_dpi_SelectedIndexChanged);
            // 
            // comboBox_Device
            // 
            this.comboBox_Device.FormattingEnabled = true;
            this.comboBox_Device.Items.AddRange(new object[] {
            "E550/E560",
            "Nature",
            "L370/L398",
            "L500",
            "L501F/L501G",
            "W300",
            "L1000",
            "LC700",
            "E640",
            "L401F"});
            this.comboBox_Device.Location = new System.Drawing.Point(103, 4);
            this.comboBox_Device.Name = "comboBox_Device";
            this.comboBox_Device.Size = new System.Drawing.Size(86, 26);
            this.comboBox_Device.TabIndex = 41;
            this.comboBox_Device.SelectedIndexChanged += new System.EventHandler(this.comboBox_Device_SelectedIndexChanged);
            // 
            // label_device
            // 
            this.label_device.AutoSize = true;
            this.label_device.Location = new System.Drawing.Point(6, 9);
            this.label_device.Name = "label_device";
            this.label_device.Size = new System.Drawing.Size(134, 18);
            this.label_device.TabIndex = 40;
            this.label_device.Text = "Select Device:";
            // 
            // ReadCertL398Btn
            // 
            this.ReadCertL398Btn.Enabled = false;
            this.ReadCertL398Btn.Location = new System.Drawing.Point(472, 50);
            this.ReadCertL398Btn.Name = "ReadCertL398Btn";
            this.ReadCertL398Btn.Size = new System.Drawing.Size(164, 22);
            this.ReadCertL398Btn.TabIndex = 37;
            this.ReadCertL398Btn.Text = "Download Device Data";
            this.ReadCertL398Btn.UseVisualStyleBackColor = true;
            this.ReadCertL398Btn.Click += new System.EventHandler(this.ReadCertL398Btn_Click);
            // 
            // GetPointL398Btn
            // 
            this.GetPointL398Btn.Enabled = false;
            this.GetPointL398Btn.Location = new System.Drawing.Point(191, 27);
            this.GetPointL398Btn.Name = "GetPointL398Btn";
            this.GetPointL398Btn.Size = new System.Drawing.Size(90, 24);
            this.GetPointL398Btn.TabIndex = 3;
            this.GetPointL398Btn.Text = "Get Point";
            this.GetPointL398Btn.UseVisualStyleBackColor = true;
            this.GetPointL398Btn.Click += new System.EventHandler(this.GetPointL398Btn_Click);
            // 
            // combL398GetPoint
            // 
            this.combL398GetPoint.Enabled = false;
            this.combL398GetPoint.FormattingEnabled = true;
            this.combL398GetPoint.Location = new System.Drawing.Point(284, 28);
            this.combL398GetPoint.Name = "combL398GetPoint";
            this.combL398GetPoint.Size = new System.Drawing.Size(80, 26);
            this.combL398GetPoint.TabIndex = 9;
            // 
            // GetCertL398Btn
            // 
            this.GetCertL398Btn.Enabled = false;
            this.GetCertL398Btn.Location = new System.Drawing.Point(472, 27);
            this.GetCertL398Btn.Name = "GetCertL398Btn";
            this.GetCertL398Btn.Size = new System.Drawing.Size(164, 23);
            this.GetCertL398Btn.TabIndex = 36;
            this.GetCertL398Btn.Text = "Upload Data Into Device";
            this.GetCertL398Btn.UseVisualStyleBackColor = true;
            this.GetCertL398Btn.Click += new System.EventHandler(this.GetCertL398Btn_Click);
            // 
            // combL398ReadCert
            // 
            this.combL398ReadCert.Enabled = false;
            this.combL398ReadCert.FormattingEnabled = true;
            this.combL398ReadCert.Location = new System.Drawing.Point(637, 50);
            this.combL398ReadCert.Name = "combL398ReadCert";
            this.combL398ReadCert.Size = new System.Drawing.Size(58, 26);
            this.combL398ReadCert.TabIndex = 35;
            // 
            // combL398GetCert
            // 
            this.combL398GetCert.Enabled = false;
            this.combL398GetCert.FormattingEnabled = true;
            this.combL398GetCert.Location = new System.Drawing.Point(637, 27);
            this.combL398GetCert.Name = "combL398GetCert";
            this.combL398GetCert.Size = new System.Drawing.Size(58, 26);
            this.combL398GetCert.TabIndex = 33;
            // 
            // combL398DelFile
            // 
            this.combL398DelFile.Enabled = false;
            this.combL398DelFile.FormattingEnabled = true;
            this.combL398DelFile.Location = new System.Drawing.Point(637, 74);
            this.combL398DelFile.Name = "combL398DelFile";
            this.combL398DelFile.Size = new System.Drawing.Size(58, 26);
            this.combL398DelFile.TabIndex = 31;
            // 
            // DelFileL398Btn
            // 
            this.DelFileL398Btn.Enabled = false;
            this.DelFileL398Btn.Font = new System.Drawing.Font("SimSun", 9F);
            this.DelFileL398Btn.Location = new System.Drawing.Point(472, 72);
            this.DelFileL398Btn.Name = "DelFileL398Btn";
            this.DelFileL398Btn.Size = new System.Drawing.Size(164, 22);
            this.DelFileL398Btn.TabIndex = 30;
            this.DelFileL398Btn.Text = "Clear Device Data";
            this.DelFileL398Btn.UseVisualStyleBackColor = true;
            this.DelFileL398Btn.Click += new System.EventHandler(this.DelFileL398Btn_Click);
            // 
            // ShowVerL398Btn
            // 
            this.ShowVerL398Btn.Enabled = false;
            this.ShowVerL398Btn.Location = new System.Drawing.Point(403, 71);
            this.ShowVerL398Btn.Name = "ShowVerL398Btn";
            this.ShowVerL398Btn.Size = new System.Drawing.Size(66, 25);
            this.ShowVerL398Btn.TabIndex = 25;
            this.ShowVerL398Btn.Text = "Display Version ID";
            this.ShowVerL398Btn.UseVisualStyleBackColor = true;
            this.ShowVerL398Btn.Click += new System.EventHandler(this.ShowVerL398Btn_Click);
            // 
            // VersionL398Btn
            // 
            this.VersionL398Btn.Enabled = false;
            this.VersionL398Btn.Location = new System.Drawing.Point(369, 50);
            this.VersionL398Btn.Name = "VersionL398Btn";
            this.VersionL398Btn.Size = new System.Drawing.Size(100, 21);
            this.VersionL398Btn.TabIndex = 29;
            this.VersionL398Btn.Text = "Version ID";
            this.VersionL398Btn.UseVisualStyleBackColor = true;
            this.VersionL398Btn.Click += new System.EventHandler(this.VersionL398Btn_Click);
            // 
            // PenIDL398Btn
            // 
            this.PenIDL398Btn.Enabled = false;
            this.PenIDL398Btn.Location = new System.Drawing.Point(382, 122);
            this.PenIDL398Btn.Name = "PenIDL398Btn";
            this.PenIDL398Btn.Size = new System.Drawing.Size(87, 25);
            this.PenIDL398Btn.TabIndex = 28;
            this.PenIDL398Btn.Text = "Pen ID";
            this.PenIDL398Btn.UseVisualStyleBackColor = true;
            this.PenIDL398Btn.Click += new System.EventHandler(this.PenIDL398Btn_Click);
            // 
            // PadIDL398Btn
            // 
            this.PadIDL398Btn.Enabled = false;
            this.PadIDL398Btn.Location = new System.Drawing.Point(383, 97);
            this.PadIDL398Btn.Name = "PadIDL398Btn";
            this.PadIDL398Btn.Size = new System.Drawing.Size(86, 25);
            this.PadIDL398Btn.TabIndex = 27;
            this.PadIDL398Btn.Text = "Pad ID";
            this.PadIDL398Btn.UseVisualStyleBackColor = true;
            this.PadIDL398Btn.Click += new System.EventHandler(this.PadIDL398Btn_Click);
            // 
            // CloseLEDL398Btn
            // 
            this.CloseLEDL398Btn.Enabled = false;
            this.CloseLEDL398Btn.Location = new System.Drawing.Point(369, 25);
            this.CloseLEDL398Btn.Name = "CloseLEDL398Btn";
            this.CloseLEDL398Btn.Size = new System.Drawing.Size(100, 26);
            this.CloseLEDL398Btn.TabIndex = 26;
            this.CloseLEDL398Btn.Text = "Close LCD";
            this.CloseLEDL398Btn.UseVisualStyleBackColor = true;
            this.CloseLEDL398Btn.Click += new System.EventHandler(this.CloseLEDL398Btn_Click);
            // 
            // OpenLedL398Btn
            // 
            this.OpenLedL398Btn.Enabled = false;
            this.OpenLedL398Btn.Location = new System.Drawing.Point(369, 3);
            this.OpenLedL398Btn.Name = "OpenLedL398Btn";
            this.OpenLedL398Btn.Size = new System.Drawing.Size(100, 22);
            this.OpenLedL398Btn.TabIndex = 25;
            this.OpenLedL398Btn.Text = "Open LCD";
            this.OpenLedL398Btn.UseVisualStyleBackColor = true;
            this.OpenLedL398Btn.Click += new System.EventHandler(this.OpenLedL398Btn_Click);
            // 
            // ClearL398Btn
            // 
            this.ClearL398Btn.Enabled = false;
            this.ClearL398Btn.Location = new System.Drawing.Point(5, 27);
            this.ClearL398Btn.Name = "ClearL398Btn";
            this.ClearL398Btn.Size = new System.Drawing.Size(90, 26);
            this.ClearL398Btn.TabIndex = 24;
            this.ClearL398Btn.Text = "Clear";
            this.ClearL398Btn.UseVisualStyleBackColor = true;
            this.ClearL398Btn.Click += new System.EventHandler(this.ClearL398Btn_Click);
            // 
            // textClipY
            // 
            this.textClipY.Enabled = false;
            this.textClipY.Location = new System.Drawing.Point(320, 120);
            this.textClipY.Name = "textClipY";
            this.textClipY.Size = new System.Drawing.Size(40, 28);
            this.textClipY.TabIndex = 23;
            this.textClipY.TextChanged += new System.EventHandler(this.textClipY_TextChanged);
            // 
            // combL398Style
            // 
            this.combL398Style.Enabled = false;
            this.combL398Style.Font = new System.Drawing.Font("SimSun", 9F);
            this.combL398Style.FormattingEnabled = true;
            this.combL398Style.Location = new System.Drawing.Point(97, 74);
            this.combL398Style.Name = "combL398Style";
            this.combL398Style.Size = new System.Drawing.Size(158, 26);
            this.combL398Style.TabIndex = 11;
            this.combL398Style.SelectedIndexChanged += new System.EventHandler(this.combL398Style_SelectedIndexChanged);
            // 
            // StyleL398lab
            // 
            this.StyleL398lab.AutoSize = true;
            this.StyleL398lab.Enabled = false;
            this.StyleL398lab.Location = new System.Drawing.Point(6, 79);
            this.StyleL398lab.Name = "StyleL398lab";
            this.StyleL398lab.Size = new System.Drawing.Size(98, 18);
            this.StyleL398lab.TabIndex = 5;
            this.StyleL398lab.Text = "Pen Style:";
            // 
            // textClipX
            // 
            this.textClipX.Enabled = false;
            this.textClipX.Location = new System.Drawing.Point(277, 120);
            this.textClipX.Name = "textClipX";
            this.textClipX.Size = new System.Drawing.Size(39, 28);
            this.textClipX.TabIndex = 22;
            this.textClipX.TextChanged += new System.EventHandler(this.textClipX_TextChanged);
            // 
            // InputL398lab
            // 
            this.InputL398lab.AutoSize = true;
            this.InputL398lab.Enabled = false;
            this.InputL398lab.Location = new System.Drawing.Point(261, 101);
            this.InputL398lab.Name = "InputL398lab";
            this.InputL398lab.Size = new System.Drawing.Size(134, 18);
            this.InputL398lab.TabIndex = 21;
            this.InputL398lab.Text = "Input Clip X,Y";
            // 
            // AboutL398Btn
            // 
            this.AboutL398Btn.Enabled = false;
            this.AboutL398Btn.Location = new System.Drawing.Point(282, 51);
            this.AboutL398Btn.Name = "AboutL398Btn";
            this.AboutL398Btn.Size = new System.Drawing.Size(80, 23);
            this.AboutL398Btn.TabIndex = 20;
            this.AboutL398Btn.Text = "About";
            this.AboutL398Btn.UseVisualStyleBackColor = true;
            this.AboutL398Btn.Click += new System.EventHandler(this.AboutL398Btn_Click);
            // 
            // combL398DevInfo
            // 
            this.combL398DevInfo.Enabled = false;
            this.combL398DevInfo.FormattingEnabled = true;
            this.combL398DevInfo.Location = new System.Drawing.Point(97, 120);
            this.combL398DevInfo.Name = "combL398DevInfo";
            this.combL398DevInfo.Size = new System.Drawing.Size(73, 26);
            this.combL398DevInfo.TabIndex = 18;
            this.combL398DevInfo.SelectedIndexChanged += new System.EventHandler(this.combL398DevInfo_SelectedIndexChanged);
            // 
            // combL398Encode
            // 
            this.combL398Encode.Enabled = false;
            this.combL398Encode.FormattingEnabled = true;
            this.combL398Encode.Location = new System.Drawing.Point(101, 50);
            this.combL398Encode.Name = "combL398Encode";
            this.combL398Encode.Size = new System.Drawing.Size(73, 26);
            this.combL398Encode.TabIndex = 17;
            this.combL398Encode.SelectedIndexChanged += new System.EventHandler(this.combL398Encode_SelectedIndexChanged);
            // 
            // GetDevInfL398Btn
            // 
            this.GetDevInfL398Btn.Enabled = false;
            this.GetDevInfL398Btn.Location = new System.Drawing.Point(5, 118);
            this.GetDevInfL398Btn.Name = "GetDevInfL398Btn";
            this.GetDevInfL398Btn.Size = new System.Drawing.Size(90, 25);
            this.GetDevInfL398Btn.TabIndex = 15;
            this.GetDevInfL398Btn.Text = "GetDeviceInfo";
            this.GetDevInfL398Btn.UseVisualStyleBackColor = true;
            this.GetDevInfL398Btn.Click += new System.EventHandler(this.GetDevInfL398Btn_Click);
            // 
            // SetClipL398Btn
            // 
            this.SetClipL398Btn.Enabled = false;
            this.SetClipL398Btn.Location = new System.Drawing.Point(185, 120);
            this.SetClipL398Btn.Name = "SetClipL398Btn";
            this.SetClipL398Btn.Size = new System.Drawing.Size(90, 22);
            this.SetClipL398Btn.TabIndex = 14;
            this.SetClipL398Btn.Text = "Set Clip";
            this.SetClipL398Btn.UseVisualStyleBackColor = true;
            this.SetClipL398Btn.Click += new System.EventHandler(this.SetClipL398Btn_Click);
            // 
            // DecodeL398Btn
            // 
            this.DecodeL398Btn.Enabled = false;
            this.DecodeL398Btn.Location = new System.Drawing.Point(191, 51);
            this.DecodeL398Btn.Name = "DecodeL398Btn";
            this.DecodeL398Btn.Size = new System.Drawing.Size(90, 23);
            this.DecodeL398Btn.TabIndex = 13;
            this.DecodeL398Btn.Text = "Decode";
            this.DecodeL398Btn.UseVisualStyleBackColor = true;
            this.DecodeL398Btn.Click += new System.EventHandler(this.DecodeL398Btn_Click);
            // 
            // EncodeL398Btn
            // 
            this.EncodeL398Btn.Enabled = false;
            this.EncodeL398Btn.Location = new System.Drawing.Point(5, 49);
            this.EncodeL398Btn.Name = "EncodeL398Btn";
            this.EncodeL398Btn.Size = new System.Drawing.Size(90, 25);
            this.EncodeL398Btn.TabIndex = 12;
            this.EncodeL398Btn.Text = "Encode";
            this.EncodeL398Btn.UseVisualStyleBackColor = true;
            this.EncodeL398Btn.Click += new System.EventHandler(this.EncodeL398Btn_Click);
            // 
            // combL398Color
            // 
            this.combL398Color.Enabled = false;
            this.combL398Color.FormattingEnabled = true;
            this.combL398Color.Location = new System.Drawing.Point(97, 98);
            this.combL398Color.Name = "combL398Color";
            this.combL398Color.Size = new System.Drawing.Size(158, 26);
            this.combL398Color.TabIndex = 10;
            this.combL398Color.SelectedIndexChanged += new System.EventHandler(this.combL398Color_SelectedIndexChanged);
            // 
            // combL398Image
            // 
            this.combL398Image.Enabled = false;
            this.combL398Image.FormattingEnabled = true;
            this.combL398Image.Location = new System.Drawing.Point(169, 145);
            this.combL398Image.Name = "combL398Image";
            this.combL398Image.Size = new System.Drawing.Size(89, 26);
            this.combL398Image.TabIndex = 7;
            this.combL398Image.SelectedIndexChanged += new System.EventHandler(this.combL398Image_SelectedIndexChanged);
            // 
            // textL398Status
            // 
            this.textL398Status.Enabled = false;
            this.textL398Status.Location = new System.Drawing.Point(355, 147);
            this.textL398Status.Name = "textL398Status";
            this.textL398Status.ReadOnly = true;
            this.textL398Status.Size = new System.Drawing.Size(336, 28);
            this.textL398Status.TabIndex = 6;
            // 
            // ColorL398lab
            // 
            this.ColorL398lab.AutoSize = true;
            this.ColorL398lab.Enabled = false;
            this.ColorL398lab.Location = new System.Drawing.Point(7, 101);
            this.ColorL398lab.Name = "ColorL398lab";
            this.ColorL398lab.Size = new System.Drawing.Size(98, 18);
            this.ColorL398lab.TabIndex = 4;
            this.ColorL398lab.Text = "Pen Color:";
            // 
            // GetSizeL398Btn
            // 
            this.GetSizeL398Btn.AutoSize = true;
            this.GetSizeL398Btn.Enabled = false;
            this.GetSizeL398Btn.Location = new System.Drawing.Point(97, 27);
            this.GetSizeL398Btn.Name = "GetSizeL398Btn";
            this.GetSizeL398Btn.Size = new System.Drawing.Size(90, 28);
            this.GetSizeL398Btn.TabIndex = 2;
            this.GetSizeL398Btn.Text = "Get Size";
            this.GetSizeL398Btn.UseVisualStyleBackColor = true;
            this.GetSizeL398Btn.Click += new System.EventHandler(this.GetSizeL398Btn_Click);
            // 
            // SaveImageL398Btn
            // 
            this.SaveImageL398Btn.Enabled = false;
            this.SaveImageL398Btn.Location = new System.Drawing.Point(3, 144);
            this.SaveImageL398Btn.Name = "SaveImageL398Btn";
            this.SaveImageL398Btn.Size = new System.Drawing.Size(165, 25);
            this.SaveImageL398Btn.TabIndex = 1;
            this.SaveImageL398Btn.Text = "Save Drawing Image";
            this.SaveImageL398Btn.UseVisualStyleBackColor = true;
            this.SaveImageL398Btn.Click += new System.EventHandler(this.SaveImageL398Btn_Click);
            // 
            // textBoxfile
            // 
            this.textBoxfile.Location = new System.Drawing.Point(4, 22);
            this.textBoxfile.Name = "textBoxfile";
            this.textBoxfile.ReadOnly = true;
            this.textBoxfile.Size = new System.Drawing.Size(171, 197);
            this.textBoxfile.TabIndex = 14;
            this.textBoxfile.Text = "";
            // 
            // groupBox3
            // 
            this.groupBox3.BackColor = System.Drawing.SystemColors.Control;
            this.groupBox3.Controls.Add(this.textBoxfile);
            this.groupBox3.Location = new System.Drawing.Point(713, 382);
            this.groupBox3.Name = "groupBox3";
            this.groupBox3.Size = new System.Drawing.Size(181, 233);
            this.groupBox3.TabIndex = 16;
            this.groupBox3.TabStop = false;
            this.groupBox3.Text = "Encode && Decode Data";
            // 
            // panelDrawArea
            // 
            this.panelDrawArea.BackColor = System.Drawing.SystemColors.Control;
            this.panelDrawArea.Location = new System.Drawing.Point(69, 0);
            this.panelDrawArea.Name = "panelDrawArea";
            this.panelDrawArea.Size = new System.Drawing.Size(711, 377);
            this.panelDrawArea.TabIndex = 17;
            // 
            // SendTextToDeviceBtn
            // 
            this.SendTextToDeviceBtn.Enabled = false;
            this.SendTextToDeviceBtn.Location = new System.Drawing.Point(472, 97);
            this.SendTextToDeviceBtn.Name = "SendTextToDeviceBtn";
            this.SendTextToDeviceBtn.Size = new System.Drawing.Size(219, 25);
            this.SendTextToDeviceBtn.TabIndex = 50;
            this.SendTextToDeviceBtn.Text = "Send Text To Device";
            this.SendTextToDeviceBtn.UseVisualStyleBackColor = true;
            this.SendTextToDeviceBtn.Click += new System.EventHandler(this.SendTextToDeviceBtn_Click);
            // 
            // btnOK
            // 
            this.btnOK.Location = new System.Drawing.Point(617, 171);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(74, 25);
            this.btnOK.TabIndex = 51;
            this.btnOK.Text = "OK";
            this.btnOK.UseVisualStyleBackColor = true;
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // CalL398Btn
            // 
            this.CalL398Btn.Enabled = false;
            this.CalL398Btn.Location = new System.Drawing.Point(472, 3);
            this.CalL398Btn.Name = "CalL398Btn";
            this.CalL398Btn.Size = new System.Drawing.Size(164, 22);
            this.CalL398Btn.TabIndex = 52;
            this.CalL398Btn.Text = "Calibrate";
            this.CalL398Btn.UseVisualStyleBackColor = true;
            this.CalL398Btn.Click += new System.EventHandler(this.CalL398Btn_Click);
            // 
            // MainWnd
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(9F, 18F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(905, 614);
            this.Controls.Add(this.panelDrawArea);
            this.Controls.Add(this.groupBox3);
            this.Controls.Add(this.groupBox2);
            this.Font = new System.Drawing.Font("SimSun", 9F);
            this.Name = "MainWnd";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "SollaNo Signature Demo WinForm(dll)";
            this.Load += new System.EventHandler(this.MainWnd_Load);
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.groupBox3.ResumeLayout(false);
            this.ResumeLayout(false);

        }
    }
}
