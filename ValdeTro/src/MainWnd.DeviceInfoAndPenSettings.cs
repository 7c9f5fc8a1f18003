/*
 * Reads device information from, and sends pen, clip and recording settings to, whichever pen
 * device is chosen on the form. comboBox_Device_SelectedIndexChanged turns the chosen device name
 * into m_deviceID. The dispatching handlers read that shared field to pick the ImportDll entry
 * point, so a device must be chosen before they can reach the right one. Each per-device info
 * method reads the selected query from combL398DevInfo, calls the matching native query and writes
 * a formatted line to textL398Status; the setters write the raw native return code there instead.
 * When m_deviceID matches none of the listed devices, the dispatching handlers make no native
 * call.
 */
using System;
using System.Windows.Forms;
using System.Threading;
using System.Text;

namespace ValdeTro
{
    public partial class MainWnd : System.Windows.Forms.Form
    {
        /// <summary>
        /// Queries the W300 for the item chosen in combL398DevInfo and shows the answer in
        /// textL398Status. The combo's 0-based SelectedIndex is moved up by one and compared with
        /// the HW_GET_* constants, so the combo's entries must stay in the same order as those
        /// constants or the wrong query runs. An index that matches no case leaves the status text
        /// as it was.
        /// </summary>
        private void GetW300DeviceInfo()
        {
            // With no selection SelectedIndex is -1, so nIndex is 0 and reaches a case only if one
            // of the HW_GET_* constants is 0.
            Int32 nIndex = this.combL398DevInfo.SelectedIndex + 1;

            switch (nIndex)
            {
                case ImportDll.HW_GET_STATUS:			// Device Connection
                    {
                        IntPtr ptr;
                        // The same index is passed to the native call as the query selector. The
                        // code reads the IntPtr it gets back as a plain integer and never
                        // dereferences it.
                        ImportDll.PPW300_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE, nIndex, out ptr);

                        // A returned 0 is shown as a successful connection; any other value,
                        // positive or negative, is shown as failed.
                        if (ptr.ToInt32() == 0)
                        {
                            textL398Status.Text = "Device Connection : Successful";
                        }
                        else
                        {
                            textL398Status.Text = "Device Connection : Failed";
                        }
                        break;
                    }
                case ImportDll.HW_GET_AXIS_X:			// Device Range(X)
                    {
                        ImportDll.tagPPAXIS axis;
                        // The native call fills the tagPPAXIS struct; only axMin and axMax are
                        // shown, so axMin 0 and axMax 30000 gives "Device X Range : 0 - 30000".
                        ImportDll.PPW300_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE, nIndex, out axis);
                        StringBuilder outStr = new StringBuilder();

                        outStr.AppendFormat("Device X Range : {0} - {1}", axis.axMin, axis.axMax);

                        textL398Status.Text = outStr.ToString();
                        break;
                    }
                case ImportDll.HW_GET_AXIS_Y:			// Device Range(Y)
                    {
                        ImportDll.tagPPAXIS axis;
                        // Same struct query as the X range, selected by the HW_GET_AXIS_Y index
                        // instead.
                        ImportDll.PPW300_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE, nIndex, out axis);
                        StringBuilder outStr = new StringBuilder();

                        outStr.AppendFormat("Device Y Range : {0} - {1}", axis.axMin, axis.axMax);

                        textL398Status.Text = outStr.ToString();
                        break;
                    }
                case ImportDll.HW_GET_PRESSURE:			// Device Pressure Max
                    {
                        IntPtr outInfo;
                        // IntPtr.ToInt32 throws OverflowException in a 64-bit process if the
                        // returned value does not fit in 32 bits.
                        ImportDll.PPW300_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE, nIndex, out outInfo);
                        StringBuilder outStr = new StringBuilder();

                        // The lower bound is the literal 0, not a value from the device; only the
                        // upper bound comes from the query, so a returned 1023 shows as "Device
                        // Pressure Range : 0 - 1023".
                        outStr.AppendFormat("Device Pressure Range : {0} - {1}", 0, outInfo.ToInt32());

