' Saves the current drawing as an image or video in the user's Documents folder, toggles
' video-data recording, brings up the PPL1000 device on a second screen, and handles fingerprint
' feature data, device text and live data display. Almost every handler switches on m_deviceID and
' forwards to the matching ImportDll export, so m_deviceID must name the connected device before
' these handlers run. InitialL1000Device sets it only after the device and its window have come
' up. Results go to textL398Status or a message box.
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports TalvoZa.ImportDll

Partial Public Class MainWnd
    Inherits System.Windows.Forms.Form

#Region "Property"

#End Region

#Region "SaveDrawingImage"

    ''' <summary>
    ''' Maps the image-format combo choice to a file extension and to the native 1-based format
    ''' code, then saves through the connected device's export and reports the path and result code.
    ''' </summary>
    Private Sub SaveDrawingImage()
        Dim drawingImageIndex As UInteger = combL398Image.SelectedIndex  '0--BMP, 1--JPEG, 2--PNG, 3--GIF, 4--TIFF, 5--PDF, 6--SVG
        Dim drawingImageExtension As String = ".bmp"

        ' An index outside 0–6 keeps the ".bmp" default but still passes its own shifted code to
        ' the device.
        Select Case drawingImageIndex
            Case 0
                drawingImageExtension = ".bmp"
            Case 1
                drawingImageExtension = ".jpg"
            Case 2
                drawingImageExtension = ".png"
            Case 3
                drawingImageExtension = ".gif"
            Case 4
                drawingImageExtension = ".tiff"
            Case 5
                drawingImageExtension = ".pdf"
            Case 6
                drawingImageExtension = ".svg"
        End Select

        ' Native code 6 is skipped. After this shift and the 1-based step below, BMP to TIFF
        ' (indexes 0–4) become codes 1–5, PDF (index 5) becomes 5→6→7 and SVG (index 6) becomes
        ' 6→7→8.
        If drawingImageIndex >= 5 Then '对于PDF文件和SVG文件保存时，应从此类型开始递增
            drawingImageIndex = drawingImageIndex + 1
        End If

        Dim folderPath As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) '获取系统“我的文档”目录
        ' The timestamp has one-second resolution, so two saves within the same second target the
        ' same path.
        Dim filename As String = DateTime.Now.ToString("yyyyMMddHHmmss") + drawingImageExtension   '以时间为文件名
        Dim filepath As String = folderPath + "\" + filename
        Dim fileStr As New StringBuilder(filepath) '文件保存路径
        ' The DPI choice goes to the native call as the combo's zero-based index, unlike the
        ' format code, which is shifted to 1-based.
        Dim dpiIndex As Integer = comboBox_dpi.SelectedIndex
        Dim dpiText As String = comboBox_dpi.SelectedItem.ToString()
        Dim nRes As Integer = 0
        drawingImageIndex = drawingImageIndex + 1 '新接口参数定义，采用1基模式

        ' Only the branch for the connected device runs. If m_deviceID matches none, nothing is
        ' saved and the status shows result = 0.
        If m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE Then
            nRes = ImportDll.PPL398_SaveDrawingImage(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE, drawingImageIndex, fileStr, dpiIndex)
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE Then
            nRes = ImportDll.PPNature_SaveDrawingImage(ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE, drawingImageIndex, fileStr, dpiIndex)
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE Then
            nRes = ImportDll.PPL500_SaveDrawingImage(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE, drawingImageIndex, fileStr, dpiIndex)
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE Then
            nRes = ImportDll.PPL501F_SaveDrawingImage(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE, drawingImageIndex, fileStr, dpiIndex)
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE Then
            nRes = ImportDll.PPW300_SaveDrawingImage(ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE, drawingImageIndex, fileStr, dpiIndex)
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE Then
            Dim previewPath As String = filepath
            ' Codes 7 and 8 are PDF and SVG, which Image.FromFile cannot load. A JPEG copy
            ' (code 2) is saved next to the file for the panel preview; for other formats
            ' previewPath stays the saved file itself.
            If drawingImageIndex = 7 Then
                previewPath = previewPath.Replace(".pdf", ".jpg")  '先用 JPEG 类型存储一张 PDF预览图片
                Dim previewFileStr As New StringBuilder(previewPath)
                ' This result is overwritten by the main save below, so only the main save's code
                ' reaches the status line.
                nRes = ImportDll.PPL1000_SaveDrawingImage(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, 2, previewFileStr, dpiIndex)
            ElseIf drawingImageIndex = 8 Then
                previewPath = previewPath.Replace(".svg", ".jpg")  '先用 JPEG 类型存储一张 SVG 预览图片
                Dim previewFileStr As New StringBuilder(previewPath)
                nRes = ImportDll.PPL1000_SaveDrawingImage(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, 2, previewFileStr, dpiIndex)
            End If
            nRes = ImportDll.PPL1000_SaveDrawingImage(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, drawingImageIndex, fileStr, dpiIndex)
            ' For BMP to TIFF, previewPath is the saved file itself, so a save that produced no
            ' file ends here with the status line and no preview.
            If Not System.IO.File.Exists(previewPath) Then
                textL398Status.Text = filepath + ", result = " + nRes.ToString()
                Return
            End If

            ' Image.FromFile keeps the file locked until the image is disposed, which is why it is
            ' released right after drawing.
            Dim previewImage As Image = System.Drawing.Image.FromFile(previewPath)
            Dim drawGraphics As Graphics = Graphics.FromHwnd(panelDrawArea.Handle)
            Dim previewWidth As Integer = panelDrawArea.Width
            ' Scales to the panel width while keeping the aspect ratio. A 1180×620 image on a
            ' 500-pixel-wide panel gives 500×620/1180 ≈ 262.7, which CInt rounds to 263.
            Dim newHeight As Integer = CInt(previewWidth * previewImage.Height / previewImage.Width)
            ' Centres the image vertically: with a panel height of 400 and newHeight 263, offsetY
            ' = 137 >> 1 = 68. The offset goes negative when the scaled image is taller than
            ' the panel.
            Dim offsetY As Integer = (panelDrawArea.Height - newHeight) >> 1
            ' The preview is drawn once onto the panel's window handle. This method does not keep
            ' it for later repaints.
            drawGraphics.DrawImage(previewImage, 0, offsetY, previewWidth, newHeight)
            previewImage.Dispose()
            drawGraphics.Dispose()
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE Then
            nRes = ImportDll.PPLC700_SaveDrawingImage(ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE, drawingImageIndex, fileStr, dpiIndex)
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE Then
            nRes = ImportDll.PPE640_SaveDrawingImage(ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE, drawingImageIndex, fileStr, dpiIndex)
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE Then
            nRes = ImportDll.PPL401F_SaveDrawingImage(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE, drawingImageIndex, fileStr, dpiIndex)
        End If

        ' Every device branch ends here, except the PPL1000 path that returns early when no
        ' preview file exists.
        textL398Status.Text = filepath + ", result = " + nRes.ToString()
    End Sub

