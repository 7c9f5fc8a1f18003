<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' MainWnd as the program builds it, shown, with one model chosen in the device combo and started
''' on the pad stand-in. Controls are found by name and clicked; the stand-in answers from its own
''' thread, so the helpers pump messages until a condition holds.
''' </summary>
Friend Class Pad
    Implements IDisposable

    Public ReadOnly Wnd As MainWnd
    Private ReadOnly penFile As String

    ''' <param name="pen">Lines for the stand-in's TELRARIX_PEN file ("x y pressure", "", "key N"); Nothing for no pen.</param>
    Public Sub New(ByVal model As String, Optional ByVal pen As String = Nothing, Optional ByVal start As Boolean = True)
        If pen IsNot Nothing Then
            penFile = Path.GetTempFileName()
            File.WriteAllText(penFile, pen)
        End If
        Environment.SetEnvironmentVariable("TELRARIX_PEN", penFile)
        Wnd = New MainWnd()
        Wnd.Show()
        Application.DoEvents()
        Ctl(Of ComboBox)("comboBox_Device").SelectedItem = model
        If start Then Click("L398InitBtn")
    End Sub

    Public Function Ctl(Of T As Control)(ByVal name As String) As T
        Return CType(Wnd.Controls.Find(name, True)(0), T)
    End Function

    Public Sub Click(ByVal name As String)
        Ctl(Of Button)(name).PerformClick()
    End Sub

    Public Property Status As String
        Get
            Return Ctl(Of TextBox)("textL398Status").Text
        End Get
        Set(ByVal value As String)
            Ctl(Of TextBox)("textL398Status").Text = value
        End Set
    End Property

    Public Sub Pick(ByVal combo As String, ByVal item As String)
        Ctl(Of ComboBox)(combo).SelectedItem = item
    End Sub

    ''' <summary>Clicks Get Size and Get Point until the pad holds n packets, the last one ending its stroke (the pen file is replayed about a second after the start).</summary>
    Public Sub WaitPackets(ByVal n As Integer)
        Assert.True(WaitFor(Function()
                                Click("GetSizeL398Btn")
                                If Status <> n.ToString() Then Return False
                                Ctl(Of ComboBox)("combL398GetPoint").SelectedIndex = n - 1
                                Click("GetPointL398Btn")
                                Return Status.EndsWith("End =1")
                            End Function), "packets: " & Status)
    End Sub

    ''' <summary>The file named by a status line "&lt;path&gt;, result = N".</summary>
    Public ReadOnly Property SavedPath As String
        Get
            Return Status.Substring(0, Status.LastIndexOf(", result = "))
        End Get
    End Property

    Public Shared Function WaitFor(ByVal cond As Func(Of Boolean), Optional ByVal ms As Integer = 30000) As Boolean
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do Until cond()
            If sw.ElapsedMilliseconds > ms Then Return False
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
        Return True
    End Function

    ''' <summary>Runs act on the first open form that match accepts, once it is shown (for modal dialogs opened next).</summary>
    Public Shared Sub WhenShown(ByVal match As Func(Of Form, Boolean), ByVal act As Action(Of Form))
        Dim t As New System.Windows.Forms.Timer()
        t.Interval = 50
        AddHandler t.Tick, Sub()
                               Dim found As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(match)
                               If found Is Nothing OrElse Not found.Visible Then Return
                               t.Stop()
                               t.Dispose()
                               act(found)
                           End Sub
        t.Start()
    End Sub

    ''' <summary>Answers Mono's Save As dialog with the given file name.</summary>
    Public Shared Sub SaveAs(ByVal fileName As String)
        WhenShown(Function(f) f.Text = "Save As",
                  Sub(f)
                      f.Controls.OfType(Of ComboBox)().First(Function(c) c.Text = "TelraRixDecodeImage").Text = fileName
                      f.Controls.OfType(Of Button)().First(Function(b) b.Text = "Save").PerformClick()
                  End Sub)
    End Sub

    ''' <summary>Loads a picture written by the stand-in (at a literal path, backslashes included) and forgets the file.</summary>
    Public Shared Function TakeImage(ByVal file As String) As Bitmap
        Dim img As Bitmap
        Using loaded As New Bitmap(file)
            img = New Bitmap(loaded)
        End Using
        IO.File.Delete(file)
        Return img
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Ctl(Of Button)("L398UnInitBtn").Enabled Then Click("L398UnInitBtn")
        Wnd.Close()
        Wnd.Dispose()
        Environment.SetEnvironmentVariable("TELRARIX_PEN", Nothing)
        If penFile IsNot Nothing Then File.Delete(penFile)
    End Sub

End Class

Public Class Models

    ''' <summary>One entry of the device combo per SDK model.</summary>
    Public Shared ReadOnly Property All As IEnumerable(Of Object())
        Get
            Return {"L370/L398", "Nature", "L500", "L501F/L501G", "W300", "L1000", "LC700", "E640", "L401F"}.Select(Function(m) New Object() {m})
        End Get
    End Property

    ''' <summary>The image the program saved since the given time ("&lt;My Documents&gt;\yyyyMMddHHmmss.ext").</summary>
    Friend Shared Function SavedSince(ByVal since As DateTime, ByVal ext As String) As String
        Dim folder As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        Dim t As DateTime = since.Date.AddSeconds(Math.Floor(since.TimeOfDay.TotalSeconds) - 1)
        Do While t <= DateTime.Now
            Dim file As String = folder & "\" & t.ToString("yyyyMMddHHmmss") & ext
            If IO.File.Exists(file) Then Return file
            t = t.AddSeconds(1)
        Loop
        Return Nothing
    End Function

End Class
