Partial Class MainWnd
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainWnd))
        Me.panelDrawArea = New System.Windows.Forms.Panel()
        Me.groupBox3 = New System.Windows.Forms.GroupBox()
        Me.textBoxfile = New System.Windows.Forms.RichTextBox()
        Me.groupBox2 = New System.Windows.Forms.GroupBox()
        Me.FPFeatureBtn = New System.Windows.Forms.Button()
        Me.EnableVideoBtn = New System.Windows.Forms.Button()
        Me.FPSCB = New System.Windows.Forms.ComboBox()
        Me.VideoFormatCB = New System.Windows.Forms.ComboBox()
        Me.SaveVideoBtn = New System.Windows.Forms.Button()
        Me.RealTimeDataTextblock = New System.Windows.Forms.TextBox()
        Me.RealTimeDataLabel = New System.Windows.Forms.Label()
        Me.comboBox_dpi = New System.Windows.Forms.ComboBox()
        Me.comboBox_Device = New System.Windows.Forms.ComboBox()
        Me.label_device = New System.Windows.Forms.Label()
        Me.ReadCertL398Btn = New System.Windows.Forms.Button()
        Me.GetPointL398Btn = New System.Windows.Forms.Button()
        Me.combWidth = New System.Windows.Forms.ComboBox()
        Me.combL398GetPoint = New System.Windows.Forms.ComboBox()
        Me.GetCertL398Btn = New System.Windows.Forms.Button()
        Me.combL398ReadCert = New System.Windows.Forms.ComboBox()
        Me.labelWidth = New System.Windows.Forms.Label()
        Me.combL398GetCert = New System.Windows.Forms.ComboBox()
        Me.combL398DelFile = New System.Windows.Forms.ComboBox()
        Me.DelFileL398Btn = New System.Windows.Forms.Button()
        Me.ShowVerL398Btn = New System.Windows.Forms.Button()
        Me.VersionL398Btn = New System.Windows.Forms.Button()
        Me.PenIDL398Btn = New System.Windows.Forms.Button()
        Me.PadIDL398Btn = New System.Windows.Forms.Button()
        Me.CloseLEDL398Btn = New System.Windows.Forms.Button()
        Me.OpenLedL398Btn = New System.Windows.Forms.Button()
        Me.ClearL398Btn = New System.Windows.Forms.Button()
        Me.textClipY = New System.Windows.Forms.TextBox()
        Me.L398UnInitBtn = New System.Windows.Forms.Button()
        Me.combL398Style = New System.Windows.Forms.ComboBox()
        Me.StyleL398lab = New System.Windows.Forms.Label()
        Me.textClipX = New System.Windows.Forms.TextBox()
        Me.L398InitBtn = New System.Windows.Forms.Button()
        Me.InputL398lab = New System.Windows.Forms.Label()
        Me.AboutL398Btn = New System.Windows.Forms.Button()
        Me.combL398DevInfo = New System.Windows.Forms.ComboBox()
        Me.combL398Encode = New System.Windows.Forms.ComboBox()
        Me.GetDevInfL398Btn = New System.Windows.Forms.Button()
        Me.SetClipL398Btn = New System.Windows.Forms.Button()
        Me.DecodeL398Btn = New System.Windows.Forms.Button()
        Me.EncodeL398Btn = New System.Windows.Forms.Button()
        Me.combL398Color = New System.Windows.Forms.ComboBox()
        Me.combL398Image = New System.Windows.Forms.ComboBox()
        Me.textL398Status = New System.Windows.Forms.TextBox()
        Me.ColorL398lab = New System.Windows.Forms.Label()
        Me.GetSizeL398Btn = New System.Windows.Forms.Button()
        Me.SaveImageL398Btn = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SendTextToDeviceBtn = New System.Windows.Forms.Button()
        Me.groupBox3.SuspendLayout()
        Me.groupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'panelDrawArea
        '
        Me.panelDrawArea.BackColor = System.Drawing.SystemColors.Control
        Me.panelDrawArea.Location = New System.Drawing.Point(146, 0)
        Me.panelDrawArea.Name = "panelDrawArea"
        Me.panelDrawArea.Size = New System.Drawing.Size(711, 377)
        Me.panelDrawArea.TabIndex = 20
        '
        'groupBox3
        '
        Me.groupBox3.BackColor = System.Drawing.SystemColors.Control
        Me.groupBox3.Controls.Add(Me.textBoxfile)
        Me.groupBox3.Location = New System.Drawing.Point(765, 380)
        Me.groupBox3.Name = "groupBox3"
        Me.groupBox3.Size = New System.Drawing.Size(236, 274)
        Me.groupBox3.TabIndex = 19
        Me.groupBox3.TabStop = false
        Me.groupBox3.Text = "Encode && Decode Data"
        '
        'textBoxfile
        '
        Me.textBoxfile.Location = New System.Drawing.Point(4, 22)
        Me.textBoxfile.Name = "textBoxfile"
        Me.textBoxfile.ReadOnly = true
        Me.textBoxfile.Size = New System.Drawing.Size(222, 236)
        Me.textBoxfile.TabIndex = 14
        Me.textBoxfile.Text = ""
        '
        'groupBox2
        '
        Me.groupBox2.BackColor = System.Drawing.SystemColors.Control
        Me.groupBox2.BackgroundImage = CType(resources.GetObject("groupBox2.BackgroundImage"),System.Drawing.Image)
        Me.groupBox2.Controls.Add(Me.SendTextToDeviceBtn)
        Me.groupBox2.Controls.Add(Me.FPFeatureBtn)
        Me.groupBox2.Controls.Add(Me.EnableVideoBtn)
        Me.groupBox2.Controls.Add(Me.FPSCB)
        Me.groupBox2.Controls.Add(Me.VideoFormatCB)
        Me.groupBox2.Controls.Add(Me.SaveVideoBtn)
        Me.groupBox2.Controls.Add(Me.RealTimeDataTextblock)
        Me.groupBox2.Controls.Add(Me.RealTimeDataLabel)
        Me.groupBox2.Controls.Add(Me.comboBox_dpi)
        Me.groupBox2.Controls.Add(Me.comboBox_Device)
        Me.groupBox2.Controls.Add(Me.label_device)
        Me.groupBox2.Controls.Add(Me.ReadCertL398Btn)
        Me.groupBox2.Controls.Add(Me.GetPointL398Btn)
        Me.groupBox2.Controls.Add(Me.combWidth)
        Me.groupBox2.Controls.Add(Me.combL398GetPoint)
        Me.groupBox2.Controls.Add(Me.GetCertL398Btn)
        Me.groupBox2.Controls.Add(Me.combL398ReadCert)
        Me.groupBox2.Controls.Add(Me.labelWidth)
        Me.groupBox2.Controls.Add(Me.combL398GetCert)
        Me.groupBox2.Controls.Add(Me.combL398DelFile)
        Me.groupBox2.Controls.Add(Me.DelFileL398Btn)
        Me.groupBox2.Controls.Add(Me.ShowVerL398Btn)
        Me.groupBox2.Controls.Add(Me.VersionL398Btn)
        Me.groupBox2.Controls.Add(Me.PenIDL398Btn)
        Me.groupBox2.Controls.Add(Me.PadIDL398Btn)
        Me.groupBox2.Controls.Add(Me.CloseLEDL398Btn)
        Me.groupBox2.Controls.Add(Me.OpenLedL398Btn)
        Me.groupBox2.Controls.Add(Me.ClearL398Btn)
        Me.groupBox2.Controls.Add(Me.textClipY)
        Me.groupBox2.Controls.Add(Me.L398UnInitBtn)
        Me.groupBox2.Controls.Add(Me.combL398Style)
        Me.groupBox2.Controls.Add(Me.StyleL398lab)
        Me.groupBox2.Controls.Add(Me.textClipX)
        Me.groupBox2.Controls.Add(Me.L398InitBtn)
        Me.groupBox2.Controls.Add(Me.InputL398lab)
        Me.groupBox2.Controls.Add(Me.AboutL398Btn)
        Me.groupBox2.Controls.Add(Me.combL398DevInfo)
        Me.groupBox2.Controls.Add(Me.combL398Encode)
        Me.groupBox2.Controls.Add(Me.GetDevInfL398Btn)
        Me.groupBox2.Controls.Add(Me.SetClipL398Btn)
        Me.groupBox2.Controls.Add(Me.DecodeL398Btn)
        Me.groupBox2.Controls.Add(Me.EncodeL398Btn)
        Me.groupBox2.Controls.Add(Me.combL398Color)
        Me.groupBox2.Controls.Add(Me.combL398Image)
        Me.groupBox2.Controls.Add(Me.textL398Status)
        Me.groupBox2.Controls.Add(Me.ColorL398lab)
        Me.groupBox2.Controls.Add(Me.GetSizeL398Btn)
        Me.groupBox2.Controls.Add(Me.SaveImageL398Btn)
        Me.groupBox2.Location = New System.Drawing.Point(8, 380)
        Me.groupBox2.Margin = New System.Windows.Forms.Padding(0)
        Me.groupBox2.Name = "groupBox2"
        Me.groupBox2.Size = New System.Drawing.Size(754, 274)
        Me.groupBox2.TabIndex = 18
        Me.groupBox2.TabStop = false
        '
        'FPFeatureBtn
        '
        Me.FPFeatureBtn.Enabled = false
        Me.FPFeatureBtn.Location = New System.Drawing.Point(518, 141)
        Me.FPFeatureBtn.Name = "FPFeatureBtn"
        Me.FPFeatureBtn.Size = New System.Drawing.Size(107, 31)
        Me.FPFeatureBtn.TabIndex = 49
        Me.FPFeatureBtn.Text = "FP Feature"
        Me.FPFeatureBtn.UseVisualStyleBackColor = true
        '
        'EnableVideoBtn
        '
        Me.EnableVideoBtn.Enabled = false
        Me.EnableVideoBtn.Location = New System.Drawing.Point(359, 206)
        Me.EnableVideoBtn.Name = "EnableVideoBtn"
        Me.EnableVideoBtn.Size = New System.Drawing.Size(74, 28)
        Me.EnableVideoBtn.TabIndex = 48
        Me.EnableVideoBtn.Text = "Enable"
        Me.EnableVideoBtn.UseVisualStyleBackColor = true
        '
        'FPSCB
        '
        Me.FPSCB.Enabled = false
        Me.FPSCB.FormattingEnabled = true
        Me.FPSCB.Location = New System.Drawing.Point(264, 201)
        Me.FPSCB.Name = "FPSCB"
        Me.FPSCB.Size = New System.Drawing.Size(84, 26)
        Me.FPSCB.TabIndex = 47
        '
        'VideoFormatCB
        '
        Me.VideoFormatCB.Enabled = false
        Me.VideoFormatCB.FormattingEnabled = true
        Me.VideoFormatCB.Location = New System.Drawing.Point(169, 201)
        Me.VideoFormatCB.Name = "VideoFormatCB"
        Me.VideoFormatCB.Size = New System.Drawing.Size(89, 26)
        Me.VideoFormatCB.TabIndex = 46
        '
        'SaveVideoBtn
        '
        Me.SaveVideoBtn.Enabled = false
        Me.SaveVideoBtn.Location = New System.Drawing.Point(5, 204)
        Me.SaveVideoBtn.Name = "SaveVideoBtn"
        Me.SaveVideoBtn.Size = New System.Drawing.Size(163, 28)
        Me.SaveVideoBtn.TabIndex = 45
        Me.SaveVideoBtn.Text = "Save Drawing Video"
        Me.SaveVideoBtn.UseVisualStyleBackColor = true
        '
        'RealTimeDataTextblock
        '
        Me.RealTimeDataTextblock.Enabled = false
        Me.RealTimeDataTextblock.Location = New System.Drawing.Point(359, 236)
        Me.RealTimeDataTextblock.Name = "RealTimeDataTextblock"
        Me.RealTimeDataTextblock.ReadOnly = true
        Me.RealTimeDataTextblock.Size = New System.Drawing.Size(386, 29)
        Me.RealTimeDataTextblock.TabIndex = 44
        '
        'RealTimeDataLabel
        '
        Me.RealTimeDataLabel.Enabled = false
        Me.RealTimeDataLabel.Location = New System.Drawing.Point(7, 238)
        Me.RealTimeDataLabel.Name = "RealTimeDataLabel"
        Me.RealTimeDataLabel.Size = New System.Drawing.Size(344, 23)
        Me.RealTimeDataLabel.TabIndex = 43
        Me.RealTimeDataLabel.Text = "Real-time data :(X,Y,Pressure,Pen-down/up)"
        '
        'comboBox_dpi
        '
        Me.comboBox_dpi.FormattingEnabled = true
        Me.comboBox_dpi.Location = New System.Drawing.Point(264, 172)
        Me.comboBox_dpi.Name = "comboBox_dpi"
        Me.comboBox_dpi.Size = New System.Drawing.Size(85, 26)
        Me.comboBox_dpi.TabIndex = 42
        '
        'comboBox_Device
        '
        Me.comboBox_Device.FormattingEnabled = true
        Me.comboBox_Device.Items.AddRange (New Object() {"E550/E560", "Nature", "L370/L398", "L500", "L501F/L501G", "W300", "L1000", "LC700", "E640", "L401F"})
        Me.comboBox_Device.Location = New System.Drawing.Point(120, 4)
        Me.comboBox_Device.Name = "comboBox_Device"
        Me.comboBox_Device.Size = New System.Drawing.Size(117, 26)
        Me.comboBox_Device.TabIndex = 41
        '
        'label_device
        '
        Me.label_device.AutoSize = true
        Me.label_device.Location = New System.Drawing.Point(6, 9)
        Me.label_device.Name = "label_device"
        Me.label_device.Size = New System.Drawing.Size(110, 18)
        Me.label_device.TabIndex = 40
        Me.label_device.Text = "Select Device:"
        '
        'ReadCertL398Btn
        '
        Me.ReadCertL398Btn.Enabled = false
        Me.ReadCertL398Btn.Location = New System.Drawing.Point(518, 58)
        Me.ReadCertL398Btn.Name = "ReadCertL398Btn"
        Me.ReadCertL398Btn.Size = New System.Drawing.Size(164, 29)
        Me.ReadCertL398Btn.TabIndex = 37
        Me.ReadCertL398Btn.Text = "Download Device Data"
        Me.ReadCertL398Btn.UseVisualStyleBackColor = true
        '
        'GetPointL398Btn
        '
        Me.GetPointL398Btn.Enabled = false
        Me.GetPointL398Btn.Location = New System.Drawing.Point(190, 32)
        Me.GetPointL398Btn.Name = "GetPointL398Btn"
        Me.GetPointL398Btn.Size = New System.Drawing.Size(90, 31)
        Me.GetPointL398Btn.TabIndex = 3
        Me.GetPointL398Btn.Text = "Get Point"
        Me.GetPointL398Btn.UseVisualStyleBackColor = true
        '
        'combWidth
        '
        Me.combWidth.Enabled = false
        Me.combWidth.FormattingEnabled = true
        Me.combWidth.Location = New System.Drawing.Point(355, 89)
        Me.combWidth.Name = "combWidth"
        Me.combWidth.Size = New System.Drawing.Size(42, 26)
        Me.combWidth.TabIndex = 19
        '
        'combL398GetPoint
        '
        Me.combL398GetPoint.Enabled = false
        Me.combL398GetPoint.FormattingEnabled = true
        Me.combL398GetPoint.Location = New System.Drawing.Point(284, 34)
        Me.combL398GetPoint.Name = "combL398GetPoint"
        Me.combL398GetPoint.Size = New System.Drawing.Size(80, 26)
        Me.combL398GetPoint.TabIndex = 9
        '
        'GetCertL398Btn
        '
        Me.GetCertL398Btn.Enabled = false
        Me.GetCertL398Btn.Location = New System.Drawing.Point(518, 32)
        Me.GetCertL398Btn.Name = "GetCertL398Btn"
        Me.GetCertL398Btn.Size = New System.Drawing.Size(164, 36)
        Me.GetCertL398Btn.TabIndex = 36
        Me.GetCertL398Btn.Text = "Upload Data Into Device"
        Me.GetCertL398Btn.UseVisualStyleBackColor = true
        '
        'combL398ReadCert
        '
        Me.combL398ReadCert.Enabled = false
        Me.combL398ReadCert.FormattingEnabled = true
        Me.combL398ReadCert.Location = New System.Drawing.Point(683, 58)
        Me.combL398ReadCert.Name = "combL398ReadCert"
        Me.combL398ReadCert.Size = New System.Drawing.Size(58, 26)
        Me.combL398ReadCert.TabIndex = 35
        '
        'labelWidth
        '
        Me.labelWidth.AutoSize = true
        Me.labelWidth.Enabled = false
        Me.labelWidth.Location = New System.Drawing.Point(265, 93)
        Me.labelWidth.Name = "labelWidth"
        Me.labelWidth.Size = New System.Drawing.Size(85, 18)
        Me.labelWidth.TabIndex = 16
        Me.labelWidth.Text = "Pen Width:"
        '
        'combL398GetCert
        '
        Me.combL398GetCert.Enabled = false
        Me.combL398GetCert.FormattingEnabled = true
        Me.combL398GetCert.Location = New System.Drawing.Point(683, 35)
        Me.combL398GetCert.Name = "combL398GetCert"
        Me.combL398GetCert.Size = New System.Drawing.Size(58, 26)
        Me.combL398GetCert.TabIndex = 33
        '
        'combL398DelFile
        '
        Me.combL398DelFile.Enabled = false
        Me.combL398DelFile.FormattingEnabled = true
        Me.combL398DelFile.Location = New System.Drawing.Point(683, 85)
        Me.combL398DelFile.Name = "combL398DelFile"
        Me.combL398DelFile.Size = New System.Drawing.Size(58, 26)
        Me.combL398DelFile.TabIndex = 31
        '
        'DelFileL398Btn
        '
        Me.DelFileL398Btn.Enabled = false
        Me.DelFileL398Btn.Font = New System.Drawing.Font("SimSun", 9!)
        Me.DelFileL398Btn.Location = New System.Drawing.Point(518, 85)
        Me.DelFileL398Btn.Name = "DelFileL398Btn"
        Me.DelFileL398Btn.Size = New System.Drawing.Size(164, 34)
        Me.DelFileL398Btn.TabIndex = 30
        Me.DelFileL398Btn.Text = "Clear Device Data"
        Me.DelFileL398Btn.UseVisualStyleBackColor = true
        '
        'ShowVerL398Btn
        '
        Me.ShowVerL398Btn.Enabled = false
        Me.ShowVerL398Btn.Location = New System.Drawing.Point(428, 88)
        Me.ShowVerL398Btn.Name = "ShowVerL398Btn"
        Me.ShowVerL398Btn.Size = New System.Drawing.Size(85, 28)
        Me.ShowVerL398Btn.TabIndex = 25
        Me.ShowVerL398Btn.Text = "Display Version ID"
        Me.ShowVerL398Btn.UseVisualStyleBackColor = true
        '
        'VersionL398Btn
        '
        Me.VersionL398Btn.Enabled = false
        Me.VersionL398Btn.Location = New System.Drawing.Point(412, 61)
        Me.VersionL398Btn.Name = "VersionL398Btn"
        Me.VersionL398Btn.Size = New System.Drawing.Size(100, 29)
        Me.VersionL398Btn.TabIndex = 29
        Me.VersionL398Btn.Text = "Version ID"
        Me.VersionL398Btn.UseVisualStyleBackColor = true
        '
        'PenIDL398Btn
        '
        Me.PenIDL398Btn.Enabled = false
        Me.PenIDL398Btn.Location = New System.Drawing.Point(423, 140)
        Me.PenIDL398Btn.Name = "PenIDL398Btn"
        Me.PenIDL398Btn.Size = New System.Drawing.Size(87, 31)
        Me.PenIDL398Btn.TabIndex = 28
        Me.PenIDL398Btn.Text = "Pen ID"
        Me.PenIDL398Btn.UseVisualStyleBackColor = true
        '
        'PadIDL398Btn
        '
        Me.PadIDL398Btn.Enabled = false
        Me.PadIDL398Btn.Location = New System.Drawing.Point(426, 111)
        Me.PadIDL398Btn.Name = "PadIDL398Btn"
        Me.PadIDL398Btn.Size = New System.Drawing.Size(86, 31)
        Me.PadIDL398Btn.TabIndex = 27
        Me.PadIDL398Btn.Text = "Pad ID"
        Me.PadIDL398Btn.UseVisualStyleBackColor = true
        '
        'CloseLEDL398Btn
        '
        Me.CloseLEDL398Btn.Enabled = false
        Me.CloseLEDL398Btn.Location = New System.Drawing.Point(412, 30)
        Me.CloseLEDL398Btn.Name = "CloseLEDL398Btn"
        Me.CloseLEDL398Btn.Size = New System.Drawing.Size(100, 33)
        Me.CloseLEDL398Btn.TabIndex = 26
        Me.CloseLEDL398Btn.Text = "Close LCD"
        Me.CloseLEDL398Btn.UseVisualStyleBackColor = true
        '
        'OpenLedL398Btn
        '
        Me.OpenLedL398Btn.Enabled = false
        Me.OpenLedL398Btn.Location = New System.Drawing.Point(413, 3)
        Me.OpenLedL398Btn.Name = "OpenLedL398Btn"
        Me.OpenLedL398Btn.Size = New System.Drawing.Size(100, 27)
        Me.OpenLedL398Btn.TabIndex = 25
        Me.OpenLedL398Btn.Text = "Open LCD"
        Me.OpenLedL398Btn.UseVisualStyleBackColor = true
        '
        'ClearL398Btn
        '
        Me.ClearL398Btn.Enabled = false
        Me.ClearL398Btn.Location = New System.Drawing.Point(5, 30)
        Me.ClearL398Btn.Name = "ClearL398Btn"
        Me.ClearL398Btn.Size = New System.Drawing.Size(90, 32)
        Me.ClearL398Btn.TabIndex = 24
        Me.ClearL398Btn.Text = "Clear"
        Me.ClearL398Btn.UseVisualStyleBackColor = true
        '
        'textClipY
        '
        Me.textClipY.Enabled = false
        Me.textClipY.Location = New System.Drawing.Point(329, 140)
        Me.textClipY.Name = "textClipY"
        Me.textClipY.Size = New System.Drawing.Size(40, 29)
        Me.textClipY.TabIndex = 23
        '
        'L398UnInitBtn
        '
        Me.L398UnInitBtn.Enabled = false
        Me.L398UnInitBtn.Location = New System.Drawing.Point(330, 2)
        Me.L398UnInitBtn.Name = "L398UnInitBtn"
        Me.L398UnInitBtn.Size = New System.Drawing.Size(80, 30)
        Me.L398UnInitBtn.TabIndex = 10
        Me.L398UnInitBtn.Text = "Uninitial"
        Me.L398UnInitBtn.UseVisualStyleBackColor = true
        '
        'combL398Style
        '
        Me.combL398Style.Enabled = false
        Me.combL398Style.Font = New System.Drawing.Font("SimSun", 9!)
        Me.combL398Style.FormattingEnabled = true
        Me.combL398Style.Location = New System.Drawing.Point(97, 90)
        Me.combL398Style.Name = "combL398Style"
        Me.combL398Style.Size = New System.Drawing.Size(158, 26)
        Me.combL398Style.TabIndex = 11
        '
        'StyleL398lab
        '
        Me.StyleL398lab.AutoSize = true
        Me.StyleL398lab.Enabled = false
        Me.StyleL398lab.Location = New System.Drawing.Point(6, 94)
        Me.StyleL398lab.Name = "StyleL398lab"
        Me.StyleL398lab.Size = New System.Drawing.Size(78, 18)
        Me.StyleL398lab.TabIndex = 5
        Me.StyleL398lab.Text = "Pen Style:"
        '
        'textClipX
        '
        Me.textClipX.Enabled = false
        Me.textClipX.Location = New System.Drawing.Point(285, 140)
        Me.textClipX.Name = "textClipX"
        Me.textClipX.Size = New System.Drawing.Size(39, 29)
        Me.textClipX.TabIndex = 22
        '
        'L398InitBtn
        '
        Me.L398InitBtn.Location = New System.Drawing.Point(240, 0)
        Me.L398InitBtn.Name = "L398InitBtn"
        Me.L398InitBtn.Size = New System.Drawing.Size(90, 34)
        Me.L398InitBtn.TabIndex = 9
        Me.L398InitBtn.Text = "Initial"
        Me.L398InitBtn.UseVisualStyleBackColor = true
        '
        'InputL398lab
        '
        Me.InputL398lab.AutoSize = true
        Me.InputL398lab.Enabled = false
        Me.InputL398lab.Location = New System.Drawing.Point(261, 119)
        Me.InputL398lab.Name = "InputL398lab"
        Me.InputL398lab.Size = New System.Drawing.Size(110, 18)
        Me.InputL398lab.TabIndex = 21
        Me.InputL398lab.Text = "Input Clip X,Y"
        '
        'AboutL398Btn
        '
        Me.AboutL398Btn.Enabled = false
        Me.AboutL398Btn.Location = New System.Drawing.Point(282, 62)
        Me.AboutL398Btn.Name = "AboutL398Btn"
        Me.AboutL398Btn.Size = New System.Drawing.Size(80, 28)
        Me.AboutL398Btn.TabIndex = 20
        Me.AboutL398Btn.Text = "About"
        Me.AboutL398Btn.UseVisualStyleBackColor = true
        '
        'combL398DevInfo
        '
        Me.combL398DevInfo.Enabled = false
        Me.combL398DevInfo.FormattingEnabled = true
        Me.combL398DevInfo.Location = New System.Drawing.Point(122, 143)
        Me.combL398DevInfo.Name = "combL398DevInfo"
        Me.combL398DevInfo.Size = New System.Drawing.Size(73, 26)
        Me.combL398DevInfo.TabIndex = 18
        '
        'combL398Encode
        '
        Me.combL398Encode.Enabled = false
        Me.combL398Encode.FormattingEnabled = true
        Me.combL398Encode.Location = New System.Drawing.Point(101, 63)
        Me.combL398Encode.Name = "combL398Encode"
        Me.combL398Encode.Size = New System.Drawing.Size(73, 26)
        Me.combL398Encode.TabIndex = 17
        '
        'GetDevInfL398Btn
        '
        Me.GetDevInfL398Btn.Enabled = false
        Me.GetDevInfL398Btn.Location = New System.Drawing.Point(4, 141)
        Me.GetDevInfL398Btn.Name = "GetDevInfL398Btn"
        Me.GetDevInfL398Btn.Size = New System.Drawing.Size(125, 30)
        Me.GetDevInfL398Btn.TabIndex = 15
        Me.GetDevInfL398Btn.Text = "GetDeviceInfo"
        Me.GetDevInfL398Btn.UseVisualStyleBackColor = true
        '
        'SetClipL398Btn
        '
        Me.SetClipL398Btn.Enabled = false
        Me.SetClipL398Btn.Location = New System.Drawing.Point(194, 142)
        Me.SetClipL398Btn.Name = "SetClipL398Btn"
        Me.SetClipL398Btn.Size = New System.Drawing.Size(90, 29)
        Me.SetClipL398Btn.TabIndex = 14
        Me.SetClipL398Btn.Text = "Set Clip"
        Me.SetClipL398Btn.UseVisualStyleBackColor = true
        '
        'DecodeL398Btn
        '
        Me.DecodeL398Btn.Enabled = false
        Me.DecodeL398Btn.Location = New System.Drawing.Point(182, 61)
        Me.DecodeL398Btn.Name = "DecodeL398Btn"
        Me.DecodeL398Btn.Size = New System.Drawing.Size(90, 29)
        Me.DecodeL398Btn.TabIndex = 13
        Me.DecodeL398Btn.Text = "Decode"
        Me.DecodeL398Btn.UseVisualStyleBackColor = true
        '
        'EncodeL398Btn
        '
        Me.EncodeL398Btn.Enabled = false
        Me.EncodeL398Btn.Location = New System.Drawing.Point(5, 61)
        Me.EncodeL398Btn.Name = "EncodeL398Btn"
        Me.EncodeL398Btn.Size = New System.Drawing.Size(90, 29)
        Me.EncodeL398Btn.TabIndex = 12
        Me.EncodeL398Btn.Text = "Encode"
        Me.EncodeL398Btn.UseVisualStyleBackColor = true
        '
        'combL398Color
        '
        Me.combL398Color.Enabled = false
        Me.combL398Color.FormattingEnabled = true
        Me.combL398Color.Location = New System.Drawing.Point(97, 116)
        Me.combL398Color.Name = "combL398Color"
        Me.combL398Color.Size = New System.Drawing.Size(158, 26)
        Me.combL398Color.TabIndex = 10
        '
        'combL398Image
        '
        Me.combL398Image.Enabled = false
        Me.combL398Image.FormattingEnabled = true
        Me.combL398Image.Location = New System.Drawing.Point(169, 173)
        Me.combL398Image.Name = "combL398Image"
        Me.combL398Image.Size = New System.Drawing.Size(89, 26)
        Me.combL398Image.TabIndex = 7
        '
        'textL398Status
        '
        Me.textL398Status.Enabled = false
        Me.textL398Status.Location = New System.Drawing.Point(359, 172)
        Me.textL398Status.Name = "textL398Status"
        Me.textL398Status.ReadOnly = true
        Me.textL398Status.Size = New System.Drawing.Size(386, 29)
        Me.textL398Status.TabIndex = 6
        '
        'ColorL398lab
        '
        Me.ColorL398lab.AutoSize = true
        Me.ColorL398lab.Enabled = false
        Me.ColorL398lab.Location = New System.Drawing.Point(7, 119)
        Me.ColorL398lab.Name = "ColorL398lab"
        Me.ColorL398lab.Size = New System.Drawing.Size(81, 18)
        Me.ColorL398lab.TabIndex = 4
        Me.ColorL398lab.Text = "Pen Color:"
        '
        'GetSizeL398Btn
        '
        Me.GetSizeL398Btn.AutoSize = true
        Me.GetSizeL398Btn.Enabled = false
        Me.GetSizeL398Btn.Location = New System.Drawing.Point(97, 32)
        Me.GetSizeL398Btn.Name = "GetSizeL398Btn"
        Me.GetSizeL398Btn.Size = New System.Drawing.Size(90, 28)
        Me.GetSizeL398Btn.TabIndex = 2
        Me.GetSizeL398Btn.Text = "Get Size"
        Me.GetSizeL398Btn.UseVisualStyleBackColor = true
        '
        'SaveImageL398Btn
        '
        Me.SaveImageL398Btn.Enabled = false
        Me.SaveImageL398Btn.Location = New System.Drawing.Point(3, 170)
        Me.SaveImageL398Btn.Name = "SaveImageL398Btn"
        Me.SaveImageL398Btn.Size = New System.Drawing.Size(165, 36)
        Me.SaveImageL398Btn.TabIndex = 1
        Me.SaveImageL398Btn.Text = "Save Drawing Image"
        Me.SaveImageL398Btn.UseVisualStyleBackColor = true
        '
        'Timer1
        '
        Me.Timer1.Enabled = true
        '
        'SendTextToDeviceBtn
        '
        Me.SendTextToDeviceBtn.Enabled = false
        Me.SendTextToDeviceBtn.Location = New System.Drawing.Point(518, 111)
        Me.SendTextToDeviceBtn.Name = "SendTextToDeviceBtn"
        Me.SendTextToDeviceBtn.Size = New System.Drawing.Size(223, 31)
        Me.SendTextToDeviceBtn.TabIndex = 50
        Me.SendTextToDeviceBtn.Text = "Send Text To Device"
        Me.SendTextToDeviceBtn.UseVisualStyleBackColor = true
        '
        'MainWnd
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9!, 18!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1003, 674)
        Me.Controls.Add(Me.panelDrawArea)
        Me.Controls.Add(Me.groupBox3)
        Me.Controls.Add(Me.groupBox2)
        Me.Name = "MainWnd"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SollaNo Signature Demo VB WinForm(dll)"
        Me.groupBox3.ResumeLayout(false)
        Me.groupBox2.ResumeLayout(false)
        Me.groupBox2.PerformLayout
        Me.ResumeLayout(false)

End Sub
End Class
