/*
 * Runs a single-instance background program that hosts an HTTP or HTTPS JSON web service and is
 * controlled entirely from a system-tray menu, with its own window turned into a hidden
 * message-only window. On load, TrayIconInitial reads or creates an INI file under the roaming
 * application-data folder, builds the menu in the chosen language, loads the ports, and starts
 * whichever service mode the INI asks for. The two start menu items share one serviceHost field,
 * so at most one host is kept, and every successful start or stop writes the new mode back to the
 * INI. Closing comes from the Exit item or a registered shutdown window message, and both paths
 * stop the host before closing the window.
 */
using System;
using System.Linq;
using System.ServiceModel;
using System.ServiceModel.Web;
using System.ServiceModel.Description;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows;
using System.Windows.Forms;
using SelfHostComponent.Class;
using System.Windows.Interop;
using System.Reflection;
using Microsoft.Win32;
using System.IO;
using System.Runtime.InteropServices;
using System.Windows.Resources;
using System.Globalization;

namespace SelfHostComponent
{
    /// <summary>
    /// Interaction logic for MainWindow.xaml
    /// </summary>
    public partial class MainWindow : Window
    {
        /// <summary>
        /// Gives back a message id in the 0xC000 to 0xFFFF range; every process that registers the
        /// same string gets the same id, which lets another program send this window a shutdown
        /// request.
        /// </summary>
        [DllImport("user32.dll", CharSet = CharSet.Auto, SetLastError = true)]
        public static extern uint RegisterWindowMessage(string lpString);

        /// <summary>
        /// Used in Window_Loaded to move the WPF window under HWND_MESSAGE.
        /// </summary>
        [DllImport("user32.dll")]
        public static extern IntPtr SetParent(IntPtr hwnd, IntPtr hwndNewParent);

        /// <summary>
        /// The tray icon is the only visible interface, because the WPF window itself becomes a
        /// message-only window.
        /// </summary>
        private NotifyIcon ni = new NotifyIcon();

        private ContextMenu trayIconMenu = new ContextMenu();

        private MenuItem startServiceMenuItem = new MenuItem();

        private MenuItem startServiceSSLMenuItem = new MenuItem();

        private MenuItem setAutoLaunchOnStartupMenuItem = new MenuItem();

        private MenuItem exitMenuItem = new MenuItem();

        /// <summary>
        /// The single host shared by both start modes; each start method replaces it, and
        /// StopService closes it and sets it to null.
        /// </summary>
        private ServiceHost serviceHost;

        /// <summary>
        /// Default ports, kept when the INI value is missing or does not parse as a ushort in
        /// GetHTTPPortsState.
        /// </summary>
        private ushort g_HttpPort = 8089;

        private ushort g_HttpsPort = 8090;

        /// <summary>
        /// Registered once, while the window object is being built, and compared against incoming
        /// messages in WndProc.
        /// </summary>
        private uint RWM_FORCIBLY_SHUTDOWN = RegisterWindowMessage("PPSIGNSDK_FORCIBLY_SHUTDOWN_LOCALSERVER");

        /// <summary>
        /// Values the UILangID INI key is expected to hold; GetUILangId returns one of them, or
        /// whatever integer the INI holds.
        /// </summary>
        const int UILangID_CHT = 1;
        const int UILangID_CHS = 2;
        const int UILangID_ENG = 3;

        /// <summary>
        /// The Win32 HWND_MESSAGE parent value; a window under it is never shown but can still
        /// receive messages sent straight to it.
        /// </summary>
        const int HWND_MESSAGE = -3;

        /// <summary>
        /// Exits the whole process when another process with the same name is already running.
        /// </summary>
        public MainWindow()
        {
            InitializeComponent();

            Process curProcess = Process.GetCurrentProcess();
            Process[] processes = Process.GetProcessesByName(curProcess.ProcessName);
            // The list includes this process, so with one copy already running the count is 2, and
            // this new copy closes and exits with code 0.
            if (1 < processes.Length)
            {
                Close();
                System.Environment.Exit(0);
            }

        }

