' Converts the encoded pen data in the text box back into output through whichever pen SDK matches
' the selected device, and routes the About, pen colour, pen style, pen width and device-info
' actions to that SDK. The shared field m_deviceID ties it together: the device combo sets it, and
' every dispatcher chooses its SDK call by comparing against it. Each decode routine needs strBuf
' to be non-zero and the text box to hold text. It frees strBuf and zeroes it when done, so a
' later decode does nothing until strBuf is set again. Status results are written to
' textL398Status as text.
Imports System.Buffer
Imports System.IO
Imports System.Text

Partial Public Class MainWnd
	Inherits System.Windows.Forms.Form

#Region " Fields "

#End Region

#Region "Decode l501f data string"

	''' <summary>
	''' Passes the text in textBoxfile to the L501F decoder with a 1-based output code taken from
	''' combL398Encode. Codes 1 to 5 write an image to a file the user picks, then stop. Code 6
	''' skips the dialog and lists the decoded packets in the same text box. Both paths release
	''' strBuf through the L501F free call.
	''' </summary>
	Private Sub DecodeL501FData()
		' strBuf is the buffer released at the end; a zero handle means there is nothing to free
		' and nothing to decode.
		If strBuf = IntPtr.Zero Then
			Exit Sub
		End If
		' An empty box means there is no input. Changing the encode combo clears the box, so a
		' decode right after that change stops here.
		If textBoxfile.Text = "" Then
			Exit Sub
		End If
		Dim saveDlg As New SaveFileDialog
		Dim extendType As Integer = combL398Encode.SelectedIndex
		' Combo indices 0 to 4 pick the matching image filter. Index 5 sets no filter because that
		' path never shows the dialog.
		If extendType = 0 Then		'BMP_ENCODE
			saveDlg.Filter = "BMP File|*.bmp"
		ElseIf extendType = 1 Then	'JPG_ENCODE
			saveDlg.Filter = "JPG File|*.jpg"
		ElseIf extendType = 2 Then	'PNG_ENCODE
			saveDlg.Filter = "PNG File|*.png"
		ElseIf extendType = 3 Then	'GIF_ENCODE
			saveDlg.Filter = "GIF File|*.gif"
		ElseIf extendType = 4 Then	'TIFF_ENCODE
			saveDlg.Filter = "TIFF File|*.tiff"
		End If
		' The SDK codes are one higher than the combo index. For example, index 2 (PNG) is sent as
		' 3, and index 5 is sent as 6, which selects the packet listing.
		extendType += 1
		' Only image codes ask for a file name. Cancelling exits before the decode, so strBuf
		' stays allocated and the decode can be retried.
		If extendType <> 6 Then	'BASE_ENCODE
			saveDlg.AddExtension = True
			saveDlg.FileName = "TelraRixDecodeImage"
			If saveDlg.ShowDialog() <> DialogResult.OK Then
				Exit Sub
			End If
		End If
		Dim Outfile As New StringBuilder(saveDlg.FileName)
		Dim Infile As New StringBuilder(textBoxfile.Text)
		' Both paths run the decode first. The packet queries below read the results this call
		' leaves in the SDK.
		ImportDll.PPL501F_Base64Decode(m_deviceID, CUInt(extendType), Infile, Outfile)
		' The image path ends here. The decoder has already written the file, so the buffer is
		' freed at once.
		If extendType <> 6 Then	'BASE_ENCODE
			ImportDll.PPL501F_PacketsBase64EncodeFree(m_deviceID, strBuf)
			' Zeroing after the free makes the guard at the top reject a second decode on the
			' same, already freed handle.
			strBuf = IntPtr.Zero
			Exit Sub
		End If
		' With a count of zero or less the loop does not run, and the text box ends up empty.
		Dim pkg_size As Integer = ImportDll.PPL501F_GetTotalDecodePacketsNumber(m_deviceID)
		Dim result As New StringBuilder
		For i As Integer = 0 To pkg_size - 1 Step 1
			' The third argument selects the field of packet i: 1 is X, 2 is Y and 3 is the
			' stroke-end value, so there are three SDK calls per packet.
			Dim x As Integer = ImportDll.PPL501F_GetDecodePacketsData(m_deviceID, i, 1)
			Dim y As Integer = ImportDll.PPL501F_GetDecodePacketsData(m_deviceID, i, 2)
			Dim strokeEnd As Integer = ImportDll.PPL501F_GetDecodePacketsData(m_deviceID, i, 3)
			result.AppendFormat("index = {0}, X = {1}, Y = {2}, End = {3}{4}", i, x, y, strokeEnd, ControlChars.NewLine)
		Next
		' This replaces the encoded input with the listing. After that, only a newly set strBuf
		' and new text allow another decode.
		textBoxfile.Text = result.ToString
		ImportDll.PPL501F_PacketsBase64EncodeFree(m_deviceID, strBuf)
		strBuf = IntPtr.Zero
	End Sub

