Partial Public Class MainWnd
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Queries the Nature model for the item picked in combL398DevInfo and writes one line to
    ''' textL398Status. The other Get*DeviceInfo methods repeat this with their own model's
    ''' functions and constant. A change to the item list or the output format has to be made in all
    ''' of them.
    ''' </summary>
    Private Sub GetNatureDeviceInfo()
        ' nInfoId serves twice: it picks the Case branch and is then passed to the native call as
        ' the query code. Each HW_GET_* constant therefore has to equal both a list position plus
        ' one and the code the library expects for that query.
        Dim nInfoId As Integer

        ' The info id is the combo position plus one, so the list items must stay in this order:
        ' connection, X range, Y range, pressure, vendor, name, firmware. With no selection
        ' SelectedIndex is -1, the id is 0, no Case matches and the status box is left as it was.
        nInfoId = combL398DevInfo.SelectedIndex + 1

        ' The branches use three call shapes. An IntPtr whose value is read as a 32-bit integer
        ' serves status, pressure and driver version, a tagPPAXIS serves the two axis ranges, and
        ' a StringBuilder buffer serves vendor and name. A new item must use the shape its data
        ' comes in.
        Select Case nInfoId
            Case ImportDll.HW_GET_STATUS
                ' Status, pressure and driver version each declare their own IntPtr, and only its
                ' numeric value is used, never memory it might point to.
                Dim pInfoValue As System.IntPtr
                ' The model constant is passed here rather than m_deviceID, so this query always
                ' goes to the Nature model whatever m_deviceID holds.
                ImportDll.PPNature_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE, nInfoId, pInfoValue)
                ' A returned value of 0 is read as connected; any other value is reported as
                ' failed.
                If pInfoValue.ToInt32() = 0 Then
                    textL398Status.Text = "Device Connection : Successful"
                Else
                    ' Any nonzero value gives this same text, so different nonzero codes are not
                    ' told apart here.
                    textL398Status.Text = "Device Connection : Failed"
                End If
            Case ImportDll.HW_GET_AXIS_X
                ' A fresh tagPPAXIS is made for each query and read only after the call, so the
                ' text shows whatever axMin and axMax hold when the call returns.
                Dim axInfo As New ImportDll.tagPPAXIS
                ImportDll.PPNature_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE, nInfoId, axInfo)
                Dim infoStr As New System.Text.StringBuilder
                ' For example, axMin 0 and axMax 32767 give "Device X Range : 0 - 32767".
                infoStr.AppendFormat("Device X Range : {0} - {1}", axInfo.axMin, axInfo.axMax)
                textL398Status.Text = infoStr.ToString()
            ' The Y query repeats the X branch with HW_GET_AXIS_Y as the id and a different label,
            ' so both axes come back in the same tagPPAXIS layout.
            Case ImportDll.HW_GET_AXIS_Y
                Dim axInfo As New ImportDll.tagPPAXIS
                ImportDll.PPNature_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE, nInfoId, axInfo)
                Dim infoStr As New System.Text.StringBuilder
                infoStr.AppendFormat("Device Y Range : {0} - {1}", axInfo.axMin, axInfo.axMax)
                textL398Status.Text = infoStr.ToString()
            ' Pressure goes through the same integer call as the status query; only the wording
            ' around the returned number differs.
            Case ImportDll.HW_GET_PRESSURE
                Dim pInfoValue As System.IntPtr
                ImportDll.PPNature_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE, nInfoId, pInfoValue)
                Dim infoStr As New System.Text.StringBuilder
                ' The call returns only the upper pressure bound; the lower bound shown is always
                ' 0.
                infoStr.AppendFormat("Device Pressure Range : {0} - {1}", 0, pInfoValue.ToInt32())
                ' For example, a returned 1023 gives "Device Pressure Range : 0 - 1023".
                textL398Status.Text = infoStr.ToString()
            ' Vendor and name need no number formatting, so the label is joined to the buffer text
            ' with + instead of AppendFormat.
            Case ImportDll.HW_GET_VENDOR
                ' The builder's capacity, MAX_PATH, sets the size of the buffer handed to the
                ' native call for the string.
                Dim venStr As New System.Text.StringBuilder(MAX_PATH)
                ImportDll.PPNature_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE, nInfoId, venStr)
                ' ToString reads whatever text is in the buffer after the call. If nothing was
                ' written, the builder is still empty and the box shows only "Device Vendor: ".
                textL398Status.Text = "Device Vendor: " + venStr.ToString()
            Case ImportDll.HW_GET_PRODUCT
                ' The name gets its own builder of the same MAX_PATH capacity, so no vendor text
                ' can carry over into it.
                Dim devNameStr As New System.Text.StringBuilder(MAX_PATH)
                ImportDll.PPNature_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE, nInfoId, devNameStr)
                textL398Status.Text = "Device Name: " + devNameStr.ToString()
            ' The version comes back packed into one integer, through the same call used for
            ' status and pressure.
            Case ImportDll.HW_GET_DRV_VER
                Dim pValue As System.IntPtr
                ImportDll.PPNature_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE, nInfoId, pValue)
                Dim infoStr As New System.Text.StringBuilder
                ' In a 64-bit process, IntPtr.ToInt32 throws OverflowException for a value outside
                ' the Int32 range. The same holds for every IntPtr read in these methods.
                Dim driverVersion As Int32 = pValue.ToInt32()
                ' The low 16 bits give the minor number and the next 16 bits the major, shown as
                ' major.minor. For example, 131077 (0x00020005) gives 131077 / 65536 = 2 and
                ' 131077 And 65535 = 5, so the text reads "2.5". The / here is floating division,
                ' so its result is rounded to a whole number before And is applied.
                infoStr.AppendFormat("{1}.{0}", driverVersion And 65535, (driverVersion / 65536) And 65535)
                ' Unlike the other items, this text has no label in front, only the major.minor
                ' number.
                textL398Status.Text = infoStr.ToString()
        End Select

    End Sub

    ''' <summary>
    ''' Same queries and output as GetNatureDeviceInfo, sent with PPL500_DEVICE through the PPL500
    ''' functions.
    ''' </summary>
    Private Sub GetL500DeviceInfo()
        ' Each copy holds its own nInfoId. The copies share only combL398DevInfo, which they read,
        ' and textL398Status, which they write.
        Dim nInfoId As Integer

        ' Every model reads the same combL398DevInfo list, so one list order has to serve all of
        ' them.
        nInfoId = combL398DevInfo.SelectedIndex + 1

        ' Select Case tests the constants from the top and runs only the first match. If two
        ' HW_GET_* constants were equal, the later branch could never run.
        Select Case nInfoId
            Case ImportDll.HW_GET_STATUS
                Dim pInfoValue As System.IntPtr
                ' Every call in this method names PPL500_DEVICE explicitly, so it queries that
                ' model whatever m_deviceID holds.
                ImportDll.PPL500_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE, nInfoId, pInfoValue)
                If pInfoValue.ToInt32() = 0 Then
                    textL398Status.Text = "Device Connection : Successful"
                Else
                    textL398Status.Text = "Device Connection : Failed"
                End If
            Case ImportDll.HW_GET_AXIS_X
                Dim axInfo As New ImportDll.tagPPAXIS
                ' Each Case block is its own scope, which is why axInfo and infoStr can be
                ' declared again in the Y branch.
                ImportDll.PPL500_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE, nInfoId, axInfo)
                Dim infoStr As New System.Text.StringBuilder
                infoStr.AppendFormat("Device X Range : {0} - {1}", axInfo.axMin, axInfo.axMax)
                textL398Status.Text = infoStr.ToString()
            Case ImportDll.HW_GET_AXIS_Y
                Dim axInfo As New ImportDll.tagPPAXIS
                ImportDll.PPL500_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE, nInfoId, axInfo)
                Dim infoStr As New System.Text.StringBuilder
                infoStr.AppendFormat("Device Y Range : {0} - {1}", axInfo.axMin, axInfo.axMax)
                textL398Status.Text = infoStr.ToString()
            Case ImportDll.HW_GET_PRESSURE
                Dim pInfoValue As System.IntPtr
                ImportDll.PPL500_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE, nInfoId, pInfoValue)
                Dim infoStr As New System.Text.StringBuilder
                ' The lower bound is the fixed 0 here as well; only the upper bound comes from the
                ' device.
                infoStr.AppendFormat("Device Pressure Range : {0} - {1}", 0, pInfoValue.ToInt32())
                textL398Status.Text = infoStr.ToString()
            Case ImportDll.HW_GET_VENDOR
                Dim venStr As New System.Text.StringBuilder(MAX_PATH)
                ImportDll.PPL500_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE, nInfoId, venStr)
                textL398Status.Text = "Device Vendor: " + venStr.ToString()
            Case ImportDll.HW_GET_PRODUCT
                Dim devNameStr As New System.Text.StringBuilder(MAX_PATH)
                ImportDll.PPL500_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE, nInfoId, devNameStr)
                textL398Status.Text = "Device Name: " + devNameStr.ToString()
            Case ImportDll.HW_GET_DRV_VER
                Dim pValue As System.IntPtr
                ImportDll.PPL500_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE, nInfoId, pValue)
                Dim infoStr As New System.Text.StringBuilder
                Dim driverVersion As Int32 = pValue.ToInt32()
                ' For example, 65536 (0x00010000) gives 65536 / 65536 = 1 and 65536 And 65535 = 0,
                ' so the text reads "1.0".
                infoStr.AppendFormat("{1}.{0}", driverVersion And 65535, (driverVersion / 65536) And 65535)
                textL398Status.Text = infoStr.ToString()
        End Select
    End Sub

    ''' <summary>
    ''' Same queries and output as GetNatureDeviceInfo, sent with PPL501F_DEVICE through the PPL501F
    ''' functions.
    ''' </summary>
    Private Sub GetL501FDeviceInfo()
        ' Same flow as the other copies; only the PPL501F functions and the PPL501F_DEVICE
        ' constant change.
        Dim nInfoId As Integer

        nInfoId = combL398DevInfo.SelectedIndex + 1

        Select Case nInfoId
            Case ImportDll.HW_GET_STATUS
                Dim pInfoValue As System.IntPtr
                ' Inside this branch nInfoId equals HW_GET_STATUS, so that is the query code the
                ' PPL501F call receives.
                ImportDll.PPL501F_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE, nInfoId, pInfoValue)
                If pInfoValue.ToInt32() = 0 Then
                    textL398Status.Text = "Device Connection : Successful"
                Else
                    textL398Status.Text = "Device Connection : Failed"
                End If
            Case ImportDll.HW_GET_AXIS_X
                Dim axInfo As New ImportDll.tagPPAXIS
                ' X and Y both go through getDeviceInfoPPAXIS with different ids, so one struct
                ' type carries both ranges.
                ImportDll.PPL501F_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE, nInfoId, axInfo)
                Dim infoStr As New System.Text.StringBuilder
                infoStr.AppendFormat("Device X Range : {0} - {1}", axInfo.axMin, axInfo.axMax)
                textL398Status.Text = infoStr.ToString()
            Case ImportDll.HW_GET_AXIS_Y
                Dim axInfo As New ImportDll.tagPPAXIS
                ImportDll.PPL501F_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE, nInfoId, axInfo)
                Dim infoStr As New System.Text.StringBuilder
                infoStr.AppendFormat("Device Y Range : {0} - {1}", axInfo.axMin, axInfo.axMax)
                textL398Status.Text = infoStr.ToString()
            Case ImportDll.HW_GET_PRESSURE
                Dim pInfoValue As System.IntPtr
                ImportDll.PPL501F_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE, nInfoId, pInfoValue)
                Dim infoStr As New System.Text.StringBuilder
                ' For example, a returned 4095 gives "Device Pressure Range : 0 - 4095".
                infoStr.AppendFormat("Device Pressure Range : {0} - {1}", 0, pInfoValue.ToInt32())
                textL398Status.Text = infoStr.ToString()
            Case ImportDll.HW_GET_VENDOR
                Dim venStr As New System.Text.StringBuilder(MAX_PATH)
                ImportDll.PPL501F_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE, nInfoId, venStr)
                textL398Status.Text = "Device Vendor: " + venStr.ToString()
            Case ImportDll.HW_GET_PRODUCT
                Dim devNameStr As New System.Text.StringBuilder(MAX_PATH)
                ImportDll.PPL501F_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE, nInfoId, devNameStr)
                textL398Status.Text = "Device Name: " + devNameStr.ToString()
            Case ImportDll.HW_GET_DRV_VER
                Dim pValue As System.IntPtr
                ImportDll.PPL501F_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE, nInfoId, pValue)
                Dim infoStr As New System.Text.StringBuilder
                Dim driverVersion As Int32 = pValue.ToInt32()
                ' For example, a returned 0 gives 0 for both parts, so the text reads "0.0".
                infoStr.AppendFormat("{1}.{0}", driverVersion And 65535, (driverVersion / 65536) And 65535)
                textL398Status.Text = infoStr.ToString()
        End Select
    End Sub

    ''' <summary>
    ''' Same queries and output as GetNatureDeviceInfo, sent with PPW300_DEVICE through the PPW300
    ''' functions.
    ''' </summary>
    Private Sub GetW300DeviceInfo()
        Dim nInfoId As Integer

        ' With no item picked, nInfoId is 0, no Case matches and no W300 call is made at all.
        nInfoId = combL398DevInfo.SelectedIndex + 1

        Select Case nInfoId
            Case ImportDll.HW_GET_STATUS
                Dim pInfoValue As System.IntPtr
                ImportDll.PPW300_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE, nInfoId, pInfoValue)
                ' Only a value of exactly 0 reads as connected; a negative value also shows
                ' "Failed".
                If pInfoValue.ToInt32() = 0 Then
                    textL398Status.Text = "Device Connection : Successful"
                Else
                    textL398Status.Text = "Device Connection : Failed"
                End If
            Case ImportDll.HW_GET_AXIS_X
                Dim axInfo As New ImportDll.tagPPAXIS
                ImportDll.PPW300_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE, nInfoId, axInfo)
                Dim infoStr As New System.Text.StringBuilder
                ' infoStr is a new, empty builder, so the text holds only this range and replaces
                ' whatever the box showed before.
                infoStr.AppendFormat("Device X Range : {0} - {1}", axInfo.axMin, axInfo.axMax)
                textL398Status.Text = infoStr.ToString()
            Case ImportDll.HW_GET_AXIS_Y
                Dim axInfo As New ImportDll.tagPPAXIS
                ImportDll.PPW300_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE, nInfoId, axInfo)
                Dim infoStr As New System.Text.StringBuilder
                infoStr.AppendFormat("Device Y Range : {0} - {1}", axInfo.axMin, axInfo.axMax)
                textL398Status.Text = infoStr.ToString()
            Case ImportDll.HW_GET_PRESSURE
                Dim pInfoValue As System.IntPtr
                ImportDll.PPW300_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE, nInfoId, pInfoValue)
                Dim infoStr As New System.Text.StringBuilder
                infoStr.AppendFormat("Device Pressure Range : {0} - {1}", 0, pInfoValue.ToInt32())
                textL398Status.Text = infoStr.ToString()
            Case ImportDll.HW_GET_VENDOR
                Dim venStr As New System.Text.StringBuilder(MAX_PATH)
                ' The status box text is built from the buffer only after the call returns, so the
                ' buffer must exist with its capacity set before the call.
                ImportDll.PPW300_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE, nInfoId, venStr)
                textL398Status.Text = "Device Vendor: " + venStr.ToString()
            Case ImportDll.HW_GET_PRODUCT
                Dim devNameStr As New System.Text.StringBuilder(MAX_PATH)
                ImportDll.PPW300_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE, nInfoId, devNameStr)
                textL398Status.Text = "Device Name: " + devNameStr.ToString()
            Case ImportDll.HW_GET_DRV_VER
                Dim pValue As System.IntPtr
                ImportDll.PPW300_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE, nInfoId, pValue)
                Dim infoStr As New System.Text.StringBuilder
                Dim driverVersion As Int32 = pValue.ToInt32()
                ' For example, 196609 (0x00030001) gives major 3 and minor 1, shown as "3.1".
                infoStr.AppendFormat("{1}.{0}", driverVersion And 65535, (driverVersion / 65536) And 65535)
                textL398Status.Text = infoStr.ToString()
        End Select
    End Sub

    ''' <summary>
    ''' Same queries and output as GetNatureDeviceInfo, sent with PPL1000_DEVICE through the PPL1000
    ''' functions.
    ''' </summary>
    Private Sub GetL1000DeviceInfo()
        Dim nInfoId As Integer

        ' Same flow as the other copies, through the PPL1000 functions with PPL1000_DEVICE.
        nInfoId = combL398DevInfo.SelectedIndex + 1

        Select Case nInfoId
            Case ImportDll.HW_GET_STATUS
                Dim pInfoValue As System.IntPtr
                ' The connection result is read from the IntPtr value alone; the call's own return
                ' value is not used.
                ImportDll.PPL1000_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, nInfoId, pInfoValue)
                If pInfoValue.ToInt32() = 0 Then
                    textL398Status.Text = "Device Connection : Successful"
                Else
                    textL398Status.Text = "Device Connection : Failed"
                End If
            Case ImportDll.HW_GET_AXIS_X
                Dim axInfo As New ImportDll.tagPPAXIS
                ImportDll.PPL1000_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, nInfoId, axInfo)
                Dim infoStr As New System.Text.StringBuilder
                infoStr.AppendFormat("Device X Range : {0} - {1}", axInfo.axMin, axInfo.axMax)
                textL398Status.Text = infoStr.ToString()
            Case ImportDll.HW_GET_AXIS_Y
                Dim axInfo As New ImportDll.tagPPAXIS
                ImportDll.PPL1000_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, nInfoId, axInfo)
                Dim infoStr As New System.Text.StringBuilder
                infoStr.AppendFormat("Device Y Range : {0} - {1}", axInfo.axMin, axInfo.axMax)
                textL398Status.Text = infoStr.ToString()
            Case ImportDll.HW_GET_PRESSURE
                Dim pInfoValue As System.IntPtr
                ImportDll.PPL1000_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, nInfoId, pInfoValue)
                Dim infoStr As New System.Text.StringBuilder
                ' For example, a returned 8191 gives "Device Pressure Range : 0 - 8191".
                infoStr.AppendFormat("Device Pressure Range : {0} - {1}", 0, pInfoValue.ToInt32())
                textL398Status.Text = infoStr.ToString()
            Case ImportDll.HW_GET_VENDOR
                Dim venStr As New System.Text.StringBuilder(MAX_PATH)
                ImportDll.PPL1000_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, nInfoId, venStr)
                textL398Status.Text = "Device Vendor: " + venStr.ToString()
            Case ImportDll.HW_GET_PRODUCT
                Dim devNameStr As New System.Text.StringBuilder(MAX_PATH)
                ImportDll.PPL1000_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, nInfoId, devNameStr)
                textL398Status.Text = "Device Name: " + devNameStr.ToString()
            Case ImportDll.HW_GET_DRV_VER
                Dim pValue As System.IntPtr
                ImportDll.PPL1000_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, nInfoId, pValue)
                Dim infoStr As New System.Text.StringBuilder
                Dim driverVersion As Int32 = pValue.ToInt32()
                ' For example, 327680 (0x00050000) gives major 5 and minor 0, shown as "5.0".
                infoStr.AppendFormat("{1}.{0}", driverVersion And 65535, (driverVersion / 65536) And 65535)
                textL398Status.Text = infoStr.ToString()
        End Select
    End Sub

    ''' <summary>
    ''' Same queries and output as GetNatureDeviceInfo, sent with PPLC700_DEVICE through the PPLC700
    ''' functions.
    ''' </summary>
    Private Sub GetLC700DeviceInfo()
        Dim nInfoId As Integer

        ' Same flow as the other copies, through the PPLC700 functions with PPLC700_DEVICE.
        nInfoId = combL398DevInfo.SelectedIndex + 1

        Select Case nInfoId
            Case ImportDll.HW_GET_STATUS
                Dim pInfoValue As System.IntPtr
                ImportDll.PPLC700_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE, nInfoId, pInfoValue)
                If pInfoValue.ToInt32() = 0 Then
                    textL398Status.Text = "Device Connection : Successful"
                Else
                    textL398Status.Text = "Device Connection : Failed"
                End If
            Case ImportDll.HW_GET_AXIS_X
                Dim axInfo As New ImportDll.tagPPAXIS
                ' Any axis value the call returns goes straight into the text, with no check that
                ' axMin is below axMax.
                ImportDll.PPLC700_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE, nInfoId, axInfo)
                Dim infoStr As New System.Text.StringBuilder
                infoStr.AppendFormat("Device X Range : {0} - {1}", axInfo.axMin, axInfo.axMax)
                textL398Status.Text = infoStr.ToString()
            Case ImportDll.HW_GET_AXIS_Y
                Dim axInfo As New ImportDll.tagPPAXIS
                ImportDll.PPLC700_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE, nInfoId, axInfo)
                Dim infoStr As New System.Text.StringBuilder
                infoStr.AppendFormat("Device Y Range : {0} - {1}", axInfo.axMin, axInfo.axMax)
                textL398Status.Text = infoStr.ToString()
            Case ImportDll.HW_GET_PRESSURE
                Dim pInfoValue As System.IntPtr
                ImportDll.PPLC700_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE, nInfoId, pInfoValue)
                Dim infoStr As New System.Text.StringBuilder
                infoStr.AppendFormat("Device Pressure Range : {0} - {1}", 0, pInfoValue.ToInt32())
                textL398Status.Text = infoStr.ToString()
            Case ImportDll.HW_GET_VENDOR
                Dim venStr As New System.Text.StringBuilder(MAX_PATH)
                ImportDll.PPLC700_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE, nInfoId, venStr)
                textL398Status.Text = "Device Vendor: " + venStr.ToString()
            Case ImportDll.HW_GET_PRODUCT
                Dim devNameStr As New System.Text.StringBuilder(MAX_PATH)
                ImportDll.PPLC700_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE, nInfoId, devNameStr)
                textL398Status.Text = "Device Name: " + devNameStr.ToString()
            Case ImportDll.HW_GET_DRV_VER
                Dim pValue As System.IntPtr
                ImportDll.PPLC700_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE, nInfoId, pValue)
                Dim infoStr As New System.Text.StringBuilder
                Dim driverVersion As Int32 = pValue.ToInt32()
                ' The minor number is printed as a plain decimal with no padding, so minors 1 and
                ' 10 show as "x.1" and "x.10".
                infoStr.AppendFormat("{1}.{0}", driverVersion And 65535, (driverVersion / 65536) And 65535)
                textL398Status.Text = infoStr.ToString()
        End Select
    End Sub

    ''' <summary>
    ''' Same queries and output as GetNatureDeviceInfo, sent with PPE640_DEVICE through the PPE640
    ''' functions.
    ''' </summary>
    Private Sub GetE640DeviceInfo()
        Dim nInfoId As Integer

        ' Same flow as the other copies, through the PPE640 functions with PPE640_DEVICE.
        nInfoId = combL398DevInfo.SelectedIndex + 1

        Select Case nInfoId
            Case ImportDll.HW_GET_STATUS
                Dim pInfoValue As System.IntPtr
                ' As in every copy, this model's constant is sent instead of m_deviceID, so the
                ' query can run whichever device m_deviceID names.
                ImportDll.PPE640_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE, nInfoId, pInfoValue)
                If pInfoValue.ToInt32() = 0 Then
                    textL398Status.Text = "Device Connection : Successful"
                Else
                    textL398Status.Text = "Device Connection : Failed"
                End If
            Case ImportDll.HW_GET_AXIS_X
                Dim axInfo As New ImportDll.tagPPAXIS
                ImportDll.PPE640_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE, nInfoId, axInfo)
                Dim infoStr As New System.Text.StringBuilder
                infoStr.AppendFormat("Device X Range : {0} - {1}", axInfo.axMin, axInfo.axMax)
                textL398Status.Text = infoStr.ToString()
            Case ImportDll.HW_GET_AXIS_Y
                Dim axInfo As New ImportDll.tagPPAXIS
                ImportDll.PPE640_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE, nInfoId, axInfo)
                Dim infoStr As New System.Text.StringBuilder
                infoStr.AppendFormat("Device Y Range : {0} - {1}", axInfo.axMin, axInfo.axMax)
                textL398Status.Text = infoStr.ToString()
            Case ImportDll.HW_GET_PRESSURE
                Dim pInfoValue As System.IntPtr
                ImportDll.PPE640_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE, nInfoId, pInfoValue)
                Dim infoStr As New System.Text.StringBuilder
                infoStr.AppendFormat("Device Pressure Range : {0} - {1}", 0, pInfoValue.ToInt32())
                textL398Status.Text = infoStr.ToString()
            Case ImportDll.HW_GET_VENDOR
                Dim venStr As New System.Text.StringBuilder(MAX_PATH)
                ImportDll.PPE640_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE, nInfoId, venStr)
                textL398Status.Text = "Device Vendor: " + venStr.ToString()
            Case ImportDll.HW_GET_PRODUCT
                Dim devNameStr As New System.Text.StringBuilder(MAX_PATH)
                ' The product name is placed after "Device Name: " exactly as the buffer holds it,
                ' with no trimming.
                ImportDll.PPE640_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE, nInfoId, devNameStr)
                textL398Status.Text = "Device Name: " + devNameStr.ToString()
            Case ImportDll.HW_GET_DRV_VER
                Dim pValue As System.IntPtr
                ImportDll.PPE640_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE, nInfoId, pValue)
                Dim infoStr As New System.Text.StringBuilder
                Dim driverVersion As Int32 = pValue.ToInt32()
                ' Packing and display of the version follow the same rule as in the Nature copy:
                ' the upper 16 bits give the major and the lower 16 bits give the minor.
                infoStr.AppendFormat("{1}.{0}", driverVersion And 65535, (driverVersion / 65536) And 65535)
                textL398Status.Text = infoStr.ToString()
        End Select
    End Sub

    ''' <summary>
    ''' Same queries and output as GetNatureDeviceInfo, sent with PPL401F_DEVICE through the PPL401F
    ''' functions.
    ''' </summary>
    Private Sub GetL401FDeviceInfo()
        Dim nInfoId As Integer

        ' Same flow as the other copies, through the PPL401F functions with PPL401F_DEVICE.
        nInfoId = combL398DevInfo.SelectedIndex + 1

        Select Case nInfoId
            Case ImportDll.HW_GET_STATUS
                Dim pInfoValue As System.IntPtr
                ' Only the status and the three other integer queries go through getDeviceInfo;
                ' the axes and strings use their own functions.
                ImportDll.PPL401F_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE, nInfoId, pInfoValue)
                If pInfoValue.ToInt32() = 0 Then
                    textL398Status.Text = "Device Connection : Successful"
                Else
                    textL398Status.Text = "Device Connection : Failed"
                End If
            Case ImportDll.HW_GET_AXIS_X
                Dim axInfo As New ImportDll.tagPPAXIS
                ImportDll.PPL401F_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE, nInfoId, axInfo)
                Dim infoStr As New System.Text.StringBuilder
                infoStr.AppendFormat("Device X Range : {0} - {1}", axInfo.axMin, axInfo.axMax)
                textL398Status.Text = infoStr.ToString()
            Case ImportDll.HW_GET_AXIS_Y
                Dim axInfo As New ImportDll.tagPPAXIS
                ImportDll.PPL401F_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE, nInfoId, axInfo)
                Dim infoStr As New System.Text.StringBuilder
                infoStr.AppendFormat("Device Y Range : {0} - {1}", axInfo.axMin, axInfo.axMax)
                textL398Status.Text = infoStr.ToString()
            Case ImportDll.HW_GET_PRESSURE
                Dim pInfoValue As System.IntPtr
                ImportDll.PPL401F_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE, nInfoId, pInfoValue)
                Dim infoStr As New System.Text.StringBuilder
                ' Like the other copies, a returned 0 would show "Device Pressure Range : 0 - 0".
                infoStr.AppendFormat("Device Pressure Range : {0} - {1}", 0, pInfoValue.ToInt32())
                textL398Status.Text = infoStr.ToString()
            Case ImportDll.HW_GET_VENDOR
                Dim venStr As New System.Text.StringBuilder(MAX_PATH)
                ImportDll.PPL401F_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE, nInfoId, venStr)
                textL398Status.Text = "Device Vendor: " + venStr.ToString()
            Case ImportDll.HW_GET_PRODUCT
                Dim devNameStr As New System.Text.StringBuilder(MAX_PATH)
                ImportDll.PPL401F_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE, nInfoId, devNameStr)
                textL398Status.Text = "Device Name: " + devNameStr.ToString()
            Case ImportDll.HW_GET_DRV_VER
                Dim pValue As System.IntPtr
                ImportDll.PPL401F_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE, nInfoId, pValue)
                Dim infoStr As New System.Text.StringBuilder
                Dim driverVersion As Int32 = pValue.ToInt32()
                infoStr.AppendFormat("{1}.{0}", driverVersion And 65535, (driverVersion / 65536) And 65535)
                ' For example, 65537 (0x00010001) gives major 1 and minor 1, shown as "1.1".
                textL398Status.Text = infoStr.ToString()
        End Select
    End Sub

    ''' <summary>
    ''' Sends the width picked in combWidth to the L398 function for m_deviceID and shows the raw
    ''' return code. The width is the combo position plus one, so the first item means 1; with no
    ''' selection the width sent is 0.
    ''' </summary>
    Private Sub L398SetPenWidth()
        ' The width is declared UInt32 for the native width parameter. SelectedIndex is never
        ' below -1, so the sum is never negative and the conversion cannot fail.
        Dim nPenWidth As UInt32
        ' For example, the third item (index 2) sends width 3, so the combWidth items must stay in
        ' width order 1, 2, 3 and so on.
        nPenWidth = combWidth.SelectedIndex + 1
        Dim nRet As Integer
        ' Unlike the device info methods, this passes m_deviceID rather than a model constant. No
        ' check here ties m_deviceID to the L398 function being called, unlike
        ' SetClipL398Btn_Click, which branches on it.
        nRet = ImportDll.PPL398_SetPenWidth(m_deviceID, nPenWidth)
        ' The code is shown as a plain number with no label; its meaning is left to the library.
        textL398Status.Text = nRet.ToString()
    End Sub

    ''' <summary>
    ''' Same as L398SetPenWidth, through PPNature_SetPenWidth.
    ''' </summary>
    Private Sub NatureSetPenWidth()
        Dim nPenWidth As UInt32
        nPenWidth = combWidth.SelectedIndex + 1
        Dim nRet As Integer
        ' The width and m_deviceID are the only inputs; the mapping from list position to width is
        ' the same as for L398.
        nRet = ImportDll.PPNature_SetPenWidth(m_deviceID, nPenWidth)
        textL398Status.Text = nRet.ToString()
    End Sub

    ''' <summary>
    ''' Same as L398SetPenWidth, through PPL500_SetPenWidth.
    ''' </summary>
    Private Sub L500SetPenWidth()
        Dim nPenWidth As UInt32
        nPenWidth = combWidth.SelectedIndex + 1
        Dim nRet As Integer
        ' The same combWidth list drives every model's width call.
        nRet = ImportDll.PPL500_SetPenWidth(m_deviceID, nPenWidth)
        textL398Status.Text = nRet.ToString()
    End Sub

    ''' <summary>
    ''' Same as L398SetPenWidth, through PPL501F_SetPenWidth.
    ''' </summary>
    Private Sub L501FSetPenWidth()
        Dim nPenWidth As UInt32
        nPenWidth = combWidth.SelectedIndex + 1
        Dim nRet As Integer
        ' The return code overwrites the status box even when it is nonzero, replacing any device
        ' info text shown earlier.
        nRet = ImportDll.PPL501F_SetPenWidth(m_deviceID, nPenWidth)
        textL398Status.Text = nRet.ToString()
    End Sub

    ''' <summary>
    ''' Same as L398SetPenWidth, through PPW300_SetPenWidth.
    ''' </summary>
    Private Sub W300SetPenWidth()
        Dim nPenWidth As UInt32
        nPenWidth = combWidth.SelectedIndex + 1
        Dim nRet As Integer
        ' m_deviceID is passed as it stands, with no comparison against PPW300_DEVICE.
        nRet = ImportDll.PPW300_SetPenWidth(m_deviceID, nPenWidth)
        textL398Status.Text = nRet.ToString()
    End Sub

    ''' <summary>
    ''' Same as L398SetPenWidth, through PPL1000_SetPenWidth.
    ''' </summary>
    Private Sub L1000SetPenWidth()
        Dim nPenWidth As UInt32
        nPenWidth = combWidth.SelectedIndex + 1
        Dim nRet As Integer
        ' The only result kept is the return code, which goes straight to the status box.
        nRet = ImportDll.PPL1000_SetPenWidth(m_deviceID, nPenWidth)
        textL398Status.Text = nRet.ToString()
    End Sub

    ''' <summary>
    ''' Same as L398SetPenWidth, through PPLC700_SetPenWidth.
    ''' </summary>
    Private Sub LC700SetPenWidth()
        Dim nPenWidth As UInt32
        nPenWidth = combWidth.SelectedIndex + 1
        Dim nRet As Integer
        ' As with every width method, an unselected list sends 0 rather than skipping the call.
        nRet = ImportDll.PPLC700_SetPenWidth(m_deviceID, nPenWidth)
        textL398Status.Text = nRet.ToString()
    End Sub

    ''' <summary>
    ''' Same as L398SetPenWidth, through PPE640_SetPenWidth.
    ''' </summary>
    Private Sub E640SetPenWidth()
        Dim nPenWidth As UInt32
        nPenWidth = combWidth.SelectedIndex + 1
        Dim nRet As Integer
        ' The call is made on every run, even if the same width was sent before.
        nRet = ImportDll.PPE640_SetPenWidth(m_deviceID, nPenWidth)
        textL398Status.Text = nRet.ToString()
    End Sub

    ''' <summary>
    ''' Same as L398SetPenWidth, through PPL401F_SetPenWidth.
    ''' </summary>
    Private Sub L401FSetPenWidth()
        Dim nPenWidth As UInt32
        nPenWidth = combWidth.SelectedIndex + 1
        Dim nRet As Integer
        ' Same width mapping and raw status output as the other eight width methods.
        nRet = ImportDll.PPL401F_SetPenWidth(m_deviceID, nPenWidth)
        textL398Status.Text = nRet.ToString()
    End Sub

    ''' <summary>
    ''' Passes the clip size from the two boxes to the SetSaveCenterImageClip function of the model
    ''' in m_deviceID, with bClipBlank always 1, and shows the raw return code.
    ''' </summary>
    Private Sub SetClipL398Btn_Click(sender As Object, e As EventArgs) Handles SetClipL398Btn.Click
        ' An empty box leaves the value at 0. The TextChanged handlers keep only digits, and a
        ' number above 4294967295 ends the click without a call.
        Dim nClipX As UInt32 = 0
        Dim nClipY As UInt32 = 0

        ' UInt32.TryParse fails on an empty string, so without this check an empty box would end
        ' the click instead of sending 0.
        If textClipX.Text <> "" Then
            ' X is checked before Y, so an X value that fails to parse ends the click before Y is
            ' read, and the status box keeps its previous text.
            If Not UInt32.TryParse(textClipX.Text, nClipX) Then Return
        End If

        If textClipY.Text <> "" Then
            ' For example, "4294967296" in either box fails to parse and nothing is sent, while
            ' "4294967295" is the largest value that gets through.
            If Not UInt32.TryParse(textClipY.Text, nClipY) Then Return
        End If

        ' Convert.ToInt32(True) is 1, not the -1 that CInt(True) gives in Visual Basic, so the
        ' native call always receives 1 as bClipBlank.
        Dim bClipBlank As Integer = Convert.ToInt32((True))
        Dim nRet As Integer = 0
        ' At most one branch runs. For an m_deviceID that matches none of them, no call is made
        ' and the status shows 0.
        If (m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE) Then
            ' Each branch passes m_deviceID itself, the value just compared, so the device type
            ' sent always matches the function family chosen.
            nRet = ImportDll.PPL398_SetSaveCenterImageClip(m_deviceID, bClipBlank, nClipX, nClipY)
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE Then
            nRet = ImportDll.PPNature_SetSaveCenterImageClip(m_deviceID, bClipBlank, nClipX, nClipY)
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE Then
            nRet = ImportDll.PPL500_SetSaveCenterImageClip(m_deviceID, bClipBlank, nClipX, nClipY)
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE Then
            nRet = ImportDll.PPL501F_SetSaveCenterImageClip(m_deviceID, bClipBlank, nClipX, nClipY)
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE Then
            nRet = ImportDll.PPW300_SetSaveCenterImageClip(m_deviceID, bClipBlank, nClipX, nClipY)
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE Then
            nRet = ImportDll.PPL1000_SetSaveCenterImageClip(m_deviceID, bClipBlank, nClipX, nClipY)
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE Then
            nRet = ImportDll.PPLC700_SetSaveCenterImageClip(m_deviceID, bClipBlank, nClipX, nClipY)
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE Then
            nRet = ImportDll.PPE640_SetSaveCenterImageClip(m_deviceID, bClipBlank, nClipX, nClipY)
        ElseIf m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE Then
            ' A model added to DEVICE_TYPE_ID needs its own ElseIf here before its clip setting
            ' can be sent.
            nRet = ImportDll.PPL401F_SetSaveCenterImageClip(m_deviceID, bClipBlank, nClipX, nClipY)
        End If

        ' The return code is shown raw, as in the width methods; ToString without parentheses
        ' makes the same call.
        textL398Status.Text = nRet.ToString
    End Sub

    ''' <summary>
    ''' Keeps textClipX to digits only, so that SetClipL398Btn_Click can convert it as an unsigned
    ''' number.
    ''' </summary>
    Private Sub textClipX_TextChanged(sender As Object, e As EventArgs) Handles textClipX.TextChanged
        ' The caret position is taken before Text is rewritten, because the rewrite moves the
        ' caret.
        Dim iSelect As Integer = textClipX.SelectionStart  '记录光标位置
        ' iLen is taken before filtering. iLen minus the new length is the count of characters
        ' removed, and the caret is moved back by that count.
        Dim iLen As Integer = textClipX.Text.Length
        ' Strips every non-digit, including a minus sign or decimal point, so the box can only
        ' hold an empty string or an unsigned whole number.
        Dim r As New System.Text.RegularExpressions.Regex("[^0-9]+")
        ' If this assignment raises TextChanged again, that run finds only digits, so it goes no
        ' deeper.
        textClipX.Text = r.Replace(textClipX.Text, "")   '不合格的字符串以空字符串替换
        ' For example, "12a3" with the caret at 3, just after "a", has iLen 4. Filtering leaves
        ' "123" of length 3, so the caret goes to 3 - 1 = 2, right after "12".
        If iSelect = 0 Then
            textClipX.SelectionStart = 0
        Else
            ' Math.Max keeps the caret at 0 or above, since setting a negative SelectionStart
            ' throws ArgumentOutOfRangeException. The shift counts every removed character,
            ' wherever it stood.
            textClipX.SelectionStart = Math.Max(0, iSelect - (iLen - textClipX.Text.Length))   '恢复光标位置
        End If
    End Sub

    ''' <summary>
    ''' Same digit filter as textClipX_TextChanged, applied to the Y clip field.
    ''' </summary>
    Private Sub textClipY_TextChanged(sender As Object, e As EventArgs) Handles textClipY.TextChanged
        ' Same caret bookkeeping as the X box, reading and writing textClipY only.
        Dim iSelect As Integer = textClipY.SelectionStart  '记录光标位置
        Dim iLen As Integer = textClipY.Text.Length
        Dim r As New System.Text.RegularExpressions.Regex("[^0-9]+")
        ' A paste such as "1,000" is reduced to "1000" before SetClipL398Btn_Click ever reads it.
        textClipY.Text = r.Replace(textClipY.Text, "")   '不合格的字符串以空字符串替换
        If iSelect = 0 Then
            textClipY.SelectionStart = 0
        Else
            ' The caret lands where the same count of removed characters puts it, as in the X box.
            textClipY.SelectionStart = Math.Max(0, iSelect - (iLen - textClipY.Text.Length))   '恢复光标位置
        End If
    End Sub

    ''' <summary>
    ''' Only forwards the click to SaveDrawingImage; sender and e are not used.
    ''' </summary>
    Private Sub SaveImageL398Btn_Click(sender As Object, e As EventArgs) Handles SaveImageL398Btn.Click
        SaveDrawingImage()
    End Sub

End Class