        /// <summary>
        /// Order matters here: the window handle exists only after loading, and it is needed for
        /// the SetParent call, for the message hook, and by SignObjManager.
        /// </summary>
        private void Window_Loaded(object sender, RoutedEventArgs e)
        {
            // After this call bOn is false, so each DebugWriter.WriteLog call in this class
            // returns at once unless DebugOn is called later.
            DebugWriter.DebugOff();
            #region Prepare interop between WPF and Winform
            DebugWriter.WriteLog("App File Path = " + Assembly.GetExecutingAssembly().Location);
            DebugWriter.WriteLog("Window_Loaded...");
            // The same native handle is passed to SignObjManager and then reparented, so both
            // refer to one window.
            IntPtr hWpfWindowHandle = new WindowInteropHelper(this).Handle;
            SignObjManager.SetWindowHandle(hWpfWindowHandle);

            SetParent(hWpfWindowHandle, (IntPtr)HWND_MESSAGE);

            DebugWriter.WriteLog("Window_Loaded(), uiRWM_FORCIBLY_SHUTDOWN  == " + RWM_FORCIBLY_SHUTDOWN.ToString("X"));
            DebugWriter.WriteLog("Window_Loaded(), IsVisible=" + this.IsVisible);

            // Hooks WndProc into this window's message loop so that raw Win32 messages, including
            // the registered shutdown message, reach managed code.
            HwndSource hwndSource = HwndSource.FromHwnd(hWpfWindowHandle);
            hwndSource.AddHook(WndProc);
            #endregion Prepare interop between WPF and Winform


            TrayIconInitial();
            DebugWriter.WriteLog("Window_Loaded...done");


            Assembly asm = Assembly.GetExecutingAssembly();
            Trace.WriteLine(asm.GetType().GUID.ToString());
        }

        /// <summary>
        /// Handles only the registered shutdown message. It always returns zero and leaves handled
        /// false, so every message also goes on to WPF's normal processing.
        /// </summary>
        private IntPtr WndProc(IntPtr hwnd, int msg, IntPtr wParam, IntPtr lParam, ref bool handled)
        {
            DebugWriter.WriteLog("WndProc() enter, Rx msg == " + msg.ToString("X"));
            // The int msg is compared with the uint field; a message id in the registered range
            // such as 0xC123 fits in both types, so a match works.
            if (msg == RWM_FORCIBLY_SHUTDOWN)
            {
                DebugWriter.WriteLog("WndProc(), Rx msg == RWM_FORCIBLY_SHUTDOWN !");
                ni.Visible = false;
                StopService();
                // Closing raises Window_Closing, which uninitialises the device when it was
                // initialised.
                this.Close();
                DebugWriter.WriteLog("WndProc(), after call this.Close() !");
            }

            DebugWriter.WriteLog("WndProc() - leave !");
            return IntPtr.Zero;
        }

        private void InkServiceInitial()
        {
            WebHttpBinding wb = new WebHttpBinding();
            // Raises the WCF limit on incoming messages from its 65536-byte default to the largest
            // int, so large request bodies are accepted.
            wb.MaxReceivedMessageSize = Int32.MaxValue;

            ServiceEndpoint ep = serviceHost.AddServiceEndpoint(typeof(InkService), wb, "TelraRixSDK");

            WebHttpBehavior whb = new WebHttpBehavior();
            // Bare style means request and response bodies are not wrapped, and JSON is set for
            // both directions; HelpEnabled adds the automatic help page under the endpoint.
            whb.DefaultBodyStyle = WebMessageBodyStyle.Bare;
            whb.HelpEnabled = true;
            whb.DefaultOutgoingResponseFormat = WebMessageFormat.Json;
            whb.DefaultOutgoingRequestFormat = WebMessageFormat.Json;

            ep.Behaviors.Add(whb);
            // Adds the CORS endpoint behaviour after the web behaviour, on the same endpoint.
            ep.Behaviors.Add(new EnableCorsEndpointBehavior());
        }