                        textL398Status.Text = outStr.ToString();
                        break;
                    }
                case ImportDll.HW_GET_VENDOR:			// Device Vendor
                    {
                        // The builder starts with MAX_PATH capacity as the buffer the native call
                        // writes the vendor text into; ToString returns whatever it holds
                        // afterwards.
                        StringBuilder outInfo = new StringBuilder(MAX_PATH);
                        ImportDll.PPW300_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE, nIndex, outInfo);
                        textL398Status.Text = "Device Vendor : " + outInfo.ToString();
                        break;
                    }
                case ImportDll.HW_GET_PRODUCT:			// Device Name
                    {
                        // Same buffer pattern as the vendor query, for the product name.
                        StringBuilder outInfo = new StringBuilder(MAX_PATH);
                        ImportDll.PPW300_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE, nIndex, outInfo);
                        textL398Status.Text = "Device Name : " + outInfo.ToString();
                        break;
                    }
                case ImportDll.HW_GET_DRV_VER:			// Device Version
                    {
                        IntPtr outInfo;
                        ImportDll.PPW300_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE, nIndex, out outInfo);
                        StringBuilder outStr = new StringBuilder();
                        Int32 Version = outInfo.ToInt32();
                        // The high 16 bits are printed before the dot and the low 16 bits after
                        // it, because the format string takes argument 1 first. For example,
                        // 0x00030010 gives "3.16". The mask after the shift drops the sign bits
                        // that the arithmetic shift copies in when bit 31 is set. Unlike the other
                        // cases, no label text is added.
                        outStr.AppendFormat("{1}.{0}", Version & 65535, (Version >> 16) & 65535);

                        textL398Status.Text = outStr.ToString();
                        break;
                    }
            }
        }

        /// <summary>
        /// Same query flow as GetW300DeviceInfo, but every call goes to the PPL1000 entry points
        /// with PPL1000_DEVICE. The five per-device info methods are separate copies, so a HW_GET_*
        /// case added to one is not seen by the others.
        /// </summary>
        private void GetL1000DeviceInfo()
        {
            // The combo position becomes a 1-based query index, as in the W300 reader.
            Int32 nIndex = this.combL398DevInfo.SelectedIndex + 1;

            switch (nIndex)
            {
                case ImportDll.HW_GET_STATUS:			// Device Connection
                    {
                        IntPtr ptr;
                        ImportDll.PPL1000_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, nIndex, out ptr);

                        // Zero means connected; any other value is reported as failed.
                        if (ptr.ToInt32() == 0)
                        {
                            textL398Status.Text = "Device Connection : Successful";
                        }
                        else
                        {
                            textL398Status.Text = "Device Connection : Failed";
                        }
                        break;
                    }
                case ImportDll.HW_GET_AXIS_X:			// Device Range(X)
                    {
                        ImportDll.tagPPAXIS axis;
                        ImportDll.PPL1000_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, nIndex, out axis);
                        StringBuilder outStr = new StringBuilder();

                        outStr.AppendFormat("Device X Range : {0} - {1}", axis.axMin, axis.axMax);

                        textL398Status.Text = outStr.ToString();
                        break;
                    }
                case ImportDll.HW_GET_AXIS_Y:			// Device Range(Y)
                    {
                        ImportDll.tagPPAXIS axis;
                        ImportDll.PPL1000_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, nIndex, out axis);
                        StringBuilder outStr = new StringBuilder();

                        outStr.AppendFormat("Device Y Range : {0} - {1}", axis.axMin, axis.axMax);

                        textL398Status.Text = outStr.ToString();
                        break;
                    }
                case ImportDll.HW_GET_PRESSURE:			// Device Pressure Max
                    {
                        IntPtr outInfo;
                        ImportDll.PPL1000_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, nIndex, out outInfo);
                        StringBuilder outStr = new StringBuilder();

                        // The lower bound is always the literal 0; only the maximum comes from the
                        // device.
                        outStr.AppendFormat("Device Pressure Range : {0} - {1}", 0, outInfo.ToInt32());

                        textL398Status.Text = outStr.ToString();
                        break;
                    }
                case ImportDll.HW_GET_VENDOR:			// Device Vendor
                    {
                        StringBuilder outInfo = new StringBuilder(MAX_PATH);
                        // The native call fills the MAX_PATH-capacity buffer with the vendor text.
                        ImportDll.PPL1000_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, nIndex, outInfo);
                        textL398Status.Text = "Device Vendor : " + outInfo.ToString();
                        break;
                    }
                case ImportDll.HW_GET_PRODUCT:			// Device Name
                    {
                        StringBuilder outInfo = new StringBuilder(MAX_PATH);
                        ImportDll.PPL1000_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, nIndex, outInfo);
                        textL398Status.Text = "Device Name : " + outInfo.ToString();
                        break;
                    }
                case ImportDll.HW_GET_DRV_VER:			// Device Version
                    {
                        IntPtr outInfo;
                        ImportDll.PPL1000_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, nIndex, out outInfo);
                        StringBuilder outStr = new StringBuilder();
                        Int32 Version = outInfo.ToInt32();
                        // The high half is printed before the dot and the low half after it, so
                        // 0x00010002 shows "1.2".
                        outStr.AppendFormat("{1}.{0}", Version & 65535, (Version >> 16) & 65535);

                        textL398Status.Text = outStr.ToString();
                        break;
                    }
            }
        }

        /// <summary>
        /// Same query flow as GetW300DeviceInfo, sent to the PPLC700 entry points with
        /// PPLC700_DEVICE as the device type.
        /// </summary>
        private void GetLC700DeviceInfo()
        {
            Int32 nIndex = this.combL398DevInfo.SelectedIndex + 1;

            switch (nIndex)
            {
                case ImportDll.HW_GET_STATUS:			// Device Connection
                    {
                        IntPtr ptr;
                        ImportDll.PPLC700_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE, nIndex, out ptr);

                        // Only a returned 0 counts as a successful connection.
                        if (ptr.ToInt32() == 0)
                        {
                            textL398Status.Text = "Device Connection : Successful";
                        }
                        else
                        {
                            textL398Status.Text = "Device Connection : Failed";
                        }
                        break;
                    }
                case ImportDll.HW_GET_AXIS_X:			// Device Range(X)
                    {
                        ImportDll.tagPPAXIS axis;
                        ImportDll.PPLC700_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE, nIndex, out axis);
                        StringBuilder outStr = new StringBuilder();

                        outStr.AppendFormat("Device X Range : {0} - {1}", axis.axMin, axis.axMax);

                        textL398Status.Text = outStr.ToString();
                        break;
                    }
                case ImportDll.HW_GET_AXIS_Y:			// Device Range(Y)
                    {
                        ImportDll.tagPPAXIS axis;
                        ImportDll.PPLC700_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE, nIndex, out axis);
                        StringBuilder outStr = new StringBuilder();

                        outStr.AppendFormat("Device Y Range : {0} - {1}", axis.axMin, axis.axMax);

                        textL398Status.Text = outStr.ToString();
                        break;
                    }
                case ImportDll.HW_GET_PRESSURE:			// Device Pressure Max
                    {
                        IntPtr outInfo;
                        ImportDll.PPLC700_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE, nIndex, out outInfo);
                        StringBuilder outStr = new StringBuilder();

                        // The minimum pressure is printed as 0 without asking the device.
                        outStr.AppendFormat("Device Pressure Range : {0} - {1}", 0, outInfo.ToInt32());

                        textL398Status.Text = outStr.ToString();
                        break;
                    }
                case ImportDll.HW_GET_VENDOR:			// Device Vendor
                    {
                        StringBuilder outInfo = new StringBuilder(MAX_PATH);
                        ImportDll.PPLC700_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE, nIndex, outInfo);
                        textL398Status.Text = "Device Vendor : " + outInfo.ToString();
                        break;
                    }
                case ImportDll.HW_GET_PRODUCT:			// Device Name
                    {
                        StringBuilder outInfo = new StringBuilder(MAX_PATH);
                        ImportDll.PPLC700_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE, nIndex, outInfo);
                        textL398Status.Text = "Device Name : " + outInfo.ToString();
                        break;
                    }
                case ImportDll.HW_GET_DRV_VER:			// Device Version
                    {
                        IntPtr outInfo;
                        ImportDll.PPLC700_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE, nIndex, out outInfo);
                        StringBuilder outStr = new StringBuilder();
                        Int32 Version = outInfo.ToInt32();
                        // The packed value is split into 16-bit halves, and the high half is
                        // printed first.
                        outStr.AppendFormat("{1}.{0}", Version & 65535, (Version >> 16) & 65535);

                        textL398Status.Text = outStr.ToString();
                        break;
                    }
            }
        }

        /// <summary>
        /// Same query flow as GetW300DeviceInfo, sent to the PPE640 entry points with
        /// PPE640_DEVICE.
        /// </summary>
        private void GetE640DeviceInfo()
        {
            Int32 nIndex = this.combL398DevInfo.SelectedIndex + 1;

            switch (nIndex)
            {
                case ImportDll.HW_GET_STATUS:			// Device Connection
                    {
                        IntPtr ptr;
                        ImportDll.PPE640_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE, nIndex, out ptr);

                        // Zero means the connection succeeded; any other value means it failed.
                        if (ptr.ToInt32() == 0)
                        {
                            textL398Status.Text = "Device Connection : Successful";
                        }
                        else
                        {
                            textL398Status.Text = "Device Connection : Failed";
                        }
                        break;
                    }
                case ImportDll.HW_GET_AXIS_X:			// Device Range(X)
                    {
                        ImportDll.tagPPAXIS axis;
                        ImportDll.PPE640_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE, nIndex, out axis);
                        StringBuilder outStr = new StringBuilder();

                        outStr.AppendFormat("Device X Range : {0} - {1}", axis.axMin, axis.axMax);

                        textL398Status.Text = outStr.ToString();
                        break;
                    }
                case ImportDll.HW_GET_AXIS_Y:			// Device Range(Y)
                    {
                        ImportDll.tagPPAXIS axis;
                        ImportDll.PPE640_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE, nIndex, out axis);
                        StringBuilder outStr = new StringBuilder();

                        outStr.AppendFormat("Device Y Range : {0} - {1}", axis.axMin, axis.axMax);

                        textL398Status.Text = outStr.ToString();
                        break;
                    }
                case ImportDll.HW_GET_PRESSURE:			// Device Pressure Max
                    {
                        IntPtr outInfo;
                        ImportDll.PPE640_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE, nIndex, out outInfo);
                        StringBuilder outStr = new StringBuilder();

                        // Only the upper bound of the shown range comes from the device.
                        outStr.AppendFormat("Device Pressure Range : {0} - {1}", 0, outInfo.ToInt32());

                        textL398Status.Text = outStr.ToString();
                        break;
                    }
                case ImportDll.HW_GET_VENDOR:			// Device Vendor
                    {
                        StringBuilder outInfo = new StringBuilder(MAX_PATH);
                        ImportDll.PPE640_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE, nIndex, outInfo);
                        textL398Status.Text = "Device Vendor : " + outInfo.ToString();
                        break;
                    }
                case ImportDll.HW_GET_PRODUCT:			// Device Name
                    {
                        StringBuilder outInfo = new StringBuilder(MAX_PATH);
                        ImportDll.PPE640_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE, nIndex, outInfo);
                        textL398Status.Text = "Device Name : " + outInfo.ToString();
                        break;
                    }
                case ImportDll.HW_GET_DRV_VER:			// Device Version
                    {
                        IntPtr outInfo;
                        ImportDll.PPE640_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE, nIndex, out outInfo);
                        StringBuilder outStr = new StringBuilder();
                        Int32 Version = outInfo.ToInt32();
                        // Splits the packed version into high and low 16-bit halves, printed high
                        // first.
                        outStr.AppendFormat("{1}.{0}", Version & 65535, (Version >> 16) & 65535);

                        textL398Status.Text = outStr.ToString();
                        break;
                    }
            }
        }

        /// <summary>
        /// Same query flow as GetW300DeviceInfo, sent to the PPL401F entry points with
        /// PPL401F_DEVICE.
        /// </summary>
        private void GetL401FDeviceInfo()
        {
            Int32 nIndex = this.combL398DevInfo.SelectedIndex + 1;

            switch (nIndex)
            {
                case ImportDll.HW_GET_STATUS:			// Device Connection
                    {
                        IntPtr ptr;
                        ImportDll.PPL401F_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE, nIndex, out ptr);

                        // Zero means connected; any other value is shown as failed.
                        if (ptr.ToInt32() == 0)
                        {
                            textL398Status.Text = "Device Connection : Successful";
                        }
                        else
                        {
                            textL398Status.Text = "Device Connection : Failed";
                        }
                        break;
                    }
                case ImportDll.HW_GET_AXIS_X:			// Device Range(X)
                    {
                        ImportDll.tagPPAXIS axis;
                        ImportDll.PPL401F_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE, nIndex, out axis);
                        StringBuilder outStr = new StringBuilder();

                        outStr.AppendFormat("Device X Range : {0} - {1}", axis.axMin, axis.axMax);

                        textL398Status.Text = outStr.ToString();
                        break;
                    }
                case ImportDll.HW_GET_AXIS_Y:			// Device Range(Y)
                    {
                        ImportDll.tagPPAXIS axis;
                        ImportDll.PPL401F_getDeviceInfoPPAXIS(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE, nIndex, out axis);
                        StringBuilder outStr = new StringBuilder();

                        outStr.AppendFormat("Device Y Range : {0} - {1}", axis.axMin, axis.axMax);

                        textL398Status.Text = outStr.ToString();
                        break;
                    }
                case ImportDll.HW_GET_PRESSURE:			// Device Pressure Max
                    {
                        IntPtr outInfo;
                        ImportDll.PPL401F_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE, nIndex, out outInfo);
                        StringBuilder outStr = new StringBuilder();

                        // The pressure range always starts at 0 here; the upper value is the
                        // device's answer.
                        outStr.AppendFormat("Device Pressure Range : {0} - {1}", 0, outInfo.ToInt32());

                        textL398Status.Text = outStr.ToString();
                        break;
                    }
                case ImportDll.HW_GET_VENDOR:			// Device Vendor
                    {
                        StringBuilder outInfo = new StringBuilder(MAX_PATH);
                        ImportDll.PPL401F_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE, nIndex, outInfo);
                        textL398Status.Text = "Device Vendor : " + outInfo.ToString();
                        break;
                    }
                case ImportDll.HW_GET_PRODUCT:			// Device Name
                    {
                        StringBuilder outInfo = new StringBuilder(MAX_PATH);
                        ImportDll.PPL401F_getDeviceInfoString(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE, nIndex, outInfo);
                        textL398Status.Text = "Device Name : " + outInfo.ToString();
                        break;
                    }
                case ImportDll.HW_GET_DRV_VER:			// Device Version
                    {
                        IntPtr outInfo;
                        ImportDll.PPL401F_getDeviceInfo(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE, nIndex, out outInfo);
                        StringBuilder outStr = new StringBuilder();
                        Int32 Version = outInfo.ToInt32();
                        // Splits the packed version into high and low 16-bit halves, printed high
                        // first.
                        outStr.AppendFormat("{1}.{0}", Version & 65535, (Version >> 16) & 65535);

                        textL398Status.Text = outStr.ToString();
                        break;
                    }
            }
        }


        /// <summary>
        /// Sends the device-info request to the reader for the device in m_deviceID. The checks run
        /// in order and at most one reader runs. When m_deviceID is none of the nine listed types,
        /// nothing is queried and the status box is left as it was.
        /// </summary>
        private void GetDevInfL398Btn_Click(object sender, System.EventArgs e)
		{
            if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE))
            {
                GetL398DeviceInfo();
            }
            else if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE))
            {
                GetNatureDeviceInfo();
            }
            else if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE))
            {
                GetL500DeviceInfo();
            }
            else if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE))
            {
                GetL501FDeviceInfo();
            }
            else if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE))
            {
                GetW300DeviceInfo();
            }
            else if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE))
            {
                GetL1000DeviceInfo();
            }
            else if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE))
            {
                GetLC700DeviceInfo();
            }
            else if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE))
            {
                GetE640DeviceInfo();
            }
            else if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE))
            {
                GetL401FDeviceInfo();
            }

        }

        /// <summary>
        /// Picking another encoding empties textBoxfile; this handler does nothing else with the
        /// encoding choice.
        /// </summary>
        private void combL398Encode_SelectedIndexChanged(object sender, System.EventArgs e)
		{
            textBoxfile.Text = "";
		}
        
        /// <summary>
        /// Set the Nature pen style.
        /// </summary>
        private void SetNaturePenStyle()
        {
            // The style combo's position is sent as the style code, so entry 0 becomes code 0.
            // With no selection SelectedIndex is -1, and Convert.ToUInt32 throws
            // OverflowException.
            uint penStyle = Convert.ToUInt32(combL398Style.SelectedIndex);

            // m_deviceID is passed as the device type; the style handler calls this setter only
            // when m_deviceID equals PPNature_DEVICE. The raw return code is shown unformatted.
            Int32 iReturn = ImportDll.PPNature_SetPenStyle(m_deviceID, penStyle);
            textL398Status.Text = iReturn.ToString();
        }

        /// <summary>
        /// Set the L398(L370/E550) pen style.
        /// </summary>
        private void SetL398PenStyle()
        {
            // Same conversion as the other style setters: position to code, and -1 throws.
            uint penStyle = Convert.ToUInt32(combL398Style.SelectedIndex);

            // Called only when m_deviceID is PPL398_DEVICE; the return code goes straight to the
            // status box.
            Int32 iReturn = ImportDll.PPL398_SetPenStyle(m_deviceID, penStyle);
            textL398Status.Text = iReturn.ToString();
        }


        /// <summary>
        /// Set the L500 pen style.
        /// </summary>
        private void SetL500PenStyle()
        {
            // A missing selection throws here, before the native call.
            uint penStyle = Convert.ToUInt32(combL398Style.SelectedIndex);

            Int32 iReturn = ImportDll.PPL500_SetPenStyle(m_deviceID, penStyle);
            textL398Status.Text = iReturn.ToString();
        }
        /// <summary>
        /// Sends the chosen style position to the L501F entry point and shows its return code.
        /// </summary>
        private void SetL501FPenStyle()
        {
            uint penStyle = Convert.ToUInt32(combL398Style.SelectedIndex);

            Int32 iReturn = ImportDll.PPL501F_SetPenStyle(m_deviceID, penStyle);
            textL398Status.Text = iReturn.ToString();
        }
        /// <summary>
        /// Sends the chosen style position to the W300 entry point and shows its return code.
        /// </summary>
        private void SetW300PenStyle()
        {
            uint penStyle = Convert.ToUInt32(combL398Style.SelectedIndex);

            Int32 iReturn = ImportDll.PPW300_SetPenStyle(m_deviceID, penStyle);
            textL398Status.Text = iReturn.ToString();
        }
        /// <summary>
        /// Sends the chosen style position to the L1000 entry point and shows its return code.
        /// </summary>
        private void SetL1000PenStyle()
        {
            uint penStyle = Convert.ToUInt32(combL398Style.SelectedIndex);

            Int32 iReturn = ImportDll.PPL1000_SetPenStyle(m_deviceID, penStyle);
            textL398Status.Text = iReturn.ToString();
        }
        /// <summary>
        /// Sends the chosen style position to the LC700 entry point and shows its return code.
        /// </summary>
        private void SetLC700PenStyle()
        {
            uint penStyle = Convert.ToUInt32(combL398Style.SelectedIndex);

            Int32 iReturn = ImportDll.PPLC700_SetPenStyle(m_deviceID, penStyle);
            textL398Status.Text = iReturn.ToString();
        }
        /// <summary>
        /// Sends the chosen style position to the E640 entry point and shows its return code.
        /// </summary>
        private void SetE640PenStyle()
        {
            uint penStyle = Convert.ToUInt32(combL398Style.SelectedIndex);

            Int32 iReturn = ImportDll.PPE640_SetPenStyle(m_deviceID, penStyle);
            textL398Status.Text = iReturn.ToString();
        }
        /// <summary>
        /// Sends the chosen style position to the L401F entry point and shows its return code.
        /// </summary>
        private void SetL401FPenStyle()
        {
            uint penStyle = Convert.ToUInt32(combL398Style.SelectedIndex);

            Int32 iReturn = ImportDll.PPL401F_SetPenStyle(m_deviceID, penStyle);
            textL398Status.Text = iReturn.ToString();
        }
        /// <summary>
        /// Applies a new pen style as soon as the style combo changes, through the setter for
        /// m_deviceID. Setting SelectedIndex from code raises this event too, so a programmatic
        /// change also reaches the device. Clearing the selection to -1 makes the chosen setter
        /// throw.
        /// </summary>
        private void combL398Style_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE))
            {
                SetL398PenStyle();
            }
            else if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE))
            {
                SetNaturePenStyle();
            }
            else if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE))
            {
                SetL500PenStyle();
            }
            else if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE))
            {
                SetL501FPenStyle();
            }
            else if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE))
            {
                SetW300PenStyle();
            }
            else if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE))
            {
                SetL1000PenStyle();
            }
            else if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE))
            {
                SetLC700PenStyle();
            }
            else if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE))
            {
                SetE640PenStyle();
            }
            else if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE))
            {
                SetL401FPenStyle();

            }

        }

        /// <summary>
        /// Turns the chosen colour name into red, green and blue parts of 0 or 255 and sends them
        /// to the device in m_deviceID. The device's return code, or 0 when no device matched, ends
        /// up in the status box.
        /// </summary>
        private void SetPenColor()
        {
            uint red = 0;
            uint blue = 0;
            uint green = 0;

            // With no colour selected, the method returns before any native call and leaves the
            // status text unchanged.
            if (combL398Color.SelectedItem == null)
            {
                return;
            }

            String color = combL398Color.SelectedItem.ToString();

            // CompareTo is culture-aware and case-sensitive, so the combo items must be spelled
            // exactly as tested here. "Yellow" sets red and green, and "White" sets all three.
            if (color.CompareTo("Red") == 0)
            {
                red = 255;
            }
            else if (color.CompareTo("Green") == 0)
            {
                green = 255;
            }
            else if (color.CompareTo("Blue") == 0)
            {
                blue = 255;
            }
            else if (color.CompareTo("Yellow") == 0)
            {
                red = 255;
                green = 255;
            }
            else if (color.CompareTo("White") == 0)
            {
                red = 255;
                green = 255;
                blue = 255;
            }
            else
            {
                // Any other name sends 0, 0, 0.
                red = 0;
                blue = 0;
                green = 0;
            }

            // Stays 0 when m_deviceID matches no listed device, so the status then shows 0 even
            // though no call was made.
            Int32 iReturn = 0;

            if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE))
            {
                iReturn = ImportDll.PPL398_SetPenColor(m_deviceID, red, green, blue);
            }
            else if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE))
            {
                iReturn = ImportDll.PPNature_SetPenColor(m_deviceID, red, green, blue);
            }
            else if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE))
            {
                iReturn = ImportDll.PPL500_SetPenColor(m_deviceID, red, green, blue);
            }
            else if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE))
            {
                iReturn = ImportDll.PPL501F_SetPenColor(m_deviceID, red, green, blue);
            }
            else if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE))
            {
                iReturn = ImportDll.PPW300_SetPenColor(m_deviceID, red, green, blue);
            }
            else if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE))
            {
                iReturn = ImportDll.PPL1000_SetPenColor(m_deviceID, red, green, blue);
            }
            else if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE))
            {
                iReturn = ImportDll.PPLC700_SetPenColor(m_deviceID, red, green, blue);
            }
            else if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE))
            {
                iReturn = ImportDll.PPE640_SetPenColor(m_deviceID, red, green, blue);
            }
            else if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE))
            {
                iReturn = ImportDll.PPL401F_SetPenColor(m_deviceID, red, green, blue);
            }


            textL398Status.Text = iReturn.ToString();
        }

        /// <summary>
        /// Each colour change is sent to the device straight away.
        /// </summary>
        private void combL398Color_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            SetPenColor();
        }

        /// <summary>
        /// Keeps the X clip box to what survives nonDigitRegex and puts the caret back near where
        /// the user was typing.
        /// </summary>
        private void textClipX_TextChanged(object sender, System.EventArgs e)
        {
            Int32 selStart;

            selStart = textClipX.SelectionStart;
            // The length before filtering; its difference from the length after filtering is the
            // number of characters removed.
            int length = textClipX.Text.Length;

            // Replaces every match of nonDigitRegex with nothing. Setting Text from inside the handler raises
            // TextChanged again, but the second pass finds nothing left to replace.
            textClipX.Text = nonDigitRegex.Replace(textClipX.Text, "");

            // A caret at the start stays at the start.
            if (selStart == 0)
            {
                textClipX.SelectionStart = 0;
            }
            else
            {
                // Typing "a" between the digits of "12" gives "1a2" with the caret at 2. Filtering
                // yields "12" with one character removed, so the caret goes to 2 - 1 = 1, right
                // after the 1. All removed characters are subtracted, even ones after the caret,
                // so Math.Max keeps the result from going negative.
                textClipX.SelectionStart = Math.Max(0, selStart - (length - textClipX.Text.Length));
            }


        }

        /// <summary>
        /// Same filtering and caret repair as the X clip box, applied to the Y value.
        /// </summary>
        private void textClipY_TextChanged(object sender, System.EventArgs e)
        {
            Int32 selStart;

            selStart = textClipY.SelectionStart;
            int length = textClipY.Text.Length;

            // Removes what nonDigitRegex matches, the same way as in the X clip box.
            textClipY.Text = nonDigitRegex.Replace(textClipY.Text, "");

            if (selStart == 0)
            {
                textClipY.SelectionStart = 0;
            }
            else
            {
                // Moves the caret back by the number of removed characters, never below 0.
                textClipY.SelectionStart = Math.Max(0, selStart - (length - textClipY.Text.Length));
            }

        }
        /// <summary>
        /// Reads the clip X and Y values from the two boxes and sends them to the device in
        /// m_deviceID, with the save-center-image switch turned on. The native return code is then
        /// shown in the status box.
        /// </summary>
        private void SetClipL398Btn_Click(object sender, System.EventArgs e)
		{
            String strClipX = textClipX.Text;
            String strClipY = textClipY.Text;
            uint ClipX = 0;
            uint ClipY = 0;

            // An empty box leaves that size at 0. Text that is not a number, or a value above
            // 4294967295, ends the click without a call.
            if (strClipX != "")
            {
                if (!UInt32.TryParse(strClipX, out ClipX)) return;
            }
            if (strClipY != "")
            {
                if (!UInt32.TryParse(strClipY, out ClipY)) return;
            }

			if(ClipX < 0 || ClipY < 0)
			{
				MessageBox.Show("Input Clip X, Y should be positive value !", "CalreLor"
					, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				return;
			}
		
			// Convert.ToInt32(true) is 1, so the flag passed to every device call here is always
			// on.
			int iSaveCenterImage = Convert.ToInt32(true);

            // Stays 0 if no listed device matches, and 0 is then shown without any call.
            Int32 iReturn = 0;
            if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE))
            {
                iReturn = ImportDll.PPL398_SetSaveCenterImageClip(m_deviceID, iSaveCenterImage, ClipX, ClipY);
            }
            else if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE))
            {
                iReturn = ImportDll.PPNature_SetSaveCenterImageClip(m_deviceID, iSaveCenterImage, ClipX, ClipY);
            }
            else if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE))
            {
                iReturn = ImportDll.PPL500_SetSaveCenterImageClip(m_deviceID, iSaveCenterImage, ClipX, ClipY);
            }
            else if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE))
            {
                iReturn = ImportDll.PPL501F_SetSaveCenterImageClip(m_deviceID, iSaveCenterImage, ClipX, ClipY);
            }
            else if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE))
            {
                iReturn = ImportDll.PPW300_SetSaveCenterImageClip(m_deviceID, iSaveCenterImage, ClipX, ClipY);
            }
            else if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE))
            {
                iReturn = ImportDll.PPL1000_SetSaveCenterImageClip(m_deviceID, iSaveCenterImage, ClipX, ClipY);
            }
            else if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE))
            {
                iReturn = ImportDll.PPLC700_SetSaveCenterImageClip(m_deviceID, iSaveCenterImage, ClipX, ClipY);
            }
            else if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE))
            {
                iReturn = ImportDll.PPE640_SetSaveCenterImageClip(m_deviceID, iSaveCenterImage, ClipX, ClipY);
            }
            else if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE))
            {
                iReturn = ImportDll.PPL401F_SetSaveCenterImageClip(m_deviceID, iSaveCenterImage, ClipX, ClipY);
            }

            textL398Status.Text = iReturn.ToString();
		}

        /// <summary>
        /// Opens CalDlg modally with this form as its owner. ShowDialog blocks this handler until
        /// the dialog closes, and the owner keeps the dialog above this form.
        /// </summary>
        private void CalL398Btn_Click(object sender, System.EventArgs e)
		{
			CalDlg wnd = new CalDlg();
            wnd.Owner = this;
			wnd.ShowDialog();
		}

		/// <summary>
		/// Runs L398UnInitBtn's Click handler before closing, so that handler's work happens while
		/// the form and its controls still exist.
		/// </summary>
		private void btnOK_Click(object sender, System.EventArgs e)
		{
			L398UnInitBtn.PerformClick();
			this.Close();
		}

        /// <summary>
        /// Maps the device combo's text to m_deviceID, which the dispatching handlers above read.
        /// Matching is ordinal and ignores case. "L370/L398" and "E550/E560" both map to
        /// PPL398_DEVICE, and a name not listed leaves m_deviceID at its previous value.
        /// </summary>
        private void comboBox_Device_SelectedIndexChanged(object sender, EventArgs e)
        {
            // If the selection is cleared, SelectedIndex is -1 and the Items indexer throws
            // ArgumentOutOfRangeException.
            String strDevice = comboBox_Device.Items[comboBox_Device.SelectedIndex].ToString();

            if (strDevice.Equals("L370/L398", StringComparison.OrdinalIgnoreCase) || strDevice.Equals("E550/E560", StringComparison.OrdinalIgnoreCase) )
            {
                m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE;
            }
            else if (strDevice.Equals("Nature", StringComparison.OrdinalIgnoreCase))
            {
                m_deviceID = ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE;
            }
            else if (strDevice.Equals("L500", StringComparison.OrdinalIgnoreCase))
            {
                m_deviceID =  ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE;
            }
            else if (strDevice.Equals("L501F/L501G", StringComparison.OrdinalIgnoreCase))
            {
                m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE;
            }
            else if (strDevice.Equals("W300", StringComparison.OrdinalIgnoreCase))
            {
                m_deviceID = ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE;
            }
            else if (strDevice.Equals("L1000", StringComparison.OrdinalIgnoreCase))
            {
                m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE;
            }
            else if (strDevice.Equals("LC700", StringComparison.OrdinalIgnoreCase))
            {
                m_deviceID = ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE;
            }
            else if (strDevice.Equals("E640", StringComparison.OrdinalIgnoreCase))
            {
                m_deviceID = ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE;
            }
            else if (strDevice.Equals("L401F", StringComparison.OrdinalIgnoreCase))
            {
                m_deviceID = ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE;
            }
        }

        /// <summary>
        /// Builds a timestamped file name in the user's Personal folder and asks the device in
        /// m_deviceID to write the drawing video there. It then shows the requested path and the
        /// return code.
        /// </summary>
        private void SaveVideoBtn_Click(object sender, EventArgs e)
        {
            // With no format selected, Convert.ToUInt32(-1) throws OverflowException before
            // anything is saved.
            uint videoformat = Convert.ToUInt32(VideoFormatCB.SelectedIndex);
            
            String strExtension = ".mp4";
            // Format position 0 is .mp4 and 1 is .wmv; any other position keeps the .mp4 default
            // set above.
            if (videoformat == 0)
            {
                strExtension = ".mp4";
            }
            else if (videoformat == 1)
            {
                strExtension = ".wmv";
            }

            // The name is the local time as a four-digit year followed by two digits each for
            // month, day, hour, minute and second. Two saves within the same second therefore get
            // the same name.
            String fileName = DateTime.Now.ToString("yyyyMMddHHmmss") + strExtension;

            // SpecialFolder.Personal is the user's Documents folder on Windows.
            String strPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\\" + fileName;
            // The full path is handed to the native call in a StringBuilder seeded with it.
            StringBuilder outFileName = new StringBuilder(strPath);

            // The SDK takes the 1-based position of the chosen entry in the FPS list, not a frame
            // rate: FPS(5) is 1, FPS(10) is 2, and so on up to FPS(150) at 10. No selection
            // gives 0.
            int fpsCode = FPSCB.SelectedIndex + 1;

            Int32 iReturn = 0;
            // The native format code is one above the combo position, so .mp4 is sent as 1 and
            // .wmv as 2. The increment has to come after the extension choice, which tests the
            // 0-based value.
            videoformat++;
            if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE))
            {
                // Each branch passes its own device-type constant rather than m_deviceID; in each
                // branch the two are equal.
                iReturn = ImportDll.PPL398_SaveDrawingVideo(ImportDll.DEVICE_TYPE_ID.PPL398_DEVICE, videoformat, fpsCode, outFileName);
            }
            else if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE))
            {
                iReturn = ImportDll.PPNature_SaveDrawingVideo(ImportDll.DEVICE_TYPE_ID.PPNature_DEVICE, videoformat, fpsCode, outFileName);
            }
            else if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE))
            {
                iReturn = ImportDll.PPL500_SaveDrawingVideo(ImportDll.DEVICE_TYPE_ID.PPL500_DEVICE, videoformat, fpsCode, outFileName);
            }
            else if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE))
            {
                iReturn = ImportDll.PPL501F_SaveDrawingVideo(ImportDll.DEVICE_TYPE_ID.PPL501F_DEVICE, videoformat, fpsCode, outFileName);
            }
            else if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE))
            {
                iReturn = ImportDll.PPW300_SaveDrawingVideo(ImportDll.DEVICE_TYPE_ID.PPW300_DEVICE, videoformat, fpsCode, outFileName);
            }
            else if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE))
            {
                iReturn = ImportDll.PPL1000_SaveDrawingVideo(ImportDll.DEVICE_TYPE_ID.PPL1000_DEVICE, videoformat, fpsCode, outFileName);
            }
            else if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE))
            {
                iReturn = ImportDll.PPLC700_SaveDrawingVideo(ImportDll.DEVICE_TYPE_ID.PPLC700_DEVICE, videoformat, fpsCode, outFileName);
            }
            else if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE))
            {
                iReturn = ImportDll.PPE640_SaveDrawingVideo(ImportDll.DEVICE_TYPE_ID.PPE640_DEVICE, videoformat, fpsCode, outFileName);
            }
            else if (m_deviceID == (ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE))
            {
                iReturn = ImportDll.PPL401F_SaveDrawingVideo(ImportDll.DEVICE_TYPE_ID.PPL401F_DEVICE, videoformat, fpsCode, outFileName);
            }

            // Blocks the UI thread for 100 ms after the native call returns, before the status is
            // written.
            Thread.Sleep(100);
            // The status shows the requested path whatever the return code. iReturn stays 0 when
            // no device matched and no call was made.
            textL398Status.Text = strPath + ", result : " + iReturn;
        }

        /// <summary>
        /// Changing the image selection runs no code in this handler.
        /// </summary>
        private void combL398Image_SelectedIndexChanged(object sender, EventArgs e)
        {

        }
	}
}
