' Drives several signature-pad device families from one WPF window. The user picks a family in
' comboBox_device, which sets m_deviceID, and the button and combo handlers then branch on
' m_deviceID to call that family's PP-prefixed native function and write its return value or text
' into textL398Status. Opening a device registers the shared status and real-time delegates,
' starts a 50 ms DispatcherTimer that copies the latest real-time text into RealTimeDataBlock, and
' calls one of the Enable*Btn helpers to switch the controls; closing reverses these steps and
' also runs when the window closes. Encoded signature data stays in the unmanaged buffer strBuf
' from an Encode click until the matching Decode click frees it. The L1000 family draws in a
' separate window placed on a 1280x800 monitor, and DrawRegion shows its saved images as a
' preview.
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Windows.Interop
Imports System.Windows.Threading
Imports System.Windows
Imports System.Windows.Media
Imports System.Threading
Imports System.Runtime.InteropServices


''' <summary>
''' Interaction logic for MainWindow.xaml
''' </summary>
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
Public Partial Class MainWindow
    Inherits Window

    Dim m_clrOriginalDrawAreaBackColor As Color
    ''' <summary>
    ''' The device family every handler branches on. It starts as PPL398, which is also what combo
    ''' position 0 maps to, and comboBox_device_SelectionChanged replaces it. Every Enable*Btn
    ''' helper disables comboBox_device while a device is open, so the value stays fixed between an
    ''' Init click and the matching UnInit click.
    ''' </summary>
    Dim m_deviceID As DEVICE_TYPE_ID = DEVICE_TYPE_ID.PPL398_DEVICE
    ''' <summary>
    ''' Decides what the next EnableVideoBtn click does: True turns drawing-video capture on, False
    ''' turns it off. Every Init click sets it to True, whether or not the device opened, and the
    ''' UnInit click sets it to False.
    ''' </summary>
    Dim m_bEnableSaveVideo As Boolean = True
    ''' <summary>
    ''' Delegate handed to the native status-callback registration of every family that registers
    ''' one. Unmanaged code holding a function pointer does not keep the managed delegate alive, so
    ''' it is kept in this field. The Initial* methods create it on first use and then register this
    ''' same instance for each device opened later.
    ''' </summary>
    Dim _StatusCallback As SignatureStatusCallback = Nothing
    ''' <summary>
    ''' Held for the same reason as _StatusCallback: the real-time callback must stay reachable for as long
    ''' as any device has it registered.
    ''' </summary>
    Dim _RealDataCallback As NOTIFYREALTIMESIGNDATA = Nothing

    ''' <summary>
    ''' Current state of the hardware version display. Each ShowVerL398Btn click flips it before
    ''' sending it. It is not reset on UnInit, so the next device continues from the last state.
    ''' </summary>
    Dim m_bShow As Boolean = False
    ''' <summary>
    ''' Unmanaged Base64 string returned by the active family's PacketsBase64Encode. Each Encode*
    ''' method frees any earlier buffer before storing a new one. Each Decode* method frees it after
    ''' decoding and resets it to IntPtr.Zero. IntPtr.Zero therefore means nothing is pending, and
    ''' every Decode* method then returns at once.
    ''' </summary>
    Dim strBuf As IntPtr = IntPtr.Zero
    ''' <summary>
    ''' Capacity given to the StringBuilder buffers that receive the vendor and product strings in
    ''' the Get*DeviceInfo methods.
    ''' </summary>
    Dim MAX_PATH As Integer = 260
    ''' <summary>
    ''' Screen size that CreateSignWndOnL1000Screen compares with System.Windows.Forms.Screen
    ''' bounds. Only a screen matching both values exactly receives the L1000 signing window, and
    ''' the window is sized to exactly these values.
    ''' </summary>
    Dim L1000_SCREEN_WIDTH As Integer = 1280
    Dim L1000_SCREEN_HEIGHT As Integer = 800
    ''' <summary>
    ''' Window opened on the L1000 monitor. Every failed L1000 init and every L1000 UnInit closes it
    ''' and sets it back to Nothing, so it is set only while an L1000 device is open.
    ''' TelraRixStatusNotify also writes fingerprint notices into its status box when it exists.
    ''' </summary>
    Dim m_L1000SignWnd As L1000SignWnd = Nothing
    ''' <summary>
    ''' Win32 handle of this window, captured in Window_Loaded. Every family except L1000 receives
    ''' it at initialisation as the window to draw into, together with DrawRegion's size.
    ''' </summary>
    Dim m_hMainWnd As IntPtr = IntPtr.Zero
    ''' <summary>
    ''' DrawRegion's background as designed, saved on Loaded. The L1000 UnInit path puts it back,
    ''' undoing the white fill and the image previews that L1000 clears and saves leave there.
    ''' </summary>
    Dim m_brushOriginalDrawRegionBackground As Brush = Nothing
    ''' <summary>
    ''' Latest real-time pen sample as text. RealTimeDataCallback writes it and TelraRixStatusNotify
    ''' empties it. The UI shows it only through dispatcherTimer_Tick, never directly from the
    ''' callback.
    ''' </summary>
    Dim m_strRealTimeData As String = String.Empty
    ''' <summary>
    ''' Timer that refreshes RealTimeDataBlock every 50 ms. Each Initial* method that registers the
    ''' real-time callback creates a new timer. PPNature and L1000 initialisation create none, so it
    ''' stays Nothing for them. UnInit stops the timer and drops it.
    ''' </summary>
    Dim m_dispatcherTimer As DispatcherTimer = Nothing
    ''' <summary>
    ''' Handle of m_L1000SignWnd, read after that window is shown. PPL1000_InitialDevice and
    ''' PPL1000_SetDisplayedFPImageAt receive it in place of the main window's handle.
    ''' </summary>
    Dim m_hL1000SignWnd As IntPtr = IntPtr.Zero
    ''' <summary>
    ''' Text lines last sent to an L401F device. btnSendTextToDevice_Click uses it to prefill the
    ''' dialog, and replaces it only after a send has been made.
    ''' </summary>
    Dim m_displayTextListOnDevice As DisplayStringList = DisplayStringList.Create
    ''' <summary>
    ''' Selecting position 0 of comboBox_device agrees with m_deviceID's starting value, because
    ''' position 0 maps to PPL398.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' Insert code required on object creation below this point.
        Me.comboBox_device.SelectedIndex = 0
        ' SaveDrawingImage reads both comboBox_dpi.SelectedIndex and SelectedItem.ToString(), so a
        ' selection has to exist before the first save; position 0 is the default.
        Me.comboBox_dpi.SelectedIndex = 0
        m_displayTextListOnDevice.ActualLength = 14
    End Sub

    ''' <summary>
    ''' Runs once the window has its Win32 handle, which the native init calls need. It also records
    ''' DrawRegion's background before any L1000 code replaces it.
    ''' </summary>
    Private Sub Window_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        Dim wih As WindowInteropHelper = New WindowInteropHelper(Me)
        m_hMainWnd = wih.Handle
        m_brushOriginalDrawRegionBackground = DrawRegion.Background
    End Sub

    ''' <summary>
    ''' Opens the family held in m_deviceID. Each Initial* method reports a missing device itself
    ''' and then returns without enabling controls. The save-video flag is set to True afterwards
    ''' even when opening failed, so the first EnableVideoBtn click after an Init always turns
    ''' capture on.
    ''' </summary>
    Private Sub L398InitBtn_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        If (m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE) Then
            InitialL398Device()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPNature_DEVICE) Then
            InitialNatureDevice()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE) Then
            InitialL500Device()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL501F_DEVICE) Then
            InitialL501FDevice()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPW300_DEVICE) Then
            InitialW300Device()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL1000_DEVICE) Then
            InitialL1000Device()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPLC700_DEVICE) Then
            InitialLC700Device()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPE640_DEVICE) Then
            InitialE640Device()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL401F_DEVICE) Then
            InitialL401FDevice()
        End If
        m_bEnableSaveVideo = True
    End Sub

    ''' <summary>
    ''' Maps the combo position to a device family. Positions 0 and 2 both select PPL398. Any
    ''' position outside 0 to 9, such as -1 when the selection is cleared, leaves m_deviceID as it
    ''' was.
    ''' </summary>
    Private Sub comboBox_device_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs)
        Dim nIndex As Integer = comboBox_device.SelectedIndex
        If (nIndex = 0 Or nIndex = 2) Then
            m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE
        ElseIf (nIndex = 1) Then
            m_deviceID = DEVICE_TYPE_ID.PPNature_DEVICE
        ElseIf (nIndex = 3) Then
            m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE
        ElseIf (nIndex = 4) Then
            m_deviceID = DEVICE_TYPE_ID.PPL501F_DEVICE
        ElseIf (nIndex = 5) Then
            m_deviceID = DEVICE_TYPE_ID.PPW300_DEVICE
        ElseIf (nIndex = 6) Then
            m_deviceID = DEVICE_TYPE_ID.PPL1000_DEVICE
        ElseIf (nIndex = 7) Then
            m_deviceID = DEVICE_TYPE_ID.PPLC700_DEVICE
        ElseIf (nIndex = 8) Then
            m_deviceID = DEVICE_TYPE_ID.PPE640_DEVICE
        ElseIf (nIndex = 9) Then
            m_deviceID = DEVICE_TYPE_ID.PPL401F_DEVICE
        End If
    End Sub

    ''' <summary>
    ''' Closes the active device and puts the controls back to their idle state. It uses the same
    ''' Enable*Btn helper that the matching init used; PPL398 and PPL500 both use EnableL398Btn.
    ''' Window_Closing raises this same click, so any family branch added here is also released when
    ''' the window closes.
    ''' </summary>
    Private Sub L398UnInitBtn_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        If (m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE) Then
            PPL398_UnInitialDevice(DEVICE_TYPE_ID.PPL398_DEVICE)
            EnableL398Btn(False)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPNature_DEVICE) Then
            PPNature_UnInitialDevice(DEVICE_TYPE_ID.PPNature_DEVICE)
            EnableBtn(False)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE) Then
            PPL500_UnInitialDevice(DEVICE_TYPE_ID.PPL500_DEVICE)
            EnableL398Btn(False)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL501F_DEVICE) Then
            PPL501F_UnInitialDevice(DEVICE_TYPE_ID.PPL501F_DEVICE)
            EnableL501FBtn(False)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPW300_DEVICE) Then
            PPW300_UnInitialDevice(DEVICE_TYPE_ID.PPW300_DEVICE)
            EnableBtn(False)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL1000_DEVICE) Then
            ' For L1000 the signing window is closed before the device is uninitialised.
            ' DrawRegion then gets back the brush saved in Window_Loaded, replacing the white fill
            ' or the image preview left there by clears and saves.
            If (m_L1000SignWnd IsNot Nothing) Then
                m_L1000SignWnd.Close()
                m_L1000SignWnd = Nothing
            End If
            PPL1000_UnInitialDevice(DEVICE_TYPE_ID.PPL1000_DEVICE)
            EnableL1000Btn(False)
            DrawRegion.Background = m_brushOriginalDrawRegionBackground
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPLC700_DEVICE) Then
            PPLC700_UnInitialDevice(DEVICE_TYPE_ID.PPLC700_DEVICE)
            EnableBtn(False)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPE640_DEVICE) Then
            PPE640_UnInitialDevice(DEVICE_TYPE_ID.PPE640_DEVICE)
            EnableBtn(False)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL401F_DEVICE) Then
            PPL401F_UnInitialDevice(DEVICE_TYPE_ID.PPL401F_DEVICE)
            EnableL401FBtn(False)
        End If
        ' These resets run for every family. The timer is Nothing for families that never started
        ' one, and the check covers that case.
        m_bEnableSaveVideo = False
        textL398Status.Text = ""
        RealTimeDataBlock.Text = ""
        If (m_dispatcherTimer IsNot Nothing) Then
            m_dispatcherTimer.Stop()
            m_dispatcherTimer = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Only PPL398 and PPL500 have LED calls. For any other family nRet stays 0 and the status
    ''' shows 0.
    ''' </summary>
    Private Sub OpenLedL398Btn_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim nRet As Integer = 0
        If (m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE) Then
            nRet = PPL398_OpenLed(DEVICE_TYPE_ID.PPL398_DEVICE)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE) Then
            nRet = PPL500_OpenLed(DEVICE_TYPE_ID.PPL500_DEVICE)
        End If

        Me.textL398Status.Text = nRet.ToString()
    End Sub

    ''' <summary>
    ''' Same two families and the same fallback as OpenLedL398Btn_Click, turning the LED off.
    ''' </summary>
    Private Sub CloseLEDL398Btn_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim nRet As Integer = 0
        If (m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE) Then
            nRet = PPL398_CloseLed(DEVICE_TYPE_ID.PPL398_DEVICE)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE) Then
            nRet = PPL500_CloseLed(DEVICE_TYPE_ID.PPL500_DEVICE)
        End If

        Me.textL398Status.Text = nRet.ToString()
    End Sub

    ''' <summary>
    ''' The StringBuilder receives the hardware version text from the native call. Families without
    ''' a branch leave it empty, so the status box is cleared.
    ''' </summary>
    Private Sub VersionL398Btn_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim sbVersionString As System.Text.StringBuilder = New System.Text.StringBuilder()
        If (m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE) Then
            PPL398_GetHWVersionID(DEVICE_TYPE_ID.PPL398_DEVICE, sbVersionString)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE) Then
            PPL500_GetHWVersionID(DEVICE_TYPE_ID.PPL500_DEVICE, sbVersionString)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL501F_DEVICE) Then
            PPL501F_GetHWVersionID(DEVICE_TYPE_ID.PPL501F_DEVICE, sbVersionString)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL401F_DEVICE) Then
            PPL401F_GetHWVersionID(DEVICE_TYPE_ID.PPL401F_DEVICE, sbVersionString)
        End If

        Me.textL398Status.Text = sbVersionString.ToString()
    End Sub

    ''' <summary>
    ''' A StringBuilder with capacity 10 receives the pad ID from whichever of the seven listed
    ''' families is active. Any other family leaves it empty, and the status becomes blank.
    ''' </summary>
    Private Sub PadIDL398Btn_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim sbPadID As System.Text.StringBuilder = New System.Text.StringBuilder(10)
        If (m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE) Then
            PPL398_GetHWPadID(DEVICE_TYPE_ID.PPL398_DEVICE, sbPadID)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE) Then
            PPL500_GetHWPadID(DEVICE_TYPE_ID.PPL500_DEVICE, sbPadID)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL501F_DEVICE) Then
            PPL501F_GetHWPadID(DEVICE_TYPE_ID.PPL501F_DEVICE, sbPadID)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL1000_DEVICE) Then
            PPL1000_GetHWPadID(DEVICE_TYPE_ID.PPL1000_DEVICE, sbPadID)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPLC700_DEVICE) Then
            PPLC700_GetHWPadID(DEVICE_TYPE_ID.PPLC700_DEVICE, sbPadID)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPE640_DEVICE) Then
            PPE640_GetHWPadID(DEVICE_TYPE_ID.PPE640_DEVICE, sbPadID)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL401F_DEVICE) Then
            PPL401F_GetHWPadID(DEVICE_TYPE_ID.PPL401F_DEVICE, sbPadID)
        End If
        ' At most 10 characters are shown, and a shorter pad ID is shown whole.
        Me.textL398Status.Text = sbPadID.ToString(0, Math.Min(PPL398_SIGN_API_PAD_ID_LENGTH, sbPadID.Length))
    End Sub

    ''' <summary>
    ''' The builder is created with capacity PPL398_SIGN_API_ID_BUFFER_LENGTH, and the same length
    ''' is passed to each family's call, so the native side is told how much room it has. penIdLen
    ''' receives a length from the call, while the status shows the builder's whole content.
    ''' </summary>
    Private Sub PenIDL398Btn_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim penIdLen As UInteger = 0
        Dim sbPenID As System.Text.StringBuilder = New System.Text.StringBuilder(PPL398_SIGN_API_ID_BUFFER_LENGTH)
        If (m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE) Then
            PPL398_GetHWPenID(DEVICE_TYPE_ID.PPL398_DEVICE, sbPenID, PPL398_SIGN_API_ID_BUFFER_LENGTH, penIdLen)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE) Then
            PPL500_GetHWPenID(DEVICE_TYPE_ID.PPL500_DEVICE, sbPenID, PPL398_SIGN_API_ID_BUFFER_LENGTH, penIdLen)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL501F_DEVICE) Then
            PPL501F_GetHWPenID(DEVICE_TYPE_ID.PPL501F_DEVICE, sbPenID, PPL398_SIGN_API_ID_BUFFER_LENGTH, penIdLen)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL401F_DEVICE) Then
            PPL401F_GetHWPenID(DEVICE_TYPE_ID.PPL401F_DEVICE, sbPenID, PPL398_SIGN_API_ID_BUFFER_LENGTH, penIdLen)
        End If
        Me.textL398Status.Text = sbPenID.ToString()
    End Sub

    ''' <summary>
    ''' Flips the stored state first, then sends it as 0 or 1; Convert.ToInt32(True) is 1, so the
    ''' first click sends 1. Only PPL398 and PPL500 receive the call, but the status text reports
    ''' the new state for every family.
    ''' </summary>
    Private Sub ShowVerL398Btn_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        m_bShow = Not m_bShow
        Dim bShow As Integer = Convert.ToInt32(m_bShow)
        If (m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE) Then
            PPL398_DisplayHWVersion(DEVICE_TYPE_ID.PPL398_DEVICE, bShow)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE) Then
            PPL500_DisplayHWVersion(DEVICE_TYPE_ID.PPL500_DEVICE, bShow)
        End If
        textL398Status.Text = "Show Version " + m_bShow.ToString()
    End Sub

    ''' <summary>
    ''' Uploads sample.txt into a device slot. The slot number is the combo position plus one, so
    ''' the first entry is slot 1. nRet stays 0 for families other than PPL398, PPL500 and PPL501F.
    ''' </summary>
    Private Sub GetCertL398Btn_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        textL398Status.Text = ""
        Dim sbPath As System.Text.StringBuilder
        Dim nIndex As Integer = combL398GetCert.SelectedIndex + 1
        ' Environment.CurrentDirectory is the process working directory, so sample.txt is looked
        ' up in the folder the process runs in, not necessarily the executable's folder.
        Dim strPath As String = System.Environment.CurrentDirectory
        strPath = strPath + "\sample.txt"
        sbPath = New System.Text.StringBuilder(strPath)
        Dim nRet As Integer = 0
        If (m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE) Then
            nRet = PPL398_SaveDeviceData(Me.m_deviceID, sbPath, nIndex)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE) Then
            nRet = PPL500_SaveDeviceData(Me.m_deviceID, sbPath, nIndex)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL501F_DEVICE) Then
            nRet = PPL501F_SaveDeviceData(Me.m_deviceID, sbPath, nIndex)
        End If
        textL398Status.Text = "upload sample.txt into device, return=" + nRet.ToString()
    End Sub

    ''' <summary>
    ''' Downloads a device slot into a new text file in the user's Documents folder. Slots are
    ''' numbered as in GetCertL398Btn_Click, combo position plus one. The file name is the current
    ''' time as yyyyMMddHHmmss plus .txt, so two downloads within the same second get the same path.
    ''' </summary>
    Private Sub ReadCertL398Btn_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        textL398Status.Text = ""
        Dim sbPath As System.Text.StringBuilder
        Dim nIndex As Integer = combL398ReadCert.SelectedIndex + 1
        Dim strPath As String = Environment.GetFolderPath(System.Environment.SpecialFolder.Personal)
        strPath = strPath + "\" + DateTime.Now.ToString("yyyyMMddHHmmss") + ".txt"
        sbPath = New System.Text.StringBuilder(strPath)
        Dim nRet As Integer = 0
        If (Me.m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE) Then
            nRet = PPL398_ReadDeviceData(Me.m_deviceID, sbPath, nIndex)
        ElseIf (Me.m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE) Then
            nRet = PPL500_ReadDeviceData(Me.m_deviceID, sbPath, nIndex)
        ElseIf (Me.m_deviceID = DEVICE_TYPE_ID.PPL501F_DEVICE) Then
            nRet = PPL501F_ReadDeviceData(Me.m_deviceID, sbPath, nIndex)
        End If
        textL398Status.Text = "download device data to " + strPath + ", return=" + nRet.ToString()
    End Sub

    ''' <summary>
    ''' Clears a device slot. Unlike the upload and download handlers, the combo position is passed
    ''' without adding one, so the first entry is sent as 0.
    ''' </summary>
    Private Sub DelFileL398Btn_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim nIndex As Integer = combL398DelFile.SelectedIndex
        Dim nRet As Integer = 0
        If (m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE) Then
            nRet = PPL398_ClearDeviceData(m_deviceID, nIndex)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE) Then
            nRet = PPL500_ClearDeviceData(m_deviceID, nIndex)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL501F_DEVICE) Then
            nRet = PPL501F_ClearDeviceData(m_deviceID, nIndex)
        End If
        textL398Status.Text = "return=" + nRet.ToString()
    End Sub

    ''' <summary>
    ''' Raises ClearL398Btn's Click event, so the current drawing is cleared through
    ''' ClearL398Btn_Click before capture changes state. m_bEnableSaveVideo says what this click
    ''' does and is inverted at the end, so clicks alternate between on and off. The button text
    ''' always names the action of the next click.
    ''' </summary>
    Private Sub EnableVideoBtn_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        ClearL398Btn.RaiseEvent(New RoutedEventArgs(System.Windows.Controls.Primitives.ButtonBase.ClickEvent))
        If (m_bEnableSaveVideo) Then
            EnableVideoBtn.Content = "Disable"
            SaveVideoBtn.IsEnabled = True
            ComboVideo.IsEnabled = True
            comboBox_FPS.IsEnabled = True
            SaveDrawingVideoAction(True)
        Else
            EnableVideoBtn.Content = "Enable"
            SaveVideoBtn.IsEnabled = False
            ComboVideo.IsEnabled = False
            comboBox_FPS.IsEnabled = False
            SaveDrawingVideoAction(False)
        End If
        m_bEnableSaveVideo = Not m_bEnableSaveVideo
    End Sub

    ''' <summary>
    ''' Shows a waiting message, then pumps pending window messages with the WinForms DoEvents so
    ''' the message can appear before the clear call runs. The family's return code is then reported
    ''' in place of the message.
    ''' </summary>
    Private Sub ClearL398Btn_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        textL398Status.Text = "Clearing data, please wait..."
        System.Windows.Forms.Application.DoEvents()
        Dim nRet As Integer = 0

        If (Me.m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE) Then
            nRet = PPL398_Clear(Me.m_deviceID)
        ElseIf (Me.m_deviceID = DEVICE_TYPE_ID.PPNature_DEVICE) Then
            nRet = PPNature_Clear(Me.m_deviceID)
        ElseIf (Me.m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE) Then
            nRet = PPL500_Clear(Me.m_deviceID)
        ElseIf (Me.m_deviceID = DEVICE_TYPE_ID.PPL501F_DEVICE) Then
            nRet = PPL501F_Clear(Me.m_deviceID)
        ElseIf (Me.m_deviceID = DEVICE_TYPE_ID.PPW300_DEVICE) Then
            nRet = PPW300_Clear(Me.m_deviceID)
        ElseIf (Me.m_deviceID = DEVICE_TYPE_ID.PPL1000_DEVICE) Then
            ' L1000 draws in its own window rather than in DrawRegion, so the region is painted
            ' white here. This removes any image preview that SaveDrawingImage put there.
            DrawRegion.Background = New SolidColorBrush(Colors.White)
            nRet = PPL1000_Clear(Me.m_deviceID)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPLC700_DEVICE) Then
            nRet = PPLC700_Clear(Me.m_deviceID)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPE640_DEVICE) Then
            nRet = PPE640_Clear(Me.m_deviceID)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL401F_DEVICE) Then
            nRet = PPL401F_Clear(Me.m_deviceID)
        End If
        textL398Status.Text = "Clear finished, result = " + nRet.ToString()
    End Sub

    ''' <summary>
    ''' Asks the active family for the number of captured packets and refills combL398GetPoint with
    ''' one entry per packet, numbered from 0 as Single values. GetPointL398Btn_Click reads the
    ''' selected position back as the packet index. A count of 0 or less leaves the list empty, and
    ''' GetPointL398Btn_Click then returns at once.
    ''' </summary>
    Private Sub GetSizeL398Btn_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim nSize As Integer = 0
        If (Me.m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE) Then
            nSize = PPL398_GetTotalPacketsNumber(DEVICE_TYPE_ID.PPL398_DEVICE)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPNature_DEVICE) Then
            nSize = PPNature_GetTotalPacketsNumber(DEVICE_TYPE_ID.PPNature_DEVICE)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE) Then
            nSize = PPL500_GetTotalPacketsNumber(DEVICE_TYPE_ID.PPL500_DEVICE)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL501F_DEVICE) Then
            nSize = PPL501F_GetTotalPacketsNumber(DEVICE_TYPE_ID.PPL501F_DEVICE)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPW300_DEVICE) Then
            nSize = PPW300_GetTotalPacketsNumber(DEVICE_TYPE_ID.PPW300_DEVICE)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL1000_DEVICE) Then
            nSize = PPL1000_GetTotalPacketsNumber(DEVICE_TYPE_ID.PPL1000_DEVICE)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPLC700_DEVICE) Then
            nSize = PPLC700_GetTotalPacketsNumber(DEVICE_TYPE_ID.PPLC700_DEVICE)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPE640_DEVICE) Then
            nSize = PPE640_GetTotalPacketsNumber(DEVICE_TYPE_ID.PPE640_DEVICE)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL401F_DEVICE) Then
            nSize = PPL401F_GetTotalPacketsNumber(DEVICE_TYPE_ID.PPL401F_DEVICE)
        End If
        Me.textL398Status.Text = nSize.ToString()
        combL398GetPoint.Items.Clear()
        For i As Integer = 0 To nSize - 1
            Me.combL398GetPoint.Items.Add(Convert.ToSingle(i))
        Next
        Me.combL398GetPoint.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Reads one captured packet and its timestamp. The chosen position is put into packet.btn
    ''' before getPackets runs, and the same field is printed as the index. X, Y, Press and
    ''' bStrokeEnd come back filled, and nRet 0 means the read succeeded; any other value is shown
    ''' as a code.
    ''' </summary>
    Private Sub GetPointL398Btn_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        If (combL398GetPoint.Items.Count = 0) Then
            Return
        End If
        Dim nIndex As Integer = Me.combL398GetPoint.SelectedIndex
        ' With no selection, the first packet is read.
        If (nIndex < 0) Then
            nIndex = 0
        End If

        Dim packet As tagPACKETS = New tagPACKETS()
        packet.btn = nIndex
        Dim nRet As Integer = 0
        Dim sbPoint As System.Text.StringBuilder
        Dim strInkTime As String
        Dim nInkTimePtr As IntPtr = IntPtr.Zero
        If (m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE) Then
            nRet = PPL398_getPackets(DEVICE_TYPE_ID.PPL398_DEVICE, packet)
            nInkTimePtr = PPL398_GetInkPointTime(DEVICE_TYPE_ID.PPL398_DEVICE, Me.combL398GetPoint.SelectedIndex)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPNature_DEVICE) Then
            nRet = PPNature_getPackets(DEVICE_TYPE_ID.PPNature_DEVICE, packet)
            nInkTimePtr = PPNature_GetInkPointTime(DEVICE_TYPE_ID.PPNature_DEVICE, Me.combL398GetPoint.SelectedIndex)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE) Then
            nRet = PPL500_getPackets(DEVICE_TYPE_ID.PPL500_DEVICE, packet)
            nInkTimePtr = PPL500_GetInkPointTime(DEVICE_TYPE_ID.PPL500_DEVICE, Me.combL398GetPoint.SelectedIndex)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL501F_DEVICE) Then
            nRet = PPL501F_getPackets(DEVICE_TYPE_ID.PPL501F_DEVICE, packet)
            nInkTimePtr = PPL501F_GetInkPointTime(m_deviceID, Me.combL398GetPoint.SelectedIndex)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPW300_DEVICE) Then
            nRet = PPW300_getPackets(DEVICE_TYPE_ID.PPW300_DEVICE, packet)
            nInkTimePtr = PPW300_GetInkPointTime(m_deviceID, Me.combL398GetPoint.SelectedIndex)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL1000_DEVICE) Then
            nRet = PPL1000_getPackets(DEVICE_TYPE_ID.PPL1000_DEVICE, packet)
            nInkTimePtr = PPL1000_GetInkPointTime(m_deviceID, Me.combL398GetPoint.SelectedIndex)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPLC700_DEVICE) Then
            nRet = PPLC700_getPackets(DEVICE_TYPE_ID.PPLC700_DEVICE, packet)
            nInkTimePtr = PPLC700_GetInkPointTime(m_deviceID, Me.combL398GetPoint.SelectedIndex)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPE640_DEVICE) Then
            nRet = PPE640_getPackets(DEVICE_TYPE_ID.PPE640_DEVICE, packet)
            nInkTimePtr = PPE640_GetInkPointTime(m_deviceID, Me.combL398GetPoint.SelectedIndex)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL401F_DEVICE) Then
            nRet = PPL401F_getPackets(DEVICE_TYPE_ID.PPL401F_DEVICE, packet)
            nInkTimePtr = PPL401F_GetInkPointTime(m_deviceID, Me.combL398GetPoint.SelectedIndex)
        End If

        sbPoint = New System.Text.StringBuilder()
        ' Marshal.PtrToStringAnsi copies the native timestamp into a managed string before the
        ' pointer is freed below. It returns Nothing for IntPtr.Zero, and the time field then
        ' prints empty.
        strInkTime = Marshal.PtrToStringAnsi(nInkTimePtr)
        If (nRet = 0) Then
            Dim nStrokeEnd As Integer = 0
            ' bStrokeEnd is printed as 1 or 0, not as True or False.
            If (packet.bStrokeEnd) Then
                nStrokeEnd = 1
            End If
            sbPoint.AppendFormat("index={0},X={1},Y={2},pressure={3}, time = {4}, End ={5}", packet.btn, packet.X, packet.Y, packet.Press, strInkTime, nStrokeEnd)
        Else
            sbPoint.AppendFormat("code: {0} ", nRet)
        End If
        Me.textL398Status.Text = sbPoint.ToString()
        ' The timestamp buffer belongs to the library. It goes back to the same family's
        ' FreeInkPointTime only after its text was copied, and a zero pointer is never passed to a
        ' free call.
        If (nInkTimePtr <> IntPtr.Zero) Then
            If (m_deviceID = DEVICE_TYPE_ID.PPNature_DEVICE) Then

                PPNature_FreeInkPointTime(m_deviceID, nInkTimePtr)
            ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE) Then
                PPL398_FreeInkPointTime(m_deviceID, nInkTimePtr)
            ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE) Then
                PPL500_FreeInkPointTime(m_deviceID, nInkTimePtr)
            ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL501F_DEVICE) Then
                PPL501F_FreeInkPointTime(m_deviceID, nInkTimePtr)
            ElseIf (m_deviceID = DEVICE_TYPE_ID.PPW300_DEVICE) Then
                PPW300_FreeInkPointTime(m_deviceID, nInkTimePtr)
            ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL1000_DEVICE) Then
                PPL1000_FreeInkPointTime(m_deviceID, nInkTimePtr)
            ElseIf (m_deviceID = DEVICE_TYPE_ID.PPLC700_DEVICE) Then
                PPLC700_FreeInkPointTime(m_deviceID, nInkTimePtr)
            ElseIf (m_deviceID = DEVICE_TYPE_ID.PPE640_DEVICE) Then
                PPE640_FreeInkPointTime(m_deviceID, nInkTimePtr)
            ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL401F_DEVICE) Then
                PPL401F_FreeInkPointTime(m_deviceID, nInkTimePtr)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Base64-encodes the captured signature through the active family's Encode* method, which
    ''' first frees any buffer left from an earlier encode.
    ''' </summary>
    Private Sub EncodeL398Btn_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        If (Me.m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE) Then
            EncodeL398Data()
        ElseIf (Me.m_deviceID = DEVICE_TYPE_ID.PPNature_DEVICE) Then
            EncodeNatureData()
        ElseIf (Me.m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE) Then
            EncodeL500Data()
        ElseIf (Me.m_deviceID = DEVICE_TYPE_ID.PPL501F_DEVICE) Then
            EncodeL501FData()
        ElseIf (Me.m_deviceID = DEVICE_TYPE_ID.PPW300_DEVICE) Then
            EncodeW300Data()
        ElseIf (Me.m_deviceID = DEVICE_TYPE_ID.PPL1000_DEVICE) Then
            EncodeL1000Data()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPLC700_DEVICE) Then
            EncodeLC700Data()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPE640_DEVICE) Then
            EncodeE640Data()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL401F_DEVICE) Then
            EncodeL401FData()
        End If
    End Sub

    ''' <summary>
    ''' Emptying the encoded text when the format changes makes the next Decode click return early
    ''' until Encode fills the box again in the new format.
    ''' </summary>
    Private Sub combL398Encode_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs)
        textBoxfile.Text = ""
    End Sub

    ''' <summary>
    ''' Decodes the text in textBoxfile with the active family. Every Decode* method returns without
    ''' doing anything unless strBuf holds an encoded buffer and the text box is not empty.
    ''' </summary>
    Private Sub DecodeL398Btn_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        If (m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE) Then
            DecodeL398Data()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPNature_DEVICE) Then
            DecodeNatureData()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE) Then
            DecodeL500Data()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL501F_DEVICE) Then
            DecodeL501FData()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPW300_DEVICE) Then
            DecodeW300Data()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL1000_DEVICE) Then
            DecodeL1000Data()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPLC700_DEVICE) Then
            DecodeLC700Data()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPE640_DEVICE) Then
            DecodeE640Data()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL401F_DEVICE) Then
            DecodeL401FData()
        End If
    End Sub

    ''' <summary>
    ''' Opens the active family's about box. These calls take no device ID.
    ''' </summary>
    Private Sub AboutL398Btn_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        If (m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE) Then
            PPL398_AboutBox()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPNature_DEVICE) Then
            PPNature_AboutBox()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE) Then
            PPL500_AboutBox()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL501F_DEVICE) Then
            PPL501F_AboutBox()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPW300_DEVICE) Then
            PPW300_AboutBox()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL1000_DEVICE) Then
            PPL1000_AboutBox()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPLC700_DEVICE) Then
            PPLC700_AboutBox()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPE640_DEVICE) Then
            PPE640_AboutBox()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL401F_DEVICE) Then
            PPL401F_AboutBox()
        End If
    End Sub

    ''' <summary>
    ''' Applies the width chosen in combWidth to the active family. The Enable*Btn helpers select
    ''' position 2 during initialisation, which the *SetPenWidth methods send as width 3, while the
    ''' combo itself stays disabled.
    ''' </summary>
    Private Sub combWidth_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs)
        If (m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE) Then
            L398SetPenWidth()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPNature_DEVICE) Then
            NatureSetPenWidth()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE) Then
            L500SetPenWidth()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL501F_DEVICE) Then
            L501FSetPenWidth()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPW300_DEVICE) Then
            W300SetPenWidth()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL1000_DEVICE) Then
            L1000SetPenWidth()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPLC700_DEVICE) Then
            LC700SetPenWidth()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPE640_DEVICE) Then
            E640SetPenWidth()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL401F_DEVICE) Then
            L401FSetPenWidth()
        End If
    End Sub

    ''' <summary>
    ''' Sends the chosen pen style to the active family. Each Set*PenStyle method also disables
    ''' combWidth again.
    ''' </summary>
    Private Sub combL398Style_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs)
        If (m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE) Then
            SetL398PenStyle()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPNature_DEVICE) Then
            SetNaturePenStyle()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE) Then
            SetL500PenStyle()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL501F_DEVICE) Then
            SetL501FPenStyle()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPW300_DEVICE) Then
            SetW300PenStyle()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL1000_DEVICE) Then
            SetL1000PenStyle()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPLC700_DEVICE) Then
            SetLC700PenStyle()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPE640_DEVICE) Then
            SetE640PenStyle()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL401F_DEVICE) Then
            SetL401FPenStyle()
        End If
    End Sub

    ''' <summary>
    ''' Colour handling only differs per family in the final call, so one method maps the name to
    ''' RGB and dispatches inside.
    ''' </summary>
    Private Sub combL398Color_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs)
        SetPenColor()
    End Sub

    ''' <summary>
    ''' Shows one device property, chosen in combL398DevInfo, through the active family's
    ''' Get*DeviceInfo method.
    ''' </summary>
    Private Sub GetDevInfL398Btn_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        If (m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE) Then
            GetL398DeviceInfo()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPNature_DEVICE) Then
            GetNatureDeviceInfo()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE) Then
            GetL500DeviceInfo()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL501F_DEVICE) Then
            GetL501FDeviceInfo()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPW300_DEVICE) Then
            GetW300DeviceInfo()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL1000_DEVICE) Then
            GetL1000DeviceInfo()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPLC700_DEVICE) Then
            GetLC700DeviceInfo()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPE640_DEVICE) Then
            GetE640DeviceInfo()
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL401F_DEVICE) Then
            GetL401FDeviceInfo()
        End If
    End Sub

    Private Sub combL398DevInfo_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles combL398DevInfo.SelectionChanged

    End Sub

    ''' <summary>
    ''' Sends the blank-margin clipping used when images are saved. Both margins come from the
    ''' digit-only text boxes, and clipping is always switched on, because bClipBlank is always 1.
    ''' </summary>
    Private Sub SetClipL398Btn_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim nHorMargin As UInteger = 0
        Dim nVerMargin As UInteger = 0

        If textClipX.Text <> "" Then
            ' The TextChanged handlers leave only digits here, and an empty box means 0. A
            ' digit string above UInteger.MaxValue ends the click without a call.
            If Not UInt32.TryParse(textClipX.Text, nHorMargin) Then Return
        End If
        If textClipY.Text <> "" Then
            If Not UInt32.TryParse(textClipY.Text, nVerMargin) Then Return
        End If
        Dim bClipBlank As Integer = Convert.ToInt32(True)

        Dim nRet As Integer = 0
        If (m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE) Then
            nRet = PPL398_SetSaveCenterImageClip(Me.m_deviceID, bClipBlank, nHorMargin, nVerMargin)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPNature_DEVICE) Then
            nRet = PPNature_SetSaveCenterImageClip(Me.m_deviceID, bClipBlank, nHorMargin, nVerMargin)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE) Then
            nRet = PPL500_SetSaveCenterImageClip(Me.m_deviceID, bClipBlank, nHorMargin, nVerMargin)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL501F_DEVICE) Then
            nRet = PPL501F_SetSaveCenterImageClip(Me.m_deviceID, bClipBlank, nHorMargin, nVerMargin)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPW300_DEVICE) Then
            nRet = PPW300_SetSaveCenterImageClip(Me.m_deviceID, bClipBlank, nHorMargin, nVerMargin)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL1000_DEVICE) Then
            nRet = PPL1000_SetSaveCenterImageClip(Me.m_deviceID, bClipBlank, nHorMargin, nVerMargin)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPLC700_DEVICE) Then
            nRet = PPLC700_SetSaveCenterImageClip(Me.m_deviceID, bClipBlank, nHorMargin, nVerMargin)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPE640_DEVICE) Then
            nRet = PPE640_SetSaveCenterImageClip(Me.m_deviceID, bClipBlank, nHorMargin, nVerMargin)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL401F_DEVICE) Then
            nRet = PPL401F_SetSaveCenterImageClip(Me.m_deviceID, bClipBlank, nHorMargin, nVerMargin)
        End If
        textL398Status.Text = nRet.ToString()
    End Sub

    ''' <summary>
    ''' Saves the drawing through SaveDrawingImage, which a status callback value of 1 also calls.
    ''' </summary>
    Private Sub SaveImageL398Btn_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        SaveDrawingImage()
    End Sub

    Private Sub comboBox_dpi_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles comboBox_dpi.SelectionChanged
    End Sub

    ''' <summary>
    ''' Writes the captured drawing video to Documents. ComboVideo position 0 gives .mp4, position 1
    ''' gives .wmv, and any other position keeps .mp4. The format code sent is the position plus
    ''' one, so MP4 is 1 and WMV is 2. The frame rate is the comboBox_FPS position plus one, so the
    ''' first entry sends 1.
    ''' </summary>
    Private Sub SaveVideoBtn_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)
        Dim uSelVideo As UInteger = Me.ComboVideo.SelectedIndex

        Dim suffix As String = ".mp4"
        If uSelVideo = 0 Then
            suffix = ".mp4"
        ElseIf uSelVideo = 1 Then
            suffix = ".wmv"
        End If

        ' The file name is the current time as yyyyMMddHHmmss plus the suffix, the same scheme
        ' SaveDrawingImage uses.
        Dim strFileName As String = DateTime.Now.ToString("yyyyMMddHHmmss") + suffix
        Dim strVideoPath As String = Environment.GetFolderPath(System.Environment.SpecialFolder.Personal)
        strVideoPath = strVideoPath + "\\" + strFileName
        Dim nFPS As Integer = comboBox_FPS.SelectedIndex + 1
        Dim sbVideoPath As System.Text.StringBuilder = New System.Text.StringBuilder(strVideoPath)
        Dim nRet As Integer = 0
        uSelVideo = uSelVideo + 1
        If (m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE) Then
            nRet = PPL398_SaveDrawingVideo(DEVICE_TYPE_ID.PPL398_DEVICE, uSelVideo, nFPS, sbVideoPath)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPNature_DEVICE) Then
            nRet = PPNature_SaveDrawingVideo(DEVICE_TYPE_ID.PPNature_DEVICE, uSelVideo, nFPS, sbVideoPath)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE) Then
            nRet = PPL500_SaveDrawingVideo(DEVICE_TYPE_ID.PPL500_DEVICE, uSelVideo, nFPS, sbVideoPath)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL501F_DEVICE) Then
            nRet = PPL501F_SaveDrawingVideo(DEVICE_TYPE_ID.PPL501F_DEVICE, uSelVideo, nFPS, sbVideoPath)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPW300_DEVICE) Then
            nRet = PPW300_SaveDrawingVideo(DEVICE_TYPE_ID.PPW300_DEVICE, uSelVideo, nFPS, sbVideoPath)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL1000_DEVICE) Then
            nRet = PPL1000_SaveDrawingVideo(DEVICE_TYPE_ID.PPL1000_DEVICE, uSelVideo, nFPS, sbVideoPath)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPLC700_DEVICE) Then
            nRet = PPLC700_SaveDrawingVideo(DEVICE_TYPE_ID.PPLC700_DEVICE, uSelVideo, nFPS, sbVideoPath)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPE640_DEVICE) Then
            nRet = PPE640_SaveDrawingVideo(DEVICE_TYPE_ID.PPE640_DEVICE, uSelVideo, nFPS, sbVideoPath)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL401F_DEVICE) Then
            nRet = PPL401F_SaveDrawingVideo(DEVICE_TYPE_ID.PPL401F_DEVICE, uSelVideo, nFPS, sbVideoPath)
        End If

        Thread.Sleep(100)
        textL398Status.Text = strVideoPath + ", result = " + nRet.ToString()
    End Sub

    Private Sub comboBox_FPS_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles comboBox_FPS.SelectionChanged

    End Sub
    ''' <summary>
    ''' Removes every non-digit after each edit and moves the caret back by the number of characters
    ''' removed, so typing continues where it was. Example: with 12 in the box and the caret after
    ''' 2, typing x gives 12x with the caret at 3; the text becomes 12, one character was removed,
    ''' and the caret goes to 2. Assigning the filtered text raises TextChanged again, but that pass
    ''' finds only digits and leaves the text as it is.
    ''' </summary>
    Private Sub textClipX_TextChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.TextChangedEventArgs)
        Dim nPos As Integer = textClipX.SelectionStart
        Dim nLen As Integer = textClipX.Text.Length
        Dim reg As Regex = New Regex("[^0-9]+")
        textClipX.Text = reg.Replace(textClipX.Text, "")
        ' A caret at 0 stays at 0. Math.Max stops the position from going negative when more
        ' characters were removed than stood before the caret, such as when a paste at the start
        ' contained only letters.
        If (nPos = 0) Then
            textClipX.SelectionStart = 0
        Else
            textClipX.SelectionStart = Math.Max(0, nPos - (nLen - textClipX.Text.Length))
        End If

    End Sub

    ''' <summary>
    ''' Same digit filter and caret correction as textClipX_TextChanged, for the vertical margin
    ''' box.
    ''' </summary>
    Private Sub textClipY_TextChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.TextChangedEventArgs)
        Dim nPos As Integer = textClipY.SelectionStart
        Dim nLen As Integer = textClipY.Text.Length
        Dim reg As Regex = New Regex("[^0-9]+")
        textClipY.Text = reg.Replace(textClipY.Text, "")
        If (nPos = 0) Then
            textClipY.SelectionStart = 0
        Else
            textClipY.SelectionStart = Math.Max(0, nPos - (nLen - textClipY.Text.Length))
        End If
    End Sub

    ''' <summary>
    ''' Raises the UnInit click, so the active device, the L1000 window and the timer are released
    ''' before the window closes. Closing is never cancelled here.
    ''' </summary>
    Private Sub Window_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        L398UnInitBtn.RaiseEvent(New RoutedEventArgs(System.Windows.Controls.Primitives.ButtonBase.ClickEvent))
    End Sub

#Region "Private Method"
    ''' <summary>
    ''' Opens a PPL398 pad that draws into the main window over DrawRegion's full size. It then
    ''' registers the shared status and real-time delegates, starts the 50 ms display timer and
    ''' enables the L398 control set. On failure it only shows a warning, so the Init button stays
    ''' available for another try.
    ''' </summary>
    Private Sub InitialL398Device()
        Dim bInitial As Boolean = PPL398_InitialDevice(DEVICE_TYPE_ID.PPL398_DEVICE, m_hMainWnd, 0, 0, CInt(DrawRegion.Width), CInt(DrawRegion.Height))
        If (Not bInitial) Then
            System.Windows.MessageBox.Show(" No Device！", "IxroRio", MessageBoxButton.OK, MessageBoxImage.Warning)
            Return
        End If

        ' The delegates are created the first time any family is opened and reused afterwards, so
        ' the instances registered with the library stay the ones these fields keep alive.
        If (_StatusCallback Is Nothing) Then
            _StatusCallback = AddressOf TelraRixStatusNotify
        End If
        If (_RealDataCallback Is Nothing) Then
            _RealDataCallback = AddressOf RealTimeDataCallback
        End If
        PPL398_SignatureStatusCallback(m_deviceID, _StatusCallback)
        PPL398_RealTimeSignatureDataCallback(m_deviceID, _RealDataCallback)

        ' A new timer is created on every successful init. Init stays disabled until UnInit has
        ' stopped and dropped the previous one, so only one timer ticks at a time.
        m_dispatcherTimer = New System.Windows.Threading.DispatcherTimer()
        AddHandler m_dispatcherTimer.Tick, AddressOf dispatcherTimer_Tick
        m_dispatcherTimer.Interval = New TimeSpan(0, 0, 0, 0, 50)
        m_dispatcherTimer.Start()
        EnableL398Btn(True)
    End Sub

    ''' <summary>
    ''' Runs on the window's dispatcher every 50 ms, so RealTimeDataBlock changes at most 20 times a
    ''' second however often RealTimeDataCallback fires. The callback itself never touches a
    ''' control.
    ''' </summary>
    Sub dispatcherTimer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        If (m_strRealTimeData <> RealTimeDataBlock.Text) Then
            RealTimeDataBlock.Text = m_strRealTimeData
        End If
    End Sub

    ''' <summary>
    ''' Handles status codes from the device library. For W300 the value is a hotkey code: the clean
    ''' key clears the pad, and the other keys only report which key was pressed. For the other
    ''' families, 2 reports a captured fingerprint and returns, 1 saves the drawing and then clears
    ''' the pad, and any other value is treated as a cancel that clears the pad. The W300, save and
    ''' cancel paths all end by emptying the real-time text.
    ''' </summary>
    Private Sub TelraRixStatusNotify(ByVal nVal As Integer)
        If (m_deviceID = DEVICE_TYPE_ID.PPW300_DEVICE) Then
            Select Case nVal
                Case W300_HOTKEY.W300_CLEAN_KEY_CLICK
                    Me.textL398Status.Text = "Sign Canceled ! Clearing data, please wait..."
                    System.Windows.Forms.Application.DoEvents()
                    PPW300_Clear(m_deviceID)
                    Me.textL398Status.Text = "You may start signing again !"
                Case W300_HOTKEY.W300_EXTRA_KEY_CLICK
                    Me.textL398Status.Text = "Extra Key Clicked !"
                Case W300_HOTKEY.W300_LEFT_KEY_CLICK
                    Me.textL398Status.Text = "Left Key Clicked !"
                Case W300_HOTKEY.W300_MIDDLE_KEY_CLICK
                    Me.textL398Status.Text = "Middle Key Clicked !"
                Case W300_HOTKEY.W300_RIGHT_KEY_CLICK
                    Me.textL398Status.Text = "Right Key Clicked !"
            End Select
            m_strRealTimeData = ""
            Return
        End If
        'L1000
        If (nVal = 2) Then
            ' A fingerprint notice is copied into the L1000 window's status box when that window
            ' exists. Nothing is cleared on this path.
            Me.textL398Status.Text = "FingerPrint Image captured completed."
            If (m_L1000SignWnd IsNot Nothing) Then
                m_L1000SignWnd.m_tbStatus.Text = textL398Status.Text
            End If
            Return
        ElseIf nVal = 1 Then
            ' Value 1 saves the drawing in the format chosen in combL398Image before the pad is
            ' cleared below, so the saved file holds the signature just finished.
            SaveDrawingImage()
        Else
            textL398Status.Text = "Sign Canceled ! Clearing data, please wait..."
        End If
        ' Pumps pending window messages so the status text set above can appear before the clear
        ' call. PPNature, PPW300 and PPL1000 have no branch in the chain below: W300 returned
        ' earlier, and for L1000 a saved preview stays in DrawRegion.
        System.Windows.Forms.Application.DoEvents()
        If (m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE) Then
            PPL398_Clear(m_deviceID)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE) Then
            PPL500_Clear(m_deviceID)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL501F_DEVICE) Then
            PPL501F_Clear(m_deviceID)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPLC700_DEVICE) Then
            PPLC700_Clear(m_deviceID)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPE640_DEVICE) Then
            PPE640_Clear(m_deviceID)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL401F_DEVICE) Then
            PPL401F_Clear(m_deviceID)
        End If

        Me.textL398Status.Text = "You may start signing again !"
        m_strRealTimeData = ""

    End Sub

    ''' <summary>
    ''' Unpacks one real-time pen sample. wParam holds the raw X in its low 16 bits and the raw Y in
    ''' its high 16 bits; lParam holds the pressure low and the pen state high. X and Y are scaled
    ''' from 0-65535 to DrawRegion's size. Example: a raw X of 32768 in a 600-wide region gives
    ''' 32768 / 65535 * 600, about 300.005, which becomes 300. Pen state 1 is shown as pen-down and
    ''' anything else as pen-up.
    ''' </summary>
    Private Sub RealTimeDataCallback(ByVal wParam As UIntPtr, ByVal lParam As UIntPtr)
        Dim wRealTimeValue As UInteger = wParam.ToUInt32()
        Dim lRealTimeValue As UInteger = lParam.ToUInt32()

        Dim nPosX As Long = wRealTimeValue And 65535
        Dim nPosY As Long = (wRealTimeValue \ 65536) And 65535
        ' The division is floating-point, and And turns the scaled Double back into a whole number
        ' by rounding before masking it to 16 bits.
        nPosX = ((nPosX / 65535) * Me.DrawRegion.Width) And 65535
        nPosY = ((nPosY / 65535) * Me.DrawRegion.Height) And 65535
        Dim nPress As Long = lRealTimeValue And 65535
        Dim nPenState As Long = (lRealTimeValue \ 65536) And 65535
        If (nPenState = 1) Then
            m_strRealTimeData = "(" & nPosX & "," & nPosY & "," & nPress & ", pen-down)"
        Else
            m_strRealTimeData = "(" & nPosX & "," & nPosY & "," & nPress & ", pen-up)"
        End If
    End Sub

    ''' <summary>
    ''' Switches the full L398 control set, used for PPL398 and PPL500 at both Init and UnInit. The
    ''' image and colour lists are rebuilt on every call. The image order BMP, JPG, PNG, GIF, TIFF,
    ''' PDF, SVG is the order SaveDrawingImage uses for positions 0 to 6. This colour list puts
    ''' Black first, so position 0 starts the pad in black.
    ''' </summary>
    Private Sub EnableL398Btn(ByVal bEnable As Boolean)
        If (bEnable) Then
            L398InitBtn.IsEnabled = False
            L398UnInitBtn.IsEnabled = True
        Else
            L398InitBtn.IsEnabled = True
            L398UnInitBtn.IsEnabled = False
        End If
        comboBox_device.IsEnabled = Not bEnable
        ClearL398Btn.IsEnabled = bEnable
        SaveImageL398Btn.IsEnabled = bEnable
        ColorL398lab.IsEnabled = bEnable
        GetDevInfL398Btn.IsEnabled = bEnable
        textL398Status.IsEnabled = bEnable

        combL398Image.Items.Clear()
        combL398Image.Items.Add("BMP")
        combL398Image.Items.Add("JPG")
        combL398Image.Items.Add("PNG")
        combL398Image.Items.Add("GIF")
        combL398Image.Items.Add("TIFF")
        combL398Image.Items.Add("PDF")
        combL398Image.Items.Add("SVG")
        combL398Image.SelectedIndex = 0
        combL398Image.IsEnabled = bEnable

        combL398Color.Items.Clear()
        combL398Color.Items.Add("Black")
        combL398Color.Items.Add("Red")
        combL398Color.Items.Add("Green")
        combL398Color.Items.Add("Blue")
        combL398Color.Items.Add("Yellow")
        combL398Color.SelectedIndex = 0
        combL398Color.IsEnabled = bEnable

        labelWidth.IsEnabled = bEnable
        OpenLedL398Btn.IsEnabled = bEnable
        CloseLEDL398Btn.IsEnabled = bEnable
        ShowVerL398Btn.IsEnabled = bEnable
        PadIDL398Btn.IsEnabled = bEnable
        EncodeL398Btn.IsEnabled = bEnable
        StyleL398lab.IsEnabled = bEnable
        GetCertL398Btn.IsEnabled = bEnable
        ReadCertL398Btn.IsEnabled = bEnable
        PenIDL398Btn.IsEnabled = bEnable
        GetSizeL398Btn.IsEnabled = bEnable
        combL398Encode.IsEnabled = bEnable
        combL398Style.IsEnabled = bEnable
        combL398GetCert.IsEnabled = bEnable
        combL398ReadCert.IsEnabled = bEnable
        VersionL398Btn.IsEnabled = bEnable
        GetPointL398Btn.IsEnabled = bEnable
        DecodeL398Btn.IsEnabled = bEnable
        DelFileL398Btn.IsEnabled = bEnable
        SetClipL398Btn.IsEnabled = bEnable
        combL398GetPoint.IsEnabled = bEnable
        combL398DelFile.IsEnabled = bEnable
        combL398DevInfo.IsEnabled = bEnable
        textClipX.IsEnabled = bEnable
        textClipY.IsEnabled = bEnable
        AboutL398Btn.IsEnabled = bEnable
        ColorL398lab.IsEnabled = bEnable
        StyleL398lab.IsEnabled = bEnable
        InputL398lab.IsEnabled = bEnable
        RealTimeDataPanel.IsEnabled = bEnable
        ' The video controls always start disabled; EnableVideoBtn_Click enables them once capture
        ' is turned on. combWidth also stays disabled, though its selection is still set below.
        SaveVideoBtn.IsEnabled = False
        ComboVideo.IsEnabled = False
        comboBox_FPS.IsEnabled = False
        EnableVideoBtn.IsEnabled = bEnable
        comboBox_dpi.IsEnabled = bEnable
        combWidth.IsEnabled = False
        ' Only enabling resets the selections to their defaults, so after UnInit most combos keep
        ' their last positions until the next Init.
        If (bEnable) Then
            EnableVideoBtn.Content = "Enable"
            textClipX.Text = ""
            textClipY.Text = ""
            combL398DevInfo.SelectedIndex = 0
            combL398DelFile.SelectedIndex = 0
            combL398GetPoint.SelectedIndex = 0
            combL398ReadCert.SelectedIndex = 0
            combL398GetCert.SelectedIndex = 0
            combL398Style.SelectedIndex = 0
            combL398Encode.SelectedIndex = 0
            combL398Image.SelectedIndex = 0
            combWidth.SelectedIndex = 2
        End If
        textBoxfile.Text = ""
    End Sub

    ''' <summary>
    ''' Switches the reduced control set used by PPNature, PPW300, PPLC700 and PPE640. The LED,
    ''' certificate, version, pen-ID and file buttons are only ever disabled here. The pad-ID button
    ''' and the real-time panel follow bEnable only for the families tested below.
    ''' </summary>
    Private Sub EnableBtn(ByVal bEnable As Boolean)
        If (bEnable) Then
            L398InitBtn.IsEnabled = False
            L398UnInitBtn.IsEnabled = True
        Else
            L398InitBtn.IsEnabled = True
            L398UnInitBtn.IsEnabled = False
            OpenLedL398Btn.IsEnabled = False
            CloseLEDL398Btn.IsEnabled = False
            GetCertL398Btn.IsEnabled = False
            VersionL398Btn.IsEnabled = False
            ReadCertL398Btn.IsEnabled = False
            PadIDL398Btn.IsEnabled = False
            DelFileL398Btn.IsEnabled = False
            PenIDL398Btn.IsEnabled = False
            ShowVerL398Btn.IsEnabled = False
            combL398GetCert.IsEnabled = False
            combL398ReadCert.IsEnabled = False
            combL398DelFile.IsEnabled = False
        End If
        comboBox_device.IsEnabled = Not bEnable
        textL398Status.IsEnabled = bEnable
        SaveImageL398Btn.IsEnabled = bEnable
        GetSizeL398Btn.IsEnabled = bEnable
        GetPointL398Btn.IsEnabled = bEnable
        EncodeL398Btn.IsEnabled = bEnable
        DecodeL398Btn.IsEnabled = bEnable
        AboutL398Btn.IsEnabled = bEnable
        GetDevInfL398Btn.IsEnabled = bEnable
        SetClipL398Btn.IsEnabled = bEnable
        combL398Image.Items.Clear()
        combL398Image.Items.Add("BMP")
        combL398Image.Items.Add("JPG")
        combL398Image.Items.Add("PNG")
        combL398Image.Items.Add("GIF")
        combL398Image.Items.Add("TIFF")
        combL398Image.Items.Add("PDF")
        combL398Image.Items.Add("SVG")
        combL398Image.SelectedIndex = 0
        combL398Image.IsEnabled = bEnable
        ' This colour list has Black at position 3, which is why the enable branch below selects
        ' 3; each family thus starts drawing in black whatever its list order.
        combL398Color.Items.Clear()
        combL398Color.Items.Add("Red")
        combL398Color.Items.Add("Green")
        combL398Color.Items.Add("Blue")
        combL398Color.Items.Add("Black")
        combL398Color.Items.Add("White")
        combL398Color.IsEnabled = bEnable
        combL398Style.IsEnabled = bEnable
        combL398GetPoint.IsEnabled = bEnable
        combL398Encode.IsEnabled = bEnable
        combL398DevInfo.IsEnabled = bEnable
        ClearL398Btn.IsEnabled = bEnable
        textClipX.IsEnabled = bEnable
        textClipY.IsEnabled = bEnable
        ColorL398lab.IsEnabled = bEnable
        StyleL398lab.IsEnabled = bEnable
        labelWidth.IsEnabled = bEnable
        InputL398lab.IsEnabled = bEnable
        textBoxfile.Text = ""
        combWidth.IsEnabled = False
        SaveVideoBtn.IsEnabled = False
        ComboVideo.IsEnabled = False
        comboBox_FPS.IsEnabled = False
        EnableVideoBtn.IsEnabled = bEnable
        If (bEnable) Then
            EnableVideoBtn.Content = "Enable"
        End If

        ' Among these families, only LC700 and E640 have a pad-ID branch in PadIDL398Btn_Click, so
        ' the button is enabled just for them.
        If (m_deviceID = DEVICE_TYPE_ID.PPLC700_DEVICE Or m_deviceID = DEVICE_TYPE_ID.PPE640_DEVICE) Then
            PadIDL398Btn.IsEnabled = bEnable
        End If

        ' W300, LC700 and E640 register the real-time callback at init and PPNature does not, so
        ' PPNature leaves the panel as it was.
        If (m_deviceID = DEVICE_TYPE_ID.PPW300_DEVICE Or m_deviceID = DEVICE_TYPE_ID.PPLC700_DEVICE Or m_deviceID = DEVICE_TYPE_ID.PPE640_DEVICE) Then
            RealTimeDataPanel.IsEnabled = bEnable
        End If

        comboBox_dpi.IsEnabled = bEnable
        If (bEnable) Then
            textClipX.Text = ""
            textClipY.Text = ""
            combL398DevInfo.SelectedIndex = 0
            combL398Image.SelectedIndex = 0
            combL398Color.SelectedIndex = 3
            combL398Style.SelectedIndex = 0
            combL398GetPoint.SelectedIndex = 0
            combL398Encode.SelectedIndex = 0
            combWidth.SelectedIndex = 2
        End If
    End Sub

    ''' <summary>
    ''' Switches the L401F control set. It is the L398 set plus the fingerprint-feature and
    ''' send-text buttons. It does not touch the LED, show-version, certificate and slot-delete
    ''' buttons, whose handlers have no L401F branch.
    ''' </summary>
    Private Sub EnableL401FBtn(ByVal bEnable As Boolean)
        If (bEnable) Then
            L398InitBtn.IsEnabled = False
            L398UnInitBtn.IsEnabled = True
        Else
            L398InitBtn.IsEnabled = True
            L398UnInitBtn.IsEnabled = False
        End If
        comboBox_device.IsEnabled = Not bEnable
        ClearL398Btn.IsEnabled = bEnable
        SaveImageL398Btn.IsEnabled = bEnable
        ColorL398lab.IsEnabled = bEnable
        GetDevInfL398Btn.IsEnabled = bEnable
        textL398Status.IsEnabled = bEnable
        combL398Image.Items.Clear()
        combL398Image.Items.Add("BMP")
        combL398Image.Items.Add("JPG")
        combL398Image.Items.Add("PNG")
        combL398Image.Items.Add("GIF")
        combL398Image.Items.Add("TIFF")
        combL398Image.Items.Add("PDF")
        combL398Image.Items.Add("SVG")
        combL398Image.SelectedIndex = 0
        combL398Image.IsEnabled = bEnable
        combL398Color.Items.Clear()
        combL398Color.Items.Add("Red")
        combL398Color.Items.Add("Green")
        combL398Color.Items.Add("Blue")
        combL398Color.Items.Add("Black")
        combL398Color.Items.Add("White")
        labelWidth.IsEnabled = bEnable
        PadIDL398Btn.IsEnabled = bEnable
        EncodeL398Btn.IsEnabled = bEnable
        StyleL398lab.IsEnabled = bEnable
        PenIDL398Btn.IsEnabled = bEnable
        GetSizeL398Btn.IsEnabled = bEnable
        combL398Encode.IsEnabled = bEnable
        combL398Style.IsEnabled = bEnable

        VersionL398Btn.IsEnabled = bEnable
        GetPointL398Btn.IsEnabled = bEnable
        DecodeL398Btn.IsEnabled = bEnable
        SetClipL398Btn.IsEnabled = bEnable
        combL398GetPoint.IsEnabled = bEnable

        combL398DelFile.IsEnabled = bEnable
        combL398DevInfo.IsEnabled = bEnable

        textClipX.IsEnabled = bEnable
        textClipY.IsEnabled = bEnable
        AboutL398Btn.IsEnabled = bEnable
        ColorL398lab.IsEnabled = bEnable
        StyleL398lab.IsEnabled = bEnable

        InputL398lab.IsEnabled = bEnable
        RealTimeDataPanel.IsEnabled = bEnable
        SaveVideoBtn.IsEnabled = False
        ComboVideo.IsEnabled = False
        comboBox_FPS.IsEnabled = False
        EnableVideoBtn.IsEnabled = bEnable
        If (bEnable) Then
            EnableVideoBtn.Content = "Enable"
        End If
        comboBox_dpi.IsEnabled = bEnable
        combWidth.IsEnabled = False
        ' These two buttons are switched only by this helper, and their handlers call L401F
        ' functions directly.
        FPFeatureBtn.IsEnabled = bEnable
        btnSendTextToDevice.IsEnabled = bEnable
        If (bEnable) Then
            textClipX.Text = ""
            textClipY.Text = ""
            combL398DevInfo.SelectedIndex = 0
            combL398GetPoint.SelectedIndex = 0
            combL398Style.SelectedIndex = 0
            combL398Encode.SelectedIndex = 0
            combL398Color.SelectedIndex = 3
            combL398Image.SelectedIndex = 0
            combWidth.SelectedIndex = 2
        End If
        textBoxfile.Text = ""
    End Sub

    ''' <summary>
    ''' Switches the L501F control set: the L398 set without the LED and show-version buttons, whose
    ''' handlers have no L501F branch, and with the colour list that has Black at position 3.
    ''' </summary>
    Private Sub EnableL501FBtn(ByVal bEnable As Boolean)
        If (bEnable) Then
            L398InitBtn.IsEnabled = False
            L398UnInitBtn.IsEnabled = True
        Else
            L398InitBtn.IsEnabled = True
            L398UnInitBtn.IsEnabled = False
        End If
        comboBox_device.IsEnabled = Not bEnable
        ClearL398Btn.IsEnabled = bEnable
        SaveImageL398Btn.IsEnabled = bEnable
        ColorL398lab.IsEnabled = bEnable
        GetDevInfL398Btn.IsEnabled = bEnable
        textL398Status.IsEnabled = bEnable
        combL398Image.Items.Clear()
        combL398Image.Items.Add("BMP")
        combL398Image.Items.Add("JPG")
        combL398Image.Items.Add("PNG")
        combL398Image.Items.Add("GIF")
        combL398Image.Items.Add("TIFF")
        combL398Image.Items.Add("PDF")
        combL398Image.Items.Add("SVG")
        combL398Image.SelectedIndex = 0
        combL398Image.IsEnabled = bEnable
        combL398Color.Items.Clear()
        combL398Color.Items.Add("Red")
        combL398Color.Items.Add("Green")
        combL398Color.Items.Add("Blue")
        combL398Color.Items.Add("Black")
        combL398Color.Items.Add("White")
        labelWidth.IsEnabled = bEnable
        PadIDL398Btn.IsEnabled = bEnable
        EncodeL398Btn.IsEnabled = bEnable
        StyleL398lab.IsEnabled = bEnable
        GetCertL398Btn.IsEnabled = bEnable
        ReadCertL398Btn.IsEnabled = bEnable
        PenIDL398Btn.IsEnabled = bEnable
        GetSizeL398Btn.IsEnabled = bEnable
        combL398Encode.IsEnabled = bEnable
        combL398Style.IsEnabled = bEnable
        combL398GetCert.IsEnabled = bEnable
        combL398ReadCert.IsEnabled = bEnable
        VersionL398Btn.IsEnabled = bEnable
        GetPointL398Btn.IsEnabled = bEnable
        DecodeL398Btn.IsEnabled = bEnable
        DelFileL398Btn.IsEnabled = bEnable
        SetClipL398Btn.IsEnabled = bEnable
        combL398GetPoint.IsEnabled = bEnable
        combL398DelFile.IsEnabled = bEnable
        combL398DevInfo.IsEnabled = bEnable
        textClipX.IsEnabled = bEnable
        textClipY.IsEnabled = bEnable
        AboutL398Btn.IsEnabled = bEnable
        ColorL398lab.IsEnabled = bEnable
        StyleL398lab.IsEnabled = bEnable
        InputL398lab.IsEnabled = bEnable
        RealTimeDataPanel.IsEnabled = bEnable
        SaveVideoBtn.IsEnabled = False
        ComboVideo.IsEnabled = False
        comboBox_FPS.IsEnabled = False
        EnableVideoBtn.IsEnabled = bEnable
        If (bEnable) Then
            EnableVideoBtn.Content = "Enable"
        End If
        comboBox_dpi.IsEnabled = bEnable
        combWidth.IsEnabled = False
        If (bEnable) Then
            textClipX.Text = ""
            textClipY.Text = ""
            combL398DevInfo.SelectedIndex = 0
            combL398DelFile.SelectedIndex = 0
            combL398GetPoint.SelectedIndex = 0
            combL398ReadCert.SelectedIndex = 0
            combL398GetCert.SelectedIndex = 0
            combL398Style.SelectedIndex = 0
            combL398Encode.SelectedIndex = 0
            combL398Color.SelectedIndex = 3
            combL398Image.SelectedIndex = 0
            combWidth.SelectedIndex = 2
        End If
        textBoxfile.Text = ""
    End Sub

    ''' <summary>
    ''' Switches the L1000 control set, which is EnableBtn's shared part plus the pad-ID button. The
    ''' real-time panel is not touched, because L1000 initialisation registers no real-time
    ''' callback.
    ''' </summary>
    Private Sub EnableL1000Btn(ByVal bEnable As Boolean)
        If (bEnable) Then
            L398InitBtn.IsEnabled = False
            L398UnInitBtn.IsEnabled = True
        Else
            L398InitBtn.IsEnabled = True
            L398UnInitBtn.IsEnabled = False

        End If
        comboBox_device.IsEnabled = Not bEnable
        textL398Status.IsEnabled = bEnable
        SaveImageL398Btn.IsEnabled = bEnable
        GetSizeL398Btn.IsEnabled = bEnable
        GetPointL398Btn.IsEnabled = bEnable
        EncodeL398Btn.IsEnabled = bEnable
        DecodeL398Btn.IsEnabled = bEnable
        AboutL398Btn.IsEnabled = bEnable
        GetDevInfL398Btn.IsEnabled = bEnable
        SetClipL398Btn.IsEnabled = bEnable
        PadIDL398Btn.IsEnabled = bEnable
        combL398Image.Items.Clear()
        combL398Image.Items.Add("BMP")
        combL398Image.Items.Add("JPG")
        combL398Image.Items.Add("PNG")
        combL398Image.Items.Add("GIF")
        combL398Image.Items.Add("TIFF")
        combL398Image.Items.Add("PDF")
        combL398Image.Items.Add("SVG")
        combL398Image.SelectedIndex = 0
        combL398Image.IsEnabled = bEnable
        combL398Color.Items.Clear()
        combL398Color.Items.Add("Red")
        combL398Color.Items.Add("Green")
        combL398Color.Items.Add("Blue")
        combL398Color.Items.Add("Black")
        combL398Color.Items.Add("White")
        combL398Style.IsEnabled = bEnable
        combL398GetPoint.IsEnabled = bEnable
        combL398Encode.IsEnabled = bEnable
        combL398DevInfo.IsEnabled = bEnable
        ClearL398Btn.IsEnabled = bEnable
        textClipX.IsEnabled = bEnable
        textClipY.IsEnabled = bEnable
        ColorL398lab.IsEnabled = bEnable
        StyleL398lab.IsEnabled = bEnable
        labelWidth.IsEnabled = bEnable
        InputL398lab.IsEnabled = bEnable
        textBoxfile.Text = ""
        combWidth.IsEnabled = False
        SaveVideoBtn.IsEnabled = False
        ComboVideo.IsEnabled = False
        comboBox_FPS.IsEnabled = False
        EnableVideoBtn.IsEnabled = bEnable
        If (bEnable) Then
            EnableVideoBtn.Content = "Enable"
        End If
        comboBox_dpi.IsEnabled = bEnable
        If (bEnable) Then
            textClipX.Text = ""
            textClipY.Text = ""
            combL398DevInfo.SelectedIndex = 0
            combL398Image.SelectedIndex = 0
            combL398Color.SelectedIndex = 3
            combL398Style.SelectedIndex = 0
            combL398GetPoint.SelectedIndex = 0
            combL398Encode.SelectedIndex = 0
            combWidth.SelectedIndex = 2
        End If
    End Sub

    ''' <summary>
    ''' Opens a PPNature pad with only the main window handle, then gives it DrawRegion's size as
    ''' its canvas in a second call. No status or real-time callback and no display timer are set up
    ''' for this family.
    ''' </summary>
    Private Sub InitialNatureDevice()
        Dim nRet As IntPtr = PPNature_InitialDevice(DEVICE_TYPE_ID.PPNature_DEVICE, m_hMainWnd)
        ' The init call returns an IntPtr; ToInt32 reads it as a signed value, and any negative
        ' result counts as no device.
        If (nRet.ToInt32() < 0) Then
            System.Windows.MessageBox.Show(" No Device！", "CalreLor", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Return
        End If

        PPNature_SetCanvasSize(DEVICE_TYPE_ID.PPNature_DEVICE, 0, 0, CInt(DrawRegion.Width), CInt(DrawRegion.Height))
        EnableBtn(True)
    End Sub

    ''' <summary>
    ''' Same sequence as InitialL398Device for a PPL500 pad, which also uses the L398 control set.
    ''' </summary>
    Private Sub InitialL500Device()
        Dim bInitial As Boolean = PPL500_InitialDevice(DEVICE_TYPE_ID.PPL500_DEVICE, m_hMainWnd, 0, 0, CInt(DrawRegion.Width), CInt(DrawRegion.Height))
        If (Not bInitial) Then
            System.Windows.MessageBox.Show(" No Device！", "IxroRio", MessageBoxButton.OK, MessageBoxImage.Warning)
            Return
        End If

        If (_StatusCallback Is Nothing) Then
            _StatusCallback = AddressOf TelraRixStatusNotify
        End If
        If (_RealDataCallback Is Nothing) Then
            _RealDataCallback = AddressOf RealTimeDataCallback
        End If
        PPL500_SignatureStatusCallback(m_deviceID, _StatusCallback)
        PPL500_RealTimeSignatureDataCallback(m_deviceID, _RealDataCallback)

        m_dispatcherTimer = New System.Windows.Threading.DispatcherTimer()
        AddHandler m_dispatcherTimer.Tick, AddressOf dispatcherTimer_Tick
        m_dispatcherTimer.Interval = New TimeSpan(0, 0, 0, 0, 50)
        m_dispatcherTimer.Start()
        EnableL398Btn(True)
    End Sub

    ''' <summary>
    ''' Opens a PPL501F pad, then places a 135 by 150 fingerprint image box in the centre of
    ''' DrawRegion. Example: a 600 by 400 region gives nX = (600 - 135) &gt;&gt; 1 = 232 and nY =
    ''' (400 - 150) &gt;&gt; 1 = 125. If placing the box fails, the device is uninitialised again
    ''' before the error is shown, so the Init button remains usable.
    ''' </summary>
    Private Sub InitialL501FDevice()
        Dim bInitial As Boolean = PPL501F_InitialDevice(DEVICE_TYPE_ID.PPL501F_DEVICE, m_hMainWnd, 0, 0, CInt(DrawRegion.Width), CInt(DrawRegion.Height))
        If (Not bInitial) Then
            System.Windows.MessageBox.Show(" No Device！", "TalvoZa", MessageBoxButton.OK, MessageBoxImage.Warning)
            Return
        End If

        Dim nWidth As Integer = 135
        Dim nHeight As Integer = 150
        Dim nX As Integer = CInt(DrawRegion.Width - nWidth) >> 1
        Dim nY As Integer = CInt(DrawRegion.Height - nHeight) >> 1
        Dim nRet As Integer = PPL501F_SetDisplayedFPImageAt(DEVICE_TYPE_ID.PPL501F_DEVICE, m_hMainWnd, nX, nY, nWidth, nHeight)
        If (nRet <> 0) Then
            PPL501F_UnInitialDevice(DEVICE_TYPE_ID.PPL501F_DEVICE)
            Dim strInfo As String = "PPL501F_SetDisplayedFPImageAt(), error = " + nRet.ToString()
            System.Windows.MessageBox.Show(strInfo, "CalreLor", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Return
        End If

        If (_StatusCallback Is Nothing) Then
            _StatusCallback = AddressOf TelraRixStatusNotify
        End If
        If (_RealDataCallback Is Nothing) Then
            _RealDataCallback = AddressOf RealTimeDataCallback
        End If
        ' The callbacks are registered only after the fingerprint box was placed, so a failed init
        ' leaves nothing registered for this device.
        PPL501F_SignatureStatusCallback(m_deviceID, _StatusCallback)
        PPL501F_RealTimeSignatureDataCallback(m_deviceID, _RealDataCallback)
        m_deviceID = DEVICE_TYPE_ID.PPL501F_DEVICE

        m_dispatcherTimer = New System.Windows.Threading.DispatcherTimer()
        AddHandler m_dispatcherTimer.Tick, AddressOf dispatcherTimer_Tick
        m_dispatcherTimer.Interval = New TimeSpan(0, 0, 0, 0, 50)
        m_dispatcherTimer.Start()
        EnableL501FBtn(True)
    End Sub

    ''' <summary>
    ''' Same sequence as InitialL398Device for a PPW300 pad, ending with the EnableBtn control set.
    ''' Its status callback delivers hotkey codes, which TelraRixStatusNotify handles in their own
    ''' branch.
    ''' </summary>
    Private Sub InitialW300Device()
        Dim bInitial As Boolean = PPW300_InitialDevice(DEVICE_TYPE_ID.PPW300_DEVICE, m_hMainWnd, 0, 0, CInt(DrawRegion.Width), CInt(DrawRegion.Height))
        If (Not bInitial) Then
            System.Windows.MessageBox.Show(" No Device！", "TalvoZa", MessageBoxButton.OK, MessageBoxImage.Warning)
            Return
        End If

        If (_StatusCallback Is Nothing) Then
            _StatusCallback = AddressOf TelraRixStatusNotify
        End If
        If (_RealDataCallback Is Nothing) Then
            _RealDataCallback = AddressOf RealTimeDataCallback
        End If
        PPW300_SignatureStatusCallback(m_deviceID, _StatusCallback)
        PPW300_RealTimeSignatureDataCallback(m_deviceID, _RealDataCallback)
        m_deviceID = DEVICE_TYPE_ID.PPW300_DEVICE

        m_dispatcherTimer = New System.Windows.Threading.DispatcherTimer()
        AddHandler m_dispatcherTimer.Tick, AddressOf dispatcherTimer_Tick
        m_dispatcherTimer.Interval = New TimeSpan(0, 0, 0, 0, 50)
        m_dispatcherTimer.Start()
        EnableBtn(True)
    End Sub

    ''' <summary>
    ''' Opens an L1000 pad on its own monitor. First a signing window is created on a 1280x800
    ''' screen. The device then draws into that window at offset (50, 20) with a 1180 by 620 area,
    ''' and the fingerprint box is centred in that area. Each failure closes the window first, and
    ''' after a successful device init also uninitialises the device, so m_L1000SignWnd is Nothing
    ''' whenever init fails.
    ''' </summary>
    Private Sub InitialL1000Device()
        Dim bInitial As Boolean = CreateSignWndOnL1000Screen()
        Dim signAreaSize As Windows.Size = New Size(1180, 620)

        ' And evaluates both sides here. If no matching screen was found, the window is Nothing
        ' and the Else branch reports no device.
        If (bInitial And m_L1000SignWnd IsNot Nothing) Then
            bInitial = PPL1000_InitialDevice(DEVICE_TYPE_ID.PPL1000_DEVICE, m_hL1000SignWnd, 50, 20, CInt(signAreaSize.Width), CInt(signAreaSize.Height))
            If (Not bInitial) Then
                m_L1000SignWnd.Close()
                m_L1000SignWnd = Nothing
                System.Windows.MessageBox.Show(" No Device！", "CalreLor", MessageBoxButton.OK, MessageBoxImage.Warning)
                Return
            End If
        Else
            System.Windows.MessageBox.Show(" No Device！", "CalreLor", MessageBoxButton.OK, MessageBoxImage.Warning)
            Return
        End If
        Dim nWidth As Integer = 107
        Dim nHeight As Integer = 150
        ' Example: nX = (1180 - 107) >> 1 = 536 and nY = (620 - 150) >> 1 = 235, both measured
        ' inside the signing window.
        Dim nX As Integer = CInt(signAreaSize.Width - nWidth) >> 1
        Dim nY As Integer = CInt(signAreaSize.Height - nHeight) >> 1
        Dim nRet As Integer = PPL1000_SetDisplayedFPImageAt(DEVICE_TYPE_ID.PPL1000_DEVICE, m_hL1000SignWnd, nX, nY, nWidth, nHeight)
        ' A return of -14 is accepted: init goes on, and the status text below reports no
        ' fingerprint feature. Any other nonzero value undoes the whole init.
        If (nRet <> 0 AndAlso nRet <> -14) Then
            m_L1000SignWnd.Close()
            m_L1000SignWnd = Nothing
            PPL1000_UnInitialDevice(DEVICE_TYPE_ID.PPL1000_DEVICE)
            Dim strInfo As String = "PPL1000_SetDisplayedFPImageAt(), error = " + nRet.ToString()
            System.Windows.MessageBox.Show(strInfo, "CalreLor", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Return
        End If

        m_deviceID = DEVICE_TYPE_ID.PPL1000_DEVICE
        PPL1000_EnableMouse(m_deviceID, True)
        EnableL1000Btn(True)
        ' DrawRegion turns white because the L1000 drawing is shown in the signing window.
        ' SaveDrawingImage later places image previews here, and UnInit restores the saved brush.
        DrawRegion.Background = New SolidColorBrush(Colors.White)
        ' With -14, the status callback is never registered, so signature and fingerprint
        ' notifications do not reach TelraRixStatusNotify for this device.
        If (nRet = -14) Then
            textL398Status.Text = "No Finger Print Feature !"

        Else
            If (_StatusCallback Is Nothing) Then
                _StatusCallback = AddressOf TelraRixStatusNotify
            End If
            PPL1000_SignatureStatusCallback(m_deviceID, _StatusCallback)
            ' The capture threshold of 20 is set only when the fingerprint feature exists. No
            ' real-time callback or display timer is ever set up for L1000.
            Dim nThreshold As Integer = 20
            PPL1000_SetCaptureFPImageThresholdValue(m_deviceID, nThreshold)
        End If
    End Sub

    ''' <summary>
    ''' Same sequence as InitialL398Device for a PPLC700 pad, using the EnableBtn control set.
    ''' </summary>
    Private Sub InitialLC700Device()
        Dim bInitial As Boolean = PPLC700_InitialDevice(DEVICE_TYPE_ID.PPLC700_DEVICE, m_hMainWnd, 0, 0, CInt(DrawRegion.Width), CInt(DrawRegion.Height))
        If (Not bInitial) Then
            System.Windows.MessageBox.Show(" No Device！", "TalvoZa", MessageBoxButton.OK, MessageBoxImage.Warning)
            Return
        End If

        If (_StatusCallback Is Nothing) Then
            _StatusCallback = AddressOf TelraRixStatusNotify
        End If
        If (_RealDataCallback Is Nothing) Then
            _RealDataCallback = AddressOf RealTimeDataCallback
        End If
        PPLC700_SignatureStatusCallback(m_deviceID, _StatusCallback)

        PPLC700_RealTimeSignatureDataCallback(m_deviceID, _RealDataCallback)
        m_deviceID = DEVICE_TYPE_ID.PPLC700_DEVICE

        m_dispatcherTimer = New System.Windows.Threading.DispatcherTimer()
        AddHandler m_dispatcherTimer.Tick, AddressOf dispatcherTimer_Tick
        m_dispatcherTimer.Interval = New TimeSpan(0, 0, 0, 0, 50)
        m_dispatcherTimer.Start()
        EnableBtn(True)
    End Sub

    ''' <summary>
    ''' Same sequence as InitialL398Device for a PPE640 pad, using the EnableBtn control set.
    ''' </summary>
    Private Sub InitialE640Device()
        Dim bInitial As Boolean = PPE640_InitialDevice(DEVICE_TYPE_ID.PPE640_DEVICE, m_hMainWnd, 0, 0, CInt(DrawRegion.Width), CInt(DrawRegion.Height))
        If (Not bInitial) Then
            System.Windows.MessageBox.Show(" No Device！", "TalvoZa", MessageBoxButton.OK, MessageBoxImage.Warning)
            Return
        End If

        If (_StatusCallback Is Nothing) Then
            _StatusCallback = AddressOf TelraRixStatusNotify
        End If
        If (_RealDataCallback Is Nothing) Then
            _RealDataCallback = AddressOf RealTimeDataCallback
        End If
        PPE640_SignatureStatusCallback(m_deviceID, _StatusCallback)

        PPE640_RealTimeSignatureDataCallback(m_deviceID, _RealDataCallback)
        m_deviceID = DEVICE_TYPE_ID.PPE640_DEVICE

        m_dispatcherTimer = New System.Windows.Threading.DispatcherTimer()
        AddHandler m_dispatcherTimer.Tick, AddressOf dispatcherTimer_Tick
        m_dispatcherTimer.Interval = New TimeSpan(0, 0, 0, 0, 50)
        m_dispatcherTimer.Start()
        EnableBtn(True)
    End Sub

    ''' <summary>
    ''' Same sequence as InitialL501FDevice for a PPL401F pad. It places the same centred 135 by 150
    ''' fingerprint box, uninitialises the device when that fails, and ends with the L401F control
    ''' set.
    ''' </summary>
    Private Sub InitialL401FDevice()
        Dim bInitial As Boolean = PPL401F_InitialDevice(DEVICE_TYPE_ID.PPL401F_DEVICE, m_hMainWnd, 0, 0, CInt(DrawRegion.Width), CInt(DrawRegion.Height))
        If (Not bInitial) Then
            System.Windows.MessageBox.Show(" No Device！", "TalvoZa", MessageBoxButton.OK, MessageBoxImage.Warning)
            Return
        End If

        Dim nWidth As Integer = 135
        Dim nHeight As Integer = 150

        Dim nX As Integer = CInt(DrawRegion.Width - nWidth) >> 1
        Dim nY As Integer = CInt(DrawRegion.Height - nHeight) >> 1
        Dim nRet As Integer = PPL401F_SetDisplayedFPImageAt(DEVICE_TYPE_ID.PPL401F_DEVICE, m_hMainWnd, nX, nY, nWidth, nHeight)
        If (nRet <> 0) Then
            PPL401F_UnInitialDevice(DEVICE_TYPE_ID.PPL401F_DEVICE)
            Dim strInfo As String = "PPL401F_SetDisplayedFPImageAt(), error = " + nRet.ToString()
            System.Windows.MessageBox.Show(strInfo, "CalreLor", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Return
        End If

        If (_StatusCallback Is Nothing) Then
            _StatusCallback = AddressOf TelraRixStatusNotify
        End If
        If (_RealDataCallback Is Nothing) Then
            _RealDataCallback = AddressOf RealTimeDataCallback
        End If
        PPL401F_SignatureStatusCallback(m_deviceID, _StatusCallback)
        PPL401F_RealTimeSignatureDataCallback(m_deviceID, _RealDataCallback)
        m_deviceID = DEVICE_TYPE_ID.PPL401F_DEVICE

        m_dispatcherTimer = New System.Windows.Threading.DispatcherTimer()
        AddHandler m_dispatcherTimer.Tick, AddressOf dispatcherTimer_Tick
        m_dispatcherTimer.Interval = New TimeSpan(0, 0, 0, 0, 50)
        m_dispatcherTimer.Start()
        EnableL401FBtn(True)
    End Sub

    ''' <summary>
    ''' Looks for the first screen whose bounds are exactly L1000_SCREEN_WIDTH by
    ''' L1000_SCREEN_HEIGHT and opens an L1000SignWnd covering it. The window is shown before
    ''' WindowInteropHelper.Handle is read, because a WPF window gets its Win32 handle only once it
    ''' is shown. When no screen matches, the result is False and m_L1000SignWnd is left unassigned.
    ''' </summary>
    Private Function CreateSignWndOnL1000Screen() As Boolean
        Dim bCreated As Boolean = False
        Dim screens() As System.Windows.Forms.Screen = System.Windows.Forms.Screen.AllScreens
        Dim screen As System.Windows.Forms.Screen

        Dim i As Integer
        For i = 0 To screens.Length - 1
            screen = screens(i)
            If (screen.Bounds.Width = L1000_SCREEN_WIDTH And screen.Bounds.Height = L1000_SCREEN_HEIGHT) Then
                m_L1000SignWnd = New L1000SignWnd(Me)
                If (m_L1000SignWnd IsNot Nothing) Then
                    m_L1000SignWnd.Left = screen.Bounds.Left
                    m_L1000SignWnd.Top = screen.Bounds.Top
                    m_L1000SignWnd.Width = L1000_SCREEN_WIDTH
                    m_L1000SignWnd.Height = L1000_SCREEN_HEIGHT
                    m_L1000SignWnd.Show()
                    Dim wih As WindowInteropHelper = New WindowInteropHelper(m_L1000SignWnd)
                    m_hL1000SignWnd = wih.Handle
                    bCreated = True
                    Exit For
                End If
            End If
        Next
        Return bCreated
    End Function

    ''' <summary>
    ''' Turns video capture of the drawing on or off for the active family. EnableVideoBtn_Click is
    ''' the only caller.
    ''' </summary>
    Private Sub SaveDrawingVideoAction(ByVal bEnable As Boolean)
        If (m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE) Then
            PPL398_EnableSaveVideoData(DEVICE_TYPE_ID.PPL398_DEVICE, bEnable)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPNature_DEVICE) Then
            PPNature_EnableSaveVideoData(DEVICE_TYPE_ID.PPNature_DEVICE, bEnable)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE) Then
            PPL500_EnableSaveVideoData(DEVICE_TYPE_ID.PPL500_DEVICE, bEnable)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL501F_DEVICE) Then
            PPL501F_EnableSaveVideoData(DEVICE_TYPE_ID.PPL501F_DEVICE, bEnable)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPW300_DEVICE) Then
            PPW300_EnableSaveVideoData(DEVICE_TYPE_ID.PPW300_DEVICE, bEnable)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL1000_DEVICE) Then
            PPL1000_EnableSaveVideoData(DEVICE_TYPE_ID.PPL1000_DEVICE, bEnable)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPLC700_DEVICE) Then
            PPLC700_EnableSaveVideoData(DEVICE_TYPE_ID.PPLC700_DEVICE, bEnable)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPE640_DEVICE) Then
            PPE640_EnableSaveVideoData(DEVICE_TYPE_ID.PPE640_DEVICE, bEnable)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL401F_DEVICE) Then
            PPL401F_EnableSaveVideoData(DEVICE_TYPE_ID.PPL401F_DEVICE, bEnable)
        End If
    End Sub

    ''' <summary>
    ''' Encodes the captured PPL398 packets as Base64 in the format chosen in combL398Encode, sent
    ''' as position plus one. Any buffer left from an earlier encode is freed first. The new buffer
    ''' stays in strBuf, with a managed copy of its text in textBoxfile, until DecodeL398Data or the
    ''' next encode frees it.
    ''' </summary>
    Private Sub EncodeL398Data()
        Dim nFormat As Integer = Me.combL398Encode.SelectedIndex
        nFormat = nFormat + 1
        If (strBuf <> IntPtr.Zero) Then
            PPL398_PacketsBase64EncodeFree(m_deviceID, strBuf)
            strBuf = IntPtr.Zero
        End If
        strBuf = PPL398_PacketsBase64Encode(Me.m_deviceID, Convert.ToUInt32(nFormat))
        Me.textBoxfile.Text = Marshal.PtrToStringAnsi(strBuf)
    End Sub

    ''' <summary>
    ''' PPNature version of EncodeL398Data, with the same one-based format code and the same strBuf
    ''' hand-over to DecodeNatureData.
    ''' </summary>
    Private Sub EncodeNatureData()
        Dim nFormat As Integer = Me.combL398Encode.SelectedIndex
        nFormat = nFormat + 1
        If (strBuf <> IntPtr.Zero) Then
            PPNature_PacketsBase64EncodeFree(m_deviceID, strBuf)
            strBuf = IntPtr.Zero
        End If
        strBuf = PPNature_PacketsBase64Encode(Me.m_deviceID, Convert.ToUInt32(nFormat))
        Me.textBoxfile.Text = Marshal.PtrToStringAnsi(strBuf)
    End Sub

    ''' <summary>
    ''' PPL500 version of EncodeL398Data; the buffer is freed by DecodeL500Data or by the next
    ''' encode.
    ''' </summary>
    Private Sub EncodeL500Data()
        Dim nFormat As Integer = Me.combL398Encode.SelectedIndex
        nFormat = nFormat + 1
        If (strBuf <> IntPtr.Zero) Then
            PPL500_PacketsBase64EncodeFree(m_deviceID, strBuf)
            strBuf = IntPtr.Zero
        End If
        strBuf = PPL500_PacketsBase64Encode(Me.m_deviceID, Convert.ToUInt32(nFormat))
        Me.textBoxfile.Text = Marshal.PtrToStringAnsi(strBuf)
    End Sub

    ''' <summary>
    ''' PPL501F version of EncodeL398Data; the buffer is freed by DecodeL501FData or by the next
    ''' encode.
    ''' </summary>
    Private Sub EncodeL501FData()
        Dim nFormat As Integer = Me.combL398Encode.SelectedIndex
        nFormat = nFormat + 1
        If (strBuf <> IntPtr.Zero) Then
            PPL501F_PacketsBase64EncodeFree(m_deviceID, strBuf)
            strBuf = IntPtr.Zero
        End If
        strBuf = PPL501F_PacketsBase64Encode(Me.m_deviceID, Convert.ToUInt32(nFormat))
        Me.textBoxfile.Text = Marshal.PtrToStringAnsi(strBuf)
    End Sub

    ''' <summary>
    ''' PPW300 version of EncodeL398Data; the buffer is freed by DecodeW300Data or by the next
    ''' encode.
    ''' </summary>
    Private Sub EncodeW300Data()
        Dim nFormat As Integer = Me.combL398Encode.SelectedIndex
        nFormat = nFormat + 1
        If (strBuf <> IntPtr.Zero) Then
            PPW300_PacketsBase64EncodeFree(m_deviceID, strBuf)
            strBuf = IntPtr.Zero
        End If
        strBuf = PPW300_PacketsBase64Encode(Me.m_deviceID, Convert.ToUInt32(nFormat))
        Me.textBoxfile.Text = Marshal.PtrToStringAnsi(strBuf)
    End Sub

    ''' <summary>
    ''' PPL1000 version of EncodeL398Data; the buffer is freed by DecodeL1000Data or by the next
    ''' encode.
    ''' </summary>
    Private Sub EncodeL1000Data()
        Dim nFormat As Integer = Me.combL398Encode.SelectedIndex
        nFormat = nFormat + 1
        If (strBuf <> IntPtr.Zero) Then
            PPL1000_PacketsBase64EncodeFree(m_deviceID, strBuf)
            strBuf = IntPtr.Zero
        End If
        strBuf = PPL1000_PacketsBase64Encode(Me.m_deviceID, Convert.ToUInt32(nFormat))
        Me.textBoxfile.Text = Marshal.PtrToStringAnsi(strBuf)
    End Sub

    ''' <summary>
    ''' PPLC700 version of EncodeL398Data; the buffer is freed by DecodeLC700Data or by the next
    ''' encode.
    ''' </summary>
    Private Sub EncodeLC700Data()
        Dim nFormat As Integer = Me.combL398Encode.SelectedIndex
        nFormat = nFormat + 1
        If (strBuf <> IntPtr.Zero) Then
            PPLC700_PacketsBase64EncodeFree(m_deviceID, strBuf)
            strBuf = IntPtr.Zero
        End If
        strBuf = PPLC700_PacketsBase64Encode(Me.m_deviceID, Convert.ToUInt32(nFormat))
        Me.textBoxfile.Text = Marshal.PtrToStringAnsi(strBuf)
    End Sub

    ''' <summary>
    ''' PPE640 version of EncodeL398Data; the buffer is freed by DecodeE640Data or by the next
    ''' encode.
    ''' </summary>
    Private Sub EncodeE640Data()
        Dim nFormat As Integer = Me.combL398Encode.SelectedIndex
        nFormat = nFormat + 1
        If (strBuf <> IntPtr.Zero) Then
            PPE640_PacketsBase64EncodeFree(m_deviceID, strBuf)
            strBuf = IntPtr.Zero
        End If
        strBuf = PPE640_PacketsBase64Encode(Me.m_deviceID, Convert.ToUInt32(nFormat))
        Me.textBoxfile.Text = Marshal.PtrToStringAnsi(strBuf)
    End Sub

    ''' <summary>
    ''' PPL401F version of EncodeL398Data; the buffer is freed by DecodeL401FData or by the next
    ''' encode.
    ''' </summary>
    Private Sub EncodeL401FData()
        Dim nFormat As Integer = Me.combL398Encode.SelectedIndex
        nFormat = nFormat + 1
        If (strBuf <> IntPtr.Zero) Then
            PPL401F_PacketsBase64EncodeFree(m_deviceID, strBuf)
            strBuf = IntPtr.Zero
        End If
        strBuf = PPL401F_PacketsBase64Encode(Me.m_deviceID, Convert.ToUInt32(nFormat))
        Me.textBoxfile.Text = Marshal.PtrToStringAnsi(strBuf)
    End Sub

    ''' <summary>
    ''' Turns the encoded text back into an image file or into a list of points. Positions 0 to 4 of
    ''' combL398Encode pick BMP, JPG, PNG, GIF or TIFF and ask for a file name. Position 5 becomes
    ''' format 6, which skips the dialog and lists the decoded packets in textBoxfile. strBuf is
    ''' freed on every path that reaches the decode call, but a cancelled dialog returns with it
    ''' kept, so Decode can be tried again.
    ''' </summary>
    Private Sub DecodeL398Data()
        If (strBuf = IntPtr.Zero) Then
            Return
        End If
        If (textBoxfile.Text = "") Then
            Return
        End If
        Dim saveFileDialog As System.Windows.Forms.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Dim nFormat As Integer = Me.combL398Encode.SelectedIndex
        If (nFormat = 0) Then
            saveFileDialog.Filter = "BMP File|*.bmp"
        ElseIf (nFormat = 1) Then
            saveFileDialog.Filter = "JPG File|*.jpg"
        ElseIf (nFormat = 2) Then
            saveFileDialog.Filter = "PNG File|*.png"
        ElseIf (nFormat = 3) Then
            saveFileDialog.Filter = "GIF File|*.gif"
        ElseIf (nFormat = 4) Then
            saveFileDialog.Filter = "TIFF File|*.tiff"
        End If
        ' Format codes are one-based: position 2 (PNG) is sent as 3, and position 5 as 6, the
        ' packet-list format.
        nFormat = nFormat + 1
        If (nFormat <> 6) Then
            saveFileDialog.AddExtension = True
            saveFileDialog.FileName = "TelraRixDecodeImage"
            If (saveFileDialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK) Then
                Return
            End If
        End If
        ' For format 6 the dialog was never shown, so its FileName is passed as it stands.
        Dim sbFilePath As System.Text.StringBuilder = New System.Text.StringBuilder(saveFileDialog.FileName)
        Dim sbBase64String As System.Text.StringBuilder = New System.Text.StringBuilder(textBoxfile.Text)
        PPL398_Base64Decode(m_deviceID, Convert.ToUInt32(nFormat), sbBase64String, sbFilePath)
        If (nFormat <> 6) Then
            PPL398_PacketsBase64EncodeFree(m_deviceID, strBuf)
            strBuf = IntPtr.Zero
            Return
        End If

        ' For each decoded packet, field 1 is X, field 2 is Y and field 3 the stroke-end flag.
        ' Each packet becomes one line ending in CR LF, and the list replaces the Base64 text in
        ' textBoxfile.
        Dim nSize As Integer = PPL398_GetTotalDecodePacketsNumber(m_deviceID)
        Dim sbPacket As System.Text.StringBuilder = New System.Text.StringBuilder()
        For i As Integer = 0 To nSize - 1
            Dim nX As Integer = PPL398_GetDecodePacketsData(m_deviceID, i, 1)
            Dim nY As Integer = PPL398_GetDecodePacketsData(m_deviceID, i, 2)
            Dim bEnd As Integer = PPL398_GetDecodePacketsData(m_deviceID, i, 3)
            sbPacket.AppendFormat("index = {0}, X = {1}, Y = {2}, End = {3}{4}", i, nX, nY, bEnd, vbCrLf)
        Next
        textBoxfile.Text = sbPacket.ToString()
        PPL398_PacketsBase64EncodeFree(m_deviceID, strBuf)
        strBuf = IntPtr.Zero
    End Sub

    ''' <summary>
    ''' PPNature version of DecodeL398Data, with the same format numbering, the same skipped dialog
    ''' for format 6, and strBuf kept after a cancelled dialog.
    ''' </summary>
    Private Sub DecodeNatureData()
        If (strBuf = IntPtr.Zero) Then
            Return
        End If
        If (textBoxfile.Text = "") Then
            Return
        End If
        Dim saveFileDialog As System.Windows.Forms.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Dim nFormat As Integer = Me.combL398Encode.SelectedIndex
        If (nFormat = 0) Then
            saveFileDialog.Filter = "BMP File|*.bmp"
        ElseIf (nFormat = 1) Then
            saveFileDialog.Filter = "JPG File|*.jpg"
        ElseIf (nFormat = 2) Then
            saveFileDialog.Filter = "PNG File|*.png"
        ElseIf (nFormat = 3) Then
            saveFileDialog.Filter = "GIF File|*.gif"
        ElseIf (nFormat = 4) Then
            saveFileDialog.Filter = "TIFF File|*.tiff"
        End If
        nFormat = nFormat + 1
        If (nFormat <> 6) Then
            saveFileDialog.AddExtension = True
            saveFileDialog.FileName = "TelraRixDecodeImage"
            If (saveFileDialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK) Then
                Return
            End If
        End If
        Dim sbFilePath As System.Text.StringBuilder = New System.Text.StringBuilder(saveFileDialog.FileName)
        Dim sbBase64String As System.Text.StringBuilder = New System.Text.StringBuilder(textBoxfile.Text)
        PPNature_Base64Decode(m_deviceID, Convert.ToUInt32(nFormat), sbBase64String, sbFilePath)
        If (nFormat <> 6) Then
            PPNature_PacketsBase64EncodeFree(m_deviceID, strBuf)
            strBuf = IntPtr.Zero
            Return
        End If

        Dim nSize As Integer = PPNature_GetTotalDecodePacketsNumber(m_deviceID)
        Dim sbPacket As System.Text.StringBuilder = New System.Text.StringBuilder()
        For i As Integer = 0 To nSize - 1
            Dim nX As Integer = PPNature_GetDecodePacketsData(m_deviceID, i, 1)
            Dim nY As Integer = PPNature_GetDecodePacketsData(m_deviceID, i, 2)
            Dim bEnd As Integer = PPNature_GetDecodePacketsData(m_deviceID, i, 3)
            sbPacket.AppendFormat("index = {0}, X = {1}, Y = {2}, End = {3}{4}", i, nX, nY, bEnd, vbCrLf)
        Next
        textBoxfile.Text = sbPacket.ToString()
        PPNature_PacketsBase64EncodeFree(m_deviceID, strBuf)
        strBuf = IntPtr.Zero
    End Sub

    ''' <summary>
    ''' PPL500 version of DecodeL398Data; only a decode that actually runs frees strBuf.
    ''' </summary>
    Private Sub DecodeL500Data()
        If (strBuf = IntPtr.Zero) Then
            Return
        End If
        If (textBoxfile.Text = "") Then
            Return
        End If
        Dim saveFileDialog As System.Windows.Forms.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Dim nFormat As Integer = Me.combL398Encode.SelectedIndex
        If (nFormat = 0) Then
            saveFileDialog.Filter = "BMP File|*.bmp"
        ElseIf (nFormat = 1) Then
            saveFileDialog.Filter = "JPG File|*.jpg"
        ElseIf (nFormat = 2) Then
            saveFileDialog.Filter = "PNG File|*.png"
        ElseIf (nFormat = 3) Then
            saveFileDialog.Filter = "GIF File|*.gif"
        ElseIf (nFormat = 4) Then
            saveFileDialog.Filter = "TIFF File|*.tiff"
        End If
        nFormat = nFormat + 1
        If (nFormat <> 6) Then
            saveFileDialog.AddExtension = True
            saveFileDialog.FileName = "TelraRixDecodeImage"
            If (saveFileDialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK) Then
                Return
            End If
        End If
        Dim sbFilePath As System.Text.StringBuilder = New System.Text.StringBuilder(saveFileDialog.FileName)
        Dim sbBase64String As System.Text.StringBuilder = New System.Text.StringBuilder(textBoxfile.Text)
        PPL500_Base64Decode(m_deviceID, Convert.ToUInt32(nFormat), sbBase64String, sbFilePath)
        If (nFormat <> 6) Then
            PPL500_PacketsBase64EncodeFree(m_deviceID, strBuf)
            strBuf = IntPtr.Zero
            Return
        End If

        Dim nSize As Integer = PPL500_GetTotalDecodePacketsNumber(m_deviceID)
        Dim sbPacket As System.Text.StringBuilder = New System.Text.StringBuilder()
        For i As Integer = 0 To nSize - 1
            Dim nX As Integer = PPL500_GetDecodePacketsData(m_deviceID, i, 1)
            Dim nY As Integer = PPL500_GetDecodePacketsData(m_deviceID, i, 2)
            Dim bEnd As Integer = PPL500_GetDecodePacketsData(m_deviceID, i, 3)
            sbPacket.AppendFormat("index = {0}, X = {1}, Y = {2}, End = {3}{4}", i, nX, nY, bEnd, vbCrLf)
        Next
        textBoxfile.Text = sbPacket.ToString()
        PPL500_PacketsBase64EncodeFree(m_deviceID, strBuf)
        strBuf = IntPtr.Zero
    End Sub

    ''' <summary>
    ''' PPL501F version of DecodeL398Data; only a decode that actually runs frees strBuf.
    ''' </summary>
    Private Sub DecodeL501FData()
        If (strBuf = IntPtr.Zero) Then
            Return
        End If
        If (textBoxfile.Text = "") Then
            Return
        End If
        Dim saveFileDialog As System.Windows.Forms.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Dim nFormat As Integer = Me.combL398Encode.SelectedIndex
        If (nFormat = 0) Then
            saveFileDialog.Filter = "BMP File|*.bmp"
        ElseIf (nFormat = 1) Then
            saveFileDialog.Filter = "JPG File|*.jpg"
        ElseIf (nFormat = 2) Then
            saveFileDialog.Filter = "PNG File|*.png"
        ElseIf (nFormat = 3) Then
            saveFileDialog.Filter = "GIF File|*.gif"
        ElseIf (nFormat = 4) Then
            saveFileDialog.Filter = "TIFF File|*.tiff"
        End If
        nFormat = nFormat + 1
        If (nFormat <> 6) Then
            saveFileDialog.AddExtension = True
            saveFileDialog.FileName = "TelraRixDecodeImage"
            If (saveFileDialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK) Then
                Return
            End If
        End If
        Dim sbFilePath As System.Text.StringBuilder = New System.Text.StringBuilder(saveFileDialog.FileName)
        Dim sbBase64String As System.Text.StringBuilder = New System.Text.StringBuilder(textBoxfile.Text)
        PPL501F_Base64Decode(m_deviceID, Convert.ToUInt32(nFormat), sbBase64String, sbFilePath)
        If (nFormat <> 6) Then
            PPL501F_PacketsBase64EncodeFree(m_deviceID, strBuf)
            strBuf = IntPtr.Zero
            Return
        End If

        Dim nSize As Integer = PPL501F_GetTotalDecodePacketsNumber(m_deviceID)
        Dim sbPacket As System.Text.StringBuilder = New System.Text.StringBuilder()
        For i As Integer = 0 To nSize - 1
            Dim nX As Integer = PPL501F_GetDecodePacketsData(m_deviceID, i, 1)
            Dim nY As Integer = PPL501F_GetDecodePacketsData(m_deviceID, i, 2)
            Dim bEnd As Integer = PPL501F_GetDecodePacketsData(m_deviceID, i, 3)
            sbPacket.AppendFormat("index = {0}, X = {1}, Y = {2}, End = {3}{4}", i, nX, nY, bEnd, vbCrLf)
        Next
        textBoxfile.Text = sbPacket.ToString()
        PPL501F_PacketsBase64EncodeFree(m_deviceID, strBuf)
        strBuf = IntPtr.Zero
    End Sub

    ''' <summary>
    ''' PPW300 version of DecodeL398Data; only a decode that actually runs frees strBuf.
    ''' </summary>
    Private Sub DecodeW300Data()
        If (strBuf = IntPtr.Zero) Then
            Return
        End If
        If (textBoxfile.Text = "") Then
            Return
        End If
        Dim saveFileDialog As System.Windows.Forms.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Dim nFormat As Integer = Me.combL398Encode.SelectedIndex
        If (nFormat = 0) Then
            saveFileDialog.Filter = "BMP File|*.bmp"
        ElseIf (nFormat = 1) Then
            saveFileDialog.Filter = "JPG File|*.jpg"
        ElseIf (nFormat = 2) Then
            saveFileDialog.Filter = "PNG File|*.png"
        ElseIf (nFormat = 3) Then
            saveFileDialog.Filter = "GIF File|*.gif"
        ElseIf (nFormat = 4) Then
            saveFileDialog.Filter = "TIFF File|*.tiff"
        End If
        nFormat = nFormat + 1
        If (nFormat <> 6) Then
            saveFileDialog.AddExtension = True
            saveFileDialog.FileName = "TelraRixDecodeImage"
            If (saveFileDialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK) Then
                Return
            End If
        End If
        Dim sbFilePath As System.Text.StringBuilder = New System.Text.StringBuilder(saveFileDialog.FileName)
        Dim sbBase64String As System.Text.StringBuilder = New System.Text.StringBuilder(textBoxfile.Text)
        PPW300_Base64Decode(m_deviceID, Convert.ToUInt32(nFormat), sbBase64String, sbFilePath)
        If (nFormat <> 6) Then
            PPW300_PacketsBase64EncodeFree(m_deviceID, strBuf)
            strBuf = IntPtr.Zero
            Return
        End If

        Dim nSize As Integer = PPW300_GetTotalDecodePacketsNumber(m_deviceID)
        Dim sbPacket As System.Text.StringBuilder = New System.Text.StringBuilder()
        For i As Integer = 0 To nSize - 1
            Dim nX As Integer = PPW300_GetDecodePacketsData(m_deviceID, i, 1)
            Dim nY As Integer = PPW300_GetDecodePacketsData(m_deviceID, i, 2)
            Dim bEnd As Integer = PPW300_GetDecodePacketsData(m_deviceID, i, 3)
            sbPacket.AppendFormat("index = {0}, X = {1}, Y = {2}, End = {3}{4}", i, nX, nY, bEnd, vbCrLf)
        Next

        textBoxfile.Text = sbPacket.ToString()
        PPW300_PacketsBase64EncodeFree(m_deviceID, strBuf)
        strBuf = IntPtr.Zero
    End Sub

    ''' <summary>
    ''' PPL1000 version of DecodeL398Data; only a decode that actually runs frees strBuf.
    ''' </summary>
    Private Sub DecodeL1000Data()
        If (strBuf = IntPtr.Zero) Then
            Return
        End If
        If (textBoxfile.Text = "") Then
            Return
        End If
        Dim saveFileDialog As System.Windows.Forms.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Dim nFormat As Integer = Me.combL398Encode.SelectedIndex
        If (nFormat = 0) Then
            saveFileDialog.Filter = "BMP File|*.bmp"
        ElseIf (nFormat = 1) Then
            saveFileDialog.Filter = "JPG File|*.jpg"
        ElseIf (nFormat = 2) Then
            saveFileDialog.Filter = "PNG File|*.png"
        ElseIf (nFormat = 3) Then
            saveFileDialog.Filter = "GIF File|*.gif"
        ElseIf (nFormat = 4) Then
            saveFileDialog.Filter = "TIFF File|*.tiff"
        End If
        nFormat = nFormat + 1
        If (nFormat <> 6) Then
            saveFileDialog.AddExtension = True
            saveFileDialog.FileName = "TelraRixDecodeImage"
            If (saveFileDialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK) Then
                Return
            End If
        End If
        Dim sbFilePath As System.Text.StringBuilder = New System.Text.StringBuilder(saveFileDialog.FileName)
        Dim sbBase64String As System.Text.StringBuilder = New System.Text.StringBuilder(textBoxfile.Text)
        PPL1000_Base64Decode(m_deviceID, Convert.ToUInt32(nFormat), sbBase64String, sbFilePath)
        If (nFormat <> 6) Then
            PPL1000_PacketsBase64EncodeFree(m_deviceID, strBuf)
            strBuf = IntPtr.Zero
            Return
        End If

        Dim nSize As Integer = PPL1000_GetTotalDecodePacketsNumber(m_deviceID)
        Dim sbPacket As System.Text.StringBuilder = New System.Text.StringBuilder()
        For i As Integer = 0 To nSize - 1
            Dim nX As Integer = PPL1000_GetDecodePacketsData(m_deviceID, i, 1)
            Dim nY As Integer = PPL1000_GetDecodePacketsData(m_deviceID, i, 2)
            Dim bEnd As Integer = PPL1000_GetDecodePacketsData(m_deviceID, i, 3)
            sbPacket.AppendFormat("index = {0}, X = {1}, Y = {2}, End = {3}{4}", i, nX, nY, bEnd, vbCrLf)
        Next

        textBoxfile.Text = sbPacket.ToString()
        PPL1000_PacketsBase64EncodeFree(m_deviceID, strBuf)
        strBuf = IntPtr.Zero
    End Sub

    ''' <summary>
    ''' PPLC700 version of DecodeL398Data; only a decode that actually runs frees strBuf.
    ''' </summary>
    Private Sub DecodeLC700Data()
        If (strBuf = IntPtr.Zero) Then
            Return
        End If
        If (textBoxfile.Text = "") Then
            Return
        End If
        Dim saveFileDialog As System.Windows.Forms.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Dim nFormat As Integer = Me.combL398Encode.SelectedIndex
        If (nFormat = 0) Then
            saveFileDialog.Filter = "BMP File|*.bmp"
        ElseIf (nFormat = 1) Then
            saveFileDialog.Filter = "JPG File|*.jpg"
        ElseIf (nFormat = 2) Then
            saveFileDialog.Filter = "PNG File|*.png"
        ElseIf (nFormat = 3) Then
            saveFileDialog.Filter = "GIF File|*.gif"
        ElseIf (nFormat = 4) Then
            saveFileDialog.Filter = "TIFF File|*.tiff"
        End If
        nFormat = nFormat + 1
        If (nFormat <> 6) Then
            saveFileDialog.AddExtension = True
            saveFileDialog.FileName = "TelraRixDecodeImage"
            If (saveFileDialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK) Then
                Return
            End If
        End If
        Dim sbFilePath As System.Text.StringBuilder = New System.Text.StringBuilder(saveFileDialog.FileName)
        Dim sbBase64String As System.Text.StringBuilder = New System.Text.StringBuilder(textBoxfile.Text)
        PPLC700_Base64Decode(m_deviceID, Convert.ToUInt32(nFormat), sbBase64String, sbFilePath)
        If (nFormat <> 6) Then
            PPLC700_PacketsBase64EncodeFree(m_deviceID, strBuf)
            strBuf = IntPtr.Zero
            Return
        End If

        Dim nSize As Integer = PPLC700_GetTotalDecodePacketsNumber(m_deviceID)
        Dim sbPacket As System.Text.StringBuilder = New System.Text.StringBuilder()
        For i As Integer = 0 To nSize - 1
            Dim nX As Integer = PPLC700_GetDecodePacketsData(m_deviceID, i, 1)
            Dim nY As Integer = PPLC700_GetDecodePacketsData(m_deviceID, i, 2)
            Dim bEnd As Integer = PPLC700_GetDecodePacketsData(m_deviceID, i, 3)
            sbPacket.AppendFormat("index = {0}, X = {1}, Y = {2}, End = {3}{4}", i, nX, nY, bEnd, vbCrLf)
        Next

        textBoxfile.Text = sbPacket.ToString()
        PPLC700_PacketsBase64EncodeFree(m_deviceID, strBuf)
        strBuf = IntPtr.Zero
    End Sub
    ''' <summary>
    ''' PPE640 version of DecodeL398Data; only a decode that actually runs frees strBuf.
    ''' </summary>
    Private Sub DecodeE640Data()
        If (strBuf = IntPtr.Zero) Then
            Return
        End If
        If (textBoxfile.Text = "") Then
            Return
        End If
        Dim saveFileDialog As System.Windows.Forms.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Dim nFormat As Integer = Me.combL398Encode.SelectedIndex
        If (nFormat = 0) Then
            saveFileDialog.Filter = "BMP File|*.bmp"
        ElseIf (nFormat = 1) Then
            saveFileDialog.Filter = "JPG File|*.jpg"
        ElseIf (nFormat = 2) Then
            saveFileDialog.Filter = "PNG File|*.png"
        ElseIf (nFormat = 3) Then
            saveFileDialog.Filter = "GIF File|*.gif"
        ElseIf (nFormat = 4) Then
            saveFileDialog.Filter = "TIFF File|*.tiff"
        End If
        nFormat = nFormat + 1
        If (nFormat <> 6) Then
            saveFileDialog.AddExtension = True
            saveFileDialog.FileName = "TelraRixDecodeImage"
            If (saveFileDialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK) Then
                Return
            End If
        End If
        Dim sbFilePath As System.Text.StringBuilder = New System.Text.StringBuilder(saveFileDialog.FileName)
        Dim sbBase64String As System.Text.StringBuilder = New System.Text.StringBuilder(textBoxfile.Text)
        PPE640_Base64Decode(m_deviceID, Convert.ToUInt32(nFormat), sbBase64String, sbFilePath)
        If (nFormat <> 6) Then
            PPE640_PacketsBase64EncodeFree(m_deviceID, strBuf)
            strBuf = IntPtr.Zero
            Return
        End If

        Dim nSize As Integer = PPE640_GetTotalDecodePacketsNumber(m_deviceID)
        Dim sbPacket As System.Text.StringBuilder = New System.Text.StringBuilder()
        For i As Integer = 0 To nSize - 1
            Dim nX As Integer = PPE640_GetDecodePacketsData(m_deviceID, i, 1)
            Dim nY As Integer = PPE640_GetDecodePacketsData(m_deviceID, i, 2)
            Dim bEnd As Integer = PPE640_GetDecodePacketsData(m_deviceID, i, 3)
            sbPacket.AppendFormat("index = {0}, X = {1}, Y = {2}, End = {3}{4}", i, nX, nY, bEnd, vbCrLf)
        Next

        textBoxfile.Text = sbPacket.ToString()
        PPE640_PacketsBase64EncodeFree(m_deviceID, strBuf)
        strBuf = IntPtr.Zero
    End Sub

    ''' <summary>
    ''' PPL401F version of DecodeL398Data; only a decode that actually runs frees strBuf.
    ''' </summary>
    Private Sub DecodeL401FData()
        If (strBuf = IntPtr.Zero) Then
            Return
        End If
        If (textBoxfile.Text = "") Then
            Return
        End If
        Dim saveFileDialog As System.Windows.Forms.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Dim nFormat As Integer = Me.combL398Encode.SelectedIndex
        If (nFormat = 0) Then
            saveFileDialog.Filter = "BMP File|*.bmp"
        ElseIf (nFormat = 1) Then
            saveFileDialog.Filter = "JPG File|*.jpg"
        ElseIf (nFormat = 2) Then
            saveFileDialog.Filter = "PNG File|*.png"
        ElseIf (nFormat = 3) Then
            saveFileDialog.Filter = "GIF File|*.gif"
        ElseIf (nFormat = 4) Then
            saveFileDialog.Filter = "TIFF File|*.tiff"
        End If
        nFormat = nFormat + 1
        If (nFormat <> 6) Then
            saveFileDialog.AddExtension = True
            saveFileDialog.FileName = "TelraRixDecodeImage"
            If (saveFileDialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK) Then
                Return
            End If
        End If
        Dim sbFilePath As System.Text.StringBuilder = New System.Text.StringBuilder(saveFileDialog.FileName)
        Dim sbBase64String As System.Text.StringBuilder = New System.Text.StringBuilder(textBoxfile.Text)
        PPL401F_Base64Decode(m_deviceID, Convert.ToUInt32(nFormat), sbBase64String, sbFilePath)
        If (nFormat <> 6) Then
            PPL401F_PacketsBase64EncodeFree(m_deviceID, strBuf)
            strBuf = IntPtr.Zero
            Return
        End If

        Dim nSize As Integer = PPL401F_GetTotalDecodePacketsNumber(m_deviceID)
        Dim sbPacket As System.Text.StringBuilder = New System.Text.StringBuilder()
        For i As Integer = 0 To nSize - 1
            Dim nX As Integer = PPL401F_GetDecodePacketsData(m_deviceID, i, 1)
            Dim nY As Integer = PPL401F_GetDecodePacketsData(m_deviceID, i, 2)
            Dim bEnd As Integer = PPL401F_GetDecodePacketsData(m_deviceID, i, 3)
            sbPacket.AppendFormat("index = {0}, X = {1}, Y = {2}, End = {3}{4}", i, nX, nY, bEnd, vbCrLf)
        Next

        textBoxfile.Text = sbPacket.ToString()
        PPL401F_PacketsBase64EncodeFree(m_deviceID, strBuf)
        strBuf = IntPtr.Zero
    End Sub

    ''' <summary>
    ''' Shows one device property. The info code is the combL398DevInfo position plus one, matched
    ''' against the HW_GET_* constants; a code with no matching Case leaves the status as it was.
    ''' Numeric answers come back in an IntPtr out value, axis ranges in a tagPPAXIS and names in a
    ''' StringBuilder of MAX_PATH capacity.
    ''' </summary>
    Private Sub GetL398DeviceInfo()
        Dim nInfo As Integer = Me.combL398DevInfo.SelectedIndex + 1
        Select Case nInfo
            Case HW_GET_STATUS
                Dim pStatus As IntPtr
                PPL398_getDeviceInfo(DEVICE_TYPE_ID.PPL398_DEVICE, nInfo, pStatus)
                ' A status value of 0 is shown as a working connection, and any other value as
                ' failed.
                If (pStatus.ToInt32() = 0) Then
                    textL398Status.Text = "Device Connection : Successful"
                Else
                    textL398Status.Text = "Device Connection : Failed"
                End If
            Case HW_GET_AXIS_X
                Dim axisRange As tagPPAXIS
                PPL398_getDeviceInfoPPAXIS(DEVICE_TYPE_ID.PPL398_DEVICE, nInfo, axisRange)
                Dim sbInfo As System.Text.StringBuilder = New System.Text.StringBuilder()
                sbInfo.AppendFormat("Device X Range : {0} - {1}", axisRange.axMin, axisRange.axMax)
                textL398Status.Text = sbInfo.ToString()
            Case HW_GET_AXIS_Y
                Dim axisRange As tagPPAXIS
                PPL398_getDeviceInfoPPAXIS(DEVICE_TYPE_ID.PPL398_DEVICE, nInfo, axisRange)
                Dim sbInfo As System.Text.StringBuilder = New System.Text.StringBuilder()
                sbInfo.AppendFormat("Device Y Range : {0} - {1}", axisRange.axMin, axisRange.axMax)
                textL398Status.Text = sbInfo.ToString()
            Case HW_GET_PRESSURE
                Dim Pressure As IntPtr
                PPL398_getDeviceInfo(DEVICE_TYPE_ID.PPL398_DEVICE, nInfo, Pressure)
                Dim sbInfo As System.Text.StringBuilder = New System.Text.StringBuilder()
                ' The pressure range is shown from 0 up to the returned maximum.
                sbInfo.AppendFormat("Device Pressure Range : {0} - {1}", 0, Pressure.ToInt32())
                textL398Status.Text = sbInfo.ToString()
            Case HW_GET_VENDOR
                Dim sbDeviceVendor As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH)
                PPL398_getDeviceInfoString(DEVICE_TYPE_ID.PPL398_DEVICE, nInfo, sbDeviceVendor)
                textL398Status.Text = "Device Vendor: " + sbDeviceVendor.ToString()
            Case HW_GET_PRODUCT
                Dim sbDeviceName As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH)
                PPL398_getDeviceInfoString(DEVICE_TYPE_ID.PPL398_DEVICE, nInfo, sbDeviceName)
                textL398Status.Text = "Device Name: " + sbDeviceName.ToString()
            Case HW_GET_DRV_VER
                Dim pVersion As IntPtr
                PPL398_getDeviceInfo(DEVICE_TYPE_ID.PPL398_DEVICE, nInfo, pVersion)
                Dim Version As Integer = pVersion.ToInt32()
                Dim sbInfo As System.Text.StringBuilder = New System.Text.StringBuilder()
                ' The high 16 bits are printed first as the major number and the low 16 bits after
                ' the dot. / is floating-point division in VB, and And rounds the quotient to a
                ' whole number before masking. Example: 131075 / 65536 is about 2.00005, so major
                ' 2, and 131075 And 65535 = 3, so the text is 2.3.
                sbInfo.AppendFormat("{1}.{0}", Version And 65535, ((Version / 65536) And 65535))
                textL398Status.Text = sbInfo.ToString()
        End Select
    End Sub

    ''' <summary>
    ''' Same queries, status rule and version formatting as GetL398DeviceInfo, against the PPNature
    ''' calls.
    ''' </summary>
    Private Sub GetNatureDeviceInfo()
        Dim nInfo As Integer = Me.combL398DevInfo.SelectedIndex + 1
        Select Case nInfo
            Case HW_GET_STATUS
                Dim pStatus As IntPtr
                PPNature_getDeviceInfo(DEVICE_TYPE_ID.PPNature_DEVICE, nInfo, pStatus)
                If (pStatus.ToInt32() = 0) Then
                    textL398Status.Text = "Device Connection : Successful"
                Else
                    textL398Status.Text = "Device Connection : Failed"
                End If
            Case HW_GET_AXIS_X
                Dim axisRange As tagPPAXIS
                PPNature_getDeviceInfoPPAXIS(DEVICE_TYPE_ID.PPNature_DEVICE, nInfo, axisRange)
                Dim sbInfo As System.Text.StringBuilder = New System.Text.StringBuilder()
                sbInfo.AppendFormat("Device X Range : {0} - {1}", axisRange.axMin, axisRange.axMax)
                textL398Status.Text = sbInfo.ToString()
            Case HW_GET_AXIS_Y
                Dim axisRange As tagPPAXIS
                PPNature_getDeviceInfoPPAXIS(DEVICE_TYPE_ID.PPNature_DEVICE, nInfo, axisRange)
                Dim sbInfo As System.Text.StringBuilder = New System.Text.StringBuilder()
                sbInfo.AppendFormat("Device Y Range : {0} - {1}", axisRange.axMin, axisRange.axMax)
                textL398Status.Text = sbInfo.ToString()
            Case HW_GET_PRESSURE
                Dim Pressure As IntPtr
                PPNature_getDeviceInfo(DEVICE_TYPE_ID.PPNature_DEVICE, nInfo, Pressure)
                Dim sbInfo As System.Text.StringBuilder = New System.Text.StringBuilder()
                sbInfo.AppendFormat("Device Pressure Range : {0} - {1}", 0, Pressure.ToInt32())
                textL398Status.Text = sbInfo.ToString()
            Case HW_GET_VENDOR
                Dim sbDeviceVendor As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH)
                PPNature_getDeviceInfoString(DEVICE_TYPE_ID.PPNature_DEVICE, nInfo, sbDeviceVendor)
                textL398Status.Text = "Device Vendor: " + sbDeviceVendor.ToString()
            Case HW_GET_PRODUCT
                Dim sbDeviceName As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH)
                PPNature_getDeviceInfoString(DEVICE_TYPE_ID.PPNature_DEVICE, nInfo, sbDeviceName)
                textL398Status.Text = "Device Name: " + sbDeviceName.ToString()
            Case HW_GET_DRV_VER
                Dim pVersion As IntPtr
                PPNature_getDeviceInfo(DEVICE_TYPE_ID.PPNature_DEVICE, nInfo, pVersion)
                Dim Version As Integer = pVersion.ToInt32()
                Dim sbInfo As System.Text.StringBuilder = New System.Text.StringBuilder()
                sbInfo.AppendFormat("{1}.{0}", Version And 65535, ((Version / 65536) And 65535))
                textL398Status.Text = sbInfo.ToString()
        End Select
    End Sub

    ''' <summary>
    ''' Same queries, status rule and version formatting as GetL398DeviceInfo, against the PPL500
    ''' calls.
    ''' </summary>
    Private Sub GetL500DeviceInfo()
        Dim nInfo As Integer = Me.combL398DevInfo.SelectedIndex + 1
        Select Case nInfo
            Case HW_GET_STATUS
                Dim pStatus As IntPtr
                PPL500_getDeviceInfo(DEVICE_TYPE_ID.PPL500_DEVICE, nInfo, pStatus)
                If (pStatus.ToInt32() = 0) Then
                    textL398Status.Text = "Device Connection : Successful"
                Else
                    textL398Status.Text = "Device Connection : Failed"
                End If
            Case HW_GET_AXIS_X
                Dim axisRange As tagPPAXIS
                PPL500_getDeviceInfoPPAXIS(DEVICE_TYPE_ID.PPL500_DEVICE, nInfo, axisRange)
                Dim sbInfo As System.Text.StringBuilder = New System.Text.StringBuilder()
                sbInfo.AppendFormat("Device X Range : {0} - {1}", axisRange.axMin, axisRange.axMax)
                textL398Status.Text = sbInfo.ToString()
            Case HW_GET_AXIS_Y
                Dim axisRange As tagPPAXIS
                PPL500_getDeviceInfoPPAXIS(DEVICE_TYPE_ID.PPL500_DEVICE, nInfo, axisRange)
                Dim sbInfo As System.Text.StringBuilder = New System.Text.StringBuilder()
                sbInfo.AppendFormat("Device Y Range : {0} - {1}", axisRange.axMin, axisRange.axMax)
                textL398Status.Text = sbInfo.ToString()
            Case HW_GET_PRESSURE
                Dim Pressure As IntPtr
                PPL500_getDeviceInfo(DEVICE_TYPE_ID.PPL500_DEVICE, nInfo, Pressure)
                Dim sbInfo As System.Text.StringBuilder = New System.Text.StringBuilder()
                sbInfo.AppendFormat("Device Pressure Range : {0} - {1}", 0, Pressure.ToInt32())
                textL398Status.Text = sbInfo.ToString()
            Case HW_GET_VENDOR
                Dim sbDeviceVendor As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH)
                PPL500_getDeviceInfoString(DEVICE_TYPE_ID.PPL500_DEVICE, nInfo, sbDeviceVendor)
                textL398Status.Text = "Device Vendor: " + sbDeviceVendor.ToString()
            Case HW_GET_PRODUCT
                Dim sbDeviceName As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH)
                PPL500_getDeviceInfoString(DEVICE_TYPE_ID.PPL500_DEVICE, nInfo, sbDeviceName)
                textL398Status.Text = "Device Name: " + sbDeviceName.ToString()
            Case HW_GET_DRV_VER
                Dim pVersion As IntPtr
                PPL500_getDeviceInfo(DEVICE_TYPE_ID.PPL500_DEVICE, nInfo, pVersion)
                Dim Version As Integer = pVersion.ToInt32()
                Dim sbInfo As System.Text.StringBuilder = New System.Text.StringBuilder()
                sbInfo.AppendFormat("{1}.{0}", Version And 65535, ((Version / 65536) And 65535))
                textL398Status.Text = sbInfo.ToString()
        End Select
    End Sub

    ''' <summary>
    ''' Same queries, status rule and version formatting as GetL398DeviceInfo, against the PPL501F
    ''' calls.
    ''' </summary>
    Private Sub GetL501FDeviceInfo()
        Dim nInfo As Integer = Me.combL398DevInfo.SelectedIndex + 1
        Select Case nInfo
            Case HW_GET_STATUS
                Dim pStatus As IntPtr
                PPL501F_getDeviceInfo(DEVICE_TYPE_ID.PPL501F_DEVICE, nInfo, pStatus)
                If (pStatus.ToInt32() = 0) Then
                    textL398Status.Text = "Device Connection : Successful"
                Else
                    textL398Status.Text = "Device Connection : Failed"
                End If
            Case HW_GET_AXIS_X
                Dim axisRange As tagPPAXIS
                PPL501F_getDeviceInfoPPAXIS(DEVICE_TYPE_ID.PPL501F_DEVICE, nInfo, axisRange)
                Dim sbInfo As System.Text.StringBuilder = New System.Text.StringBuilder()
                sbInfo.AppendFormat("Device X Range : {0} - {1}", axisRange.axMin, axisRange.axMax)
                textL398Status.Text = sbInfo.ToString()
            Case HW_GET_AXIS_Y
                Dim axisRange As tagPPAXIS
                PPL501F_getDeviceInfoPPAXIS(DEVICE_TYPE_ID.PPL501F_DEVICE, nInfo, axisRange)
                Dim sbInfo As System.Text.StringBuilder = New System.Text.StringBuilder()
                sbInfo.AppendFormat("Device Y Range : {0} - {1}", axisRange.axMin, axisRange.axMax)
                textL398Status.Text = sbInfo.ToString()
            Case HW_GET_PRESSURE
                Dim Pressure As IntPtr
                PPL501F_getDeviceInfo(DEVICE_TYPE_ID.PPL501F_DEVICE, nInfo, Pressure)
                Dim sbInfo As System.Text.StringBuilder = New System.Text.StringBuilder()
                sbInfo.AppendFormat("Device Pressure Range : {0} - {1}", 0, Pressure.ToInt32())
                textL398Status.Text = sbInfo.ToString()
            Case HW_GET_VENDOR
                Dim sbDeviceVendor As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH)
                PPL501F_getDeviceInfoString(DEVICE_TYPE_ID.PPL501F_DEVICE, nInfo, sbDeviceVendor)
                textL398Status.Text = "Device Vendor: " + sbDeviceVendor.ToString()
            Case HW_GET_PRODUCT
                Dim sbDeviceName As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH)
                PPL501F_getDeviceInfoString(DEVICE_TYPE_ID.PPL501F_DEVICE, nInfo, sbDeviceName)
                textL398Status.Text = "Device Name: " + sbDeviceName.ToString()
            Case HW_GET_DRV_VER
                Dim pVersion As IntPtr
                PPL501F_getDeviceInfo(DEVICE_TYPE_ID.PPL501F_DEVICE, nInfo, pVersion)
                Dim Version As Integer = pVersion.ToInt32()
                Dim sbInfo As System.Text.StringBuilder = New System.Text.StringBuilder()
                sbInfo.AppendFormat("{1}.{0}", Version And 65535, ((Version / 65536) And 65535))
                textL398Status.Text = sbInfo.ToString()
        End Select
    End Sub

    ''' <summary>
    ''' Same queries, status rule and version formatting as GetL398DeviceInfo, against the PPW300
    ''' calls.
    ''' </summary>
    Private Sub GetW300DeviceInfo()
        Dim nInfo As Integer = Me.combL398DevInfo.SelectedIndex + 1
        Select Case nInfo
            Case HW_GET_STATUS
                Dim pStatus As IntPtr
                PPW300_getDeviceInfo(DEVICE_TYPE_ID.PPW300_DEVICE, nInfo, pStatus)
                If (pStatus.ToInt32() = 0) Then
                    textL398Status.Text = "Device Connection : Successful"
                Else
                    textL398Status.Text = "Device Connection : Failed"
                End If
            Case HW_GET_AXIS_X
                Dim axisRange As tagPPAXIS
                PPW300_getDeviceInfoPPAXIS(DEVICE_TYPE_ID.PPW300_DEVICE, nInfo, axisRange)
                Dim sbInfo As System.Text.StringBuilder = New System.Text.StringBuilder()
                sbInfo.AppendFormat("Device X Range : {0} - {1}", axisRange.axMin, axisRange.axMax)
                textL398Status.Text = sbInfo.ToString()
            Case HW_GET_AXIS_Y
                Dim axisRange As tagPPAXIS
                PPW300_getDeviceInfoPPAXIS(DEVICE_TYPE_ID.PPW300_DEVICE, nInfo, axisRange)
                Dim sbInfo As System.Text.StringBuilder = New System.Text.StringBuilder()
                sbInfo.AppendFormat("Device Y Range : {0} - {1}", axisRange.axMin, axisRange.axMax)
                textL398Status.Text = sbInfo.ToString()
            Case HW_GET_PRESSURE
                Dim Pressure As IntPtr
                PPW300_getDeviceInfo(DEVICE_TYPE_ID.PPW300_DEVICE, nInfo, Pressure)
                Dim sbInfo As System.Text.StringBuilder = New System.Text.StringBuilder()
                sbInfo.AppendFormat("Device Pressure Range : {0} - {1}", 0, Pressure.ToInt32())
                textL398Status.Text = sbInfo.ToString()
            Case HW_GET_VENDOR
                Dim sbDeviceVendor As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH)
                PPW300_getDeviceInfoString(DEVICE_TYPE_ID.PPW300_DEVICE, nInfo, sbDeviceVendor)
                textL398Status.Text = "Device Vendor: " + sbDeviceVendor.ToString()
            Case HW_GET_PRODUCT
                Dim sbDeviceName As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH)
                PPW300_getDeviceInfoString(DEVICE_TYPE_ID.PPW300_DEVICE, nInfo, sbDeviceName)
                textL398Status.Text = "Device Name: " + sbDeviceName.ToString()
            Case HW_GET_DRV_VER
                Dim pVersion As IntPtr
                PPW300_getDeviceInfo(DEVICE_TYPE_ID.PPW300_DEVICE, nInfo, pVersion)
                Dim Version As Integer = pVersion.ToInt32()
                Dim sbInfo As System.Text.StringBuilder = New System.Text.StringBuilder()
                sbInfo.AppendFormat("{1}.{0}", Version And 65535, ((Version / 65536) And 65535))
                textL398Status.Text = sbInfo.ToString()
        End Select
    End Sub

    ''' <summary>
    ''' Same queries, status rule and version formatting as GetL398DeviceInfo, against the PPL1000
    ''' calls.
    ''' </summary>
    Private Sub GetL1000DeviceInfo()
        Dim nInfo As Integer = Me.combL398DevInfo.SelectedIndex + 1
        Select Case nInfo
            Case HW_GET_STATUS
                Dim pStatus As IntPtr
                PPL1000_getDeviceInfo(DEVICE_TYPE_ID.PPL1000_DEVICE, nInfo, pStatus)
                If (pStatus.ToInt32() = 0) Then
                    textL398Status.Text = "Device Connection : Successful"
                Else
                    textL398Status.Text = "Device Connection : Failed"
                End If
            Case HW_GET_AXIS_X
                Dim axisRange As tagPPAXIS
                PPL1000_getDeviceInfoPPAXIS(DEVICE_TYPE_ID.PPL1000_DEVICE, nInfo, axisRange)
                Dim sbInfo As System.Text.StringBuilder = New System.Text.StringBuilder()
                sbInfo.AppendFormat("Device X Range : {0} - {1}", axisRange.axMin, axisRange.axMax)
                textL398Status.Text = sbInfo.ToString()
            Case HW_GET_AXIS_Y
                Dim axisRange As tagPPAXIS
                PPL1000_getDeviceInfoPPAXIS(DEVICE_TYPE_ID.PPL1000_DEVICE, nInfo, axisRange)
                Dim sbInfo As System.Text.StringBuilder = New System.Text.StringBuilder()
                sbInfo.AppendFormat("Device Y Range : {0} - {1}", axisRange.axMin, axisRange.axMax)
                textL398Status.Text = sbInfo.ToString()
            Case HW_GET_PRESSURE
                Dim Pressure As IntPtr
                PPL1000_getDeviceInfo(DEVICE_TYPE_ID.PPL1000_DEVICE, nInfo, Pressure)
                Dim sbInfo As System.Text.StringBuilder = New System.Text.StringBuilder()
                sbInfo.AppendFormat("Device Pressure Range : {0} - {1}", 0, Pressure.ToInt32())
                textL398Status.Text = sbInfo.ToString()
            Case HW_GET_VENDOR
                Dim sbDeviceVendor As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH)
                PPL1000_getDeviceInfoString(DEVICE_TYPE_ID.PPL1000_DEVICE, nInfo, sbDeviceVendor)
                textL398Status.Text = "Device Vendor: " + sbDeviceVendor.ToString()
            Case HW_GET_PRODUCT
                Dim sbDeviceName As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH)
                PPL1000_getDeviceInfoString(DEVICE_TYPE_ID.PPL1000_DEVICE, nInfo, sbDeviceName)
                textL398Status.Text = "Device Name: " + sbDeviceName.ToString()
            Case HW_GET_DRV_VER
                Dim pVersion As IntPtr
                PPL1000_getDeviceInfo(DEVICE_TYPE_ID.PPL1000_DEVICE, nInfo, pVersion)
                Dim Version As Integer = pVersion.ToInt32()
                Dim sbInfo As System.Text.StringBuilder = New System.Text.StringBuilder()
                sbInfo.AppendFormat("{1}.{0}", Version And 65535, ((Version / 65536) And 65535))
                textL398Status.Text = sbInfo.ToString()
        End Select
    End Sub

    ''' <summary>
    ''' Same queries, status rule and version formatting as GetL398DeviceInfo, against the PPLC700
    ''' calls.
    ''' </summary>
    Private Sub GetLC700DeviceInfo()
        Dim nInfo As Integer = Me.combL398DevInfo.SelectedIndex + 1
        Select Case nInfo
            Case HW_GET_STATUS
                Dim pStatus As IntPtr
                PPLC700_getDeviceInfo(DEVICE_TYPE_ID.PPLC700_DEVICE, nInfo, pStatus)
                If (pStatus.ToInt32() = 0) Then
                    textL398Status.Text = "Device Connection : Successful"
                Else
                    textL398Status.Text = "Device Connection : Failed"
                End If
            Case HW_GET_AXIS_X
                Dim axisRange As tagPPAXIS
                PPLC700_getDeviceInfoPPAXIS(DEVICE_TYPE_ID.PPLC700_DEVICE, nInfo, axisRange)
                Dim sbInfo As System.Text.StringBuilder = New System.Text.StringBuilder()
                sbInfo.AppendFormat("Device X Range : {0} - {1}", axisRange.axMin, axisRange.axMax)
                textL398Status.Text = sbInfo.ToString()
            Case HW_GET_AXIS_Y
                Dim axisRange As tagPPAXIS
                PPLC700_getDeviceInfoPPAXIS(DEVICE_TYPE_ID.PPLC700_DEVICE, nInfo, axisRange)
                Dim sbInfo As System.Text.StringBuilder = New System.Text.StringBuilder()
                sbInfo.AppendFormat("Device Y Range : {0} - {1}", axisRange.axMin, axisRange.axMax)
                textL398Status.Text = sbInfo.ToString()
            Case HW_GET_PRESSURE
                Dim Pressure As IntPtr
                PPLC700_getDeviceInfo(DEVICE_TYPE_ID.PPLC700_DEVICE, nInfo, Pressure)
                Dim sbInfo As System.Text.StringBuilder = New System.Text.StringBuilder()
                sbInfo.AppendFormat("Device Pressure Range : {0} - {1}", 0, Pressure.ToInt32())
                textL398Status.Text = sbInfo.ToString()
            Case HW_GET_VENDOR
                Dim sbDeviceVendor As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH)
                PPLC700_getDeviceInfoString(DEVICE_TYPE_ID.PPLC700_DEVICE, nInfo, sbDeviceVendor)
                textL398Status.Text = "Device Vendor: " + sbDeviceVendor.ToString()
            Case HW_GET_PRODUCT
                Dim sbDeviceName As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH)
                PPLC700_getDeviceInfoString(DEVICE_TYPE_ID.PPLC700_DEVICE, nInfo, sbDeviceName)
                textL398Status.Text = "Device Name: " + sbDeviceName.ToString()
            Case HW_GET_DRV_VER
                Dim pVersion As IntPtr
                PPLC700_getDeviceInfo(DEVICE_TYPE_ID.PPLC700_DEVICE, nInfo, pVersion)
                Dim Version As Integer = pVersion.ToInt32()
                Dim sbInfo As System.Text.StringBuilder = New System.Text.StringBuilder()
                sbInfo.AppendFormat("{1}.{0}", Version And 65535, ((Version / 65536) And 65535))
                textL398Status.Text = sbInfo.ToString()
        End Select
    End Sub
    ''' <summary>
    ''' Same queries, status rule and version formatting as GetL398DeviceInfo, against the PPE640
    ''' calls.
    ''' </summary>
    Private Sub GetE640DeviceInfo()
        Dim nInfo As Integer = Me.combL398DevInfo.SelectedIndex + 1
        Select Case nInfo
            Case HW_GET_STATUS
                Dim pStatus As IntPtr
                PPE640_getDeviceInfo(DEVICE_TYPE_ID.PPE640_DEVICE, nInfo, pStatus)
                If (pStatus.ToInt32() = 0) Then
                    textL398Status.Text = "Device Connection : Successful"
                Else
                    textL398Status.Text = "Device Connection : Failed"
                End If
            Case HW_GET_AXIS_X
                Dim axisRange As tagPPAXIS
                PPE640_getDeviceInfoPPAXIS(DEVICE_TYPE_ID.PPE640_DEVICE, nInfo, axisRange)
                Dim sbInfo As System.Text.StringBuilder = New System.Text.StringBuilder()
                sbInfo.AppendFormat("Device X Range : {0} - {1}", axisRange.axMin, axisRange.axMax)
                textL398Status.Text = sbInfo.ToString()
            Case HW_GET_AXIS_Y
                Dim axisRange As tagPPAXIS
                PPE640_getDeviceInfoPPAXIS(DEVICE_TYPE_ID.PPE640_DEVICE, nInfo, axisRange)
                Dim sbInfo As System.Text.StringBuilder = New System.Text.StringBuilder()
                sbInfo.AppendFormat("Device Y Range : {0} - {1}", axisRange.axMin, axisRange.axMax)
                textL398Status.Text = sbInfo.ToString()
            Case HW_GET_PRESSURE
                Dim Pressure As IntPtr
                PPE640_getDeviceInfo(DEVICE_TYPE_ID.PPE640_DEVICE, nInfo, Pressure)
                Dim sbInfo As System.Text.StringBuilder = New System.Text.StringBuilder()
                sbInfo.AppendFormat("Device Pressure Range : {0} - {1}", 0, Pressure.ToInt32())
                textL398Status.Text = sbInfo.ToString()
            Case HW_GET_VENDOR
                Dim sbDeviceVendor As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH)
                PPE640_getDeviceInfoString(DEVICE_TYPE_ID.PPE640_DEVICE, nInfo, sbDeviceVendor)
                textL398Status.Text = "Device Vendor: " + sbDeviceVendor.ToString()
            Case HW_GET_PRODUCT
                Dim sbDeviceName As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH)
                PPE640_getDeviceInfoString(DEVICE_TYPE_ID.PPE640_DEVICE, nInfo, sbDeviceName)
                textL398Status.Text = "Device Name: " + sbDeviceName.ToString()
            Case HW_GET_DRV_VER
                Dim pVersion As IntPtr
                PPE640_getDeviceInfo(DEVICE_TYPE_ID.PPE640_DEVICE, nInfo, pVersion)
                Dim Version As Integer = pVersion.ToInt32()
                Dim sbInfo As System.Text.StringBuilder = New System.Text.StringBuilder()
                sbInfo.AppendFormat("{1}.{0}", Version And 65535, ((Version / 65536) And 65535))
                textL398Status.Text = sbInfo.ToString()
        End Select
    End Sub
    ''' <summary>
    ''' Same queries, status rule and version formatting as GetL398DeviceInfo, against the PPL401F
    ''' calls.
    ''' </summary>
    Private Sub GetL401FDeviceInfo()
        Dim nInfo As Integer = Me.combL398DevInfo.SelectedIndex + 1
        Select Case nInfo
            Case HW_GET_STATUS
                Dim pStatus As IntPtr
                PPL401F_getDeviceInfo(DEVICE_TYPE_ID.PPL401F_DEVICE, nInfo, pStatus)
                If (pStatus.ToInt32() = 0) Then
                    textL398Status.Text = "Device Connection : Successful"
                Else
                    textL398Status.Text = "Device Connection : Failed"
                End If
            Case HW_GET_AXIS_X
                Dim axisRange As tagPPAXIS
                PPL401F_getDeviceInfoPPAXIS(DEVICE_TYPE_ID.PPL401F_DEVICE, nInfo, axisRange)
                Dim sbInfo As System.Text.StringBuilder = New System.Text.StringBuilder()
                sbInfo.AppendFormat("Device X Range : {0} - {1}", axisRange.axMin, axisRange.axMax)
                textL398Status.Text = sbInfo.ToString()
            Case HW_GET_AXIS_Y
                Dim axisRange As tagPPAXIS
                PPL401F_getDeviceInfoPPAXIS(DEVICE_TYPE_ID.PPL401F_DEVICE, nInfo, axisRange)
                Dim sbInfo As System.Text.StringBuilder = New System.Text.StringBuilder()
                sbInfo.AppendFormat("Device Y Range : {0} - {1}", axisRange.axMin, axisRange.axMax)
                textL398Status.Text = sbInfo.ToString()
            Case HW_GET_PRESSURE
                Dim Pressure As IntPtr
                PPL401F_getDeviceInfo(DEVICE_TYPE_ID.PPL401F_DEVICE, nInfo, Pressure)
                Dim sbInfo As System.Text.StringBuilder = New System.Text.StringBuilder()
                sbInfo.AppendFormat("Device Pressure Range : {0} - {1}", 0, Pressure.ToInt32())
                textL398Status.Text = sbInfo.ToString()
            Case HW_GET_VENDOR
                Dim sbDeviceVendor As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH)
                PPL401F_getDeviceInfoString(DEVICE_TYPE_ID.PPL401F_DEVICE, nInfo, sbDeviceVendor)
                textL398Status.Text = "Device Vendor: " + sbDeviceVendor.ToString()
            Case HW_GET_PRODUCT
                Dim sbDeviceName As System.Text.StringBuilder = New System.Text.StringBuilder(MAX_PATH)
                PPL401F_getDeviceInfoString(DEVICE_TYPE_ID.PPL401F_DEVICE, nInfo, sbDeviceName)
                textL398Status.Text = "Device Name: " + sbDeviceName.ToString()
            Case HW_GET_DRV_VER
                Dim pVersion As IntPtr
                PPL401F_getDeviceInfo(DEVICE_TYPE_ID.PPL401F_DEVICE, nInfo, pVersion)
                Dim Version As Integer = pVersion.ToInt32()
                Dim sbInfo As System.Text.StringBuilder = New System.Text.StringBuilder()
                sbInfo.AppendFormat("{1}.{0}", Version And 65535, ((Version / 65536) And 65535))
                textL398Status.Text = sbInfo.ToString()
        End Select
    End Sub

    ''' <summary>
    ''' Sends the combL398Style position as the pen style, without an offset, so the first entry is
    ''' style 0. combWidth is disabled afterwards, so the width combo stays locked whatever style is
    ''' chosen.
    ''' </summary>
    Private Sub SetL398PenStyle()

        Dim uPenStyle As UInteger = Me.combL398Style.SelectedIndex
        Dim nRet As Integer = PPL398_SetPenStyle(m_deviceID, uPenStyle)
        combWidth.IsEnabled = False
        textL398Status.Text = nRet.ToString()
    End Sub

    ''' <summary>
    ''' PPNature version of SetL398PenStyle: the position is sent as it stands, and combWidth stays
    ''' disabled.
    ''' </summary>
    Private Sub SetNaturePenStyle()
        Dim uPenStyle As UInteger = Me.combL398Style.SelectedIndex
        Dim nRet As Integer = PPNature_SetPenStyle(m_deviceID, uPenStyle)
        combWidth.IsEnabled = False
        textL398Status.Text = nRet.ToString()
    End Sub

    ''' <summary>
    ''' PPL500 version of SetL398PenStyle: the position is sent as it stands, and combWidth stays
    ''' disabled.
    ''' </summary>
    Private Sub SetL500PenStyle()
        Dim uPenStyle As UInteger = Me.combL398Style.SelectedIndex
        Dim nRet As Integer = PPL500_SetPenStyle(m_deviceID, uPenStyle)
        combWidth.IsEnabled = False
        textL398Status.Text = nRet.ToString()
    End Sub

    ''' <summary>
    ''' PPL501F version of SetL398PenStyle: the position is sent as it stands, and combWidth stays
    ''' disabled.
    ''' </summary>
    Private Sub SetL501FPenStyle()
        Dim uPenStyle As UInteger = Me.combL398Style.SelectedIndex
        Dim nRet As Integer = PPL501F_SetPenStyle(m_deviceID, uPenStyle)
        combWidth.IsEnabled = False
        textL398Status.Text = nRet.ToString()
    End Sub

    ''' <summary>
    ''' PPW300 version of SetL398PenStyle: the position is sent as it stands, and combWidth stays
    ''' disabled.
    ''' </summary>
    Private Sub SetW300PenStyle()
        Dim uPenStyle As UInteger = Me.combL398Style.SelectedIndex
        Dim nRet As Integer = PPW300_SetPenStyle(m_deviceID, uPenStyle)
        combWidth.IsEnabled = False
        textL398Status.Text = nRet.ToString()
    End Sub
    ''' <summary>
    ''' PPL1000 version of SetL398PenStyle: the position is sent as it stands, and combWidth stays
    ''' disabled.
    ''' </summary>
    Private Sub SetL1000PenStyle()
        Dim uPenStyle As UInteger = Me.combL398Style.SelectedIndex
        Dim nRet As Integer = PPL1000_SetPenStyle(m_deviceID, uPenStyle)
        combWidth.IsEnabled = False
        textL398Status.Text = nRet.ToString()
    End Sub

    ''' <summary>
    ''' PPLC700 version of SetL398PenStyle: the position is sent as it stands, and combWidth stays
    ''' disabled.
    ''' </summary>
    Private Sub SetLC700PenStyle()
        Dim uPenStyle As UInteger = Me.combL398Style.SelectedIndex
        Dim nRet As Integer = PPLC700_SetPenStyle(m_deviceID, uPenStyle)
        combWidth.IsEnabled = False
        textL398Status.Text = nRet.ToString()
    End Sub
    ''' <summary>
    ''' PPE640 version of SetL398PenStyle: the position is sent as it stands, and combWidth stays
    ''' disabled.
    ''' </summary>
    Private Sub SetE640PenStyle()
        Dim uPenStyle As UInteger = Me.combL398Style.SelectedIndex
        Dim nRet As Integer = PPE640_SetPenStyle(m_deviceID, uPenStyle)
        combWidth.IsEnabled = False
        textL398Status.Text = nRet.ToString()
    End Sub

    ''' <summary>
    ''' PPL401F version of SetL398PenStyle: the position is sent as it stands, and combWidth stays
    ''' disabled.
    ''' </summary>
    Private Sub SetL401FPenStyle()
        Dim uPenStyle As UInteger = Me.combL398Style.SelectedIndex
        Dim nRet As Integer = PPL401F_SetPenStyle(m_deviceID, uPenStyle)
        combWidth.IsEnabled = False
        textL398Status.Text = nRet.ToString()
    End Sub

    ''' <summary>
    ''' Sends the combWidth position plus one as the pen width, so position 2, the default chosen at
    ''' init, gives width 3.
    ''' </summary>
    Private Sub L398SetPenWidth()
        Dim uPenWidth As UInteger = Me.combWidth.SelectedIndex + 1
        Dim nRet As Integer = PPL398_SetPenWidth(m_deviceID, uPenWidth)
        Me.textL398Status.Text = nRet.ToString()
    End Sub

    ''' <summary>
    ''' PPNature version of L398SetPenWidth, with the same plus-one mapping.
    ''' </summary>
    Private Sub NatureSetPenWidth()
        Dim uPenWidth As UInteger = Me.combWidth.SelectedIndex + 1
        Dim nRet As Integer = PPNature_SetPenWidth(m_deviceID, uPenWidth)
        Me.textL398Status.Text = nRet.ToString()
    End Sub

    ''' <summary>
    ''' PPL500 version of L398SetPenWidth, with the same plus-one mapping.
    ''' </summary>
    Private Sub L500SetPenWidth()
        Dim uPenWidth As UInteger = Me.combWidth.SelectedIndex + 1
        Dim nRet As Integer = PPL500_SetPenWidth(m_deviceID, uPenWidth)
        Me.textL398Status.Text = nRet.ToString()
    End Sub

    ''' <summary>
    ''' PPL501F version of L398SetPenWidth, with the same plus-one mapping.
    ''' </summary>
    Private Sub L501FSetPenWidth()
        Dim uPenWidth As UInteger = Me.combWidth.SelectedIndex + 1
        Dim nRet As Integer = PPL501F_SetPenWidth(m_deviceID, uPenWidth)
        Me.textL398Status.Text = nRet.ToString()
    End Sub

    ''' <summary>
    ''' PPW300 version of L398SetPenWidth, with the same plus-one mapping.
    ''' </summary>
    Private Sub W300SetPenWidth()
        Dim uPenWidth As UInteger = Me.combWidth.SelectedIndex + 1
        Dim nRet As Integer = PPW300_SetPenWidth(m_deviceID, uPenWidth)
        Me.textL398Status.Text = nRet.ToString()
    End Sub
    ''' <summary>
    ''' PPL1000 version of L398SetPenWidth, with the same plus-one mapping.
    ''' </summary>
    Private Sub L1000SetPenWidth()
        Dim uPenWidth As UInteger = Me.combWidth.SelectedIndex + 1
        Dim nRet As Integer = PPL1000_SetPenWidth(m_deviceID, uPenWidth)
        Me.textL398Status.Text = nRet.ToString()
    End Sub
    ''' <summary>
    ''' PPLC700 version of L398SetPenWidth, with the same plus-one mapping.
    ''' </summary>
    Private Sub LC700SetPenWidth()
        Dim uPenWidth As UInteger = Me.combWidth.SelectedIndex + 1
        Dim nRet As Integer = PPLC700_SetPenWidth(m_deviceID, uPenWidth)
        Me.textL398Status.Text = nRet.ToString()
    End Sub
    ''' <summary>
    ''' PPE640 version of L398SetPenWidth, with the same plus-one mapping.
    ''' </summary>
    Private Sub E640SetPenWidth()
        Dim uPenWidth As UInteger = Me.combWidth.SelectedIndex + 1
        Dim nRet As Integer = PPE640_SetPenWidth(m_deviceID, uPenWidth)
        Me.textL398Status.Text = nRet.ToString()
    End Sub

    ''' <summary>
    ''' PPL401F version of L398SetPenWidth, with the same plus-one mapping.
    ''' </summary>
    Private Sub L401FSetPenWidth()
        Dim uPenWidth As UInteger = Me.combWidth.SelectedIndex + 1
        Dim nRet As Integer = PPL401F_SetPenWidth(m_deviceID, uPenWidth)
        Me.textL398Status.Text = nRet.ToString()
    End Sub

    ''' <summary>
    ''' Saves the current drawing to Documents under a yyyyMMddHHmmss name with the suffix of the
    ''' chosen combL398Image entry. Positions from 5 up are shifted by one before the common plus
    ''' one, so positions 0-4 become codes 1-5, PDF becomes 5 + 1 + 1 = 7 and SVG 8; code 6 is never
    ''' sent. The comboBox_dpi position, not its item text, is passed as the DPI argument.
    ''' </summary>
    Private Sub SaveDrawingImage()
        Dim uImageFormat As UInteger = Me.combL398Image.SelectedIndex
        Dim strSuffix As String = ".bmp"
        Select Case uImageFormat
            Case 0
                strSuffix = ".bmp"
            Case 1
                strSuffix = ".jpg"
            Case 2
                strSuffix = ".png"
            Case 3
                strSuffix = ".gif"
            Case 4
                strSuffix = ".tiff"
            Case 5
                strSuffix = ".pdf"
            Case 6
                strSuffix = ".svg"
        End Select
        If (5 <= uImageFormat) Then
            uImageFormat = uImageFormat + 1
        End If
        Dim strFileName As String = DateTime.Now.ToString("yyyyMMddHHmmss") + strSuffix
        Dim strFullPath As String = Environment.GetFolderPath(System.Environment.SpecialFolder.Personal)
        strFullPath = strFullPath + "\" + strFileName
        Dim sbImagePath As System.Text.StringBuilder = New System.Text.StringBuilder(strFullPath)

        Dim nDPI As Integer = comboBox_dpi.SelectedIndex
        Dim strDPI As String = comboBox_dpi.SelectedItem.ToString()
        Dim nRet As Integer = 0
        uImageFormat = uImageFormat + 1
        If (m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE) Then
            nRet = PPL398_SaveDrawingImage(DEVICE_TYPE_ID.PPL398_DEVICE, uImageFormat, sbImagePath, nDPI)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPNature_DEVICE) Then
            nRet = PPNature_SaveDrawingImage(DEVICE_TYPE_ID.PPNature_DEVICE, uImageFormat, sbImagePath, nDPI)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE) Then
            nRet = PPL500_SaveDrawingImage(DEVICE_TYPE_ID.PPL500_DEVICE, uImageFormat, sbImagePath, nDPI)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL501F_DEVICE) Then
            nRet = PPL501F_SaveDrawingImage(DEVICE_TYPE_ID.PPL501F_DEVICE, uImageFormat, sbImagePath, nDPI)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPW300_DEVICE) Then
            nRet = PPW300_SaveDrawingImage(DEVICE_TYPE_ID.PPW300_DEVICE, uImageFormat, sbImagePath, nDPI)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL1000_DEVICE) Then
            Dim previewPath As String = strFullPath
            ' WPF's BitmapImage cannot decode PDF or SVG. For those two formats a JPG (format
            ' 2) is first written next to the requested file, and the preview below loads that
            ' JPG. For every other format, previewPath is the requested file itself.
            If (uImageFormat = 7) Then
                previewPath = previewPath.Replace(".pdf", ".jpg")
                Dim sbPreviewPath As System.Text.StringBuilder = New System.Text.StringBuilder(previewPath)
                nRet = PPL1000_SaveDrawingImage(DEVICE_TYPE_ID.PPL1000_DEVICE, 2, sbPreviewPath, nDPI)
            ElseIf (uImageFormat = 8) Then
                previewPath = previewPath.Replace(".svg", ".jpg")
                Dim sbPreviewPath As System.Text.StringBuilder = New System.Text.StringBuilder(previewPath)
                nRet = PPL1000_SaveDrawingImage(DEVICE_TYPE_ID.PPL1000_DEVICE, 2, sbPreviewPath, nDPI)
            End If
            ' The requested format is always written as well. For PDF and SVG this is a second
            ' call after the JPG preview, and nRet keeps only this last result.
            nRet = PPL1000_SaveDrawingImage(DEVICE_TYPE_ID.PPL1000_DEVICE, uImageFormat, sbImagePath, nDPI)
            ' If the preview file was not written, the result is reported at once and DrawRegion
            ' keeps its background.
            If Not File.Exists(previewPath) Then
                textL398Status.Text = strFullPath + ", result = " + nRet.ToString()
                Return
            End If
            ' The preview is loaded from the absolute file path and scaled with Stretch.Uniform to
            ' fit DrawRegion without distortion. The next L1000 clear paints the region white
            ' again.
            Dim imageBrush As ImageBrush = New ImageBrush()
            imageBrush.ImageSource = New Windows.Media.Imaging.BitmapImage(New Uri(previewPath, UriKind.Absolute))
            imageBrush.Stretch = Stretch.Uniform
            Me.DrawRegion.Background = imageBrush
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPLC700_DEVICE) Then
            nRet = PPLC700_SaveDrawingImage(DEVICE_TYPE_ID.PPLC700_DEVICE, uImageFormat, sbImagePath, nDPI)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPE640_DEVICE) Then
            nRet = PPE640_SaveDrawingImage(DEVICE_TYPE_ID.PPE640_DEVICE, uImageFormat, sbImagePath, nDPI)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL401F_DEVICE) Then
            nRet = PPL401F_SaveDrawingImage(DEVICE_TYPE_ID.PPL401F_DEVICE, uImageFormat, sbImagePath, nDPI)
        End If
        Thread.Sleep(100)
        textL398Status.Text = strFullPath + ", result = " + nRet.ToString()
    End Sub

    ''' <summary>
    ''' Maps the selected colour name to full-intensity RGB parts and sends them to the active
    ''' family. Red, Green and Blue set one channel to 255, Yellow sets red and green, and White
    ''' sets all three; Black or any other name leaves all three at 0. Nothing is sent when no item
    ''' is selected.
    ''' </summary>
    Private Sub SetPenColor()
        Dim uRed As UInteger = 0
        Dim uGreen As UInteger = 0
        Dim uBlue As UInteger = 0
        If combL398Color.SelectedItem = Nothing Then
            Return
        End If
        ' The names compared below must match the entries the Enable*Btn helpers add to
        ' combL398Color.
        Dim strItem As String = combL398Color.SelectedItem.ToString()
        If (strItem.CompareTo("Red") = 0) Then
            uRed = 255
        ElseIf (strItem.CompareTo("Green") = 0) Then
            uGreen = 255
        ElseIf (strItem.CompareTo("Blue") = 0) Then
            uBlue = 255
        ElseIf (strItem.CompareTo("Yellow") = 0) Then
            uRed = 255
            uGreen = 255
        ElseIf (strItem.CompareTo("White") = 0) Then
            uRed = 255
            uGreen = 255
            uBlue = 255
        Else
            uRed = 0
            uGreen = 0
            uBlue = 0
        End If
        Dim nRet As Integer = 0
        If (m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE) Then
            nRet = PPL398_SetPenColor(m_deviceID, uRed, uGreen, uBlue)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPNature_DEVICE) Then
            nRet = PPNature_SetPenColor(m_deviceID, uRed, uGreen, uBlue)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE) Then
            nRet = PPL500_SetPenColor(m_deviceID, uRed, uGreen, uBlue)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL501F_DEVICE) Then
            nRet = PPL501F_SetPenColor(m_deviceID, uRed, uGreen, uBlue)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPW300_DEVICE) Then
            nRet = PPW300_SetPenColor(m_deviceID, uRed, uGreen, uBlue)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL1000_DEVICE) Then
            nRet = PPL1000_SetPenColor(m_deviceID, uRed, uGreen, uBlue)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPLC700_DEVICE) Then
            nRet = PPLC700_SetPenColor(m_deviceID, uRed, uGreen, uBlue)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPE640_DEVICE) Then
            nRet = PPE640_SetPenColor(m_deviceID, uRed, uGreen, uBlue)
        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL401F_DEVICE) Then
            nRet = PPL401F_SetPenColor(m_deviceID, uRed, uGreen, uBlue)
        End If
        textL398Status.Text = nRet.ToString()
    End Sub
#End Region

    ''' <summary>
    ''' Shows the L401F fingerprint feature data in a message box, or the text Empty Data ! when the
    ''' library returns no buffer.
    ''' </summary>
    Private Sub FPFeatureBtn_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles FPFeatureBtn.Click
        ' Only EnableL401FBtn enables this button, so m_deviceID is L401F here. The result is
        ' copied into a managed string and released. strBuf keeps the encoded data for Decode.
        Dim fpBuf As IntPtr = PPL401F_GetFPFeatureBase64Data(m_deviceID)
        Dim strMsg As String = Nothing
        If (fpBuf <> IntPtr.Zero) Then
            strMsg = Marshal.PtrToStringAnsi(fpBuf)
            PPL401F_FreeFPFeatureBase64Data(m_deviceID, fpBuf)

        Else
            strMsg = "Empty Data !"
        End If
        System.Windows.MessageBox.Show(strMsg, "FingerPrint Feature Base64 Data", MessageBoxButton.OK, MessageBoxImage.Information)
    End Sub

    ''' <summary>
    ''' Opens the send-text dialog owned by this window, prefilled with the lines last sent. Only a
    ''' True dialog result with at least one line clears the pad and sends the lines. Cancel or an
    ''' empty list leaves the device and m_displayTextListOnDevice unchanged.
    ''' </summary>
    Private Sub btnSendTextToDevice_Click(sender As Object, e As RoutedEventArgs) Handles btnSendTextToDevice.Click
        Dim dlgSendTextToDevice As New SendTextToDevice()
        dlgSendTextToDevice.Owner = Me
        dlgSendTextToDevice.UpdateDisplayTextList(m_displayTextListOnDevice)
        Dim res As System.Nullable(Of Boolean) = dlgSendTextToDevice.ShowDialog()
        If (res.HasValue AndAlso res.Value = True) Then
            Dim displayTextList As DisplayStringList = dlgSendTextToDevice.GetDisplayTextList()
            If (displayTextList.ActualLength > 0) Then
                ' Whatever the pad shows is cleared before the new text is sent, and the sent list
                ' is stored so the next opening of the dialog starts from it.
                PPL401F_Clear(m_deviceID)
                PPL401F_SendTextToDevice(m_deviceID, displayTextList, 255, 0, 0)
                Me.m_displayTextListOnDevice = displayTextList
            End If
        End If
    End Sub

End Class