        /// <summary>
        /// Same endpoint setup as InkServiceInitial, but the binding uses HTTPS transport security;
        /// StartServiceWithSSL must have created serviceHost with an https base address first.
        /// </summary>
        private void InkServiceInitialWithSSL()
        {
            WebHttpBinding wb = new WebHttpBinding();
            wb.MaxReceivedMessageSize = Int32.MaxValue;
            // Transport mode encrypts the connection but asks clients for no credentials.
            wb.Security.Mode = WebHttpSecurityMode.Transport;
            wb.Security.Transport.ClientCredentialType = HttpClientCredentialType.None;

            ServiceEndpoint ep = serviceHost.AddServiceEndpoint(typeof(InkService), wb, "TelraRixSDK");

            WebHttpBehavior whb = new WebHttpBehavior();
            whb.DefaultBodyStyle = WebMessageBodyStyle.Bare;
            whb.HelpEnabled = true;
            whb.DefaultOutgoingResponseFormat = WebMessageFormat.Json;
            whb.DefaultOutgoingRequestFormat = WebMessageFormat.Json;

            ep.Behaviors.Add(whb);
            ep.Behaviors.Add(new EnableCorsEndpointBehavior());
        }

        /// <summary>
        /// Builds the tray UI and applies saved settings. GetHTTPPortsState runs before any start
        /// call, so the service opens on the ports from the INI rather than the defaults.
        /// </summary>
        private void TrayIconInitial()
        {
            DebugWriter.WriteLog("TrayIconInitial...");

            // The icon is loaded from a WPF resource stream; if the resource is missing,
            // GetResourceStream returns null and sri.Stream throws.
            Uri uri = new Uri("Images/PC-ViaTalk.ico", UriKind.Relative);
            StreamResourceInfo sri = System.Windows.Application.GetResourceStream(uri);
            ni.Icon = new System.Drawing.Icon(sri.Stream);
            ni.Visible = true;
            startServiceMenuItem.DefaultItem = true;

            string _iniPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
            _iniPath += @"\SelfHostComponent.ini";

            // Writes the defaults only on first run, so any settings the user later saves are
            // never overwritten here.
            if (!File.Exists(_iniPath))
            {
                 //write default ini file if not exist
                 IniFile _ini = new IniFile(_iniPath);
                 _ini.Write("AutoLaunch", "yes", "Settings");
                 _ini.Write("StartWebService","yes", "Settings");
                 _ini.Write("StartWebServiceWithSSL","no", "Settings");
                 _ini.Write("HTTP Port", "8089", "Settings");
                 _ini.Write("HTTPS Port", "8090", "Settings");
            }


            //可選擇語系。會在 SelfHostComponent.ini 中配置 UILangID = 2，則使用簡體中文介面
            int iUILangId = GetUILangId();
            // An unexpected number such as 5 falls through to default and gives the English texts.
            switch (iUILangId)
            {
                case UILangID_CHT:
                    ni.Text = "蒙恬電子簽名板驅動程式";
                    startServiceMenuItem.Text = "開啟服務程式";
                    startServiceSSLMenuItem.Text = "開啟服務程式(使用SSL認證)";
                    setAutoLaunchOnStartupMenuItem.Text = "於Windows每次開機時自動啟動";
                    exitMenuItem.Text = "離開服務程式";
                    break;

                case UILangID_CHS:
                    ni.Text = "蒙恬电子签名板驱动程序";
                    startServiceMenuItem.Text = "开启服务程序";
                    startServiceSSLMenuItem.Text = "开启服务程序(使用SSL认证)";
                    setAutoLaunchOnStartupMenuItem.Text = "于Windows每次开机时自动启动";
                    exitMenuItem.Text = "离开服务程序";
                    break;

                case UILangID_ENG:
                default:
                    ni.Text = "SelfHostComponent";
                    startServiceMenuItem.Text = "Start Service";
                    startServiceSSLMenuItem.Text = "Start Service (SSL)";
                    setAutoLaunchOnStartupMenuItem.Text = "Auto Launch at Startup";
                    exitMenuItem.Text = "Exit Service";
                    break;
            }

            // The check mark comes from the INI only; the registry Run entry is not read here.
            setAutoLaunchOnStartupMenuItem.Checked = GetAutoLaunchState();
            startServiceMenuItem.Click += new EventHandler(trayIconMenu_Click);
            startServiceSSLMenuItem.Click += new EventHandler(trayIconMenu_Click);
            GetHTTPPortsState();

            bool bStartService = false;
            bool bStartServiceWithSSL = false;
            // At most one of the two flags comes back true, because GetStartServiceState gives
            // plain HTTP priority over SSL.
            GetStartServiceState(ref bStartService, ref bStartServiceWithSSL);
            startServiceMenuItem.Checked = false;
            startServiceSSLMenuItem.Checked = false;
            // Both check marks were just cleared, and a start that fails leaves them cleared and
            // the INI unchanged.
            if (bStartService)
            {
                if (StartService())
                {
                    startServiceMenuItem.Checked = true;
                    startServiceSSLMenuItem.Checked = false;
                    UpdateStartServiceState(true, false);
                }
            }
            else if (bStartServiceWithSSL)
            {
                // Reached only when plain HTTP is off, so the two modes never start together at
                // launch.
                if (StartServiceWithSSL())
                {
                    startServiceMenuItem.Checked = false;
                    startServiceSSLMenuItem.Checked = true;
                    UpdateStartServiceState(false, true);
                }
            }
            // Exit and auto-launch share the start items' handler, which tells them apart by
            // comparing the sender.
            setAutoLaunchOnStartupMenuItem.Click += new EventHandler(trayIconMenu_Click);
            exitMenuItem.Click += new EventHandler(trayIconMenu_Click);

            //add menu items to menu
            trayIconMenu.MenuItems.Add(startServiceMenuItem);
            trayIconMenu.MenuItems.Add(startServiceSSLMenuItem);
            // A "-" caption makes a separator line.
            trayIconMenu.MenuItems.Add("-");
            trayIconMenu.MenuItems.Add(setAutoLaunchOnStartupMenuItem);
            trayIconMenu.MenuItems.Add("-");
            trayIconMenu.MenuItems.Add(exitMenuItem);

            //attach menu to icon
            ni.ContextMenu = trayIconMenu;

            // Used to show the menu when the right button goes down.
            ni.MouseDown += new MouseEventHandler(ni_MouseDown);
            DebugWriter.WriteLog("TrayIconInitial...done");
        }

