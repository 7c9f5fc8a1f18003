' Main window for driving signature pad devices through the native ImportDll calls. The Init and
' Uninit buttons both branch on m_deviceID, so one pair of buttons covers every supported model.
' The Load handler records the drawing panel's original background colour before any device
' changes it. Initialising an L398 binds the native device to the panel's window handle, registers
' status and real-time data callbacks, and starts Timer1 at 50 ms. Uninit releases the selected
' model, disables its buttons, clears the status and real-time text boxes, and stops the timer.
Partial Public Class MainWnd
	Inherits Form

	Private WithEvents panelDrawArea As System.Windows.Forms.Panel
	Private WithEvents groupBox3 As System.Windows.Forms.GroupBox
	Private WithEvents textBoxfile As System.Windows.Forms.RichTextBox
	Private WithEvents groupBox2 As System.Windows.Forms.GroupBox
	Private WithEvents EnableVideoBtn As System.Windows.Forms.Button
	Private WithEvents FPSCB As System.Windows.Forms.ComboBox
	Private WithEvents VideoFormatCB As System.Windows.Forms.ComboBox
	Private WithEvents SaveVideoBtn As System.Windows.Forms.Button
	Private WithEvents RealTimeDataTextblock As System.Windows.Forms.TextBox
	Private WithEvents RealTimeDataLabel As System.Windows.Forms.Label
	Private WithEvents comboBox_dpi As System.Windows.Forms.ComboBox
	Private WithEvents comboBox_Device As System.Windows.Forms.ComboBox
	Private WithEvents label_device As System.Windows.Forms.Label
	Private WithEvents ReadCertL398Btn As System.Windows.Forms.Button
	Private WithEvents GetPointL398Btn As System.Windows.Forms.Button
	Private WithEvents combWidth As System.Windows.Forms.ComboBox
	Private WithEvents combL398GetPoint As System.Windows.Forms.ComboBox
	Private WithEvents GetCertL398Btn As System.Windows.Forms.Button
	Private WithEvents combL398ReadCert As System.Windows.Forms.ComboBox
	Private WithEvents labelWidth As System.Windows.Forms.Label
	Private WithEvents combL398GetCert As System.Windows.Forms.ComboBox
	Private WithEvents combL398DelFile As System.Windows.Forms.ComboBox
	Private WithEvents DelFileL398Btn As System.Windows.Forms.Button
	Private WithEvents ShowVerL398Btn As System.Windows.Forms.Button
	Private WithEvents VersionL398Btn As System.Windows.Forms.Button
	Private WithEvents PenIDL398Btn As System.Windows.Forms.Button
	Private WithEvents PadIDL398Btn As System.Windows.Forms.Button
	Private WithEvents CloseLEDL398Btn As System.Windows.Forms.Button
	Private WithEvents OpenLedL398Btn As System.Windows.Forms.Button
	Private WithEvents ClearL398Btn As System.Windows.Forms.Button
	Private WithEvents textClipY As System.Windows.Forms.TextBox
	Private WithEvents L398UnInitBtn As System.Windows.Forms.Button
	Private WithEvents combL398Style As System.Windows.Forms.ComboBox
	Private WithEvents StyleL398lab As System.Windows.Forms.Label
	Private WithEvents textClipX As System.Windows.Forms.TextBox
	Private WithEvents L398InitBtn As System.Windows.Forms.Button
	Private WithEvents InputL398lab As System.Windows.Forms.Label
	Private WithEvents AboutL398Btn As System.Windows.Forms.Button
	Private WithEvents combL398DevInfo As System.Windows.Forms.ComboBox
	Private WithEvents combL398Encode As System.Windows.Forms.ComboBox
	Private WithEvents GetDevInfL398Btn As System.Windows.Forms.Button
	Private WithEvents SetClipL398Btn As System.Windows.Forms.Button
	Private WithEvents DecodeL398Btn As System.Windows.Forms.Button
	Private WithEvents EncodeL398Btn As System.Windows.Forms.Button
	Private WithEvents combL398Color As System.Windows.Forms.ComboBox
	Private WithEvents combL398Image As System.Windows.Forms.ComboBox
	Private WithEvents textL398Status As System.Windows.Forms.TextBox
	Private WithEvents ColorL398lab As System.Windows.Forms.Label
	Private WithEvents GetSizeL398Btn As System.Windows.Forms.Button
	Private WithEvents SaveImageL398Btn As System.Windows.Forms.Button
	Private WithEvents FPFeatureBtn As System.Windows.Forms.Button
	Private WithEvents SendTextToDeviceBtn As System.Windows.Forms.Button

	''' <summary>
	''' Picks which model the Init and Uninit buttons act on; it starts as L398, so clicking Init at
	''' once initialises an L398.
	''' </summary>
	Private m_deviceID As ImportDll.DEVICE_TYPE_ID = ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE
	''' <summary>
	''' Set to True after every Init click, even when the device call inside fails and returns
	''' early, and set to False after every Uninit click.
	''' </summary>
	Private m_bEnableSaveVideo As Boolean = True
	Private m_bShow As Boolean = False
	Private strBuf As IntPtr = IntPtr.Zero
	Private MAX_PATH As Integer = 260

	Private L1000_SCREEN_WIDTH As Integer = 1280
	Private L1000_SCREEN_HEIGHT As Integer = 800

	Private m_strRealTimeData As String = String.Empty
	Private m_displayTextListOnDevice As ImportDll.DisplayStringList = ImportDll.DisplayStringList.Create()

	''' <summary>
	''' Disabling minimise and maximise keeps the window at its designed size, so the drawing
	''' panel's client size stays as laid out.
	''' </summary>
	Public Sub New()
		InitializeComponent()

		Me.MinimizeBox = False
		Me.MaximizeBox = False

		' Starts with the first device entry selected; in WinForms, changing SelectedIndex raises
		' SelectedIndexChanged when the index actually changes.
		Me.comboBox_Device.SelectedIndex = 0
	End Sub


	''' <summary>
	''' An m_deviceID matching none of the nine branches initialises nothing, but the save-video
	''' flag below is still set.
	''' </summary>
	Private Sub L398InitBtn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles L398InitBtn.Click
		If m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE Then
			Me.InitialL398Device()
		ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE Then
			Me.InitialNatureDevice()
		ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE Then
			Me.InitialL500Device()
		ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE Then
			Me.InitialL501FDevice()
		ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE Then
			Me.InitialW300Device()
		ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE Then
			Me.InitialL1000Device()
		ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE Then
			Me.InitialLC700Device()
		ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE Then
			Me.InitialE640Device()
		ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE Then
			Me.InitialL401FDevice()
		End If

		Me.m_bEnableSaveVideo = True
	End Sub

	''' <summary>
	''' Some models have a helper routine for shutdown, while others call the matching ImportDll
	''' uninitialise function here and then disable their buttons. An unmatched ID skips straight to
	''' the common cleanup at the end.
	''' </summary>
	Private Sub L398UnInitBtn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles L398UnInitBtn.Click
		If m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE Then
			Me.UninitialL398Device()
		ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE Then
			Me.UninitialNatureDevice()
		ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE Then
			Me.UninitialL500Device()
		ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE Then
			ImportDll.PPL501F_UnInitialDevice(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE)
			Me.EnableL501FBtn(False)
		ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE Then
			ImportDll.PPW300_UnInitialDevice(ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE)
			Me.EnableBtn(False)
		ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE Then
			' The L1000 signing form is closed before the native device is released, and the
			' reference is cleared so the Nothing test sees no open form on the next uninit.
			If Me.m_L1000SignWndForm IsNot Nothing Then
				Me.m_L1000SignWndForm.Close()
				Me.m_L1000SignWndForm = Nothing
			End If

			ImportDll.PPL1000_UnInitialDevice(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE)
			Me.EnableL1000Btn(False)

			' Repaints the panel and restores the background colour captured in MainWnd_Load,
			' undoing any colour the L1000 session left behind.
			Me.panelDrawArea.Refresh()
			Me.panelDrawArea.BackColor = Me.m_clrOriginalDrawAreaBackColor
		ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE Then
			ImportDll.PPLC700_UnInitialDevice(ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE)
			Me.EnableBtn(False)
		ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE Then
			ImportDll.PPE640_UnInitialDevice(ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE)
			Me.EnableBtn(False)
		ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE Then
			ImportDll.PPL401F_UnInitialDevice(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE)
			Me.EnableL401FBtn(False)
		End If
		' This cleanup runs for every branch: the flag is cleared, both text boxes are emptied,
		' and the timer started by initialisation is stopped.
		Me.m_bEnableSaveVideo = False

		Me.textL398Status.Text = ""
		Me.RealTimeDataTextblock.Text = ""
		Me.Timer1.[Stop]()
	End Sub



	Private Sub MainWnd_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
		Me.Font = SystemFonts.DefaultFont
		' Captured at load, before any device can repaint the panel, so uninit can restore the
		' panel's true original colour.
		Me.m_clrOriginalDrawAreaBackColor = Me.panelDrawArea.BackColor
	End Sub

	Private Sub InitialL398Device()
		' The panel is shown first so its Handle and ClientSize are valid for the native call. The
		' device draws at origin 0,0, sized to the client area, so a 400x300 panel gives the
		' rectangle 0, 0, 400, 300.
		panelDrawArea.Show()

		' Initialize Capture Device
		Dim isSuccess As Boolean = ImportDll.PPL398_InitialDevice(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE, panelDrawArea.Handle, 0, 0, panelDrawArea.ClientSize.Width, panelDrawArea.ClientSize.Height)
		' On failure the method returns without registering callbacks, starting the timer or
		' enabling the L398 buttons.
		If Not isSuccess Then
			MessageBox.Show(" No Device！", "TalvoZa", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			Return
		End If

		' The delegates are created once and kept in fields, then reused on later inits. Holding
		' them in fields keeps the garbage collector from collecting delegates that native code
		' still calls.
		If Me._StatusCallback Is Nothing Then
			Me._StatusCallback = AddressOf TelraRixStatusNotify
		End If
		If Me._RealDataCallback Is Nothing Then
			Me._RealDataCallback = AddressOf RealTimeDataCallback
		End If


		' Register Sign Status Notification Function
		ImportDll.PPL398_SignatureStatusCallback(Me.m_deviceID, Me._StatusCallback)

		' Register Real Time Sign Data Retrieve Notification Function
		ImportDll.PPL398_RealTimeSignatureDataCallback(Me.m_deviceID, _RealDataCallback)
		' Passing m_deviceID to the callback calls above is already correct, because the Init
		' dispatch only reaches this method when m_deviceID is L398.
		Me.m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE
		' A 50 ms interval fires Timer1 about 20 times a second until Uninit stops it.
		Me.Timer1.Interval = 50
		Me.Timer1.Start()

		' The L398 buttons are enabled only after the device has initialised successfully.
		EnableL398Btn(True)

	End Sub
End Class
