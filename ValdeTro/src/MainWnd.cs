/*
 * Declares one part of the main window form: fields for its controls, a pair of screen-size
 * constants, delegate fields for ImportDll callback types, a reference to an L1000SignWndForm and
 * a saved color. Dispose releases the container that holds the form's components. Then it defers
 * to the base Form for everything else.
 */
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace ValdeTro
{
    public partial class MainWnd : Form
    {
        private const int MAX_PATH = 260;

        /// <summary>
        /// The width and height are used as a pair, 1280 by 800 pixels, and are fixed at compile
        /// time.
        /// </summary>
        private const int L1000_SCREEN_WIDTH = 1280;
        private const int L1000_SCREEN_HEIGHT = 800;

        /// <summary>
        /// Container for the form's components; Dispose releases it only when it has been assigned.
        /// </summary>
        private System.ComponentModel.IContainer components;

        private bool m_bShowVersion = false;

        private System.Windows.Forms.ComboBox combWidth;
        private System.Windows.Forms.Label labelWidth;
        private System.Windows.Forms.Button L398UnInitBtn;
        private System.Windows.Forms.Button L398InitBtn;
        private System.Windows.Forms.GroupBox groupBox2;
        private System.Windows.Forms.Button ClearL398Btn;
        private System.Windows.Forms.TextBox textClipY;
        private System.Windows.Forms.TextBox textClipX;
        private System.Windows.Forms.Label InputL398lab;
        private System.Windows.Forms.Button AboutL398Btn;
        private System.Windows.Forms.ComboBox combL398DevInfo;
        private System.Windows.Forms.ComboBox combL398Encode;
        private System.Windows.Forms.Button GetDevInfL398Btn;
        private System.Windows.Forms.Button SetClipL398Btn;
        private System.Windows.Forms.Button DecodeL398Btn;
        private System.Windows.Forms.Button EncodeL398Btn;
        private System.Windows.Forms.ComboBox combL398Style;
        private System.Windows.Forms.ComboBox combL398Color;
        private System.Windows.Forms.ComboBox combL398GetPoint;
        private System.Windows.Forms.ComboBox combL398Image;
        private System.Windows.Forms.TextBox textL398Status;
        private System.Windows.Forms.Label StyleL398lab;
        private System.Windows.Forms.Label ColorL398lab;
        private System.Windows.Forms.Button GetPointL398Btn;
        private System.Windows.Forms.Button GetSizeL398Btn;
        private System.Windows.Forms.Button SaveImageL398Btn;
        private System.Windows.Forms.Button ReadCertL398Btn;
        private System.Windows.Forms.Button GetCertL398Btn;
        private System.Windows.Forms.ComboBox combL398ReadCert;
        private System.Windows.Forms.ComboBox combL398GetCert;
        private System.Windows.Forms.ComboBox combL398DelFile;
        private System.Windows.Forms.Button DelFileL398Btn;
        private System.Windows.Forms.Button ShowVerL398Btn;
        private System.Windows.Forms.Button VersionL398Btn;
        private System.Windows.Forms.Button PenIDL398Btn;
        private System.Windows.Forms.Button PadIDL398Btn;
        private System.Windows.Forms.Button CloseLEDL398Btn;
        private System.Windows.Forms.Button OpenLedL398Btn;
        private System.Windows.Forms.RichTextBox textBoxfile;
        private System.Windows.Forms.GroupBox groupBox3;
     
        private System.Windows.Forms.Label label_device;
        private System.Windows.Forms.ComboBox comboBox_dpi;
        private System.Windows.Forms.Panel panelDrawArea;

        private System.Windows.Forms.ComboBox comboBox_Device;
        private System.Windows.Forms.TextBox RealTimeDataTextblock;
        private System.Windows.Forms.Label RealTimeDataLabel;
        private System.Windows.Forms.ComboBox FPSCB;
        private System.Windows.Forms.ComboBox VideoFormatCB;
 
        private System.Windows.Forms.Button SaveVideoBtn;
        private System.Windows.Forms.Button EnableVideoBtn;
        private System.Windows.Forms.Button FPFeatureL398Btn;
        private System.Windows.Forms.Button SendTextToDeviceBtn;
        private System.Windows.Forms.Button CalL398Btn;
        private System.Windows.Forms.Button btnOK;

        /// <summary>
        /// Releases components only when disposing is true, meaning a call from Dispose() rather
        /// than from the finalizer, because managed objects may already be finalized on that path.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // The null check lets Dispose run without error when no component container was ever
            // assigned.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            // Called last, so the container is released before the base Form tears down its own
            // handle and controls.
            base.Dispose(disposing);
        }

        /// <summary>
        /// Both callback fields start as null. While the form holds a delegate instance here, that
        /// delegate stays reachable and cannot be collected for as long as the form itself is
        /// reachable.
        /// </summary>
        private ImportDll.SignatureStatusCallback _StatusCallback = null;
        private ImportDll.NOTIFYREALTIMESIGNDATA _RealDataCallback = null;

        /// <summary>
        /// Starts as null, so any code that reads it must handle the case where no form has been
        /// assigned.
        /// </summary>
        private L1000SignWndForm g_L1000SignWndForm = null;

        /// <summary>
        /// Color is a struct, so until this is assigned it holds Color.Empty rather than null.
        /// </summary>
        private Color m_clrOriginalDrawAreaBackColor;
    }
}