        /// <summary>
        /// A WinForms MenuItem does not change its own check mark, so each branch toggles Checked
        /// by hand and then treats the new value as what the user asked for. Any sender that is not
        /// one of the first three items is treated as Exit.
        /// </summary>
        private void trayIconMenu_Click(Object Sender, EventArgs e)
        {
            DebugWriter.WriteLog("trayIconMenu_Click...");

            if (Sender == startServiceMenuItem)
            {
                MenuItem mi = Sender as MenuItem;
                mi.Checked = !mi.Checked;

                if (mi.Checked)
                {
                    // Only one serviceHost exists, so a running SSL host is stopped before the
                    // plain HTTP start replaces the field.
                    if (startServiceSSLMenuItem.Checked)
                    {
                        if (StopService())
                        {
                            startServiceSSLMenuItem.Checked = false;
                        }
                    }

                    if (StartService())
                    {
                        startServiceMenuItem.Checked = true;
                        UpdateStartServiceState(true, false);
                    }
                }
                else
                {
                    // StopService also returns true when no host exists, so unchecking still
                    // succeeds and the INI is updated.
                    if (StopService())
                    {
                        startServiceMenuItem.Checked = false;
                        // Keeps the SSL flag as it now stands, so only the plain HTTP flag changes
                        // in the INI.
                        UpdateStartServiceState(false, startServiceSSLMenuItem.Checked);
                    }

                }
            }
            else if (Sender == startServiceSSLMenuItem)
            {
                // Mirrors the plain HTTP branch, with the roles of the two items swapped.
                MenuItem mi = Sender as MenuItem;
                mi.Checked = !mi.Checked;

                if (mi.Checked)
                {
                    // Stops the plain HTTP host first so the HTTPS host takes the single
                    // serviceHost slot.
                    if (startServiceMenuItem.Checked)
                    {
                        if (StopService())
                        {
                            startServiceMenuItem.Checked = false;
                        }
                    }

                    if (StartServiceWithSSL())
                    {
                        startServiceSSLMenuItem.Checked = true;
                        UpdateStartServiceState(false, true);
                    }
                }
                else
                {
                    if (StopService())
                    {
                        startServiceSSLMenuItem.Checked = false;
                        UpdateStartServiceState(startServiceMenuItem.Checked, false);
                    }

                }
            }
            else if (Sender == setAutoLaunchOnStartupMenuItem)
            {
                MenuItem mi = Sender as MenuItem;
                mi.Checked = !mi.Checked;
                DebugWriter.WriteLog("Click setAutoLaunchOnStartupMenuItem !");
                // Two separate stores are updated: the registry Run value sets whether the program
                // starts at logon, and the INI value drives the check mark on the next launch.
                SetAutoLaunchOnStartup(mi.Checked);
                SetAutoLaunchState(mi.Checked);
            }
            else
            {
                // Hides the icon first so it does not stay in the tray after the process ends.
                ni.Visible = false;
                StopService();
                this.Close();
            }

            DebugWriter.WriteLog("trayIconMenu_Click...done");
        }

