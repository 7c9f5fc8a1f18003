' Handles the signature pad's native callbacks and the set-up, clearing and teardown of several
' pad models for the main window, with m_deviceID selecting which ImportDll function family each
' action calls. The initialisation routines open a device against panelDrawArea's handle. Some of
' them register TelraRixStatusNotify and RealTimeDataCallback through delegates held in
' _StatusCallback and _RealDataCallback, then set m_deviceID and enable the controls. The
' callbacks write status text and m_strRealTimeData, and the status callback resets that text
' after handling most events. The enable routines set combo box selections, which can raise
' combL398Style_SelectedIndexChanged, so m_deviceID must already hold the new device when they
' run.
Partial Public Class MainWnd
    Inherits System.Windows.Forms.Form

#Region "LC700  control variable define"

#End Region

#Region "Common variable define"

#End Region

#Region "Signature Pad Callback"

    ''' <summary>
    ''' For the W300, nVal is matched against the hotkey codes; only the clean key clears the pad,
    ''' and the other keys just report which key was pressed. For every other device nVal is a plain
    ''' code: 2 reports a finished fingerprint capture and returns at once, 1 saves the drawing
    ''' before clearing, and anything else is taken as a cancel. Codes 1 and other both clear the
    ''' pad and invite a new signature.
    ''' </summary>
    Private Sub TelraRixStatusNotify(ByVal nVal As Integer)
        If m_deviceID = ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE Then
            Select Case (nVal)
                Case ImportDll.W300_HOTKEY.W300_CLEAN_KEY_CLICK
                    Me.textL398Status.Text = "Sign Canceled ! Clearing data, please wait..."
                    ' DoEvents lets the status text repaint before the clear call, which runs on
                    ' the UI thread.
                    Application.DoEvents()
                    ImportDll.PPW300_Clear(m_deviceID)
                    Me.textL398Status.Text = "You may start signing again !"
                    Exit Select
                Case ImportDll.W300_HOTKEY.W300_EXTRA_KEY_CLICK
                    Me.textL398Status.Text = "Extra Key Clicked !"
                    Exit Select
                Case ImportDll.W300_HOTKEY.W300_LEFT_KEY_CLICK
                    Me.textL398Status.Text = "Left Key Clicked !"
                    Exit Select
                Case ImportDll.W300_HOTKEY.W300_MIDDLE_KEY_CLICK
                    Me.textL398Status.Text = "Middle Key Clicked !"
                    Exit Select
                Case ImportDll.W300_HOTKEY.W300_RIGHT_KEY_CLICK
                    Me.textL398Status.Text = "Right Key Clicked !"
                    Exit Select
                ' Unlisted codes leave the status text unchanged, but m_strRealTimeData is still
                ' reset at the end.
                Case Else
                    'Do NOT do anything here.
                    Exit Select
            End Select
        Else '2016/3/8 for PPE640
            ' Code 2 exits before the clear and before m_strRealTimeData is reset, so the captured
            ' image and the last pen sample stay in place.
            If nVal = 2 Then
                Me.textL398Status.Text = "FingerPrint Image captured completed."
                If m_L1000SignWndForm IsNot Nothing Then
                    ' Controls.Find searches nested containers too. Indexing (0) expects the sign
                    ' window to contain a control named L1000_tbStatus, otherwise this line
                    ' throws. The main status text is copied so both windows show the same
                    ' message.
                    CType(m_L1000SignWndForm.Controls.Find("L1000_tbStatus", True)(0), TextBox).Text = Me.textL398Status.Text
                End If
                Return
            ElseIf nVal = 1 Then
                ' The save runs before the device clear below, so it sees the strokes as they were
                ' when the pad reported code 1.
                SaveDrawingImage()
            Else
                Me.textL398Status.Text = "Sign Canceled ! Clearing data, please wait..."
            End If
            ' Repaints the chosen status text before the clear call holds the UI thread.
            Application.DoEvents()

            ' Only the six listed device types are cleared here; for any other m_deviceID the
            ' status still changes to the restart message without a device call.
            If m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE Then
                ImportDll.PPL398_Clear(m_deviceID)
            ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE Then
                ImportDll.PPL500_Clear(m_deviceID)
            ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE Then
                ImportDll.PPL501F_Clear(m_deviceID)
            ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE Then
                ImportDll.PPLC700_Clear(m_deviceID)
            ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE Then
                ImportDll.PPE640_Clear(m_deviceID)
            ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE Then
                ImportDll.PPL401F_Clear(m_deviceID)
            End If
            Me.textL398Status.Text = "You may start signing again !"
        End If
        ' Drops the last pen sample so a stale position is not shown after a clear or key event;
        ' every path except the code-2 return reaches this line.
        m_strRealTimeData = ""
    End Sub

    ''' <summary>
    ''' Runs when the pad reports a pen sample. wParam carries the X position in its low 16 bits and
    ''' the Y position in its high 16 bits. lParam carries the pressure in its low 16 bits and the
    ''' pen state in its high 16 bits. Only the latest sample is kept, in m_strRealTimeData.
    ''' </summary>
    Private Sub RealTimeDataCallback(ByVal wParam As UIntPtr, ByVal lParam As UIntPtr)
        Dim wValue As UInt32, penState As Long
        Dim pressure As Long, lValue As UInt32
        Dim rx, ry As Long

        ' Only the low 32 bits of each pointer-sized value carry data; ToUInt32 throws
        ' OverflowException if a 64-bit value exceeds UInt32.MaxValue.
        wValue = wParam.ToUInt32()
        lValue = lParam.ToUInt32()

        rx = wValue And &HFFFF
        ' Integer division by &H10000 (65536) moves the high 16 bits down. For wValue = &H80004000
        ' this gives ry = &H8000 = 32768, while the line above gives rx = &H4000 = 16384.
        ry = (wValue \ (&HFFFF + 1)) And &HFFFF
        'convert to current panel size
        rx = (rx / &HFFFF * panelDrawArea.Width) And &HFFFF
        ry = (ry / &HFFFF * panelDrawArea.Height) And &HFFFF
        pressure = lValue And &HFFFF
        ' penState uses the same split as ry; only the value 1 is reported as pen-down, and every
        ' other value as pen-up.
        penState = (lValue \ (&HFFFF + 1)) And &HFFFF

        If penState = 1 Then
            m_strRealTimeData = "(" & rx & "," & ry & "," & pressure & ", pen-down)"
        Else
            m_strRealTimeData = "(" & rx & "," & ry & "," & pressure & ", pen-up)"
        End If
    End Sub