#End Region

#Region "Save Drawing Video"

    ''' <summary>
    ''' Saves the recorded drawing as a video in Documents, named by timestamp like the image save.
    ''' Both the format and frame-rate choices become 1-based codes. The native call takes format,
    ''' fps, then path, an order different from the image save's format, path, dpi.
    ''' </summary>
    Private Sub SaveVideoBtn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveVideoBtn.Click

        Dim drawingVideoIndex As UInteger = VideoFormatCB.SelectedIndex  '0--MP4, 1--WMV
        Dim drawingVideoExtension As String = ".mp4"

        If drawingVideoIndex = 0 Then
            drawingVideoExtension = ".mp4"
        ElseIf drawingVideoIndex = 1 Then
            drawingVideoExtension = ".wmv"
        End If

        Dim folderPath As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) '获取系统“我的文档”目录
        Dim filename As String = DateTime.Now.ToString("yyyyMMddHHmmss") + drawingVideoExtension   '以时间为文件名
        Dim filepath As String = folderPath + "\\" + filename
        Dim fileStr As New StringBuilder(filepath) '文件保存路径
        ' The FPS code is the combo index plus one, so the first entry sends 1.
        Dim fpsIndex As Integer = FPSCB.SelectedIndex + 1
        Dim nRes As Integer = 0
        ' MP4 (index 0) is sent as 1 and WMV (index 1) as 2. Any other index keeps the .mp4
        ' extension but sends its own code.
        drawingVideoIndex = drawingVideoIndex + 1   '新接口参数定义，采用1基模式

        ' With no matching device, nothing is saved and result = 0 is shown.
        If m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE Then
            nRes = ImportDll.PPL398_SaveDrawingVideo(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE, drawingVideoIndex, fpsIndex, fileStr)
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE Then
            nRes = ImportDll.PPNature_SaveDrawingVideo(ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE, drawingVideoIndex, fpsIndex, fileStr)
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE Then
            nRes = ImportDll.PPL500_SaveDrawingVideo(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE, drawingVideoIndex, fpsIndex, fileStr)
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE Then
            nRes = ImportDll.PPL501F_SaveDrawingVideo(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE, drawingVideoIndex, fpsIndex, fileStr)
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE Then
            nRes = ImportDll.PPW300_SaveDrawingVideo(ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE, drawingVideoIndex, fpsIndex, fileStr)
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE Then
            nRes = ImportDll.PPL1000_SaveDrawingVideo(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, drawingVideoIndex, fpsIndex, fileStr)
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE Then
            nRes = ImportDll.PPLC700_SaveDrawingVideo(ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE, drawingVideoIndex, fpsIndex, fileStr)
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE Then
            nRes = ImportDll.PPE640_SaveDrawingVideo(ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE, drawingVideoIndex, fpsIndex, fileStr)
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE Then
            nRes = ImportDll.PPL401F_SaveDrawingVideo(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE, drawingVideoIndex, fpsIndex, fileStr)
        End If

        textL398Status.Text = filepath + ", result = " + nRes.ToString()
    End Sub

    ''' <summary>
    ''' Clears the drawing first by running the clear button's click handler, then toggles
    ''' recording. m_bEnableSaveVideo holds the action the next click performs. When it is True,
    ''' this click turns recording and the video controls on and the flag becomes False, so the next
    ''' click turns them off.
    ''' </summary>
    Private Sub EnableVideoBtn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EnableVideoBtn.Click
        ClearL398Btn.PerformClick()

        If m_bEnableSaveVideo = True Then
            EnableVideoBtn.Text = "Disable"
            SaveVideoBtn.Enabled = True
            VideoFormatCB.Enabled = True
            FPSCB.Enabled = True
            SaveDrawingVideoAction(True)
        Else
            EnableVideoBtn.Text = "Enable"
            SaveVideoBtn.Enabled = False
            VideoFormatCB.Enabled = False
            FPSCB.Enabled = False
            SaveDrawingVideoAction(False)
        End If

        m_bEnableSaveVideo = Not m_bEnableSaveVideo
    End Sub

    ''' <summary>
    ''' Forwards the enable flag to the connected device's export. Return values are ignored, and an
    ''' unmatched m_deviceID does nothing.
    ''' </summary>
    Private Sub SaveDrawingVideoAction(ByVal bEnable As Boolean)
        If m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE Then
            ImportDll.PPL398_EnableSaveVideoData(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE, bEnable)
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE Then
            ImportDll.PPNature_EnableSaveVideoData(ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE, bEnable)
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE Then
            ImportDll.PPL500_EnableSaveVideoData(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE, bEnable)
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE Then
            ImportDll.PPL501F_EnableSaveVideoData(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE, bEnable)
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE Then
            ImportDll.PPW300_EnableSaveVideoData(ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE, bEnable)
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE Then
            ImportDll.PPL1000_EnableSaveVideoData(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, bEnable)
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE Then
            ImportDll.PPLC700_EnableSaveVideoData(ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE, bEnable)
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE Then
            ImportDll.PPE640_EnableSaveVideoData(ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE, bEnable)
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE Then
            ImportDll.PPL401F_EnableSaveVideoData(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE, bEnable)
        End If
    End Sub

#End Region

#Region "InitialL1000Device"

    ''' <summary>
    ''' Opens the sign window on the device screen, initialises the PPL1000 against that window's
    ''' handle and places the fingerprint image. Only then does it make PPL1000 the active device.
    ''' Each failure shows a warning and returns with m_deviceID unchanged, closing the window and
    ''' releasing the device if they were already set up.
    ''' </summary>
    Private Sub InitialL1000Device()
        panelDrawArea.Show()
        Dim isOK As Boolean = CreateSignWndOnL1000Screen()  '区分可选择的第2屏幕the specified second screen are possible choices
        ' The drawing area is 1180×620 at offset (50, 20) inside the window, and the fingerprint
        ' placement below is centred in this size.
        Dim deviceSize As Size = New Size(1180, 620)
        ' And evaluates both sides. A missing screen match and a missing form both end in the same
        ' No Device warning.
        If isOK = True And m_L1000SignWndForm IsNot Nothing Then
            isOK = ImportDll.PPL1000_InitialDevice(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, m_L1000SignWndForm.Handle, 50, 20, deviceSize.Width, deviceSize.Height)    '初始化 PP-L1000 签名设备
            If isOK = False Then
                ' The window is closed and the reference cleared so no field keeps pointing at a
                ' closed form.
                m_L1000SignWndForm.Close()
                m_L1000SignWndForm = Nothing
                MessageBox.Show(" No Device！", "CalreLor", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If
        Else
            MessageBox.Show(" No Device！", "CalreLor", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        Dim fpWidth As Integer = 107
        Dim fpHeight As Integer = 150
        ' Centred within the drawing area: x0 = (1180 − 107) >> 1 = 536 and y0 = (620 − 150) >> 1
        ' = 235. The shift halves the value and drops the remainder.
        Dim x0 As Integer = (deviceSize.Width - fpWidth) >> 1  '设置指纹图片显示在 PP-L1000 签名板上刚好位于屏幕中央
        Dim y0 As Integer = (deviceSize.Height - fpHeight) >> 1

        '调用直接 Windows 屏幕刷新指纹图片到 PP-L1000 签名板
        Dim fpResult As Integer = ImportDll.PPL1000_SetDisplayedFPImageAt(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, m_L1000SignWndForm.Handle, x0, y0, fpWidth, fpHeight)
        ' 0 is success. −14 is accepted so the device still comes up, just without the fingerprint
        ' steps below. Any other code tears down both the window and the device initialisation.
        If fpResult <> 0 AndAlso fpResult <> -14 Then   ' < 0 是一种错误代码，如果对跟踪板设置图片到屏幕上，提示功能不支持 if < 0 then is a error
            m_L1000SignWndForm.Close()
            m_L1000SignWndForm = Nothing
            ImportDll.PPL1000_UnInitialDevice(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE)
            Dim message As String = "PPL1000_SetDisplayedFPImageAt(), error = " & fpResult.ToString()
            MessageBox.Show(message, "CalreLor", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If

        ' Set only after every check passes. The save, video and text handlers in this class
        ' dispatch on this field.
        m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE
        ImportDll.PPL1000_EnableMouse(m_deviceID, True)
        EnableL1000Btn(True)
        panelDrawArea.BackColor = Color.White  '查验 PPL1000_SetDisplayedImageAt(), error = -14 时，应用此背景

        ' With −14, neither the status callback nor the capture threshold is set up, so no
        ' signature status updates are registered on this path.
        If fpResult = -14 Then
            textL398Status.Text = "No Finger Print Feature !"
        Else
            ' The delegate is created once and kept in a field, so the same instance stays
            ' reachable for as long as the native side may call it back.
            If _StatusCallback Is Nothing Then
                _StatusCallback = AddressOf TelraRixStatusNotify  '为状态改变回调函数设置一个函数实例。用于接收签名状态更新。
            End If

            ImportDll.PPL1000_SignatureStatusCallback(m_deviceID, _StatusCallback)

            Dim threshold As Integer = 20             '先录入前 20 个指纹特征点，录入行为。
            ImportDll.PPL1000_SetCaptureFPImageThresholdValue(m_deviceID, threshold)

        End If
    End Sub

    '创建一个窗体在第二屏幕
    Private Function CreateSignWndOnL1000Screen() As Boolean
        ' Uses the first screen whose bounds exactly equal the L1000 screen size. When none
        ' matches it returns False, creates no window and leaves m_L1000SignWndForm as it was.
        Dim bOK As Boolean = False
        '读取系统当前所有屏幕（Screen.AllScreens）
        For Each s As Screen In Screen.AllScreens
            If s.Bounds.Width = L1000_SCREEN_WIDTH And s.Bounds.Height = L1000_SCREEN_HEIGHT Then
                m_L1000SignWndForm = New L1000SignWndForm(Me)     '指定 PP-L1000 签名设备的签名窗体指针
                If m_L1000SignWndForm IsNot Nothing Then
                    m_L1000SignWndForm.StartPosition = FormStartPosition.Manual
                    ' A manual start position lets Location take effect, putting the window at
                    ' that screen's top-left corner in virtual-desktop coordinates.
                    m_L1000SignWndForm.Location = New Point(s.Bounds.Left, s.Bounds.Top)
                    m_L1000SignWndForm.Width = L1000_SCREEN_WIDTH
                    m_L1000SignWndForm.Height = L1000_SCREEN_HEIGHT
                    m_L1000SignWndForm.Show()
                    bOK = True
                    Exit For
                End If
            End If
        Next

        Return bOK
    End Function

#End Region

#Region "Set Timer Interval for displaying RealTimeData"

    ''' <summary>
    ''' Copies m_strRealTimeData into the text block on each tick, assigning only when the text
    ''' differs. The display can lag the field by up to one timer interval.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
        If m_strRealTimeData <> RealTimeDataTextblock.Text Then
            RealTimeDataTextblock.Text = m_strRealTimeData
        End If
    End Sub