        private void ni_MouseDown(object sender, MouseEventArgs e)
        {
            DebugWriter.WriteLog("ni_MouseDown...");
            try
            {
                if (e.Button == System.Windows.Forms.MouseButtons.Right)
                {
                    // Calls NotifyIcon's non-public ShowContextMenu through reflection so the menu
                    // opens on button down; any failure, such as the method not being found, is
                    // only logged.
                    MethodInfo showContextMenu = typeof(NotifyIcon)
                                                    .GetMethod("ShowContextMenu"
                                                             , System.Reflection.BindingFlags.Instance
                                                            | System.Reflection.BindingFlags.NonPublic);
                    showContextMenu.Invoke(ni, null);
                }
            }
            catch (Exception exp)
            {
                DebugWriter.WriteLog("Eexception : " + exp.Message);
            }
            DebugWriter.WriteLog("ni_MouseDown...done");
        }

        /// <summary>
        /// Returns true only when Open succeeds; on any failure the error text is shown in a
        /// message box and the new host is aborted, and the callers use the return value to set the
        /// check marks and the INI.
        /// </summary>
        private bool StartService()
        {
            DebugWriter.WriteLog("StartService...");
            bool openSuccess = false;
            try
            {
                // Each call builds a new ServiceHost and overwrites the field, so the callers stop
                // any previous host before calling this.
                serviceHost = new ServiceHost(typeof(InkService), new System.Uri("http://localhost:" + g_HttpPort.ToString() + "/"));
                InkServiceInitial();
                serviceHost.Open();
                openSuccess = true;
            }
            catch (Exception exp)
            {
                DebugWriter.WriteLog("Exception : " + exp.Message);
                Trace.WriteLine(exp.Message);
                System.Windows.MessageBox.Show(exp.Message);
            }
            finally
            {
                // Abort drops the half-built host at once, without the graceful shutdown that
                // Close performs.
                if (!openSuccess)
                {
                    serviceHost.Abort();
                }
            }
            DebugWriter.WriteLog("openSuccess : " + openSuccess);
            DebugWriter.WriteLog("StartService...done");
            return openSuccess;
        }

        /// <summary>
        /// Same flow as StartService, but with an https base address on g_HttpsPort and the
        /// transport-secured binding.
        /// </summary>
        private bool StartServiceWithSSL()
        {
            DebugWriter.WriteLog("StartService...");
            bool openSuccess = false;
            try
            {
                serviceHost = new ServiceHost(typeof(InkService), new System.Uri("https://localhost:" + g_HttpsPort.ToString() + "/"));
                 InkServiceInitialWithSSL();
                 serviceHost.Open();
                openSuccess = true;
            }
            catch (Exception exp)
            {
                DebugWriter.WriteLog("Exception : " + exp.Message);
                Trace.WriteLine(exp.Message);
                System.Windows.MessageBox.Show(exp.Message);
            }
            finally
            {
                if (!openSuccess)
                {
                    serviceHost.Abort();
                }
            }
            DebugWriter.WriteLog("openSuccess : " + openSuccess);
            DebugWriter.WriteLog("StartService...done");
            return openSuccess;
        }