#End Region


#Region "L398 functions"
    ''' <summary>
    ''' Turns the control set on or off for devices that use the full panel. The initialise button
    ''' always takes the opposite state to uninitialise, and the device picker is locked while a
    ''' device is open. Enabling also reloads every option list with its default, while disabling
    ''' leaves lists and texts as they are.
    ''' </summary>
    Private Sub EnableL398Btn(ByVal bEnable As Boolean)
        If bEnable = True Then
            Me.L398InitBtn.Enabled = False
            Me.L398UnInitBtn.Enabled = True
        Else
            Me.L398InitBtn.Enabled = True
            Me.L398UnInitBtn.Enabled = False
        End If
        Me.comboBox_Device.Enabled = Not bEnable
        Me.ClearL398Btn.Enabled = bEnable
        Me.SaveImageL398Btn.Enabled = bEnable
        Me.GetDevInfL398Btn.Enabled = bEnable
        Me.textL398Status.Enabled = bEnable
        Me.combL398Image.Enabled = bEnable
        Me.combL398Color.Enabled = bEnable
        'L398 line 2
        Me.PadIDL398Btn.Enabled = bEnable
        Me.EncodeL398Btn.Enabled = bEnable
        Me.StyleL398lab.Enabled = bEnable
        Me.GetCertL398Btn.Enabled = bEnable
        Me.ReadCertL398Btn.Enabled = bEnable
        Me.PenIDL398Btn.Enabled = bEnable
        Me.GetSizeL398Btn.Enabled = bEnable
        'Combox Of L398
        Me.combL398Encode.Enabled = bEnable
        Me.combL398Style.Enabled = bEnable
        Me.combL398GetCert.Enabled = bEnable
        Me.combL398ReadCert.Enabled = bEnable
        'L398 line 3
        Me.PadIDL398Btn.Enabled = bEnable
        Me.VersionL398Btn.Enabled = bEnable
        Me.GetPointL398Btn.Enabled = bEnable
        Me.DecodeL398Btn.Enabled = bEnable
        Me.DelFileL398Btn.Enabled = bEnable
        Me.SetClipL398Btn.Enabled = bEnable
        'Combox Of L398
        Me.VersionL398Btn.Enabled = bEnable
        Me.combL398GetPoint.Enabled = bEnable
        Me.combL398DelFile.Enabled = bEnable
        Me.combL398DevInfo.Enabled = bEnable
        'Label&TextBox Of L398
        Me.textClipX.Enabled = bEnable
        Me.textClipY.Enabled = bEnable
        Me.AboutL398Btn.Enabled = bEnable
        Me.ColorL398lab.Enabled = bEnable
        Me.StyleL398lab.Enabled = bEnable
        Me.InputL398lab.Enabled = bEnable

        'L398 DPI setting
        Me.comboBox_dpi.Enabled = bEnable

        '2016/3/17 end
        ' Disable draw the imge to the panel. 8/17/2016
        Me.panelDrawArea.Enabled = bEnable

        'L398 set pen style
        Me.labelWidth.Enabled = bEnable

        'L398 open ,close led
        Me.OpenLedL398Btn.Enabled = bEnable
        Me.CloseLEDL398Btn.Enabled = bEnable

        'L398 Show Ver
        Me.ShowVerL398Btn.Enabled = bEnable

        'Real time data part
        Me.RealTimeDataTextblock.Enabled = bEnable
        Me.RealTimeDataLabel.Enabled = bEnable

        '2016/3/8 for PPE640 add
        SaveVideoBtn.Enabled = False
        VideoFormatCB.Enabled = False
        FPSCB.Enabled = False
        EnableVideoBtn.Enabled = bEnable
        If bEnable = True Then
            EnableVideoBtn.Text = "Enable"
        End If

        ' combWidth is switched on only in the enable path; disabling leaves its Enabled state as
        ' it was.
        If bEnable = True Then
            combWidth.Enabled = bEnable

            Me.textBoxfile.Text = ""

            If bEnable = True Then

                ' Each list is cleared before filling, so repeated enables do not duplicate
                ' entries; SelectedIndex 0 then picks "1" as the default.
                Me.combL398DevInfo.Items.Clear()
                Me.combL398DevInfo.Items.Add("1")
                Me.combL398DevInfo.Items.Add("2")
                Me.combL398DevInfo.Items.Add("3")
                Me.combL398DevInfo.Items.Add("4")
                Me.combL398DevInfo.Items.Add("5")
                Me.combL398DevInfo.Items.Add("6")
                Me.combL398DevInfo.Items.Add("7")
                Me.combL398DevInfo.SelectedIndex = 0

                Me.combL398Image.Items.Clear()
                Me.combL398Image.Items.Add("BMP")
                Me.combL398Image.Items.Add("JPG")
                Me.combL398Image.Items.Add("PNG")
                Me.combL398Image.Items.Add("GIF")
                Me.combL398Image.Items.Add("TIFF")
                Me.combL398Image.Items.Add("PDF")
                Me.combL398Image.Items.Add("SVG")
                Me.combL398Image.SelectedIndex = 0

                Me.combL398Color.Items.Clear()
                'DWORD  RGB(BYTE r, BYTE g ,BYTE b)
                Me.combL398Color.Items.Add("Black")
                Me.combL398Color.Items.Add("Red")
                Me.combL398Color.Items.Add("Green")
                Me.combL398Color.Items.Add("Blue")
                Me.combL398Color.Items.Add("Yellow")
                ' Default colour index 0 is Black in this list; EnableBtn uses a different order
                ' in which Black is index 3.
                Me.combL398Color.SelectedIndex = 0

                '#define PEN_STYLE_PRESSURE_SENSITIVITY 0
                '#define PEN_STYLE_FIXED_WIDTH 1
                Me.combL398Style.Items.Clear()
                Me.combL398Style.Items.Add("0 Pressure sensitivity")
                Me.combL398Style.Items.Add("1 Fixed width")
                ' Selecting index 0 after Clear moves the index from -1 to 0. This raises
                ' combL398Style_SelectedIndexChanged, which sends the pressure-sensitive style to
                ' the device held in m_deviceID.
                Me.combL398Style.SelectedIndex = 0

                Me.combL398Encode.Items.Clear()
                Me.combL398Encode.Items.Add("BMP")
                Me.combL398Encode.Items.Add("JPG")
                Me.combL398Encode.Items.Add("PNG")
                Me.combL398Encode.Items.Add("GIF")
                Me.combL398Encode.Items.Add("TIF")
                Me.combL398Encode.Items.Add("INK")
                Me.combL398Encode.SelectedIndex = 0

                Me.combL398ReadCert.Items.Clear()
                Me.combL398ReadCert.Items.Add("1")
                Me.combL398ReadCert.Items.Add("2")
                Me.combL398ReadCert.Items.Add("3")
                Me.combL398ReadCert.Items.Add("4")
                Me.combL398ReadCert.Items.Add("5")
                Me.combL398ReadCert.SelectedIndex = 0

                Me.combL398GetCert.Items.Clear()
                Me.combL398GetCert.Items.Add("1")
                Me.combL398GetCert.Items.Add("2")
                Me.combL398GetCert.Items.Add("3")
                Me.combL398GetCert.Items.Add("4")
                Me.combL398GetCert.Items.Add("5")
                Me.combL398GetCert.SelectedIndex = 0

                Me.combL398DelFile.Items.Clear()
                Me.combL398DelFile.Items.Add("0")
                Me.combL398DelFile.Items.Add("1")
                Me.combL398DelFile.Items.Add("2")
                Me.combL398DelFile.Items.Add("3")
                Me.combL398DelFile.Items.Add("4")
                Me.combL398DelFile.Items.Add("5")
                Me.combL398DelFile.SelectedIndex = 0


                '2016/3/17 Add for L398 DPI setting.
                combWidth.Items.Clear()
                combWidth.Items.Add("1")
                combWidth.Items.Add("2")
                combWidth.Items.Add("3")
                combWidth.Items.Add("4")
                combWidth.Items.Add("5")
                combWidth.Items.Add("6")
                combWidth.Items.Add("7")
                combWidth.Items.Add("8")
                ' Index 2 selects width "3".
                combWidth.SelectedIndex = 2

                comboBox_dpi.Items.Clear()
                comboBox_dpi.Items.Add("150 dpi")
                comboBox_dpi.Items.Add("300 dpi")
                ' Defaults to "150 dpi".
                comboBox_dpi.SelectedIndex = 0
                '2016/3/17 end

                '2016/2/22 Add for PPE640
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

                ' Index 5 selects "FPS(30)".
                FPSCB.SelectedIndex = 5

                '2016/2/22 for PPE640 end
            End If

        End If
    End Sub

    ''' <summary>
    ''' Works on the fixed PPL398 device id rather than m_deviceID. The LED is turned off and the
    ''' pad cleared before the device is uninitialised, then the controls return to the
    ''' not-initialised state.
    ''' </summary>
    Private Sub UninitialL398Device()

        ImportDll.PPL398_CloseLed(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)
        ImportDll.PPL398_Clear(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)

        ImportDll.PPL398_UnInitialDevice(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE)

        Me.EnableL398Btn(False)
    End Sub

    ''' <summary>
    ''' Routes the chosen style to the pen-style setter of the open device; if m_deviceID matches
    ''' none of the nine listed types, nothing is sent.
    ''' </summary>
    Private Sub combL398Style_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles combL398Style.SelectedIndexChanged
        If m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE Then
            SetL398PenStyle()
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE Then
            SetNaturePenStyle()
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE Then
            SetL500PenStyle()
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE Then
            SetL501FPenStyle()
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE Then
            SetW300PenStyle()
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE Then
            SetL1000PenStyle()
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE Then
            SetLC700PenStyle()
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE Then
            SetE640PenStyle()
        ElseIf m_deviceID = (ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE) Then
            SetL401FPenStyle()
        End If
    End Sub

    ''' <summary>
    ''' The combo index is passed straight through as the style code, so the list order must match
    ''' the device's codes: index 0 is pressure sensitivity and 1 is fixed width.
    ''' </summary>
    Private Sub SetL398PenStyle()
        Dim retValue As Integer
        Dim penStyle As UInteger
        penStyle = Me.combL398Style.SelectedIndex
        retValue = ImportDll.PPL398_SetPenStyle(m_deviceID, penStyle)

        ' The raw return value is shown as status.
        Me.textL398Status.Text = retValue.ToString()
    End Sub

    ''' <summary>
    ''' retValue starts at 0, so for an unlisted device the status reads "result = 0" although no
    ''' clear call was made.
    ''' </summary>
    Private Sub ClearL398Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearL398Btn.Click
        Me.textL398Status.Text = "Clearing data, please wait..."
        Application.DoEvents()

        Dim retValue As Integer = 0
        If m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE Then
            retValue = ImportDll.PPL398_Clear(m_deviceID)
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE Then
            retValue = ImportDll.PPNature_Clear(m_deviceID)
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE Then
            retValue = ImportDll.PPL500_Clear(m_deviceID)
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE Then
            retValue = ImportDll.PPL501F_Clear(m_deviceID)
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE Then
            retValue = ImportDll.PPW300_Clear(m_deviceID)
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE Then
            ' For the L1000 the panel is repainted before the device clear is called.
            Me.panelDrawArea.Refresh()
            retValue = ImportDll.PPL1000_Clear(m_deviceID)
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE Then
            retValue = ImportDll.PPLC700_Clear(m_deviceID)
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE Then
            retValue = ImportDll.PPE640_Clear(m_deviceID)
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE Then
            retValue = ImportDll.PPL401F_Clear(m_deviceID)
        End If
        Me.textL398Status.Text = "Clear finished, result = " + retValue.ToString()
    End Sub


#End Region

#Region "Nature Functions"

    ''' <summary>
    ''' A negative handle value from the initialise call means no device: a warning is shown, and
    ''' m_deviceID and the controls are left unchanged. On success the canvas is set to cover the
    ''' whole panel, and no status or real-time callbacks are registered for this device.
    ''' </summary>
    Private Sub InitialNatureDevice()
        Me.panelDrawArea.Show()
        If ImportDll.PPNature_InitialDevice(ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE, Me.panelDrawArea.Handle).ToInt32() < 0 Then
            MessageBox.Show(" No Device！", "CalreLor", _
                                       MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        ImportDll.PPNature_SetCanvasSize(ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE, 0, 0, Me.panelDrawArea.Width, Me.panelDrawArea.Height)
        ' m_deviceID is set before EnableBtn. EnableBtn checks it for device-specific controls,
        ' and its combo selections trigger the style dispatch.
        Me.m_deviceID = ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE
        Me.EnableBtn(True)
    End Sub

    ''' <summary>
    ''' Lighter variant of EnableL398Btn: it toggles a smaller common set of controls. It adds the
    ''' pad-ID and real-time controls only for the device types tested below, so m_deviceID must be
    ''' set first.
    ''' </summary>
    Private Sub EnableBtn(ByVal bEnable As Boolean)
        'L398 line 1
        If bEnable = True Then
            Me.L398InitBtn.Enabled = False
            Me.L398UnInitBtn.Enabled = True
        Else
            Me.L398InitBtn.Enabled = True
            Me.L398UnInitBtn.Enabled = False
        End If
        Me.comboBox_Device.Enabled = Not bEnable
        Me.SaveImageL398Btn.Enabled = bEnable
        Me.GetSizeL398Btn.Enabled = bEnable
        Me.EncodeL398Btn.Enabled = bEnable
        Me.DecodeL398Btn.Enabled = bEnable

        Me.AboutL398Btn.Enabled = bEnable
        Me.GetDevInfL398Btn.Enabled = bEnable
        Me.SetClipL398Btn.Enabled = bEnable
        'Combox Of L398
        Me.combL398Image.Enabled = bEnable
        Me.combL398Color.Enabled = bEnable
        Me.combL398Style.Enabled = bEnable
        Me.combL398Encode.Enabled = bEnable
        Me.combL398DevInfo.Enabled = bEnable
        'L398 Line2
        Me.ClearL398Btn.Enabled = bEnable
        'Label&TextBox Of L398
        Me.textClipX.Enabled = bEnable
        Me.textClipY.Enabled = bEnable
        Me.ColorL398lab.Enabled = bEnable
        Me.StyleL398lab.Enabled = bEnable
        Me.labelWidth.Enabled = bEnable
        Me.InputL398lab.Enabled = bEnable
        Me.textL398Status.Enabled = bEnable

        'L398 DPI setting    
        Me.comboBox_dpi.Enabled = bEnable
        Me.combWidth.Enabled = bEnable

        Me.textBoxfile.Text = ""
        '2016/3/8 for PPE640 add

        SaveVideoBtn.Enabled = False
        VideoFormatCB.Enabled = False
        FPSCB.Enabled = False
        EnableVideoBtn.Enabled = bEnable
        If bEnable = True Then
            EnableVideoBtn.Text = "Enable"
        End If


        If m_deviceID = ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE Or m_deviceID = ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE Then
            PadIDL398Btn.Enabled = bEnable

        End If


        ' The real-time controls follow bEnable only for W300, LC700 and E640; for other devices
        ' they keep their current state.
        If m_deviceID = ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE Or m_deviceID = ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE Or m_deviceID = ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE Then
            'Real time data part
            Me.RealTimeDataTextblock.Enabled = bEnable
            Me.RealTimeDataLabel.Enabled = bEnable
        End If

        ' Enabling also empties the clip coordinate boxes, which EnableL398Btn does not do.
        If bEnable = True Then
            Me.textClipX.Text = ""
            Me.textClipY.Text = ""

            Me.combL398DevInfo.Items.Clear()
            Me.combL398DevInfo.Items.Add("1")
            Me.combL398DevInfo.Items.Add("2")
            Me.combL398DevInfo.Items.Add("3")
            Me.combL398DevInfo.Items.Add("4")
            Me.combL398DevInfo.Items.Add("5")
            Me.combL398DevInfo.Items.Add("6")
            Me.combL398DevInfo.Items.Add("7")
            Me.combL398DevInfo.SelectedIndex = 0

            Me.combL398Image.Items.Clear()
            Me.combL398Image.Items.Add("BMP")
            Me.combL398Image.Items.Add("JPG")
            Me.combL398Image.Items.Add("PNG")
            Me.combL398Image.Items.Add("GIF")
            Me.combL398Image.Items.Add("TIFF")
            Me.combL398Image.Items.Add("PDF")
            Me.combL398Image.Items.Add("SVG")
            Me.combL398Image.SelectedIndex = 0

            Me.combL398Color.Items.Clear()
            'DWORD  RGB(BYTE r, BYTE g ,BYTE b)
            Me.combL398Color.Items.Add("Red")
            Me.combL398Color.Items.Add("Green")
            Me.combL398Color.Items.Add("Blue")
            Me.combL398Color.Items.Add("Black")
            Me.combL398Color.Items.Add("White")
            ' Index 3 selects Black here, the same colour EnableL398Btn selects at index 0 from
            ' its differently ordered list.
            Me.combL398Color.SelectedIndex = 3

            '#define PEN_STYLE_PRESSURE_SENSITIVITY 0
            '#define PEN_STYLE_FIXED_WIDTH 1
            Me.combL398Style.Items.Clear()
            Me.combL398Style.Items.Add("0 Pressure sensitivity")
            Me.combL398Style.Items.Add("1 Fixed width")
            Me.combL398Style.SelectedIndex = 0

            Me.combL398Encode.Items.Clear()
            Me.combL398Encode.Items.Add("BMP")
            Me.combL398Encode.Items.Add("JPG")
            Me.combL398Encode.Items.Add("PNG")
            Me.combL398Encode.Items.Add("GIF")
            Me.combL398Encode.Items.Add("TIF")
            Me.combL398Encode.Items.Add("INK")
            Me.combL398Encode.SelectedIndex = 0

            '2016/3/17 Add for L398 DPI setting.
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
            '2016/3/17 end

            '2016/2/22 Add for PPE640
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
            '2016/2/22 for PPE640 end

        End If
    End Sub


#End Region

#Region "L500 functions"

    ''' <summary>
    ''' The initialise call receives the panel handle and its client area, so the pad draws into
    ''' panelDrawArea. On failure a warning is shown and nothing else changes.
    ''' </summary>
    Private Sub InitialL500Device()
        Me.panelDrawArea.Show()
        Dim bRet As Boolean = ImportDll.PPL500_InitialDevice(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE, Me.panelDrawArea.Handle, 0, 0, Me.panelDrawArea.ClientSize.Width, Me.panelDrawArea.ClientSize.Height)
        If bRet = False Then
            MessageBox.Show(" No Device！", "TalvoZa", _
                                       MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        ' Each delegate is created once and kept in a field. Repeated initialisation therefore
        ' hands the same instances to the device, and they stay referenced while the native side
        ' may call them.
        If _StatusCallback Is Nothing Then
            _StatusCallback = New ImportDll.SignatureStatusCallback(AddressOf TelraRixStatusNotify)
        End If

        If _RealDataCallback Is Nothing Then
            _RealDataCallback = New ImportDll.NOTIFYREALTIMESIGNDATA(AddressOf RealTimeDataCallback)
        End If

        ImportDll.PPL500_SignatureStatusCallback(m_deviceID, _StatusCallback)
        ImportDll.PPL500_RealTimeSignatureDataCallback(m_deviceID, _RealDataCallback)
        ' Timer1 runs every 50 ms once the device is open.
        Me.m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE
        Me.Timer1.Interval = 50
        Me.Timer1.Start()
        ' Called after m_deviceID is set, so the pen-style dispatch raised by the combo reload
        ' reaches SetL500PenStyle.
        Me.EnableL398Btn(True)
    End Sub
#End Region

#Region "L501F functions"

    ''' <summary>
    ''' Follows the same sequence as the L500 set-up with one extra step. A fingerprint display
    ''' region is placed in the middle of the panel before the callbacks are registered, and a
    ''' failure at that step undoes the initialisation.
    ''' </summary>
    Private Sub InitialL501FDevice()
        Dim retValue, top, left, width, height As Integer
        Me.panelDrawArea.Show()

        Dim bRet As Boolean = ImportDll.PPL501F_InitialDevice(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE, Me.panelDrawArea.Handle, 0, 0, Me.panelDrawArea.ClientSize.Width, Me.panelDrawArea.ClientSize.Height)
        If bRet = False Then
            MessageBox.Show(" No Device！", "TalvoZa", _
                                       MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Dim strError As String
        width = 135 'the width of display region (unit: pixel) for returned fingerprint image by PPL501F_GetFPImage()
        height = 150 'the height of display region (unit: pixel) for returned fingerprint image by PPL501F_GetFPImage()

        ' Shifting right by one halves the spare space. A 400 x 300 client area gives left = (400
        ' - 135) >> 1 = 132 and top = (300 - 150) >> 1 = 75. A panel smaller than the region gives
        ' negative offsets, since >> keeps the sign.
        left = (Me.panelDrawArea.ClientSize.Width - width) >> 1
        top = (Me.panelDrawArea.ClientSize.Height - height) >> 1
        retValue = ImportDll.PPL501F_SetDisplayedFPImageAt(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE, Me.panelDrawArea.Handle, left, top, width, height)
        ' Any nonzero result un-initialises the device and aborts the setup. m_deviceID, the
        ' callbacks and the buttons are left unchanged.
        If retValue <> 0 Then
            ImportDll.PPL501F_UnInitialDevice(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
            strError = "PPL501F_SetDisplayedFPImageAt(), error = " + retValue.ToString()
            MessageBox.Show(strError, "CalreLor", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        If _StatusCallback Is Nothing Then
            _StatusCallback = New ImportDll.SignatureStatusCallback(AddressOf TelraRixStatusNotify)
        End If

        If _RealDataCallback Is Nothing Then
            _RealDataCallback = New ImportDll.NOTIFYREALTIMESIGNDATA(AddressOf RealTimeDataCallback)
        End If

        ImportDll.PPL501F_SignatureStatusCallback(m_deviceID, _StatusCallback)
        ImportDll.PPL501F_RealTimeSignatureDataCallback(m_deviceID, _RealDataCallback)
        Me.m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE
        Me.Timer1.Interval = 50
        Me.Timer1.Start()
        ' EnableL501FBtn is used here instead of EnableL398Btn, with m_deviceID set just before
        ' it.
        Me.EnableL501FBtn(True)
    End Sub



#End Region

End Class