#End Region

#Region "FingerPrint Feature"

    ''' <summary>
    ''' Always calls the PPL401F exports, whatever device m_deviceID names, and passes m_deviceID
    ''' through.
    ''' </summary>
    Private Sub FPFeatureBtn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FPFeatureBtn.Click
        ' The native string is copied into a managed string by PtrToStringAnsi and released. A
        ' zero pointer shows "Empty Data !" instead. strBuf keeps the encoded data for Decode.
        Dim fpBuf As IntPtr = ImportDll.PPL401F_GetFPFeatureBase64Data(m_deviceID)    ' Get FingerPrint Feature Base64 Data  
        Dim userFPFeature As String
        ' The string is copied before the native buffer is freed. Freeing first would leave
        ' PtrToStringAnsi reading released memory.
        If fpBuf <> System.IntPtr.Zero Then
            userFPFeature = System.Runtime.InteropServices.Marshal.PtrToStringAnsi(fpBuf)
            ImportDll.PPL401F_FreeFPFeatureBase64Data(m_deviceID, fpBuf)
        Else
            userFPFeature = "Empty Data !"
        End If

        MessageBox.Show(userFPFeature, "FingerPrint Feature Base64 Data", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

#End Region

#Region "send text to device"

    ''' <summary>
    ''' Opens the text dialog, pre-filled with the list last sent, modal over this form.
    ''' </summary>
    Private Sub SendTextToDeviceBtn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SendTextToDeviceBtn.Click

        Dim sendTextToDeviceWnd As SendTextToDevice = New SendTextToDevice()
        sendTextToDeviceWnd.UpdateDisplayTextList(m_displayTextListOnDevice)
        Dim dlgResult As DialogResult = sendTextToDeviceWnd.ShowDialog(Me)  '修改为Me为当前窗体作为父窗体，实现对话框（模式窗体）在父窗体最上层显示。
        If dlgResult = Windows.Forms.DialogResult.OK Then
            Dim newDisplayTextList As ImportDll.DisplayStringList = sendTextToDeviceWnd.GetDisplayTextList()
            ' Cancel or an empty list leaves both the device and the stored list unchanged.
            ' Otherwise the device is cleared before the new text is sent.
            If newDisplayTextList.ActualLength > 0 Then
                ImportDll.PPL401F_Clear(m_deviceID)
                ImportDll.PPL401F_SendTextToDevice(m_deviceID, newDisplayTextList, 255, 0, 0)

                ' Stored only after sending, so the next dialog opens with what the device was
                ' last given.
                m_displayTextListOnDevice = newDisplayTextList
            End If
        End If
    End Sub

#End Region


End Class