        /// <summary>
        /// Gives back true when the host closed or none existed, and false when Close threw; in
        /// that case the host is aborted and the field is left as it was.
        /// </summary>
        private bool StopService()
        {
            DebugWriter.WriteLog("StopService...");
            bool closeSuccess = false;
            try
            {
                // Setting the field to null only after a successful Close means a later call does
                // nothing.
                if (serviceHost != null)
                {
                    serviceHost.Close();
                    serviceHost = null;
                }
                closeSuccess = true;
            }
            catch (Exception exp)
            {
                DebugWriter.WriteLog("Exception : " + exp.Message);
            }
            finally
            {
                if (!closeSuccess)
                {
                    if (serviceHost != null)
                        serviceHost.Abort();
                }
            }
            DebugWriter.WriteLog("closeSuccess : " + closeSuccess);
            DebugWriter.WriteLog("StopService...done");
            return closeSuccess;
        }

        /// <summary>
        /// Releases the signing device as the window closes, but only if SignObjManager reports
        /// that it was initialised.
        /// </summary>
        private void Window_Closing(object sender, CancelEventArgs e)
        {
            DebugWriter.WriteLog("Window_Closing(), enter...");
            if (SignObjManager.bInitialSuccess)
            {
                DebugWriter.WriteLog("Window_Closing(), b4 call SignObjManager.UninitialDevice() !");
                SignObjManager.UninitialDevice();
            }
            DebugWriter.WriteLog("Window_Closing(), leave !");
        }

        /// <summary>
        /// Adds or removes a value under the machine-wide Run key. Opening HKLM for writing needs
        /// administrator rights; any error, including a denied open, goes into the catch and is
        /// only logged, so the menu check and the INI can then disagree with the registry.
        /// </summary>
        private void SetAutoLaunchOnStartup(bool bChecked)
        {
            try
            {
                RegistryKey rk = Registry.LocalMachine.OpenSubKey("SOFTWARE\\Microsoft\\Windows\\CurrentVersion\\Run", true);
                if (bChecked)
                {
                    string exePath = System.Reflection.Assembly.GetExecutingAssembly().Location;
                    string autoRunCommand = string.Empty;
                    // Picks which executable name to swap for the launcher command. For example, a
                    // path ending in SelfHostComponent.exe becomes the same folder's launcher
                    // executable followed by the AutoRun argument.
                    if (exePath.Contains("_NA"))
                    {
                        autoRunCommand = exePath.Replace("SelfHostComponent_NA.exe", "SHCLauncher.exe AutoRun");
                    }
                    else
                    {
                        autoRunCommand = exePath.Replace("SelfHostComponent.exe", "SHCLauncher.exe AutoRun");
                    }

                     rk.SetValue("TelraRixSDK_SelfHostComponent", autoRunCommand);
                }
                else
                {
                    // The false argument means no exception is raised when the value is already
                    // absent.
                    rk.DeleteValue("TelraRixSDK_SelfHostComponent", false);
                }
                rk.Close();
            }
            catch (Exception exp)
            {
                DebugWriter.WriteLog("Exception : " + exp.Message);
            }
        }

        /// <summary>
        /// 取得是否Auto Launch - .ini
        /// </summary>
        private bool GetAutoLaunchState()
        {
            // Each settings helper rebuilds the same INI path on its own; they all read from and
            // write to that one file.
            string _iniPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
            _iniPath += @"\SelfHostComponent.ini";   

            IniFile _ini = new IniFile(_iniPath);
            string autoLaunch = _ini.Read("AutoLaunch", "Settings");

            // Matching ignores case, so "YES" or "Yes" also count as on, and any other text counts
            // as off.
            if (autoLaunch.Equals("yes", StringComparison.OrdinalIgnoreCase))
            {
                return true;
            }
            else
            {
                return false;
            }
        }

