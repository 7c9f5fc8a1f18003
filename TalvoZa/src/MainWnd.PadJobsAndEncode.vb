' Handles the buttons of a signature pad tab by routing each click to the native function family
' of the pad type held in m_deviceID, then showing the result in textL398Status or textBoxfile.
' The point, LED, version, ID and device-data actions are single calls that either return a code
' or fill a StringBuilder. Encoding and decoding share the native buffer kept in strBuf. An encode
' frees any previous buffer, stores the new one and shows its text; a later decode reads the text
' box back, writes an image file or lists the decoded packets, and then frees strBuf. A decode
' does nothing until an encode has set strBuf, and a pad type that no branch matches leaves the
' native call unmade.
Imports System.Runtime.InteropServices
Imports System.Text

Partial Public Class MainWnd
    Inherits System.Windows.Forms.Form

#Region "Member Variable"

#End Region

#Region "PPL398 Tab Event Handler"


    ''' <summary>
    ''' Reads one pen packet and its ink point time from the connected pad and shows them in the
    ''' status box. It then hands the time string back to the same native family that allocated it.
    ''' </summary>
    Private Sub GetPointL398Btn_Click(sender As Object, e As EventArgs) Handles GetPointL398Btn.Click

        ' An empty point list leaves nothing to query, so the click is ignored.
        If combL398GetPoint.Items.Count = 0 Then
            Return
        End If

        ' With no selection, SelectedIndex is -1; it is raised to 0 so the packet request names
        ' the first point.
        Dim pointIndex As Integer = combL398GetPoint.SelectedIndex
        If pointIndex < 0 Then
            pointIndex = 0
        End If

        ' The point index travels to the native call in packets.btn, and the same structure comes
        ' back holding X, Y, pressure and the stroke-end flag.
        Dim packets As New tagPACKETS()
        packets.btn = pointIndex
        Dim ret As Integer = 0
        Dim sbuf As StringBuilder
        Dim timeToInkPt As String
        Dim ptrInkPointTime As IntPtr = New IntPtr()

        ' Each pad type has its own getPackets and GetInkPointTime pair. If m_deviceID matches
        ' none of them, ret stays 0 and ptrInkPointTime stays IntPtr.Zero, so the success format
        ' is still used with the values packets was created with.
        If (m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE) Then
            ret = PPL398_getPackets(m_deviceID, packets)
            ptrInkPointTime = PPL398_GetInkPointTime(m_deviceID, combL398GetPoint.SelectedIndex)

        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPNature_DEVICE) Then
            ret = PPNature_getPackets(m_deviceID, packets)
            ptrInkPointTime = PPNature_GetInkPointTime(m_deviceID, combL398GetPoint.SelectedIndex)

        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE) Then
            ret = PPL500_getPackets(m_deviceID, packets)
            ptrInkPointTime = PPL500_GetInkPointTime(m_deviceID, combL398GetPoint.SelectedIndex)

        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL501F_DEVICE) Then
            ret = PPL501F_getPackets(m_deviceID, packets)
            ptrInkPointTime = PPL501F_GetInkPointTime(m_deviceID, combL398GetPoint.SelectedIndex)

        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPW300_DEVICE) Then
            ret = PPW300_getPackets(m_deviceID, packets)
            ptrInkPointTime = PPW300_GetInkPointTime(m_deviceID, combL398GetPoint.SelectedIndex)

        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL1000_DEVICE) Then
            ret = PPL1000_getPackets(m_deviceID, packets)
            ptrInkPointTime = PPL1000_GetInkPointTime(m_deviceID, combL398GetPoint.SelectedIndex)

        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPLC700_DEVICE) Then
            ret = PPLC700_getPackets(m_deviceID, packets)
            ptrInkPointTime = PPLC700_GetInkPointTime(m_deviceID, combL398GetPoint.SelectedIndex)

        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPE640_DEVICE) Then
            ret = PPE640_getPackets(m_deviceID, packets)
            ptrInkPointTime = PPE640_GetInkPointTime(m_deviceID, combL398GetPoint.SelectedIndex)

        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL401F_DEVICE) Then
            ret = PPL401F_getPackets(m_deviceID, packets)
            ptrInkPointTime = PPL401F_GetInkPointTime(m_deviceID, combL398GetPoint.SelectedIndex)

        End If


        sbuf = New StringBuilder()

        ' Copies the native time string into managed memory. This must happen before the
        ' FreeInkPointTime calls below, which release the memory ptrInkPointTime points to.
        timeToInkPt = Marshal.PtrToStringAnsi(ptrInkPointTime)

        ' A return of 0 is treated as success. A packet with bStrokeEnd set ends its line with
        ' "End =1" and one without ends with "End =0"; any other code is shown as "code: n".
        If ret = 0 Then
            Dim nStrokeEnd As Integer = 0
            If packets.bStrokeEnd Then
                nStrokeEnd = 1
            End If

            sbuf.AppendFormat("index={0},X={1},Y={2},pressure={3}, time = {4}, End ={5}", _
                              packets.btn, packets.X, packets.Y, packets.Press, timeToInkPt, nStrokeEnd)
        Else
            sbuf.AppendFormat("code: {0} ", ret)
        End If

        textL398Status.Text = sbuf.ToString()


        ' IntPtr.Zero means no time string was allocated, so there is nothing to free. Otherwise
        ' the free call must come from the same pad family whose GetInkPointTime returned the
        ' pointer.
        If Not ptrInkPointTime = IntPtr.Zero Then

            If m_deviceID = DEVICE_TYPE_ID.PPNature_DEVICE Then
                PPNature_FreeInkPointTime(m_deviceID, ptrInkPointTime)

            ElseIf m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE Then
                PPL398_FreeInkPointTime(m_deviceID, ptrInkPointTime)

            ElseIf m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE Then
                PPL500_FreeInkPointTime(m_deviceID, ptrInkPointTime)

            ElseIf m_deviceID = DEVICE_TYPE_ID.PPL501F_DEVICE Then
                PPL501F_FreeInkPointTime(m_deviceID, ptrInkPointTime)

            ElseIf m_deviceID = DEVICE_TYPE_ID.PPW300_DEVICE Then
                PPW300_FreeInkPointTime(m_deviceID, ptrInkPointTime)

            ElseIf m_deviceID = DEVICE_TYPE_ID.PPL1000_DEVICE Then
                PPL1000_FreeInkPointTime(m_deviceID, ptrInkPointTime)

            ElseIf m_deviceID = DEVICE_TYPE_ID.PPLC700_DEVICE Then
                PPLC700_FreeInkPointTime(m_deviceID, ptrInkPointTime)

            ElseIf m_deviceID = DEVICE_TYPE_ID.PPE640_DEVICE Then
                PPE640_FreeInkPointTime(m_deviceID, ptrInkPointTime)

            ElseIf m_deviceID = DEVICE_TYPE_ID.PPL401F_DEVICE Then
                PPL401F_FreeInkPointTime(m_deviceID, ptrInkPointTime)

            End If
        End If

    End Sub

    ''' <summary>
    ''' Turns the pad LED on. Only the PPL398 and PPL500 families are handled, so any other pad
    ''' shows 0 without a call being made.
    ''' </summary>
    Private Sub OpenLedL398Btn_Click(sender As Object, e As EventArgs) Handles OpenLedL398Btn.Click

        Dim ret As Integer = 0

        If (m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE) Then
            ret = PPL398_OpenLed(m_deviceID)

        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE) Then
            ret = PPL500_OpenLed(m_deviceID)
        End If

        textL398Status.Text = ret.ToString()

    End Sub

    ''' <summary>
    ''' Mirrors the LED-on handler: the raw return code is shown, and pad types that are not handled
    ''' show 0.
    ''' </summary>
    Private Sub CloseLEDL398Btn_Click(sender As Object, e As EventArgs) Handles CloseLEDL398Btn.Click

        Dim ret As Integer = 0

        If (m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE) Then
            ret = PPL398_CloseLed(m_deviceID)

        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE) Then
            ret = PPL500_CloseLed(m_deviceID)
        End If

        textL398Status.Text = ret.ToString()

    End Sub

    ''' <summary>
    ''' The native call writes the hardware version into sbuf. A pad type outside the four handled
    ''' families leaves sbuf empty, which clears the status box.
    ''' </summary>
    Private Sub VersionL398Btn_Click(sender As Object, e As EventArgs) Handles VersionL398Btn.Click

        Dim sbuf As StringBuilder = New StringBuilder()

        If (m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE) Then
            PPL398_GetHWVersionID(m_deviceID, sbuf)

        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE) Then
            PPL500_GetHWVersionID(m_deviceID, sbuf)

        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL501F_DEVICE) Then
            PPL501F_GetHWVersionID(m_deviceID, sbuf)

        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL401F_DEVICE) Then
            PPL401F_GetHWVersionID(m_deviceID, sbuf)

        End If


        textL398Status.Text = sbuf.ToString()

    End Sub

    Private Sub ShowVerL398Btn_Click(sender As Object, e As EventArgs) Handles ShowVerL398Btn.Click

        ' The flag is toggled before the call, so the first click sends 1 and the next sends 0.
        ' The flag and the status text change even for pad types that make no call.
        m_bShow = Not m_bShow
        ' Convert.ToInt32 maps True to 1 and False to 0, the integer form that the native call
        ' takes.
        Dim bVal As Integer = Convert.ToInt32(m_bShow)

        If (m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE) Then
            PPL398_DisplayHWVersion(m_deviceID, bVal)

        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE) Then
            PPL500_DisplayHWVersion(m_deviceID, bVal)

        End If

        textL398Status.Text = "Show Version " & m_bShow.ToString()

    End Sub

    ''' <summary>
    ''' Reads the pad ID into a StringBuilder created with capacity 10, for the seven pad families
    ''' handled here.
    ''' </summary>
    Private Sub PadIDL398Btn_Click(sender As Object, e As EventArgs) Handles PadIDL398Btn.Click

        Dim sbuf As StringBuilder = New StringBuilder(10)

        If (m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE) Then
            PPL398_GetHWPadID(m_deviceID, sbuf)

        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE) Then
            PPL500_GetHWPadID(m_deviceID, sbuf)

        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL501F_DEVICE) Then
            PPL501F_GetHWPadID(m_deviceID, sbuf)

        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL1000_DEVICE) Then
            PPL1000_GetHWPadID(m_deviceID, sbuf)

        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPLC700_DEVICE) Then
            PPLC700_GetHWPadID(m_deviceID, sbuf)

        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPE640_DEVICE) Then
            PPE640_GetHWPadID(m_deviceID, sbuf)

        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL401F_DEVICE) Then
            PPL401F_GetHWPadID(m_deviceID, sbuf)

        End If

        ' At most 10 characters are shown. A shorter ID is shown whole, and no matching device
        ' leaves the status empty.
        textL398Status.Text = sbuf.ToString(0, Math.Min(PPL398_SIGN_API_PAD_ID_LENGTH, sbuf.Length))

    End Sub

    ''' <summary>
    ''' Reads the pen ID for four pad families. penIdLen is filled but not used, and the text in
    ''' sbuf is shown as it is.
    ''' </summary>
    Private Sub PenIDL398Btn_Click(sender As Object, e As EventArgs) Handles PenIDL398Btn.Click

        Dim penIdLen As UInteger = 0UI
        ' The capacity must match the size passed to GetHWPenID below, so both use
        ' PPL398_SIGN_API_ID_BUFFER_LENGTH (32). penIdLen receives the length the device reports.
        Dim sbuf As StringBuilder = New StringBuilder(PPL398_SIGN_API_ID_BUFFER_LENGTH)

        If (m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE) Then
            PPL398_GetHWPenID(m_deviceID, sbuf, PPL398_SIGN_API_ID_BUFFER_LENGTH, penIdLen)

        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE) Then
            PPL500_GetHWPenID(m_deviceID, sbuf, PPL398_SIGN_API_ID_BUFFER_LENGTH, penIdLen)

        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL501F_DEVICE) Then
            PPL501F_GetHWPenID(m_deviceID, sbuf, PPL398_SIGN_API_ID_BUFFER_LENGTH, penIdLen)

        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL401F_DEVICE) Then
            PPL401F_GetHWPenID(m_deviceID, sbuf, PPL398_SIGN_API_ID_BUFFER_LENGTH, penIdLen)

        End If

        textL398Status.Text = sbuf.ToString()

    End Sub

    ''' <summary>
    ''' Uploads sample.txt from the working directory into a device storage slot and shows the
    ''' return code.
    ''' </summary>
    Private Sub GetCertL398Btn_Click(sender As Object, e As EventArgs) Handles GetCertL398Btn.Click

        textL398Status.Text = ""

        ' Slots are counted from 1, so the first list entry is slot 1, and no selection gives 0.
        Dim nIndex As Integer = combL398GetCert.SelectedIndex + 1

        ' The file comes from the process's current directory, which can differ from the
        ' executable's folder, so the path depends on how the program was started.
        Dim curPath As String = System.Environment.CurrentDirectory
        curPath = curPath + "\sample.txt"

        Dim sbuf As StringBuilder = New StringBuilder(curPath)
        Dim ret = 0
        If (m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE) Then
            ret = PPL398_SaveDeviceData(m_deviceID, sbuf, nIndex)

        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE) Then
            ret = PPL500_SaveDeviceData(m_deviceID, sbuf, nIndex)

        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL501F_DEVICE) Then
            ret = PPL501F_SaveDeviceData(m_deviceID, sbuf, nIndex)

        End If

        ' This message is shown for every pad type; for pads outside the three handled families,
        ' ret is still 0.
        textL398Status.Text = "upload sample.txt into device, return=" & ret.ToString()

    End Sub

    ''' <summary>
    ''' Downloads a device storage slot into a new text file under My Documents and reports the path
    ''' and the return code.
    ''' </summary>
    Private Sub ReadCertL398Btn_Click(sender As Object, e As EventArgs) Handles ReadCertL398Btn.Click

        textL398Status.Text = ""

        ' Uses the same 1-based slot numbering as the upload handler.
        Dim nIndex As Integer = combL398ReadCert.SelectedIndex + 1

        ' The name is a 14-digit timestamp running from year down to second, so two clicks within
        ' the same second produce the same path.
        Dim curPath As String = _
            Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) + "\" + _
            System.DateTime.Now.ToString("yyyyMMddHHmmss") + ".txt"

        Dim sbuf As StringBuilder = New StringBuilder(curPath)
        Dim ret = 0
        If (m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE) Then
            ret = PPL398_ReadDeviceData(m_deviceID, sbuf, nIndex)

        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE) Then
            ret = PPL500_ReadDeviceData(m_deviceID, sbuf, nIndex)

        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL501F_DEVICE) Then
            ret = PPL501F_ReadDeviceData(m_deviceID, sbuf, nIndex)

        End If

        ' The path is reported even when no native call was made for the pad type, in which case
        ' no file was written by this handler.
        textL398Status.Text = "download device data to " + curPath + ", return=" + ret.ToString()

    End Sub

    ''' <summary>
    ''' Clears a device storage slot and shows the return code.
    ''' </summary>
    Private Sub DelFileL398Btn_Click(sender As Object, e As EventArgs) Handles DelFileL398Btn.Click

        ' Unlike the upload and download handlers, this index is passed zero-based, so it is -1
        ' when nothing is selected.
        Dim nIndex As Integer = combL398DelFile.SelectedIndex

        Dim ret = 0
        If (m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE) Then
            ret = PPL398_ClearDeviceData(m_deviceID, nIndex)

        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE) Then
            ret = PPL500_ClearDeviceData(m_deviceID, nIndex)

        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL501F_DEVICE) Then
            ret = PPL501F_ClearDeviceData(m_deviceID, nIndex)

        End If

        textL398Status.Text = "return=" & ret.ToString()

    End Sub

    ''' <summary>
    ''' Picks the encode routine for the connected pad type. The routines differ only in which
    ''' native family they call.
    ''' </summary>
    Private Sub EncodeL398Btn_Click(sender As Object, e As EventArgs) Handles EncodeL398Btn.Click

        If (m_deviceID = DEVICE_TYPE_ID.PPL398_DEVICE) Then
            EncodeL398Data()

        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPNature_DEVICE) Then
            EncodeNatureData()

        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL500_DEVICE) Then
            EncodeL500Data()

        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL501F_DEVICE) Then
            EncodeL501FData()

        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPW300_DEVICE) Then
            EncodeW300Data()

        ElseIf (m_deviceID = DEVICE_TYPE_ID.PPL1000_DEVICE) Then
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
    ''' Asks the native library to Base64-encode the captured packets in the format chosen in
    ''' combL398Encode, then shows the text.
    ''' </summary>
    Private Sub EncodeL398Data()

        Dim nIndex As Integer = combL398Encode.SelectedIndex


        ' Format codes start at 1. List entries 0 to 4 become codes 1 to 5, matching the BMP to
        ' TIFF filters in decode, and entry 5 becomes 6, the packet-list form.
        nIndex = nIndex + 1

        ' strBuf holds one native string at a time. Freeing it first keeps a repeated encode from
        ' leaving the earlier buffer allocated.
        If Not (strBuf = IntPtr.Zero) Then
            PPL398_PacketsBase64EncodeFree(m_deviceID, strBuf)
            strBuf = IntPtr.Zero
        End If

        ' The returned pointer is kept in strBuf instead of being freed here; the decode routine
        ' checks it and frees it after use.
        strBuf = PPL398_PacketsBase64Encode(m_deviceID, nIndex)

        ' PtrToStringAnsi copies the text, so the text box stays valid after strBuf is freed. A
        ' zero pointer gives Nothing and an empty box.
        textBoxfile.Text = Marshal.PtrToStringAnsi(strBuf)


    End Sub

    ''' <summary>
    ''' Follows the same steps as EncodeL398Data with the PPNature functions, including freeing the
    ''' previous strBuf first.
    ''' </summary>
    Private Sub EncodeNatureData()

        Dim nIndex As Integer = combL398Encode.SelectedIndex


        nIndex = nIndex + 1

        If Not (strBuf = IntPtr.Zero) Then
            PPNature_PacketsBase64EncodeFree(m_deviceID, strBuf)
            strBuf = IntPtr.Zero
        End If

        strBuf = PPNature_PacketsBase64Encode(m_deviceID, nIndex)

        textBoxfile.Text = Marshal.PtrToStringAnsi(strBuf)

    End Sub

    ''' <summary>
    ''' Follows the same steps as EncodeL398Data with the PPL500 functions.
    ''' </summary>
    Private Sub EncodeL500Data()

        Dim nIndex As Integer = combL398Encode.SelectedIndex


        nIndex = nIndex + 1

        If Not (strBuf = IntPtr.Zero) Then
            PPL500_PacketsBase64EncodeFree(m_deviceID, strBuf)
            strBuf = IntPtr.Zero
        End If

        strBuf = PPL500_PacketsBase64Encode(m_deviceID, nIndex)

        textBoxfile.Text = Marshal.PtrToStringAnsi(strBuf)

    End Sub

    ''' <summary>
    ''' Follows the same steps as EncodeL398Data with the PPL501F functions.
    ''' </summary>
    Private Sub EncodeL501FData()

        Dim nIndex As Integer = combL398Encode.SelectedIndex


        nIndex = nIndex + 1

        If Not (strBuf = IntPtr.Zero) Then
            PPL501F_PacketsBase64EncodeFree(m_deviceID, strBuf)
            strBuf = IntPtr.Zero
        End If

        strBuf = PPL501F_PacketsBase64Encode(m_deviceID, nIndex)

        textBoxfile.Text = Marshal.PtrToStringAnsi(strBuf)

    End Sub

    ''' <summary>
    ''' Follows the same steps as EncodeL398Data with the PPW300 functions.
    ''' </summary>
    Private Sub EncodeW300Data()

        Dim nIndex As Integer = combL398Encode.SelectedIndex


        nIndex = nIndex + 1

        If Not (strBuf = IntPtr.Zero) Then
            PPW300_PacketsBase64EncodeFree(m_deviceID, strBuf)
            strBuf = IntPtr.Zero
        End If

        strBuf = PPW300_PacketsBase64Encode(m_deviceID, nIndex)

        textBoxfile.Text = Marshal.PtrToStringAnsi(strBuf)

    End Sub

    ''' <summary>
    ''' Follows the same steps as EncodeL398Data with the PPL1000 functions.
    ''' </summary>
    Private Sub EncodeL1000Data()

        Dim nIndex As Integer = combL398Encode.SelectedIndex


        nIndex = nIndex + 1

        If Not (strBuf = IntPtr.Zero) Then
            PPL1000_PacketsBase64EncodeFree(m_deviceID, strBuf)
            strBuf = IntPtr.Zero
        End If

        strBuf = PPL1000_PacketsBase64Encode(m_deviceID, nIndex)

        textBoxfile.Text = Marshal.PtrToStringAnsi(strBuf)

    End Sub

    ''' <summary>
    ''' Follows the same steps as EncodeL398Data with the PPLC700 functions.
    ''' </summary>
    Private Sub EncodeLC700Data()

        Dim nIndex As Integer = combL398Encode.SelectedIndex


        nIndex = nIndex + 1

        If Not (strBuf = IntPtr.Zero) Then
            PPLC700_PacketsBase64EncodeFree(m_deviceID, strBuf)
            strBuf = IntPtr.Zero
        End If

        strBuf = PPLC700_PacketsBase64Encode(m_deviceID, nIndex)

        textBoxfile.Text = Marshal.PtrToStringAnsi(strBuf)

    End Sub

    ''' <summary>
    ''' Follows the same steps as EncodeL398Data with the PPE640 functions.
    ''' </summary>
    Private Sub EncodeE640Data()

        Dim nIndex As Integer = combL398Encode.SelectedIndex


        nIndex = nIndex + 1

        If Not (strBuf = IntPtr.Zero) Then
            PPE640_PacketsBase64EncodeFree(m_deviceID, strBuf)
            strBuf = IntPtr.Zero
        End If

        strBuf = PPE640_PacketsBase64Encode(m_deviceID, nIndex)

        textBoxfile.Text = Marshal.PtrToStringAnsi(strBuf)

    End Sub

    ''' <summary>
    ''' Follows the same steps as EncodeL398Data with the PPL401F functions.
    ''' </summary>
    Private Sub EncodeL401FData()

        Dim nIndex As Integer = combL398Encode.SelectedIndex


        nIndex = nIndex + 1

        If Not (strBuf = IntPtr.Zero) Then
            PPL401F_PacketsBase64EncodeFree(m_deviceID, strBuf)
            strBuf = IntPtr.Zero
        End If

        strBuf = PPL401F_PacketsBase64Encode(m_deviceID, nIndex)

        textBoxfile.Text = Marshal.PtrToStringAnsi(strBuf)

    End Sub

    ''' <summary>
    ''' Picks the decode routine for the connected pad type. Each routine consumes the strBuf left
    ''' by the matching encode routine.
    ''' </summary>
    Private Sub DecodeL398Btn_Click(sender As Object, e As EventArgs) Handles DecodeL398Btn.Click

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
    ''' Turns the Base64 text in textBoxfile back into either an image file or a listing of packets,
    ''' then releases strBuf.
    ''' </summary>
    Private Sub DecodeL398Data()

        ' Without a buffer from a prior encode, or after a decode has already freed it, the click
        ' does nothing.
        If strBuf = IntPtr.Zero Then
            Return
        End If

        ' The input is the text box contents rather than strBuf itself, so any edits made in the
        ' box are what get decoded.
        If textBoxfile.Text = "" Then
            Return
        End If

        Dim sfd As SaveFileDialog = New SaveFileDialog()

        Dim nIndex As Integer = combL398Encode.SelectedIndex

        ' List entries 0 to 4 choose an image filter. Entry 5 sets no filter because it needs no
        ' file, and with no selection nIndex becomes 0, so the dialog opens without a filter.
        If nIndex = 0 Then
            sfd.Filter = "BMP File|*.bmp"

        ElseIf nIndex = 1 Then
            sfd.Filter = "JPG File|*.jpg"

        ElseIf nIndex = 2 Then
            sfd.Filter = "PNG File|*.png"

        ElseIf nIndex = 3 Then
            sfd.Filter = "GIF File|*.gif"

        ElseIf nIndex = 4 Then
            sfd.Filter = "TIFF File|*.tiff"

        End If

        ' The same +1 shift as in encode, so nIndex equals the code the text was encoded with, as
        ' long as the selection has not changed in between.
        nIndex = nIndex + 1

        ' Code 6 is the packet form; every other code asks for an output file. Cancelling returns
        ' before any free, so strBuf and the text remain for another try.
        If Not nIndex = 6 Then
            sfd.AddExtension = True

            sfd.FileName = "TelraRixDecodeImage"

            If Not sfd.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Return
            End If

        End If

        ' For code 6 no dialog was shown, so the file name passed is whatever the new dialog was
        ' created with.
        Dim sbufFile As New StringBuilder(sfd.FileName)
        Dim sbufdata As New StringBuilder(textBoxfile.Text)

        PPL398_Base64Decode(m_deviceID, nIndex, sbufdata, sbufFile)

        ' Image decodes end here. strBuf is released and cleared, so the next decode click returns
        ' at once until a new encode runs.
        If Not nIndex = 6 Then

            PPL398_PacketsBase64EncodeFree(m_deviceID, strBuf)
            strBuf = IntPtr.Zero

            Return
        End If


        Dim X As Integer = 0
        Dim Y As Integer = 0
        Dim strokeEnd As Integer = 0

        ' The decoded packets stay inside the native library and are read back one at a time by
        ' index.
        Dim nCount As Integer = PPL398_GetTotalDecodePacketsNumber(m_deviceID)

        Dim sb As New StringBuilder

        ' Field 1 is X, field 2 is Y and field 3 is the stroke-end value. For example, nCount 3
        ' gives three lines, index 0 to 2, while a count of 0 or less leaves the text box empty.
        For Idx As Integer = 0 To nCount - 1

            X = PPL398_GetDecodePacketsData(m_deviceID, Idx, 1)
            Y = PPL398_GetDecodePacketsData(m_deviceID, Idx, 2)
            strokeEnd = PPL398_GetDecodePacketsData(m_deviceID, Idx, 3)


            sb.AppendFormat("index = {0}, X = {1}, Y = {2}, End = {3}{4}", Idx, X, Y, strokeEnd, vbCrLf)

        Next

        textBoxfile.Text = sb.ToString()

        ' strBuf is released only after the listing is built. Because the listing replaces the
        ' Base64 text, that text cannot be decoded again.
        PPL398_PacketsBase64EncodeFree(m_deviceID, strBuf)
        strBuf = IntPtr.Zero

    End Sub

    ''' <summary>
    ''' Follows the same flow as DecodeL398Data with the PPNature functions: codes 1 to 5 write an
    ''' image and code 6 lists packets.
    ''' </summary>
    Private Sub DecodeNatureData()

        If strBuf = IntPtr.Zero Then
            Return
        End If

        If textBoxfile.Text = "" Then
            Return
        End If

        Dim sfd As SaveFileDialog = New SaveFileDialog()

        Dim nIndex As Integer = combL398Encode.SelectedIndex

        If nIndex = 0 Then
            sfd.Filter = "BMP File|*.bmp"

        ElseIf nIndex = 1 Then
            sfd.Filter = "JPG File|*.jpg"

        ElseIf nIndex = 2 Then
            sfd.Filter = "PNG File|*.png"

        ElseIf nIndex = 3 Then
            sfd.Filter = "GIF File|*.gif"

        ElseIf nIndex = 4 Then
            sfd.Filter = "TIFF File|*.tiff"

        End If

        nIndex = nIndex + 1

        If Not nIndex = 6 Then
            sfd.AddExtension = True

            sfd.FileName = "TelraRixDecodeImage"

            If Not sfd.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Return
            End If

        End If

        Dim sbufFile As New StringBuilder(sfd.FileName)
        Dim sbufdata As New StringBuilder(textBoxfile.Text)

        PPNature_Base64Decode(m_deviceID, nIndex, sbufdata, sbufFile)

        If Not nIndex = 6 Then

            ' The buffer must be freed by the PPNature family that created it during encode.
            PPNature_PacketsBase64EncodeFree(m_deviceID, strBuf)
            strBuf = IntPtr.Zero

            Return
        End If


        Dim X As Integer = 0
        Dim Y As Integer = 0
        Dim strokeEnd As Integer = 0

        ' The packet count and fields are read from the PPNature decoder state filled by the
        ' Base64Decode call just before.
        Dim nCount As Integer = PPNature_GetTotalDecodePacketsNumber(m_deviceID)

        Dim sb As New StringBuilder

        For Idx As Integer = 0 To nCount - 1

            X = PPNature_GetDecodePacketsData(m_deviceID, Idx, 1)
            Y = PPNature_GetDecodePacketsData(m_deviceID, Idx, 2)
            strokeEnd = PPNature_GetDecodePacketsData(m_deviceID, Idx, 3)


            sb.AppendFormat("index = {0}, X = {1}, Y = {2}, End = {3}{4}", Idx, X, Y, strokeEnd, vbCrLf)

        Next

        textBoxfile.Text = sb.ToString()

        PPNature_PacketsBase64EncodeFree(m_deviceID, strBuf)
        strBuf = IntPtr.Zero

    End Sub

    ''' <summary>
    ''' Follows the same flow as DecodeL398Data with the PPL500 functions, including the early
    ''' return when strBuf is zero.
    ''' </summary>
    Private Sub DecodeL500Data()

        If strBuf = IntPtr.Zero Then
            Return
        End If

        If textBoxfile.Text = "" Then
            Return
        End If

        Dim sfd As SaveFileDialog = New SaveFileDialog()

        Dim nIndex As Integer = combL398Encode.SelectedIndex

        If nIndex = 0 Then
            sfd.Filter = "BMP File|*.bmp"

        ElseIf nIndex = 1 Then
            sfd.Filter = "JPG File|*.jpg"

        ElseIf nIndex = 2 Then
            sfd.Filter = "PNG File|*.png"

        ElseIf nIndex = 3 Then
            sfd.Filter = "GIF File|*.gif"

        ElseIf nIndex = 4 Then
            sfd.Filter = "TIFF File|*.tiff"

        End If

        nIndex = nIndex + 1

        If Not nIndex = 6 Then
            sfd.AddExtension = True

            sfd.FileName = "TelraRixDecodeImage"

            If Not sfd.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Return
            End If

        End If

        Dim sbufFile As New StringBuilder(sfd.FileName)
        Dim sbufdata As New StringBuilder(textBoxfile.Text)

        PPL500_Base64Decode(m_deviceID, nIndex, sbufdata, sbufFile)

        If Not nIndex = 6 Then

            ' After an image decode, the PPL500 buffer is released and cleared so a repeat click
            ' returns early.
            PPL500_PacketsBase64EncodeFree(m_deviceID, strBuf)
            strBuf = IntPtr.Zero

            Return
        End If


        Dim X As Integer = 0
        Dim Y As Integer = 0
        Dim strokeEnd As Integer = 0

        ' The count comes from the PPL500 decoder state set by the Base64Decode call above; each
        ' packet is then read by index.
        Dim nCount As Integer = PPL500_GetTotalDecodePacketsNumber(m_deviceID)

        Dim sb As New StringBuilder

        For Idx As Integer = 0 To nCount - 1

            X = PPL500_GetDecodePacketsData(m_deviceID, Idx, 1)
            Y = PPL500_GetDecodePacketsData(m_deviceID, Idx, 2)
            strokeEnd = PPL500_GetDecodePacketsData(m_deviceID, Idx, 3)


            sb.AppendFormat("index = {0}, X = {1}, Y = {2}, End = {3}{4}", Idx, X, Y, strokeEnd, vbCrLf)

        Next

        textBoxfile.Text = sb.ToString()

        ' Frees the PPL500 buffer only after every packet field has been read into the listing.
        PPL500_PacketsBase64EncodeFree(m_deviceID, strBuf)
        strBuf = IntPtr.Zero

    End Sub

#End Region

End Class
