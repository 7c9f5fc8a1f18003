''' <summary>The rules, branches and error paths the jobs rest on.</summary>
Public Class RuleTests

    Private Const Stroke As String = "20 40 300" & vbLf & "60 40 400" & vbLf & "100 40 500" & vbLf

    <Fact>
    Public Sub GetSize_WithNoPackets_DisablesGetPoint()
        Using pad As New Pad("L370/L398")
            pad.Click("GetSizeL398Btn")
            Assert.Equal("0", pad.Status)
            Assert.False(pad.Ctl(Of Button)("GetPointL398Btn").Enabled)
            Assert.Empty(pad.Ctl(Of ComboBox)("combL398GetPoint").Items)
        End Using
    End Sub

    <Fact>
    Public Sub ClipBoxes_KeepOnlyDigits()
        Using pad As New Pad("L370/L398")
            ' The text is set directly rather than typed, so the filter runs on any change to
            ' Text, not only on keystrokes.
            pad.Ctl(Of TextBox)("textClipX").Text = "1a2-3"
            pad.Ctl(Of TextBox)("textClipY").Text = "4.5"
            Assert.Equal("123", pad.Ctl(Of TextBox)("textClipX").Text)
            Assert.Equal("45", pad.Ctl(Of TextBox)("textClipY").Text)
            ' A letter typed in the middle goes, and the caret stays where it was typed.
            Dim clipX As TextBox = pad.Ctl(Of TextBox)("textClipX")
            clipX.SelectionStart = 1
            clipX.SelectedText = "a"
            Assert.Equal("123", clipX.Text)
            Assert.Equal(1, clipX.SelectionStart)
            ' A size too large for 32 bits ends the click without a call.
            clipX.Text = "4294967296"
            ' 4294967296 is one past the largest unsigned 32-bit value; the test passes as long as
            ' this click raises nothing.
            pad.Click("SetClipL398Btn")
        End Using
    End Sub

    <Fact>
    Public Sub Decode_CancelledSaveDialog_KeepsTheEncodingForAnotherTry()
        Using pad As New Pad("L500", Stroke)
            pad.WaitPackets(3)
            pad.Click("EncodeL398Btn")
            ' The handler is set before the click because PerformClick only returns once the modal
            ' dialog closes; the timer ticks inside the dialog's own message loop.
            Pad.WhenShown(Function(f) f.Text = "Save As", Sub(f) f.Controls.OfType(Of Button)().First(Function(b) b.Text = "Cancel").PerformClick())
            pad.Click("DecodeL398Btn")
            Dim file As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".bmp")
            Pad.SaveAs(file)
            ' The second Decode works only if the first, cancelled one left the encoded data in
            ' place; TakeImage throws if no file was written.
            pad.Click("DecodeL398Btn")
            Pad.TakeImage(file).Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub Decode_AfterFingerprintFeature_StillDecodes()
        Using pad As New Pad("L401F", Stroke)
            pad.WaitPackets(3)
            pad.Pick("combL398Encode", "INK")
            pad.Click("EncodeL398Btn")
            ' Whatever window Fingerprint Feature opens is closed, so the click returns and Decode
            ' runs next.
            Pad.WhenShown(Function(f) TypeOf f IsNot MainWnd, Sub(f) f.Close())
            pad.Click("FPFeatureBtn")
            pad.Click("DecodeL398Btn")
            ' The first decoded packet must be the first Stroke point: X 20, Y 40, not yet the end
            ' of the stroke.
            Assert.StartsWith("index = 0, X = 20, Y = 40, End = 0", pad.Ctl(Of RichTextBox)("textBoxfile").Text)
        End Using
    End Sub

    <Fact>
    Public Sub SaveImage_EachFormat_L1000AlsoWritesAJpgPreview()
        Using pad As New Pad("L1000", Stroke)
            pad.WaitPackets(3)
            ' A picture by ffmpeg and vectors, each in its own format; the vectors also get the L1000's JPG preview.
            For Each format As String In {"PNG", "PDF"}
                pad.Pick("combL398Image", format)
                pad.Click("SaveImageL398Btn")
                Assert.EndsWith("." & format.ToLower() & ", result = 0", pad.Status)
                ' SavedPath cuts the trailing ", result = 0" off the status, leaving the file the
                ' program wrote.
                Dim saved As String = pad.SavedPath
                ' Only the first four bytes are compared: the PNG signature starts 0x89 'P' 'N'
                ' 'G', and a PDF starts with "%PDF".
                Assert.Equal(If(format = "PNG", New Byte() {&H89, &H50, &H4E, &H47}, System.Text.Encoding.ASCII.GetBytes("%PDF")), File.ReadAllBytes(saved).Take(4))
                ' The preview sits beside the PDF with the same name and a .jpg extension;
                ' TakeImage throws if it is missing and deletes it when it is there.
                If format = "PDF" Then Pad.TakeImage(Path.ChangeExtension(saved, ".jpg")).Dispose()
                File.Delete(saved)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub UnpluggedL1000_PadIdAndSaveShowTheResult()
        Using pad As New Pad("L1000")
            ' The pad is gone: it gives no ID and writes no image, and the status says so.
            PPL1000_UnInitialDevice(DEVICE_TYPE_ID.PPL1000_DEVICE)
            pad.Click("PadIDL398Btn")
            Assert.Equal("", pad.Status)
            pad.Click("SaveImageL398Btn")
            Assert.EndsWith(", result = -14", pad.Status)
        End Using
    End Sub

    ''' <summary>build-and-test.sh runs this alone, on a screen that isn't the L1000's size.</summary>
    <Fact, Trait("Screen", "NoL1000")>
    Public Sub L1000_WithNoScreenOfItsSize_ShowsNoDevice()
        Dim shown As Boolean = False
        ' The handler is set before Pad is built, because the constructor shows the window and
        ' starts the device, and that is when the dialog appears; closing it lets the constructor
        ' finish.
        Pad.WhenShown(Function(f) f.Text = "CalreLor", Sub(f)
                                                          shown = True
                                                          f.Close()
                                                      End Sub)
        Using pad As New Pad("L1000")
            Assert.True(shown)
        End Using
    End Sub

    <Theory>
    <InlineData("L1000")>
    <InlineData("L401F")>
    Public Sub PadFingerprintCaptured_KeepsTheSignature(ByVal model As String)
        ' Stroke ends with a line feed, so the extra one adds an empty line that closes the stroke
        ' before the key press.
        Using pad As New Pad(model, Stroke & vbLf & "key 2" & vbLf)
            Assert.True(Pad.WaitFor(Function() pad.Status = "FingerPrint Image captured completed."), pad.Status)
            If model = "L1000" Then
                ' Single also checks that exactly one signing window is open.
                Dim shown As Control = Application.OpenForms.OfType(Of L1000SignWndForm)().Single().Controls.Find("L1000_tbStatus", True)(0)
                Assert.True(Pad.WaitFor(Function() shown.Text = pad.Status), shown.Text)
            End If
            pad.Click("GetSizeL398Btn")
            ' The three stroke packets are still counted after the fingerprint capture.
            Assert.Equal("3", pad.Status)
        End Using
    End Sub

    <Fact>
    Public Sub SendText_LineWidth_WideCharactersCountTwo()
        Using pad As New Pad("L401F")
            Dim kept As New List(Of Integer)
            Pad.WhenShown(Function(f) TypeOf f Is SendTextToDevice,
                          Sub(f)
                              Dim line As TextBox = CType(f.Controls.Find("tb_text_1", True)(0), TextBox)
                              line.Text = New String("x"c, 50)
                              kept.Add(line.Text.Length)
                              line.Text = "ab" & New String(ChrW(&H5B57), 30)
                              kept.Add(line.Text.Length)
                              CType(f.Controls.Find("btnCancel", True)(0), Button).PerformClick()
                          End Sub)
            pad.Click("SendTextToDeviceBtn")
            ' The limit is 48 narrow widths: 50 "x" are cut to 48, and "ab" plus 23 wide
            ' characters takes 2 + 23 × 2 = 48, so 25 characters stay.
            Assert.Equal({48, 2 + 23}, kept)
        End Using
    End Sub

    <Fact>
    Public Sub SendText_AllLinesCleared_SendsNothingAndKeepsTheLastList()
        Using pad As New Pad("L401F")
            Pad.WhenShown(Function(f) TypeOf f Is SendTextToDevice,
                          Sub(f)
                              CType(f.Controls.Find("btnDefault", True)(0), Button).PerformClick()
                              CType(f.Controls.Find("btnConfirm", True)(0), Button).PerformClick()
                          End Sub)
            pad.Click("SendTextToDeviceBtn")
            ' WhenShown stops its timer after its first match, so each opening of the dialog needs
            ' its own handler, set before the click that opens it.
            Pad.WhenShown(Function(f) TypeOf f Is SendTextToDevice,
                          Sub(f)
                              CType(f.Controls.Find("btnClear", True)(0), Button).PerformClick()
                              CType(f.Controls.Find("btnConfirm", True)(0), Button).PerformClick()
                          End Sub)
            pad.Click("SendTextToDeviceBtn")
            Dim firstLine As String = Nothing
            Pad.WhenShown(Function(f) TypeOf f Is SendTextToDevice,
                          Sub(f)
                              firstLine = f.Controls.Find("tb_text_1", True)(0).Text
                              CType(f.Controls.Find("btnCancel", True)(0), Button).PerformClick()
                          End Sub)
            pad.Click("SendTextToDeviceBtn")
            ' The default list sent first is still shown after the cleared list was confirmed.
            Assert.Equal("Name: Test User", firstLine)
        End Using
    End Sub

End Class