        /// <summary>
        /// 取得是否Start Service、Start Service with SSL - .ini
        /// </summary>
        private void GetStartServiceState(ref bool bStartService, ref bool bStartServiceWithSSL)
        {
            // Returns the start mode through ref parameters; if both INI keys say yes, plain HTTP
            // wins and SSL is reported as off.
            string _iniPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
            _iniPath += @"\SelfHostComponent.ini";

            IniFile _ini = new IniFile(_iniPath);
            string startWebService = _ini.Read("StartWebService", "Settings");
            if (startWebService.Equals("yes", StringComparison.OrdinalIgnoreCase))
            {
                bStartService = true;
            }
            else
            {
                bStartService = false;
            }
 
            string startWebServiceWithSSL = _ini.Read("StartWebServiceWithSSL", "Settings");
            if (startWebServiceWithSSL.Equals("yes", StringComparison.OrdinalIgnoreCase))
            {
                if(bStartService)
                {
                    //Both should not enable at the same time
                    bStartServiceWithSSL = false;
                }
                else
                {
                    bStartServiceWithSSL = true;
                }
            }
            else
            {
                bStartServiceWithSSL = false;
            }
        }

        /// <summary>
        /// 更新 Start WebService、Start WebService with SSL 設定 - .ini
        /// </summary>
        private void UpdateStartServiceState(bool bStartService, bool bStartServiceWithSSL)
        {
            // Stores each flag as "yes" or "no", the same forms that GetStartServiceState and the
            // default INI use.
            string _iniPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
            _iniPath += @"\SelfHostComponent.ini";

            IniFile _ini = new IniFile(_iniPath);
            if (bStartService)
                _ini.Write("StartWebService", "yes", "Settings");
            else
                _ini.Write("StartWebService", "no", "Settings");

            if (bStartServiceWithSSL)
                _ini.Write("StartWebServiceWithSSL", "yes", "Settings");
            else
                _ini.Write("StartWebServiceWithSSL", "no", "Settings");
        }

        /// <summary>
        /// 預設Http port為8089 ，Https port為8090 - .ini
        /// </summary>
        private void GetHTTPPortsState()
        {
            // Each port is replaced only when its text parses as a ushort.
            string _iniPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
            _iniPath += @"\SelfHostComponent.ini";

            IniFile _ini = new IniFile(_iniPath);
            string szHttpPort = _ini.Read("HTTP Port", "Settings");
            ushort ushttpPort;

            // For example, "9000" sets the HTTP port to 9000, while "70000" or "abc" fails to
            // parse and leaves the current value.
            if (ushort.TryParse(szHttpPort, out ushttpPort))
            {
                g_HttpPort = ushttpPort;
            }

            string szHttpsPort = _ini.Read("HTTPS Port", "Settings");
            ushort ushttpsPort;

            if (ushort.TryParse(szHttpsPort, out ushttpsPort))
            {
                g_HttpsPort = ushttpsPort;
            }
        }


        /// <summary>
        /// 更新 AutoLaunch 設定 - .ini
        /// </summary>
        private void SetAutoLaunchState(bool bAutoLaunch)
        {
            // Writes "yes" or "no", which GetAutoLaunchState reads back at the next start.
            string _iniPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
            _iniPath += @"\SelfHostComponent.ini";

            IniFile _ini = new IniFile(_iniPath);
            if (bAutoLaunch)
                _ini.Write("AutoLaunch", "yes", "Settings");
            else
                _ini.Write("AutoLaunch", "no", "Settings");
        }

        /// <summary>
        /// 接口語言 - .ini
        /// </summary>
        private int GetUILangId()
        {
            // An explicit UILangID in the INI takes priority; without one, the current UI culture
            // decides.
            string _iniPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
            _iniPath += @"\SelfHostComponent.ini";

            IniFile _ini = new IniFile(_iniPath);
            String szUILangID = _ini.Read("UILangID", "Settings");

            // Only an exact zh-TW or zh-CN culture name picks Chinese; any other culture, such as
            // zh-HK, gives English.
            if (string.IsNullOrEmpty(szUILangID))
            {
                CultureInfo currentCulture = CultureInfo.CurrentUICulture;

                if (currentCulture.Name == "zh-TW")
                {
                    return UILangID_CHT;
                }

                if (currentCulture.Name == "zh-CN")
                {
                    return UILangID_CHS;
                }

                return UILangID_ENG;
            }
            else
            {
                // A non-numeric value makes int.Parse throw a FormatException.
                return int.Parse(szUILangID);
            }
        }

    }

}