#End Region

#Region "Decode w300 data string"

	''' <summary>
	''' Same flow as the L501F routine but through the PPW300 functions. The 1-based code, the
	''' dialog only for codes 1 to 5, and the free-then-zero of strBuf on both exit paths are
	''' unchanged.
	''' </summary>
	Private Sub DecodeW300Data()
		If strBuf = IntPtr.Zero Then
			Exit Sub
		End If
		If textBoxfile.Text = "" Then
			Exit Sub
		End If
		Dim saveDlg As New SaveFileDialog
		Dim extendType As Integer = combL398Encode.SelectedIndex
		If extendType = 0 Then		'BMP_ENCODE
			saveDlg.Filter = "BMP File|*.bmp"
		ElseIf extendType = 1 Then	'JPG_ENCODE
			saveDlg.Filter = "JPG File|*.jpg"
		ElseIf extendType = 2 Then	'PNG_ENCODE
			saveDlg.Filter = "PNG File|*.png"
		ElseIf extendType = 3 Then	'GIF_ENCODE
			saveDlg.Filter = "GIF File|*.gif"
		ElseIf extendType = 4 Then	'TIFF_ENCODE
			saveDlg.Filter = "TIFF File|*.tiff"
		End If
		' For example, combo index 4 (TIFF) becomes code 5 and still goes through the save dialog.
		' Only index 5 reaches code 6.
		extendType += 1
		If extendType <> 6 Then	'BASE_ENCODE
			saveDlg.AddExtension = True
			saveDlg.FileName = "TelraRixDecodeImage"
			If saveDlg.ShowDialog() <> DialogResult.OK Then
				Exit Sub
			End If
		End If
		Dim Outfile As New StringBuilder(saveDlg.FileName)
		Dim Infile As New StringBuilder(textBoxfile.Text)
		ImportDll.PPW300_Base64Decode(m_deviceID, CUInt(extendType), Infile, Outfile)
		' On image output the W300 buffer is released straight after the file is written.
		If extendType <> 6 Then	'BASE_ENCODE
			ImportDll.PPW300_PacketsBase64EncodeFree(m_deviceID, strBuf)
			strBuf = IntPtr.Zero
			Exit Sub
		End If
		' Each of the pkg_size packets gives one "index, X, Y, End" line.
		Dim pkg_size As Integer = ImportDll.PPW300_GetTotalDecodePacketsNumber(m_deviceID)
		Dim result As New StringBuilder
		For i As Integer = 0 To pkg_size - 1 Step 1
			Dim x As Integer = ImportDll.PPW300_GetDecodePacketsData(m_deviceID, i, 1)
			Dim y As Integer = ImportDll.PPW300_GetDecodePacketsData(m_deviceID, i, 2)
			Dim strokeEnd As Integer = ImportDll.PPW300_GetDecodePacketsData(m_deviceID, i, 3)
			result.AppendFormat("index = {0}, X = {1}, Y = {2}, End = {3}{4}", i, x, y, strokeEnd, ControlChars.NewLine)
		Next
		' The listing overwrites the input text before strBuf is freed.
		textBoxfile.Text = result.ToString
		ImportDll.PPW300_PacketsBase64EncodeFree(m_deviceID, strBuf)
		strBuf = IntPtr.Zero
	End Sub

#End Region

#Region "Decode l1000 data string"

	''' <summary>
	''' L1000 version of the decode. Only the SDK prefix differs, so a change to the shared flow
	''' must be made in all six decode routines.
	''' </summary>
	Private Sub DecodeL1000Data()
		If strBuf = IntPtr.Zero Then
			Exit Sub
		End If
		If textBoxfile.Text = "" Then
			Exit Sub
		End If
		Dim saveDlg As New SaveFileDialog
		Dim extendType As Integer = combL398Encode.SelectedIndex
		If extendType = 0 Then		'BMP_ENCODE
			saveDlg.Filter = "BMP File|*.bmp"
		ElseIf extendType = 1 Then	'JPG_ENCODE
			saveDlg.Filter = "JPG File|*.jpg"
		ElseIf extendType = 2 Then	'PNG_ENCODE
			saveDlg.Filter = "PNG File|*.png"
		ElseIf extendType = 3 Then	'GIF_ENCODE
			saveDlg.Filter = "GIF File|*.gif"
		ElseIf extendType = 4 Then	'TIFF_ENCODE
			saveDlg.Filter = "TIFF File|*.tiff"
		End If
		' Code 6 is the listing path. Any other value from 1 to 5 needs a file name before
		' decoding.
		extendType += 1
		If extendType <> 6 Then	'BASE_ENCODE
			saveDlg.AddExtension = True
			saveDlg.FileName = "TelraRixDecodeImage"
			If saveDlg.ShowDialog() <> DialogResult.OK Then
				Exit Sub
			End If
		End If
		Dim Outfile As New StringBuilder(saveDlg.FileName)
		Dim Infile As New StringBuilder(textBoxfile.Text)
		ImportDll.PPL1000_Base64Decode(m_deviceID, CUInt(extendType), Infile, Outfile)
		' Freeing and zeroing here keeps the strBuf guard consistent with the packet path below.
		If extendType <> 6 Then	'BASE_ENCODE
			ImportDll.PPL1000_PacketsBase64EncodeFree(m_deviceID, strBuf)
			strBuf = IntPtr.Zero
			Exit Sub
		End If
		' Packets are read by index from 0 to count minus 1, after PPL1000_Base64Decode has filled
		' them.
		Dim pkg_size As Integer = ImportDll.PPL1000_GetTotalDecodePacketsNumber(m_deviceID)
		Dim result As New StringBuilder
		For i As Integer = 0 To pkg_size - 1 Step 1
			Dim x As Integer = ImportDll.PPL1000_GetDecodePacketsData(m_deviceID, i, 1)
			Dim y As Integer = ImportDll.PPL1000_GetDecodePacketsData(m_deviceID, i, 2)
			Dim strokeEnd As Integer = ImportDll.PPL1000_GetDecodePacketsData(m_deviceID, i, 3)
			result.AppendFormat("index = {0}, X = {1}, Y = {2}, End = {3}{4}", i, x, y, strokeEnd, ControlChars.NewLine)
		Next
		textBoxfile.Text = result.ToString
		ImportDll.PPL1000_PacketsBase64EncodeFree(m_deviceID, strBuf)
		strBuf = IntPtr.Zero
	End Sub

#End Region

#Region "Decode lc700 data string"

	''' <summary>
	''' LC700 version of the decode, with the same guards, code shift and cleanup as the other
	''' device routines.
	''' </summary>
	Private Sub DecodeLC700Data()
		If strBuf = IntPtr.Zero Then
			Exit Sub
		End If
		If textBoxfile.Text = "" Then
			Exit Sub
		End If
		Dim saveDlg As New SaveFileDialog
		Dim extendType As Integer = combL398Encode.SelectedIndex
		If extendType = 0 Then		'BMP_ENCODE
			saveDlg.Filter = "BMP File|*.bmp"
		ElseIf extendType = 1 Then	'JPG_ENCODE
			saveDlg.Filter = "JPG File|*.jpg"
		ElseIf extendType = 2 Then	'PNG_ENCODE
			saveDlg.Filter = "PNG File|*.png"
		ElseIf extendType = 3 Then	'GIF_ENCODE
			saveDlg.Filter = "GIF File|*.gif"
		ElseIf extendType = 4 Then	'TIFF_ENCODE
			saveDlg.Filter = "TIFF File|*.tiff"
		End If
		' Shifting the index gives codes 1 to 6. The tests against 6 below depend on this shift
		' coming first.
		extendType += 1
		If extendType <> 6 Then	'BASE_ENCODE
			saveDlg.AddExtension = True
			saveDlg.FileName = "TelraRixDecodeImage"
			If saveDlg.ShowDialog() <> DialogResult.OK Then
				Exit Sub
			End If
		End If
		Dim Outfile As New StringBuilder(saveDlg.FileName)
		Dim Infile As New StringBuilder(textBoxfile.Text)
		ImportDll.PPLC700_Base64Decode(m_deviceID, CUInt(extendType), Infile, Outfile)
		' Image output ends the routine after the buffer is released.
		If extendType <> 6 Then	'BASE_ENCODE
			ImportDll.PPLC700_PacketsBase64EncodeFree(m_deviceID, strBuf)
			strBuf = IntPtr.Zero
			Exit Sub
		End If
		Dim pkg_size As Integer = ImportDll.PPLC700_GetTotalDecodePacketsNumber(m_deviceID)
		Dim result As New StringBuilder
		For i As Integer = 0 To pkg_size - 1 Step 1
			Dim x As Integer = ImportDll.PPLC700_GetDecodePacketsData(m_deviceID, i, 1)
			Dim y As Integer = ImportDll.PPLC700_GetDecodePacketsData(m_deviceID, i, 2)
			Dim strokeEnd As Integer = ImportDll.PPLC700_GetDecodePacketsData(m_deviceID, i, 3)
			result.AppendFormat("index = {0}, X = {1}, Y = {2}, End = {3}{4}", i, x, y, strokeEnd, ControlChars.NewLine)
		Next
		' The text box now shows one line per decoded point, separated by ControlChars.NewLine.
		textBoxfile.Text = result.ToString
		ImportDll.PPLC700_PacketsBase64EncodeFree(m_deviceID, strBuf)
		strBuf = IntPtr.Zero
	End Sub

#End Region

#Region "Decode e640 data string"

	''' <summary>
	''' E640 version of the decode. The output code, the dialog rules and the release of strBuf
	''' follow the L501F routine exactly.
	''' </summary>
	Private Sub DecodeE640Data()
		If strBuf = IntPtr.Zero Then
			Exit Sub
		End If
		If textBoxfile.Text = "" Then
			Exit Sub
		End If
		Dim saveDlg As New SaveFileDialog
		Dim extendType As Integer = combL398Encode.SelectedIndex
		If extendType = 0 Then		'BMP_ENCODE
			saveDlg.Filter = "BMP File|*.bmp"
		ElseIf extendType = 1 Then	'JPG_ENCODE
			saveDlg.Filter = "JPG File|*.jpg"
		ElseIf extendType = 2 Then	'PNG_ENCODE
			saveDlg.Filter = "PNG File|*.png"
		ElseIf extendType = 3 Then	'GIF_ENCODE
			saveDlg.Filter = "GIF File|*.gif"
		ElseIf extendType = 4 Then	'TIFF_ENCODE
			saveDlg.Filter = "TIFF File|*.tiff"
		End If
		' For example, index 0 (BMP) is sent as code 1, with the default name
		' "TelraRixDecodeImage" and the extension added by the dialog.
		extendType += 1
		If extendType <> 6 Then	'BASE_ENCODE
			saveDlg.AddExtension = True
			saveDlg.FileName = "TelraRixDecodeImage"
			If saveDlg.ShowDialog() <> DialogResult.OK Then
				Exit Sub
			End If
		End If
		Dim Outfile As New StringBuilder(saveDlg.FileName)
		Dim Infile As New StringBuilder(textBoxfile.Text)
		ImportDll.PPE640_Base64Decode(m_deviceID, CUInt(extendType), Infile, Outfile)
		If extendType <> 6 Then	'BASE_ENCODE
			ImportDll.PPE640_PacketsBase64EncodeFree(m_deviceID, strBuf)
			strBuf = IntPtr.Zero
			Exit Sub
		End If
		' A packet count of 0 leaves an empty listing, but strBuf is still freed afterwards.
		Dim pkg_size As Integer = ImportDll.PPE640_GetTotalDecodePacketsNumber(m_deviceID)
		Dim result As New StringBuilder
		For i As Integer = 0 To pkg_size - 1 Step 1
			Dim x As Integer = ImportDll.PPE640_GetDecodePacketsData(m_deviceID, i, 1)
			Dim y As Integer = ImportDll.PPE640_GetDecodePacketsData(m_deviceID, i, 2)
			Dim strokeEnd As Integer = ImportDll.PPE640_GetDecodePacketsData(m_deviceID, i, 3)
			result.AppendFormat("index = {0}, X = {1}, Y = {2}, End = {3}{4}", i, x, y, strokeEnd, ControlChars.NewLine)
		Next
		textBoxfile.Text = result.ToString
		ImportDll.PPE640_PacketsBase64EncodeFree(m_deviceID, strBuf)
		strBuf = IntPtr.Zero
	End Sub

#End Region

#Region "Decode l401f data string"

	''' <summary>
	''' L401F version of the decode, built like the others: guard, pick the code, run the decode,
	''' then either free the buffer or list the packets and free it.
	''' </summary>
	Private Sub DecodeL401FData()
		If strBuf = IntPtr.Zero Then
			Exit Sub
		End If
		If textBoxfile.Text = "" Then
			Exit Sub
		End If
		Dim saveDlg As New SaveFileDialog
		Dim extendType As Integer = combL398Encode.SelectedIndex
		If extendType = 0 Then		'BMP_ENCODE
			saveDlg.Filter = "BMP File|*.bmp"
		ElseIf extendType = 1 Then	'JPG_ENCODE
			saveDlg.Filter = "JPG File|*.jpg"
		ElseIf extendType = 2 Then	'PNG_ENCODE
			saveDlg.Filter = "PNG File|*.png"
		ElseIf extendType = 3 Then	'GIF_ENCODE
			saveDlg.Filter = "GIF File|*.gif"
		ElseIf extendType = 4 Then	'TIFF_ENCODE
			saveDlg.Filter = "TIFF File|*.tiff"
		End If
		' After this line, 6 is the only value that avoids the save dialog.
		extendType += 1
		If extendType <> 6 Then	'BASE_ENCODE
			saveDlg.AddExtension = True
			saveDlg.FileName = "TelraRixDecodeImage"
			If saveDlg.ShowDialog() <> DialogResult.OK Then
				Exit Sub
			End If
		End If
		Dim Outfile As New StringBuilder(saveDlg.FileName)
		Dim Infile As New StringBuilder(textBoxfile.Text)
		ImportDll.PPL401F_Base64Decode(m_deviceID, CUInt(extendType), Infile, Outfile)
		' The buffer is released only after a decode call has run.
		If extendType <> 6 Then	'BASE_ENCODE
			ImportDll.PPL401F_PacketsBase64EncodeFree(m_deviceID, strBuf)
			strBuf = IntPtr.Zero
			Exit Sub
		End If
		Dim pkg_size As Integer = ImportDll.PPL401F_GetTotalDecodePacketsNumber(m_deviceID)
		Dim result As New StringBuilder
		For i As Integer = 0 To pkg_size - 1 Step 1
			Dim x As Integer = ImportDll.PPL401F_GetDecodePacketsData(m_deviceID, i, 1)
			Dim y As Integer = ImportDll.PPL401F_GetDecodePacketsData(m_deviceID, i, 2)
			Dim strokeEnd As Integer = ImportDll.PPL401F_GetDecodePacketsData(m_deviceID, i, 3)
			result.AppendFormat("index = {0}, X = {1}, Y = {2}, End = {3}{4}", i, x, y, strokeEnd, ControlChars.NewLine)
		Next
		' The last step writes the listing, then frees and zeroes strBuf like every other path.
		textBoxfile.Text = result.ToString
		ImportDll.PPL401F_PacketsBase64EncodeFree(m_deviceID, strBuf)
		strBuf = IntPtr.Zero
	End Sub

#End Region

#Region " PPL398 Device Methods "

	''' <summary>
	''' Shows the About box of the SDK that matches m_deviceID. An ID with no matching branch does
	''' nothing.
	''' </summary>
	Private Sub AboutL398Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutL398Btn.Click
		If m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE Then
			ImportDll.PPL398_AboutBox()
		ElseIf (m_deviceID = ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE) Then
			ImportDll.PPNature_AboutBox()
		ElseIf (m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE) Then
			ImportDll.PPL500_AboutBox()
		ElseIf (m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE) Then
			ImportDll.PPL501F_AboutBox()
		ElseIf (m_deviceID = ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE) Then
			ImportDll.PPW300_AboutBox()
		ElseIf (m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE) Then
			ImportDll.PPL1000_AboutBox()
		ElseIf (m_deviceID = ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE) Then
			ImportDll.PPLC700_AboutBox()
		ElseIf (m_deviceID = ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE) Then
			ImportDll.PPE640_AboutBox()
		ElseIf (m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE) Then
			ImportDll.PPL401F_AboutBox()
		End If
	End Sub

	''' <summary>
	''' Any change of the colour selection is sent to the device at once.
	''' </summary>
	Private Sub combL398Color_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles combL398Color.SelectedIndexChanged
		SetPenColor()
	End Sub

	''' <summary>
	''' Turns the colour name into full-intensity RGB parts and sends them to the SDK for the
	''' current device. The SDK's return code is shown as the status text.
	''' </summary>
	Private Sub SetPenColor()
		Dim colorName As String
		Dim red As UInteger = 0
		Dim green As UInteger = 0
		Dim blue As UInteger = 0
		' With no colour selected the routine returns without calling the SDK, and the status text
		' is left unchanged.
		If Me.combL398Color.SelectedItem = Nothing Then
			Return
		End If
		colorName = Me.combL398Color.SelectedItem.ToString
		' CompareTo is case-sensitive, so only the exact names listed here give a colour. "Yellow"
		' sets red and green to 255, and "White" sets all three.
		If colorName.CompareTo("Red") = 0 Then
			red = 255
		ElseIf colorName.CompareTo("Green") = 0 Then
			green = 255
		ElseIf colorName.CompareTo("Blue") = 0 Then
			blue = 255
		ElseIf colorName.CompareTo("Yellow") = 0 Then
			red = 255
			green = 255
		ElseIf colorName.CompareTo("White") = 0 Then
			red = 255
			green = 255
			blue = 255
		Else
			' Any other name falls back to black (0, 0, 0), and that value is still sent.
			red = 0
			green = 0
			blue = 0
		End If
		' If m_deviceID matches no branch, no SDK call is made and the status shows 0.
		Dim retVal As Integer = 0
		If m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE Then
			retVal = ImportDll.PPL398_SetPenColor(m_deviceID, red, green, blue)
		ElseIf (m_deviceID = ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE) Then
			retVal = ImportDll.PPNature_SetPenColor(m_deviceID, red, green, blue)
		ElseIf (m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE) Then
			retVal = ImportDll.PPL500_SetPenColor(m_deviceID, red, green, blue)
		ElseIf (m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE) Then
			retVal = ImportDll.PPL501F_SetPenColor(m_deviceID, red, green, blue)
		ElseIf (m_deviceID = ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE) Then
			retVal = ImportDll.PPW300_SetPenColor(m_deviceID, red, green, blue)
		ElseIf (m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE) Then
			retVal = ImportDll.PPL1000_SetPenColor(m_deviceID, red, green, blue)
		ElseIf (m_deviceID = ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE) Then
			retVal = ImportDll.PPLC700_SetPenColor(m_deviceID, red, green, blue)
		ElseIf (m_deviceID = ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE) Then
			retVal = ImportDll.PPE640_SetPenColor(m_deviceID, red, green, blue)
		ElseIf (m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE) Then
			retVal = ImportDll.PPL401F_SetPenColor(m_deviceID, red, green, blue)
		End If
		' The raw integer return code is shown with no interpretation.
		Me.textL398Status.Text = retVal.ToString
	End Sub

	''' <summary>
	''' Sends the style combo index straight to the SDK as the style code.
	''' </summary>
	Private Sub SetNaturePenStyle()
		Dim selectIndex As UInteger = CType(Me.combL398Style.SelectedIndex, UInteger)
		Dim retVal As Integer = ImportDll.PPNature_SetPenStyle(m_deviceID, selectIndex)
		Me.textL398Status.Text = retVal.ToString
	End Sub

	''' <summary>
	''' Like the Nature routine, the combo index is sent unchanged as the L500 style code, and the
	''' return code is shown as status.
	''' </summary>
	Private Sub SetL500PenStyle()
		Dim selectIndex As UInteger = CType(Me.combL398Style.SelectedIndex, UInteger)
		Dim retVal As Integer = ImportDll.PPL500_SetPenStyle(m_deviceID, selectIndex)
		Me.textL398Status.Text = retVal.ToString
	End Sub

	''' <summary>
	''' L501F version. The same combL398Style index goes to the L501F SDK.
	''' </summary>
	Private Sub SetL501FPenStyle()
		Dim selectIndex As UInteger = CType(Me.combL398Style.SelectedIndex, UInteger)
		Dim retVal As Integer = ImportDll.PPL501F_SetPenStyle(m_deviceID, selectIndex)
		Me.textL398Status.Text = retVal.ToString
	End Sub

	''' <summary>
	''' W300 version. The style code is the combo position, so reordering the combo items changes
	''' the codes that are sent.
	''' </summary>
	Private Sub SetW300PenStyle()
		Dim selectIndex As UInteger = CType(Me.combL398Style.SelectedIndex, UInteger)
		Dim retVal As Integer = ImportDll.PPW300_SetPenStyle(m_deviceID, selectIndex)
		Me.textL398Status.Text = retVal.ToString
	End Sub

	''' <summary>
	''' L1000 version, using the same shared style combo.
	''' </summary>
	Private Sub SetL1000PenStyle()
		Dim selectIndex As UInteger = CType(Me.combL398Style.SelectedIndex, UInteger)
		Dim retVal As Integer = ImportDll.PPL1000_SetPenStyle(m_deviceID, selectIndex)
		Me.textL398Status.Text = retVal.ToString
	End Sub

	''' <summary>
	''' LC700 version, using the same shared style combo.
	''' </summary>
	Private Sub SetLC700PenStyle()
		Dim selectIndex As UInteger = CType(Me.combL398Style.SelectedIndex, UInteger)
		Dim retVal As Integer = ImportDll.PPLC700_SetPenStyle(m_deviceID, selectIndex)
		Me.textL398Status.Text = retVal.ToString
	End Sub

	''' <summary>
	''' E640 version, using the same shared style combo.
	''' </summary>
	Private Sub SetE640PenStyle()
		Dim selectIndex As UInteger = CType(Me.combL398Style.SelectedIndex, UInteger)
		Dim retVal As Integer = ImportDll.PPE640_SetPenStyle(m_deviceID, selectIndex)
		Me.textL398Status.Text = retVal.ToString
	End Sub

	''' <summary>
	''' L401F version, using the same shared style combo.
	''' </summary>
	Private Sub SetL401FPenStyle()
		Dim selectIndex As UInteger = CType(Me.combL398Style.SelectedIndex, UInteger)
		Dim retVal As Integer = ImportDll.PPL401F_SetPenStyle(m_deviceID, selectIndex)
		Me.textL398Status.Text = retVal.ToString
	End Sub

	''' <summary>
	''' Maps the combo text to the device ID that every dispatcher in this class reads. Text that
	''' matches no branch leaves m_deviceID as it was.
	''' </summary>
	Private Sub comboBox_Device_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles comboBox_Device.SelectedIndexChanged
		Dim sType As String = Me.comboBox_Device.SelectedItem.ToString
		' Two model labels share the PPL398 SDK, so both select the same ID.
		If (sType = "L370/L398" Or sType = "E550/E560") Then
			m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE
		ElseIf (sType = "Nature") Then
			m_deviceID = ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE
		ElseIf (sType = "L500") Then
			m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE
		ElseIf (sType = "L501F/L501G") Then
			m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE
		ElseIf (sType = "W300") Then
			m_deviceID = ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE
		ElseIf (sType = "L1000") Then
			m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE
		ElseIf (sType = "LC700") Then
			m_deviceID = ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE
		ElseIf (sType = "E640") Then
			m_deviceID = ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE
		ElseIf (sType = "L401F") Then
			m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE
		End If
	End Sub

	''' <summary>
	''' Sends the device-info request to the routine for the current device. Only the L398 routine
	''' is defined in this file.
	''' </summary>
	Private Sub GetDevInfL398Btn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GetDevInfL398Btn.Click
		If (m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE) Then
			GetL398DeviceInfo()
		ElseIf (m_deviceID = ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE) Then
			GetNatureDeviceInfo()
		ElseIf (m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE) Then
			GetL500DeviceInfo()
		ElseIf (m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE) Then
			GetL501FDeviceInfo()
		ElseIf (m_deviceID = ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE) Then
			GetW300DeviceInfo()
		ElseIf (m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE) Then
			GetL1000DeviceInfo()
		ElseIf (m_deviceID = ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE) Then
			GetLC700DeviceInfo()
		ElseIf (m_deviceID = ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE) Then
			GetE640DeviceInfo()
		ElseIf (m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE) Then
			GetL401FDeviceInfo()
		End If
	End Sub

	''' <summary>
	''' Clearing the text means a decode cannot run until new encoded text is loaded, which keeps
	''' the chosen output code in step with its input.
	''' </summary>
	Private Sub combL398Encode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles combL398Encode.SelectedIndexChanged
		textBoxfile.Text = ""
	End Sub

	''' <summary>
	''' Routes the width change to the matching device's setter. An unmatched ID does nothing.
	''' </summary>
	Private Sub combWidth_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles combWidth.SelectedIndexChanged
		If (m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE) Then
			L398SetPenWidth()
		ElseIf (m_deviceID = ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE) Then
			NatureSetPenWidth()
		ElseIf (m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE) Then
			L500SetPenWidth()
		ElseIf (m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE) Then
			L501FSetPenWidth()
		ElseIf (m_deviceID = ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE) Then
			W300SetPenWidth()
		ElseIf (m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE) Then
			L1000SetPenWidth()
		ElseIf (m_deviceID = ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE) Then
			LC700SetPenWidth()
		ElseIf (m_deviceID = ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE) Then
			E640SetPenWidth()
		ElseIf (m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE) Then
			L401FSetPenWidth()
		End If
	End Sub

	''' <summary>
	''' Reads one item of L398 device information and formats it into the status box. Items come
	''' back as a number, an axis range struct or a string, depending on which query is made. It
	''' always queries the PPL398 device type, and it is only reached when that device is selected.
	''' </summary>
	Private Sub GetL398DeviceInfo()
		' The combo is 0-based and the info IDs start at 1. For example, index 0 gives ID 1, and
		' that ID is then matched against the HW_ constants. An ID that matches no case leaves the
		' status unchanged.
		Dim nInfoId As Integer = Me.combL398DevInfo.SelectedIndex + 1
		Select Case (nInfoId)
			Case ImportDll.HW_GET_STATUS
				Dim infoValue As IntPtr
				ImportDll.PPL398_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE, nInfoId, infoValue)
				' A returned value of 0 is shown as a successful connection, and any other value
				' as failed.
				If (infoValue.ToInt32 = 0) Then
					Me.textL398Status.Text = "Device Connection : Successful"
				Else
					Me.textL398Status.Text = "Device Connection : Failed"
				End If
			Case ImportDll.HW_GET_AXIS_X
				Dim vppAXIS As ImportDll.tagPPAXIS
				ImportDll.PPL398_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE, nInfoId, vppAXIS)
				Dim sb As New StringBuilder
				sb.AppendFormat("Device X Range : {0} - {1}", vppAXIS.axMin, vppAXIS.axMax)
				Me.textL398Status.Text = sb.ToString
			Case ImportDll.HW_GET_AXIS_Y
				Dim vppAXIS As ImportDll.tagPPAXIS
				ImportDll.PPL398_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE, nInfoId, vppAXIS)
				Dim sb As New StringBuilder
				sb.AppendFormat("Device Y Range : {0} - {1}", vppAXIS.axMin, vppAXIS.axMax)
				Me.textL398Status.Text = sb.ToString
			Case ImportDll.HW_GET_PRESSURE
				Dim infoValue As IntPtr
				ImportDll.PPL398_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE, nInfoId, infoValue)
				Dim sb As New StringBuilder
				' Only the maximum pressure is queried; the lower bound shown is always 0.
				sb.AppendFormat("Device Pressure Range : {0} - {1}", 0, infoValue.ToInt32)
				Me.textL398Status.Text = sb.ToString
			Case ImportDll.HW_GET_VENDOR
				' The string buffer is created with a capacity of MAX_PATH characters for the SDK
				' to write into.
				Dim stringbuf As New StringBuilder(MAX_PATH)
				ImportDll.PPL398_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE, nInfoId, stringbuf)
				Me.textL398Status.Text = "Device Vendor: " & stringbuf.ToString
			Case ImportDll.HW_GET_PRODUCT
				Dim stringbuf As New StringBuilder(MAX_PATH)
				ImportDll.PPL398_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE, nInfoId, stringbuf)
				Me.textL398Status.Text = "Device Name: " & stringbuf.ToString
			Case ImportDll.HW_GET_DRV_VER
				Dim infoValue As IntPtr
				ImportDll.PPL398_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE, nInfoId, infoValue)
				Dim sb As New StringBuilder
				' The version is packed into one integer, with the minor part in the low 16 bits.
				Dim driverVersion As Integer = infoValue.ToInt32()
				Dim vMinor As Integer = (driverVersion And &HFFFF)
				' The division moves the high 16 bits down to give the major part. For example,
				' 131077 (&H20005) gives minor 5 and major 2.
				Dim vMajor As Long = ((driverVersion / 65536) And &HFFFF)
				' The arguments are swapped in the format string so the major part prints first,
				' giving "2.5" for the example above.
				sb.AppendFormat("{1}.{0}", vMinor, vMajor)
				Me.textL398Status.Text = sb.ToString
		End Select
	End Sub

#End Region

#Region "Win Controls"

#End Region

End Class
