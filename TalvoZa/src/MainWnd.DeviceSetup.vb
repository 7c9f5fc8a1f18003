' Sets up and tears down the form's signature-pad devices and keeps the controls in step with
' whether a device is open. Each Initial*Device method opens one device type over panelDrawArea's
' handle, registers the shared status and real-time data delegates, records the type in
' m_deviceID, starts Timer1 and then calls an enable routine with True. The Uninitial* methods
' close the device and call one with False. The Enable*Btn routines flip the init/uninit pair,
' lock the device chooser while a device is open and refill the option lists. GetSizeL398Btn_Click
' reads m_deviceID to pick which library's packet count to query, then sizes the point chooser
' from that count.
Partial Public Class MainWnd
    Inherits System.Windows.Forms.Form

#Region "Utility Functions"
    ''' <summary>
    ''' Puts the controls into the open (True) or closed (False) state. L398InitBtn and
    ''' L398UnInitBtn always hold opposite states. comboBox_Device is locked while a device is open,
    ''' so the type can't change during a session. On False the option lists keep whatever items
    ''' they last held; they are rebuilt only on True.
    ''' </summary>
    Private Sub EnableL501FBtn(ByVal bEnable As Boolean)
        If (bEnable = True) Then
            L398InitBtn.Enabled = False
            L398UnInitBtn.Enabled = True
        Else
            L398InitBtn.Enabled = True
            L398UnInitBtn.Enabled = False
        End If
        comboBox_Device.Enabled = Not bEnable

        ClearL398Btn.Enabled = bEnable
        SaveImageL398Btn.Enabled = bEnable
        GetDevInfL398Btn.Enabled = bEnable
        textL398Status.Enabled = bEnable
        combL398Image.Enabled = bEnable
        PadIDL398Btn.Enabled = bEnable
        EncodeL398Btn.Enabled = bEnable
        StyleL398lab.Enabled = bEnable
        GetCertL398Btn.Enabled = bEnable
        ReadCertL398Btn.Enabled = bEnable
        PenIDL398Btn.Enabled = bEnable
        GetSizeL398Btn.Enabled = bEnable
        combL398Encode.Enabled = bEnable
        combL398Style.Enabled = bEnable
        combL398GetCert.Enabled = bEnable
        combL398ReadCert.Enabled = bEnable
        PadIDL398Btn.Enabled = bEnable
        VersionL398Btn.Enabled = bEnable
        GetPointL398Btn.Enabled = bEnable
        DecodeL398Btn.Enabled = bEnable
        DelFileL398Btn.Enabled = bEnable
        SetClipL398Btn.Enabled = bEnable
        VersionL398Btn.Enabled = bEnable
        combL398GetPoint.Enabled = bEnable
        combL398DelFile.Enabled = bEnable
        combL398DevInfo.Enabled = bEnable
        textClipX.Enabled = bEnable
        textClipY.Enabled = bEnable
        AboutL398Btn.Enabled = bEnable
        ColorL398lab.Enabled = bEnable
        StyleL398lab.Enabled = bEnable
        InputL398lab.Enabled = bEnable
        comboBox_dpi.Enabled = bEnable
        ' The drawing panel itself is disabled while closed, so it takes no mouse input until a
        ' device is open.
        panelDrawArea.Enabled = bEnable
        labelWidth.Enabled = bEnable

        RealTimeDataTextblock.Enabled = bEnable
        RealTimeDataLabel.Enabled = bEnable

        ' The three video controls are disabled in both states; only EnableVideoBtn follows
        ' bEnable, so saving, format and frame rate stay unavailable until something else turns
        ' them on.
        SaveVideoBtn.Enabled = False
        VideoFormatCB.Enabled = False
        FPSCB.Enabled = False
        EnableVideoBtn.Enabled = bEnable

        If (bEnable = True) Then
            ' The caption is reset on every open, so each session starts from the same video
            ' button text whatever the last session left.
            EnableVideoBtn.Text = "Enable"
            combWidth.Enabled = bEnable
            textBoxfile.Text = ""

            ' Each list is cleared before it is filled so that opening a device again does not
            ' append a second copy of the items. Setting SelectedIndex picks the default and, as
            ' with any WinForms ComboBox, raises SelectedIndexChanged when the index changes.
            If (bEnable = True) Then
                combL398DevInfo.Items.Clear()
                combL398DevInfo.Items.Add("1")
                combL398DevInfo.Items.Add("2")
                combL398DevInfo.Items.Add("3")
                combL398DevInfo.Items.Add("4")
                combL398DevInfo.Items.Add("5")
                combL398DevInfo.Items.Add("6")
                combL398DevInfo.Items.Add("7")
                combL398DevInfo.SelectedIndex = 0

                combL398Image.Items.Clear()
                combL398Image.Items.Add("BMP")
                combL398Image.Items.Add("JPG")
                combL398Image.Items.Add("PNG")
                combL398Image.Items.Add("GIF")
                combL398Image.Items.Add("TIFF")
                combL398Image.Items.Add("PDF")
                combL398Image.Items.Add("SVG")
                combL398Image.SelectedIndex = 0

                combL398Color.Items.Clear()
                combL398Color.Items.Add("Red")
                combL398Color.Items.Add("Green")
                combL398Color.Items.Add("Blue")
                combL398Color.Items.Add("Black")
                combL398Color.Items.Add("White")
                ' Index 3 makes "Black" the default colour.
                combL398Color.SelectedIndex = 3

                combL398Style.Items.Clear()
                combL398Style.Items.Add("0 Pressure sensitivity")
                combL398Style.Items.Add("1 Fixed width")
                ' Index 0 makes "0 Pressure sensitivity" the default style.
                combL398Style.SelectedIndex = 0

                combL398Encode.Items.Clear()
                combL398Encode.Items.Add("BMP")
                combL398Encode.Items.Add("JPG")
                combL398Encode.Items.Add("PNG")
                combL398Encode.Items.Add("GIF")
                combL398Encode.Items.Add("TIF")
                combL398Encode.Items.Add("INK")
                combL398Encode.SelectedIndex = 0

                combL398ReadCert.Items.Clear()
                combL398ReadCert.Items.Add("1")
                combL398ReadCert.Items.Add("2")
                combL398ReadCert.Items.Add("3")
                combL398ReadCert.Items.Add("4")
                combL398ReadCert.Items.Add("5")
                combL398ReadCert.SelectedIndex = 0

                combL398GetCert.Items.Clear()
                combL398GetCert.Items.Add("1")
                combL398GetCert.Items.Add("2")
                combL398GetCert.Items.Add("3")
                combL398GetCert.Items.Add("4")
                combL398GetCert.Items.Add("5")
                combL398GetCert.SelectedIndex = 0

                ' Unlike the other numeric lists this one starts at "0", giving six entries from 0
                ' to 5.
                combL398DelFile.Items.Clear()
                combL398DelFile.Items.Add("0")
                combL398DelFile.Items.Add("1")
                combL398DelFile.Items.Add("2")
                combL398DelFile.Items.Add("3")
                combL398DelFile.Items.Add("4")
                combL398DelFile.Items.Add("5")
                combL398DelFile.SelectedIndex = 0

                combWidth.Items.Clear()
                combWidth.Items.Add("1")
                combWidth.Items.Add("2")
                combWidth.Items.Add("3")
                combWidth.Items.Add("4")
                combWidth.Items.Add("5")
                combWidth.Items.Add("6")
                combWidth.Items.Add("7")
                combWidth.Items.Add("8")
                ' Index 2 makes "3", the third entry, the default width.
                combWidth.SelectedIndex = 2

                comboBox_dpi.Items.Clear()
                comboBox_dpi.Items.Add("150 dpi")
                comboBox_dpi.Items.Add("300 dpi")
                ' Index 0 makes "150 dpi" the default resolution.
                comboBox_dpi.SelectedIndex = 0

                VideoFormatCB.Items.Clear()
                VideoFormatCB.Items.Add("MP4")
                VideoFormatCB.Items.Add("WMV")
                VideoFormatCB.SelectedIndex = 0

                FPSCB.Items.Clear()
                FPSCB.Items.Add("FPS(5)")
                FPSCB.Items.Add("FPS(10)")
                FPSCB.Items.Add("FPS(15)")
                FPSCB.Items.Add("FPS(20)")
                FPSCB.Items.Add("FPS(25)")
                FPSCB.Items.Add("FPS(30)")
                FPSCB.Items.Add("FPS(60)")
                FPSCB.Items.Add("FPS(90)")
                FPSCB.Items.Add("FPS(120)")
                FPSCB.Items.Add("FPS(150)")
                ' Index 5 makes "FPS(30)" the default; the list has ten entries, indices 0 to 9.
                FPSCB.SelectedIndex = 5
            End If
        End If
    End Sub


    ''' <summary>
    ''' Opens a W300 device drawing into panelDrawArea from its top-left corner (0, 0) at the
    ''' panel's full client size. The panel is shown first, so the handle and size passed in belong
    ''' to a visible panel. On failure it warns and returns before any callback, m_deviceID, timer
    ''' or control change, leaving the form in its closed state.
    ''' </summary>
    Private Sub InitialW300Device()
        panelDrawArea.Show()
        Dim bret As Boolean = PPW300_InitialDevice(DEVICE_TYPE_ID.PPW300_DEVICE, panelDrawArea.Handle, 0, 0, _
                                                      Me.panelDrawArea.ClientSize.Width, Me.panelDrawArea.ClientSize.Height)
        If Not bret Then
            MessageBox.Show(" No Device！", "TalvoZa", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        If _StatusCallback Is Nothing Then
            ' The delegates live in form fields and are built only on the first init, so every
            ' later init of any device type registers the same instances. Keeping them in fields
            ' also keeps them reachable for as long as the form lives.
            _StatusCallback = New SignatureStatusCallback(AddressOf TelraRixStatusNotify)
        End If
        If _RealDataCallback Is Nothing Then
            _RealDataCallback = New NOTIFYREALTIMESIGNDATA(AddressOf RealTimeDataCallback)
        End If
        PPW300_SignatureStatusCallback(m_deviceID, _StatusCallback)
        PPW300_RealTimeSignatureDataCallback(m_deviceID, _RealDataCallback)
        ' m_deviceID is assigned only after both registrations. GetSizeL398Btn_Click and other
        ' handlers choose which device library to call from it.
        m_deviceID = DEVICE_TYPE_ID.PPW300_DEVICE

        ' A 50 ms interval gives Timer1 twenty ticks a second while the device is open.
        Timer1.Interval = 50
        Timer1.Start()

        EnableBtn(True)
    End Sub

    ''' <summary>
    ''' Follows the same sequence as InitialW300Device, but through the LC700 library calls and
    ''' constant. A change to the shared steps has to be made in each Initial*Device method.
    ''' </summary>
    Private Sub InitialLC700Device()
        panelDrawArea.Show()
        Dim bret As Boolean = PPLC700_InitialDevice(DEVICE_TYPE_ID.PPLC700_DEVICE, panelDrawArea.Handle, 0, 0, _
                                                      Me.panelDrawArea.ClientSize.Width, Me.panelDrawArea.ClientSize.Height)
        If Not bret Then
            MessageBox.Show(" No Device！", "TalvoZa", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        If _StatusCallback Is Nothing Then
            _StatusCallback = New SignatureStatusCallback(AddressOf TelraRixStatusNotify)
        End If
        If _RealDataCallback Is Nothing Then
            _RealDataCallback = New NOTIFYREALTIMESIGNDATA(AddressOf RealTimeDataCallback)
        End If
        PPLC700_SignatureStatusCallback(m_deviceID, _StatusCallback)
        PPLC700_RealTimeSignatureDataCallback(m_deviceID, _RealDataCallback)
        m_deviceID = DEVICE_TYPE_ID.PPLC700_DEVICE

        Timer1.Interval = 50
        Timer1.Start()

        EnableBtn(True)
    End Sub


    ''' <summary>
    ''' Follows the same sequence as InitialW300Device, but through the E640 library calls and
    ''' constant.
    ''' </summary>
    Private Sub InitialE640Device()
        panelDrawArea.Show()
        Dim bret As Boolean = PPE640_InitialDevice(DEVICE_TYPE_ID.PPE640_DEVICE, panelDrawArea.Handle, 0, 0, _
                                                      Me.panelDrawArea.ClientSize.Width, Me.panelDrawArea.ClientSize.Height)
        If Not bret Then
            MessageBox.Show(" No Device！", "TalvoZa", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        If _StatusCallback Is Nothing Then
            _StatusCallback = New SignatureStatusCallback(AddressOf TelraRixStatusNotify)
        End If
        If _RealDataCallback Is Nothing Then
            _RealDataCallback = New NOTIFYREALTIMESIGNDATA(AddressOf RealTimeDataCallback)
        End If
        PPE640_SignatureStatusCallback(m_deviceID, _StatusCallback)
        PPE640_RealTimeSignatureDataCallback(m_deviceID, _RealDataCallback)
        m_deviceID = DEVICE_TYPE_ID.PPE640_DEVICE


        Timer1.Interval = 50
        Timer1.Start()

        EnableBtn(True)

    End Sub

    ''' <summary>
    ''' Opens an L401F device like the other Initial*Device methods, then adds a fingerprint image
    ''' area centred in the panel. Both steps must succeed before callbacks are registered. It
    ''' finishes with EnableL401FBtn rather than EnableBtn.
    ''' </summary>
    Private Sub InitialL401FDevice()
        panelDrawArea.Show()
        Dim bRet As Boolean = PPL401F_InitialDevice(DEVICE_TYPE_ID.PPL401F_DEVICE, panelDrawArea.Handle, 0, 0, _
                                                   Me.panelDrawArea.ClientSize.Width, Me.panelDrawArea.ClientSize.Height)
        If Not bRet Then
            MessageBox.Show(" No Device！", "TalvoZa", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If


        ' A fixed 135 x 150 pixel box holds the displayed fingerprint image.
        Dim nFPWidth As Integer = 135
        Dim nFPHeight As Integer = 150
        ' Shifting right by one halves the spare space. With a 400 x 300 client area, nX = (400 -
        ' 135) >> 1 = 132 and nY = (300 - 150) >> 1 = 75. If the panel is narrower than 135 the
        ' difference is negative and the arithmetic shift rounds down: (100 - 135) >> 1 = -18,
        ' which places the box partly left of the panel.
        Dim nX As Integer = (Me.panelDrawArea.ClientSize.Width - nFPWidth) >> 1  '  /2
        Dim nY As Integer = (Me.panelDrawArea.ClientSize.Height - nFPHeight) >> 1   '	/	2
        Dim iRet As Integer = PPL401F_SetDisplayedFPImageAt(DEVICE_TYPE_ID.PPL401F_DEVICE, _
                                                           panelDrawArea.Handle, _
                                                           nX, nY, nFPWidth, nFPHeight)

        ' A nonzero result un-initialises the device and stops here, before the callbacks, the
        ' timer, m_deviceID and the control state are set.
        If iRet <> 0 Then
            ' Un-initialising here undoes the successful PPL401F_InitialDevice call above, so a
            ' failed image setup does not leave the device open while the controls still show it
            ' closed.
            PPL401F_UnInitialDevice(DEVICE_TYPE_ID.PPL401F_DEVICE)
            ' The message carries the raw nonzero return code; a result of 5 shows
            ' "PPL401F_SetDisplayedFPImageAt(), error = 5".
            Dim strError As String = "PPL401F_SetDisplayedFPImageAt(), error = " & iRet.ToString()
            MessageBox.Show(strError, "CalreLor", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        If _StatusCallback Is Nothing Then
            _StatusCallback = New SignatureStatusCallback(AddressOf TelraRixStatusNotify)
        End If
        If _RealDataCallback Is Nothing Then
            _RealDataCallback = New NOTIFYREALTIMESIGNDATA(AddressOf RealTimeDataCallback)
        End If
        PPL401F_SignatureStatusCallback(m_deviceID, _StatusCallback)
        PPL401F_RealTimeSignatureDataCallback(m_deviceID, _RealDataCallback)
        m_deviceID = DEVICE_TYPE_ID.PPL401F_DEVICE

        Timer1.Interval = 50
        Timer1.Start()

        EnableL401FBtn(True)
    End Sub


#End Region

#Region "EnableBtn"
    ''' <summary>
    ''' Does the same open/closed switching as EnableL501FBtn, with two differences. It also toggles
    ''' FPFeatureBtn and SendTextToDeviceBtn. It leaves the certificate and delete-file buttons and
    ''' their lists untouched, neither enabling nor refilling them.
    ''' </summary>
    Private Sub EnableL401FBtn(ByVal bEnable As Boolean)
        If (bEnable = True) Then
            L398InitBtn.Enabled = False
            L398UnInitBtn.Enabled = True
        Else
            L398InitBtn.Enabled = True
            L398UnInitBtn.Enabled = False
        End If
        comboBox_Device.Enabled = Not bEnable

        ClearL398Btn.Enabled = bEnable
        SaveImageL398Btn.Enabled = bEnable
        GetDevInfL398Btn.Enabled = bEnable
        textL398Status.Enabled = bEnable
        combL398Image.Enabled = bEnable
        PadIDL398Btn.Enabled = bEnable
        EncodeL398Btn.Enabled = bEnable
        StyleL398lab.Enabled = bEnable
        PenIDL398Btn.Enabled = bEnable
        GetSizeL398Btn.Enabled = bEnable
        combL398Encode.Enabled = bEnable
        combL398Style.Enabled = bEnable
        PadIDL398Btn.Enabled = bEnable
        VersionL398Btn.Enabled = bEnable
        GetPointL398Btn.Enabled = bEnable
        DecodeL398Btn.Enabled = bEnable
        SetClipL398Btn.Enabled = bEnable
        VersionL398Btn.Enabled = bEnable

        combL398GetPoint.Enabled = bEnable
        combL398DevInfo.Enabled = bEnable

        textClipX.Enabled = bEnable
        textClipY.Enabled = bEnable
        AboutL398Btn.Enabled = bEnable
        ColorL398lab.Enabled = bEnable
        StyleL398lab.Enabled = bEnable
        InputL398lab.Enabled = bEnable
        comboBox_dpi.Enabled = bEnable
        panelDrawArea.Enabled = bEnable
        labelWidth.Enabled = bEnable

        RealTimeDataTextblock.Enabled = bEnable
        RealTimeDataLabel.Enabled = bEnable

        SaveVideoBtn.Enabled = False
        VideoFormatCB.Enabled = False
        FPSCB.Enabled = False
        ' As in EnableL501FBtn, the save, format and frame-rate video controls are disabled in
        ' both states.
        EnableVideoBtn.Enabled = bEnable

        FPFeatureBtn.Enabled = bEnable
        SendTextToDeviceBtn.Enabled = bEnable

        If (bEnable = True) Then
            EnableVideoBtn.Text = "Enable"
            combWidth.Enabled = bEnable
            textBoxfile.Text = ""

            ' Lists are cleared before filling so repeated opens don't duplicate items. The
            ' defaults match EnableL501FBtn: Black colour, width "3", 150 dpi, MP4 and FPS(30).
            If (bEnable = True) Then
                combL398DevInfo.Items.Clear()
                combL398DevInfo.Items.Add("1")
                combL398DevInfo.Items.Add("2")
                combL398DevInfo.Items.Add("3")
                combL398DevInfo.Items.Add("4")
                combL398DevInfo.Items.Add("5")
                combL398DevInfo.Items.Add("6")
                combL398DevInfo.Items.Add("7")
                combL398DevInfo.SelectedIndex = 0

                combL398Image.Items.Clear()
                combL398Image.Items.Add("BMP")
                combL398Image.Items.Add("JPG")
                combL398Image.Items.Add("PNG")
                combL398Image.Items.Add("GIF")
                combL398Image.Items.Add("TIFF")
                combL398Image.Items.Add("PDF")
                combL398Image.Items.Add("SVG")
                combL398Image.SelectedIndex = 0

                combL398Color.Items.Clear()
                combL398Color.Items.Add("Red")
                combL398Color.Items.Add("Green")
                combL398Color.Items.Add("Blue")
                combL398Color.Items.Add("Black")
                combL398Color.Items.Add("White")
                combL398Color.SelectedIndex = 3

                combL398Style.Items.Clear()
                combL398Style.Items.Add("0 Pressure sensitivity")
                combL398Style.Items.Add("1 Fixed width")
                combL398Style.SelectedIndex = 0

                combL398Encode.Items.Clear()
                combL398Encode.Items.Add("BMP")
                combL398Encode.Items.Add("JPG")
                combL398Encode.Items.Add("PNG")
                combL398Encode.Items.Add("GIF")
                combL398Encode.Items.Add("TIF")
                combL398Encode.Items.Add("INK")
                combL398Encode.SelectedIndex = 0

                combWidth.Items.Clear()
                combWidth.Items.Add("1")
                combWidth.Items.Add("2")
                combWidth.Items.Add("3")
                combWidth.Items.Add("4")
                combWidth.Items.Add("5")
                combWidth.Items.Add("6")
                combWidth.Items.Add("7")
                combWidth.Items.Add("8")
                combWidth.SelectedIndex = 2

                comboBox_dpi.Items.Clear()
                comboBox_dpi.Items.Add("150 dpi")
                comboBox_dpi.Items.Add("300 dpi")
                comboBox_dpi.SelectedIndex = 0

                VideoFormatCB.Items.Clear()
                VideoFormatCB.Items.Add("MP4")
                VideoFormatCB.Items.Add("WMV")
                VideoFormatCB.SelectedIndex = 0

                FPSCB.Items.Clear()
                FPSCB.Items.Add("FPS(5)")
                FPSCB.Items.Add("FPS(10)")
                FPSCB.Items.Add("FPS(15)")
                FPSCB.Items.Add("FPS(20)")
                FPSCB.Items.Add("FPS(25)")
                FPSCB.Items.Add("FPS(30)")
                FPSCB.Items.Add("FPS(60)")
                FPSCB.Items.Add("FPS(90)")
                FPSCB.Items.Add("FPS(120)")
                FPSCB.Items.Add("FPS(150)")
                FPSCB.SelectedIndex = 5
            End If
        End If
    End Sub


    ''' <summary>
    ''' Clears the Nature device while it is still initialised, then un-initialises it. The controls
    ''' are then returned to the closed state through EnableBtn(False).
    ''' </summary>
    Private Sub UninitialNatureDevice()
        PPNature_Clear(DEVICE_TYPE_ID.PPNature_DEVICE)
        PPNature_UnInitialDevice(DEVICE_TYPE_ID.PPNature_DEVICE)
        EnableBtn(False)
    End Sub

    ''' <summary>
    ''' Closes the LED and clears the L500 device while it is still initialised, so both calls reach
    ''' an open device before PPL500_UnInitialDevice closes it. The controls are then reset through
    ''' EnableL398Btn(False).
    ''' </summary>
    Private Sub UninitialL500Device()
        PPL500_CloseLed(DEVICE_TYPE_ID.PPL500_DEVICE)
        PPL500_Clear(DEVICE_TYPE_ID.PPL500_DEVICE)
        PPL500_UnInitialDevice(DEVICE_TYPE_ID.PPL500_DEVICE)
        EnableL398Btn(False)
    End Sub


    ''' <summary>
    ''' Switches a smaller set of controls than the other Enable*Btn routines. It touches no pen ID,
    ''' version, point, certificate, delete-file, FP feature or real-time data controls, and it
    ''' leaves panelDrawArea's enabled state as it was.
    ''' </summary>
    Private Sub EnableL1000Btn(ByVal bEnable As Boolean)
        If (bEnable = True) Then
            L398InitBtn.Enabled = False
            L398UnInitBtn.Enabled = True
        Else
            L398InitBtn.Enabled = True
            L398UnInitBtn.Enabled = False
        End If
        comboBox_Device.Enabled = Not bEnable

        SaveImageL398Btn.Enabled = bEnable
        GetSizeL398Btn.Enabled = bEnable
        EncodeL398Btn.Enabled = bEnable
        DecodeL398Btn.Enabled = bEnable
        AboutL398Btn.Enabled = bEnable
        GetDevInfL398Btn.Enabled = bEnable
        SetClipL398Btn.Enabled = bEnable
        combL398Image.Enabled = bEnable
        combL398Style.Enabled = bEnable
        combL398Encode.Enabled = bEnable
        combL398DevInfo.Enabled = bEnable
        ClearL398Btn.Enabled = bEnable

        textClipX.Enabled = bEnable
        textClipY.Enabled = bEnable
        ColorL398lab.Enabled = bEnable
        StyleL398lab.Enabled = bEnable
        labelWidth.Enabled = bEnable
        InputL398lab.Enabled = bEnable
        textL398Status.Enabled = bEnable
        comboBox_dpi.Enabled = bEnable
        ' combWidth follows bEnable directly here, whereas the other routines enable it only on
        ' open and leave it unchanged on close.
        combWidth.Enabled = bEnable
        PadIDL398Btn.Enabled = bEnable
        ' The file box is cleared on both open and close here, not only on open.
        textBoxfile.Text = ""

        SaveVideoBtn.Enabled = False
        VideoFormatCB.Enabled = False
        FPSCB.Enabled = False
        EnableVideoBtn.Enabled = bEnable

        If (bEnable = True) Then
            EnableVideoBtn.Text = "Enable"
            If (bEnable = True) Then
                ' The clip coordinate boxes are emptied on every open; the other Enable*Btn
                ' routines keep their text.
                textClipX.Text = ""
                textClipY.Text = ""

                combL398DevInfo.Items.Clear()
                combL398DevInfo.Items.Add("1")
                combL398DevInfo.Items.Add("2")
                combL398DevInfo.Items.Add("3")
                combL398DevInfo.Items.Add("4")
                combL398DevInfo.Items.Add("5")
                combL398DevInfo.Items.Add("6")
                combL398DevInfo.Items.Add("7")
                combL398DevInfo.SelectedIndex = 0

                combL398Image.Items.Clear()
                combL398Image.Items.Add("BMP")
                combL398Image.Items.Add("JPG")
                combL398Image.Items.Add("PNG")
                combL398Image.Items.Add("GIF")
                combL398Image.Items.Add("TIFF")
                combL398Image.Items.Add("PDF")
                combL398Image.Items.Add("SVG")
                combL398Image.SelectedIndex = 0

                combL398Color.Items.Clear()
                combL398Color.Items.Add("Red")
                combL398Color.Items.Add("Green")
                combL398Color.Items.Add("Blue")
                combL398Color.Items.Add("Black")
                combL398Color.Items.Add("White")
                combL398Color.SelectedIndex = 3

                combL398Style.Items.Clear()
                combL398Style.Items.Add("0 Pressure sensitivity")
                combL398Style.Items.Add("1 Fixed width")
                combL398Style.SelectedIndex = 0

                combL398Encode.Items.Clear()
                combL398Encode.Items.Add("BMP")
                combL398Encode.Items.Add("JPG")
                combL398Encode.Items.Add("PNG")
                combL398Encode.Items.Add("GIF")
                combL398Encode.Items.Add("TIF")
                combL398Encode.Items.Add("INK")
                combL398Encode.SelectedIndex = 0

                combWidth.Items.Clear()
                combWidth.Items.Add("1")
                combWidth.Items.Add("2")
                combWidth.Items.Add("3")
                combWidth.Items.Add("4")
                combWidth.Items.Add("5")
                combWidth.Items.Add("6")
                combWidth.Items.Add("7")
                combWidth.Items.Add("8")
                combWidth.SelectedIndex = 2

                comboBox_dpi.Items.Clear()
                comboBox_dpi.Items.Add("150 dpi")
                comboBox_dpi.Items.Add("300 dpi")
                comboBox_dpi.SelectedIndex = 0

                VideoFormatCB.Items.Clear()
                VideoFormatCB.Items.Add("MP4")
                VideoFormatCB.Items.Add("WMV")
                VideoFormatCB.SelectedIndex = 0

                FPSCB.Items.Clear()
                FPSCB.Items.Add("FPS(5)")
                FPSCB.Items.Add("FPS(10)")
                FPSCB.Items.Add("FPS(15)")
                FPSCB.Items.Add("FPS(20)")
                FPSCB.Items.Add("FPS(25)")
                FPSCB.Items.Add("FPS(30)")
                FPSCB.Items.Add("FPS(60)")
                FPSCB.Items.Add("FPS(90)")
                FPSCB.Items.Add("FPS(120)")
                FPSCB.Items.Add("FPS(150)")
                FPSCB.SelectedIndex = 5
            End If
        End If
    End Sub


#End Region

#Region "get size"
    ''' <summary>
    ''' Asks the open device's library for its total packet count and builds the point chooser from
    ''' it. The branch is picked by m_deviceID, and each branch passes its own type constant. If
    ''' m_deviceID matches none of the listed types, total stays 0 and the point controls are
    ''' disabled.
    ''' </summary>
    Private Sub GetSizeL398Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetSizeL398Btn.Click
        Dim total As Integer = 0
        If m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE Then
            total = PPL398_GetTotalPacketsNumber(DEVICE_TYPE_ID.PPL398_DEVICE)
        ElseIf m_deviceID = DEVICE_TYPE_ID.PPNature_DEVICE Then
            total = PPNature_GetTotalPacketsNumber(DEVICE_TYPE_ID.PPNature_DEVICE)
        ElseIf m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE Then
            total = PPL500_GetTotalPacketsNumber(DEVICE_TYPE_ID.PPL500_DEVICE)
        ElseIf m_deviceID = DEVICE_TYPE_ID.PPL501F_DEVICE Then
            total = PPL501F_GetTotalPacketsNumber(DEVICE_TYPE_ID.PPL501F_DEVICE)
        ElseIf m_deviceID = DEVICE_TYPE_ID.PPW300_DEVICE Then
            total = PPW300_GetTotalPacketsNumber(DEVICE_TYPE_ID.PPW300_DEVICE)
        ElseIf m_deviceID = DEVICE_TYPE_ID.PPL1000_DEVICE Then
            total = PPL1000_GetTotalPacketsNumber(DEVICE_TYPE_ID.PPL1000_DEVICE)
        ElseIf m_deviceID = DEVICE_TYPE_ID.PPLC700_DEVICE Then
            total = PPLC700_GetTotalPacketsNumber(DEVICE_TYPE_ID.PPLC700_DEVICE)
        ElseIf m_deviceID = DEVICE_TYPE_ID.PPE640_DEVICE Then
            total = PPE640_GetTotalPacketsNumber(DEVICE_TYPE_ID.PPE640_DEVICE)
        ElseIf m_deviceID = DEVICE_TYPE_ID.PPL401F_DEVICE Then
            total = PPL401F_GetTotalPacketsNumber(DEVICE_TYPE_ID.PPL401F_DEVICE)
        End If
        ' The raw count is shown even when it is zero or negative.
        textL398Status.Text = total.ToString()
        ' Only a positive count enables point selection. A zero or negative return disables and
        ' empties the chooser, so no stale index from an earlier count can be picked.
        If total > 0 Then
            GetPointL398Btn.Enabled = True
            combL398GetPoint.Enabled = True
            combL398GetPoint.Items.Clear()
            ' Entries run from 0 to total - 1, one per packet, so each entry's position and value
            ' match; with total = 3 the list holds 0, 1 and 2. They are added as Single values, so
            ' code reading SelectedItem gets a Single, not a String.
            For i As Integer = 0 To total - 1
                combL398GetPoint.Items.Add(Convert.ToSingle(i))
            Next
            ' Index 0 always exists here because this branch runs only when total is at least 1.
            combL398GetPoint.SelectedIndex = 0
        Else
            GetPointL398Btn.Enabled = False
            combL398GetPoint.Enabled = False
            combL398GetPoint.Items.Clear()
        End If
    End Sub

#End Region

End Class
