''' <summary>One test a job, through MainWnd as the program builds it, on the pad stand-in.</summary>
Public Class JobTests

    ''' <summary>
    ''' Drives MainWnd through each pad model's jobs as a user would, and checks what reaches its
    ''' controls, its files and its status text. Each test builds a Pad for a model and an optional
    ''' pen script; the pad then starts the device, so buttons are already in their started state.
    ''' Most tests call WaitPackets before acting, so the whole stroke has reached the device first.
    ''' Results are read back from pad.Status or from files the program saves, and some tests load
    ''' those files as bitmaps to check single pixels. Stroke is three pen-down samples, one per
    ''' line as "X Y pressure", at (20,40,300), (60,40,400) and (100,40,500), a flat line along y =
    ''' 40 that later tests probe at its midpoint x = 60.
    ''' </summary>
    Private Const Stroke As String = "20 40 300" & vbLf & "60 40 400" & vbLf & "100 40 500" & vbLf

    <Fact>
    Public Sub Program_StartsWithMainWnd()
        ' The form is found through the application class that the VB application framework
        ' builds, not by creating MainWnd directly, so this checks the program's real start-up
        ' choice.
        Dim appType As Type = GetType(MainWnd).Assembly.GetType("TalvoZa.My.MyApplication")
        Dim app As Object = Activator.CreateInstance(appType, True)
        ' OnCreateMainForm and MainForm are non-public members of the framework base, hence the
        ' NonPublic binding flags.
        appType.GetMethod("OnCreateMainForm", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(app, Nothing)
        Dim main As Object = appType.GetProperty("MainForm", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(app)
        Assert.IsType(Of MainWnd)(main)
        CType(main, Form).Dispose()
    End Sub

    <Theory>
    <MemberData(NameOf(Models.All), MemberType:=GetType(Models))>
    Public Sub StartAndStop(ByVal model As String)
        Using pad As New Pad(model)
            ' A disabled start button and device list mean the Pad constructor already started the
            ' model, so this is the started state.
            Assert.False(pad.Ctl(Of Button)("L398InitBtn").Enabled)
            Assert.False(pad.Ctl(Of ComboBox)("comboBox_Device").Enabled)
            Dim signWnd As Form = Application.OpenForms.OfType(Of L1000SignWndForm)().FirstOrDefault()
            ' Only the L1000 opens a separate signing window; for every other model none may be
            ' open or visible.
            Assert.Equal(model = "L1000", signWnd IsNot Nothing AndAlso signWnd.Visible)

            pad.Click("L398UnInitBtn")
            Assert.True(pad.Ctl(Of Button)("L398InitBtn").Enabled)
            Assert.True(pad.Ctl(Of ComboBox)("comboBox_Device").Enabled)
            Assert.False(pad.Ctl(Of Button)("GetDevInfL398Btn").Enabled)
            ' Stopping must close the L1000 window, which the stop handler does before
            ' uninitializing that device.
            Assert.Empty(Application.OpenForms.OfType(Of L1000SignWndForm)())
        End Using
    End Sub

    <Theory>
    <MemberData(NameOf(Models.All), MemberType:=GetType(Models))>
    Public Sub Clear(ByVal model As String)
        Using pad As New Pad(model, Stroke)
            ' Clearing before all three samples arrive would let late samples reappear, so the
            ' test waits for all of them.
            pad.WaitPackets(3)
            pad.Click("ClearL398Btn")
            Assert.Equal("Clear finished, result = 0", pad.Status)
            pad.Click("GetSizeL398Btn")
            ' A size of "0" after the clear shows the stored stroke data was discarded, not just
            ' the drawing.
            Assert.Equal("0", pad.Status)
        End Using
    End Sub

    <Theory>
    <MemberData(NameOf(Models.All), MemberType:=GetType(Models))>
    Public Sub SaveImage(ByVal model As String)
        Using pad As New Pad(model, Stroke)
            pad.WaitPackets(3)
            pad.Click("SaveImageL398Btn")
            Assert.EndsWith(".bmp, result = 0", pad.Status)
            Using img As Bitmap = Pad.TakeImage(pad.SavedPath)
                ' The L1000 signs in its own window, on a 1180 x 620 area.
                Assert.Equal(If(model = "L1000", New Size(1180, 620), pad.Ctl(Of Panel)("panelDrawArea").ClientSize), img.Size)
                ' (60,40) is the middle of the stroke, so it is inked; (60,60) is 20 pixels below
                ' the line and must stay white.
                Assert.Equal(Color.Black.ToArgb(), img.GetPixel(60, 40).ToArgb())
                Assert.Equal(Color.White.ToArgb(), img.GetPixel(60, 60).ToArgb())
            End Using
        End Using
    End Sub

    <Theory>
    <MemberData(NameOf(Models.All), MemberType:=GetType(Models))>
    Public Sub PacketCountAndGetPoint(ByVal model As String)
        Using pad As New Pad(model, Stroke)
            pad.WaitPackets(3)
            ' The packet combo gets one entry per received sample, so three samples give three
            ' entries numbered 0 to 2.
            Assert.Equal(3, pad.Ctl(Of ComboBox)("combL398GetPoint").Items.Count)
            pad.Ctl(Of ComboBox)("combL398GetPoint").SelectedIndex = 2
            pad.Click("GetPointL398Btn")
            ' Index 2 is the third sample, (100,40,500); the timestamp changes on every run, so
            ' only its format is matched, and End =1 marks the stroke's last point.
            Assert.True(System.Text.RegularExpressions.Regex.IsMatch(pad.Status, "^index=2,X=100,Y=40,pressure=500, time = \d{4}-\d\d-\d\d \d\d:\d\d:\d\d\.\d{3}, End =1$"), pad.Status)
        End Using
    End Sub

    <Theory>
    <MemberData(NameOf(Models.All), MemberType:=GetType(Models))>
    Public Sub EncodeAndDecode(ByVal model As String)
        Using pad As New Pad(model, Stroke)
            pad.WaitPackets(3)
            Dim box As RichTextBox = pad.Ctl(Of RichTextBox)("textBoxfile")
            pad.Pick("combL398Encode", "JPG")
            pad.Click("EncodeL398Btn")
            ' JPG encoding leaves the image as Base64 text in the rich text box; the pattern
            ' allows only Base64 letters and trailing padding.
            Assert.Matches("^[A-Za-z0-9+/]+=*$", box.Text)
            Dim file As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".jpg")
            ' Pad.SaveAs fixes the file name the decode step writes to, before the button is
            ' clicked.
            Pad.SaveAs(file)
            pad.Click("DecodeL398Btn")
            ' FF D8 FF is the start of a JPEG file, so the decoded bytes are a real JPEG and not
            ' the text written back.
            Assert.Equal({&HFF, &HD8, &HFF}, IO.File.ReadAllBytes(file).Take(3).Select(Function(b) CInt(b)))
            Using img As Bitmap = Pad.TakeImage(file)
                Assert.Equal(Color.Black.ToArgb(), img.GetPixel(60, 40).ToArgb())
            End Using
            pad.Pick("combL398Encode", "INK")
            pad.Click("EncodeL398Btn")
            pad.Click("DecodeL398Btn")
            ' INK decoding lists the points without pressure; the last line is empty because each
            ' point ends with a line break, and only the final point has End = 1.
            Assert.Equal({"index = 0, X = 20, Y = 40, End = 0", "index = 1, X = 60, Y = 40, End = 0", "index = 2, X = 100, Y = 40, End = 1", ""},
                         box.Text.Split({vbCrLf, vbLf}, StringSplitOptions.None))
        End Using
    End Sub

    <Theory>
    <InlineData("E550/E560", "L398")>
    <InlineData("L370/L398", "L398")>
    <InlineData("Nature", "Nature")>
    <InlineData("L500", "L500")>
    <InlineData("L501F/L501G", "L501F")>
    <InlineData("W300", "W300")>
    <InlineData("L1000", "L1000")>
    <InlineData("LC700", "LC700")>
    <InlineData("E640", "E640")>
    <InlineData("L401F", "L401F")>
    Public Sub DeviceInfo(ByVal model As String, ByVal deviceName As String)
        Using pad As New Pad(model)
            Dim shown As New List(Of String)
            ' Items 1 to 7 ask for connection, X range, Y range, pressure range, vendor, device
            ' name and version, in that order.
            For Each item As String In {"1", "2", "3", "4", "5", "6", "7"}
                pad.Pick("combL398DevInfo", item)
                pad.Click("GetDevInfL398Btn")
                shown.Add(pad.Status)
            Next
            ' Both E550/E560 and L370/L398 report the L398 name, so the two labels start the same
            ' device.
            Assert.Equal({"Device Connection : Successful", "Device X Range : 0 - 65535", "Device Y Range : 0 - 65535",
                          "Device Pressure Range : 0 - 1023", "Device Vendor: TelraRix (stand-in)",
                          "Device Name: " & deviceName, "1.0"}, shown)
        End Using
    End Sub

    <Theory>
    <MemberData(NameOf(Models.All), MemberType:=GetType(Models))>
    Public Sub PenStyleWidthAndColour(ByVal model As String)
        Using pad As New Pad(model, Stroke)
            pad.WaitPackets(3)
            pad.Pick("combL398Style", "1 Fixed width")
            ' Choosing a style from the combo applies it at once and shows the call's result, 0
            ' for success.
            Assert.Equal("0", pad.Status)
            Dim width As ComboBox = pad.Ctl(Of ComboBox)("combWidth")
            Assert.True(width.Enabled, "pen width can be chosen")
            pad.Pick("combWidth", "8")
            Assert.Equal("0", pad.Status)
            Dim colour As ComboBox = pad.Ctl(Of ComboBox)("combL398Color")
            Dim ink As Color = Color.Black
            ' Colour is only checked where the combo is enabled for the model; otherwise the ink
            ' stays black.
            If colour.Enabled Then
                pad.Pick("combL398Color", "Red")
                Assert.Equal("0", pad.Status)
                ink = Color.Red
            End If
            pad.Click("SaveImageL398Btn")
            Using img As Bitmap = Pad.TakeImage(pad.SavedPath)
                ' With the 8-pixel pen centred on y = 40, row 43 lies inside the stroke and row 45
                ' outside it, so the width change must reach the saved image.
                Assert.Equal(ink.ToArgb(), img.GetPixel(60, 43).ToArgb())
                Assert.Equal(Color.White.ToArgb(), img.GetPixel(60, 45).ToArgb())
            End Using
        End Using
    End Sub

    <Theory>
    <MemberData(NameOf(Models.All), MemberType:=GetType(Models))>
    Public Sub SaveClip(ByVal model As String)
        Using pad As New Pad(model, Stroke)
            pad.WaitPackets(3)
            ' The clip margins are 10 pixels horizontally and 5 vertically.
            pad.Ctl(Of TextBox)("textClipX").Text = "10"
            pad.Ctl(Of TextBox)("textClipY").Text = "5"
            pad.Click("SetClipL398Btn")
            Assert.Equal("0", pad.Status)
            pad.Click("SaveImageL398Btn")
            ' The 81 x 1 stroke with the 3-pixel pen, plus the margins on each side.
            Using img As Bitmap = Pad.TakeImage(pad.SavedPath)
                ' With a 1-pixel pen radius added to each margin, the width is 81 + 2 * 11 = 103
                ' and the height 1 + 2 * 6 = 13.
                Assert.Equal(New Size(81 + 2 * 11, 1 + 2 * 6), img.Size)
            End Using
        End Using
    End Sub

    <Theory>
    <MemberData(NameOf(Models.All), MemberType:=GetType(Models))>
    Public Sub VideoEnableAndSave(ByVal model As String)
        ' The pen waits three seconds (blank lines), so recording is on before the stroke comes.
        Using pad As New Pad(model, New String(CChar(vbLf), 300) & Stroke)
            pad.Click("EnableVideoBtn")
            ' The button's caption flips to Disable while recording is on, and back to Enable
            ' after a second click.
            Assert.Equal("Disable", pad.Ctl(Of Button)("EnableVideoBtn").Text)
            pad.WaitPackets(3)
            pad.Click("SaveVideoBtn")
            Assert.EndsWith(".mp4, result = 0", pad.Status)
            Dim video As Byte() = File.ReadAllBytes(pad.SavedPath)
            File.Delete(pad.SavedPath)
            ' An MP4 file begins with a box whose type, at bytes 4 to 7, is "ftyp".
            Assert.Equal("ftyp", System.Text.Encoding.ASCII.GetString(video, 4, 4))
            pad.Click("EnableVideoBtn")
            Assert.Equal("Enable", pad.Ctl(Of Button)("EnableVideoBtn").Text)
            ' Saving is only offered while recording is on, so the save button is disabled again.
            Assert.False(pad.Ctl(Of Button)("SaveVideoBtn").Enabled)
        End Using
    End Sub

    <Theory>
    <InlineData("L370/L398")>
    <InlineData("L500")>
    Public Sub LcdOnAndOff(ByVal model As String)
        Using pad As New Pad(model)
            Dim shown As New List(Of String)
            For Each unplugged As Boolean In {False, True}
                ' Unplugged, the pad fails each call (not ready, -14), and the app shows the call's code.
                If unplugged AndAlso model = "L500" Then PPL500_UnInitialDevice(DEVICE_TYPE_ID.PPL500_DEVICE)
                If unplugged AndAlso model <> "L500" Then PPL398_UnInitialDevice(DEVICE_TYPE_ID.PPL398_DEVICE)
                For Each btn As String In {"OpenLedL398Btn", "CloseLEDL398Btn"}
                    ' Status is emptied before each click so a leftover value from the previous
                    ' button cannot pass the check.
                    pad.Status = ""
                    pad.Click(btn)
                    shown.Add(pad.Status)
                Next
            Next
            ' The first two results come from the started pad and the last two from the stopped
            ' one, in the order open, close, open, close.
            Assert.Equal({"0", "0", "-14", "-14"}, shown)
        End Using
    End Sub

    <Theory>
    <InlineData("L370/L398", 2)>
    <InlineData("L500", 5)>
    <InlineData("L501F/L501G", 7)>
    <InlineData("L401F", 6)>
    Public Sub VersionAndPenId(ByVal model As String, ByVal id As Integer)
        Using pad As New Pad(model)
            pad.Click("VersionL398Btn")
            ' Each model reports its own number in the pen ID, given by the id argument.
            Assert.Equal("V1.00.00", pad.Status)
            pad.Click("PenIDL398Btn")
            Assert.Equal("PEN000000" & id, pad.Status)
        End Using
    End Sub

    <Theory>
    <InlineData("L370/L398", 2)>
    <InlineData("L500", 5)>
    <InlineData("L501F/L501G", 7)>
    <InlineData("L1000", 9)>
    <InlineData("LC700", 3)>
    <InlineData("E640", 4)>
    <InlineData("L401F", 6)>
    Public Sub PadId(ByVal model As String, ByVal id As Integer)
        Using pad As New Pad(model)
            pad.Click("PadIDL398Btn")
            ' The pad ID uses the same per-model number, including models whose pen ID is not
            ' tested.
            Assert.Equal("PAD000000" & id, pad.Status)
        End Using
    End Sub

    <Theory>
    <InlineData("L370/L398")>
    <InlineData("L500")>
    <InlineData("L501F/L501G")>
    Public Sub UploadDownloadAndDeletePadData(ByVal model As String)
        ' The program uploads "<current directory>\sample.txt", a name taken literally here.
        Dim sample As String = Environment.CurrentDirectory & "\sample.txt"
        ' The file content names the model, so the downloaded copy can be matched to this run.
        File.WriteAllText(sample, "pad data " & model)
        Using pad As New Pad(model)
            pad.Pick("combL398GetCert", "2")
            pad.Click("GetCertL398Btn")
            Assert.Equal("upload sample.txt into device, return=0", pad.Status)
            pad.Pick("combL398ReadCert", "2")
            pad.Click("ReadCertL398Btn")
            Assert.EndsWith(".txt, return=0", pad.Status)
            ' The downloaded file's path is the status text minus its fixed prefix and suffix.
            Dim downloaded As String = pad.Status.Substring("download device data to ".Length).Replace(", return=0", "")
            Assert.Equal("pad data " & model, File.ReadAllText(downloaded))
            File.Delete(downloaded)
            pad.Pick("combL398DelFile", "2")
            pad.Click("DelFileL398Btn")
            Assert.Equal("return=0", pad.Status)
            pad.Click("ReadCertL398Btn")
            ' After the slot is deleted, reading it again fails with -1.
            Assert.EndsWith(", return=-1", pad.Status)
        End Using
        File.Delete(sample)
    End Sub

    <Theory>
    <InlineData("L370/L398")>
    <InlineData("L500")>
    <InlineData("L501F/L501G")>
    <InlineData("W300")>
    <InlineData("LC700")>
    <InlineData("E640")>
    <InlineData("L401F")>
    Public Sub RealTimePenData(ByVal model As String)
        ' start:=False leaves the device stopped, so the pen file can be written before the start
        ' button reads it.
        Using pad As New Pad(model, "", start:=False)
            Dim canvas As Size = pad.Ctl(Of Panel)("panelDrawArea").ClientSize
            ' The pen held down at the far corner of the pad at full pressure, longer than the wait (10 ms a sample).
            Dim pen As String = String.Concat(Enumerable.Repeat(canvas.Width & " " & canvas.Height & " 65535" & vbLf, 4000))
            File.WriteAllText(Environment.GetEnvironmentVariable("TELRARIX_PEN"), pen)
            pad.Click("L398InitBtn")
            Dim shown As TextBox = pad.Ctl(Of TextBox)("RealTimeDataTextblock")
            Dim expected As String = "(" & canvas.Width & "," & canvas.Height & ",65535, pen-down)"
            ' Polling is used because the text box is filled by the device's callback after the
            ' start button returns.
            Assert.True(Pad.WaitFor(Function() shown.Text = expected), shown.Text)
        End Using
    End Sub

    <Theory>
    <InlineData("L370/L398")>
    <InlineData("L500")>
    <InlineData("L501F/L501G")>
    <InlineData("LC700")>
    <InlineData("E640")>
    <InlineData("L401F")>
    Public Sub PadConfirmSavesThenClears(ByVal model As String)
        Dim before As DateTime = DateTime.Now
        ' The blank line ends the stroke, and "key 1" then presses the confirm key on the pad.
        Using pad As New Pad(model, Stroke & vbLf & "key 1" & vbLf)
            Assert.True(Pad.WaitFor(Function() pad.Status = "You may start signing again !"), pad.Status)
            ' Only a bitmap saved after the test began counts, so older files in the folder cannot
            ' satisfy the check.
            Using img As Bitmap = Pad.TakeImage(Models.SavedSince(before, ".bmp"))
                Assert.Equal(Color.Black.ToArgb(), img.GetPixel(60, 40).ToArgb())
            End Using
            pad.Click("GetSizeL398Btn")
            ' After saving, the confirm key also clears the data, so the size drops to "0".
            Assert.Equal("0", pad.Status)
        End Using
    End Sub

    <Theory>
    <InlineData("L370/L398")>
    <InlineData("L500")>
    <InlineData("L501F/L501G")>
    <InlineData("W300")>
    <InlineData("LC700")>
    <InlineData("E640")>
    <InlineData("L401F")>
    Public Sub PadCancelClears(ByVal model As String)
        ' "key 0" is the cancel key, which clears the data without saving an image.
        Using pad As New Pad(model, Stroke & vbLf & "key 0" & vbLf)
            Assert.True(Pad.WaitFor(Function() pad.Status = "You may start signing again !"), pad.Status)
            pad.Click("GetSizeL398Btn")
            Assert.Equal("0", pad.Status)
        End Using
    End Sub

    <Fact>
    Public Sub W300Key()
        Using pad As New Pad("W300", "key 1" & vbLf)
            ' On the W300 the same key 1 is reported as a left key press instead of a confirm.
            Assert.True(Pad.WaitFor(Function() pad.Status = "Left Key Clicked !"), pad.Status)
        End Using
    End Sub

    <Fact>
    Public Sub L1000SignWindowOkAndCancel()
        Using pad As New Pad("L1000", Stroke)
            pad.WaitPackets(3)
            Dim signWnd As L1000SignWndForm = Application.OpenForms.OfType(Of L1000SignWndForm)().Single()
            ' The signing window fills the L1000 screen, 1280 by 800, which matches the screen
            ' size fields in MainWnd.
            Assert.Equal(New Rectangle(0, 0, 1280, 800), signWnd.Bounds)
            Dim status As TextBox = CType(signWnd.Controls.Find("L1000_tbStatus", True)(0), TextBox)
            signWnd.Controls.OfType(Of Button)().Single(Function(b) b.Text = "OK").PerformClick()
            Assert.EndsWith(".bmp, result = 0", status.Text)
            ' The sign window and the main window must show the same save result.
            Assert.Equal(pad.Status, status.Text)
            Using img As Bitmap = Pad.TakeImage(pad.SavedPath)
                Assert.Equal(New Size(1180, 620), img.Size)
            End Using
            signWnd.Controls.OfType(Of Button)().Single(Function(b) b.Text = "Cancel").PerformClick()
            Assert.Equal("Clear finished, result = 0", pad.Status)
            ' Cancel clears the pad and resets the sign window's own status text.
            Assert.Equal("You may start signing now.", status.Text)
            pad.Click("GetSizeL398Btn")
            Assert.Equal("0", pad.Status)
        End Using
    End Sub

    <Fact>
    Public Sub FingerprintFeature()
        Using pad As New Pad("L401F", "fp finger" & vbLf)
            Assert.True(Pad.WaitFor(Function() pad.Status = "FingerPrint Image captured completed."), pad.Status)
            Dim caption As String = Nothing, text As String = Nothing
            ' The handler is set up before the click because the message box is modal and would
            ' block the click until it is closed.
            Pad.WhenShown(Function(f) TypeOf f IsNot MainWnd, Sub(f)
                                                                    caption = f.Text
                                                                    ' The message text is read from the box's private
                                                                    ' field, since the form exposes no public member for
                                                                    ' it.
                                                                    text = CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f))
                                                                    f.Close()
                                                                End Sub)
            pad.Click("FPFeatureBtn")
            Assert.Equal("FingerPrint Feature Base64 Data", caption)
            ' The feature text must be the Base64 of the bytes sent as "finger" in the pen script.
            Assert.Equal(Convert.ToBase64String(System.Text.Encoding.ASCII.GetBytes("finger")), text)
        End Using
    End Sub

End Class
