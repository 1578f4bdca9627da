/*
 * Drives a camera and laser head through a native macro window: it starts or reuses that window,
 * sends it numbered commands with SendMessage, and passes parameter values through a shared
 * WINKANAL ini in the temp folder. Init must run first because it sets up both ini files, the
 * macro window handle and the scan speed that the other methods use. SetConfiguration applies a
 * chosen calibration's focus and zoom and loads its five calibration points, while BeforeScan,
 * StartScan and AfterScan send the command sequences around a scan. Each command sequence is
 * bracketed by TimerStartStop(false) and TimerStartStop(true), so subscribers are told before and
 * after the macro is driven.
 */
using System;
using System.Runtime.InteropServices;
using System.Threading;
using System.Timers;
using System.Windows.Forms;
using Microsoft.Win32;
using TORLATIX.Core;

namespace TORLATIX.LaserScan
{
    class clsRauschCamControl
    {
        /// <summary>
        /// Every import below binds to this one native library with the Cdecl convention.
        /// Start_Macro and End_Macro open and close the macro side.
        /// </summary>
        internal const string DmacroP_dllName = "DmacroP_VC.DLL";
        [DllImport(DmacroP_dllName, CallingConvention = CallingConvention.Cdecl, CharSet = CharSet.Ansi)]
        internal static extern IntPtr Start_Macro(Int32 hwnd);
        [DllImport(DmacroP_dllName, CallingConvention = CallingConvention.Cdecl, CharSet = CharSet.Ansi)]
        internal static extern void End_Macro();
        [DllImport(DmacroP_dllName, CallingConvention = CallingConvention.Cdecl, CharSet = CharSet.Ansi)]
        internal static extern void GetTemperatur();
        [DllImport(DmacroP_dllName, CallingConvention = CallingConvention.Cdecl, CharSet = CharSet.Ansi)]
        internal static extern void RM_GetKreisen();

        /// <summary>
        /// SendMessage is synchronous: it returns only after the target window has handled the
        /// message, so each command below finishes before the next line runs.
        /// </summary>
        [DllImport("user32.dll")]
        private static extern IntPtr SendMessage(IntPtr hWnd, uint Msg, Int32 wParam, Int32 lParam);
        /// <summary>
        /// Message number under which every macro command is sent. The command itself travels in
        /// wParam and this program's window handle in lParam.
        /// </summary>
        private const Int32 WM_FROM_DLL = 1025;

        /// <summary>
        /// Managed mirror of a native record: fields are marshalled in declaration order as
        /// fixed-length byte arrays after a 16-bit Handle. With Pack 4 no padding is added, which
        /// gives 2 + 5×51 + 2×11 + 191 + 6×11 = 536 bytes. Every SizeConst and the field order must
        /// match the native layout.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, Pack = 4)]
        internal class MACRO_TYPE
        {
            public Int16 Handle;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 51)]
            public Byte[] Info;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 51)]
            public Byte[] Kreisen;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 51)]
            public Byte[] Schwenken;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 51)]
            public Byte[] Focus;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 51)]
            public Byte[] Temperatur;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 11)]
            public Byte[] Druck;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 11)]
            public Byte[] Wasser;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 191)]
            public Byte[] dummy;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 11)]
            public Byte[] distanz;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 11)]
            public Byte[] Neigung;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 11)]
            public Byte[] ADruck1;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 11)]
            public Byte[] ADruck2;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 11)]
            public Byte[] ADruck3;
            [MarshalAs(UnmanagedType.ByValArray, SizeConst = 11)]
            public Byte[] ADruck4;
        };

        // Macros in DLL DmacroP_VC
        private const Int32 MRAU_MACRO_START_SC = 1026;
        /// <summary>
        /// Command IDs are offsets from MRAU_MACRO_START_SC, and each is sent as wParam of
        /// WM_FROM_DLL.
        /// </summary>
        private const Int32 MRAU_MACRO_STOP_SC = MRAU_MACRO_START_SC + 1;
        private const Int32 MRAU_MACRO_ZOOM_GET = MRAU_MACRO_START_SC + 2;
        private const Int32 MRAU_MACRO_ZOOM_SET = MRAU_MACRO_START_SC + 3;
        private const Int32 MRAU_MACRO_ObenRechts = MRAU_MACRO_START_SC + 5;
        private const Int32 MRAU_MACRO_IRIS_AUTO = MRAU_MACRO_START_SC + 15;
        private const Int32 MRAU_MACRO_IRIS_UP = MRAU_MACRO_START_SC + 16;
        private const Int32 MRAU_MACRO_IRIS_DOWN = MRAU_MACRO_START_SC + 17;
        private const Int32 MRAU_MACRO_Focus = MRAU_MACRO_START_SC + 22;
        private const Int32 MRAU_MACRO_Focus_Auto = MRAU_MACRO_START_SC + 23;
        private const Int32 MRAU_MACRO_Focus_SET = MRAU_MACRO_START_SC + 31;
        private const Int32 MRAU_MACRO_LASER_ON = MRAU_MACRO_START_SC + 24;
        private const Int32 MRAU_MACRO_LASER_OFF = MRAU_MACRO_START_SC + 25;
        private const Int32 MRAU_MACRO_LOOK_STRAIGHT = MRAU_MACRO_START_SC + 68;

        private const String CLASS_NAME = "clsRauschCamControl";
        private const clsCore.enmClassTypes CLASS_TYPE = clsCore.enmClassTypes.RauschCam;
        private const clsLogging.enmMsgTypes LOG_MSG = clsLogging.enmMsgTypes.MSG;
        private const clsLogging.enmMsgTypes LOG_ERR = clsLogging.enmMsgTypes.ERROR;
        private const clsLogging.enmMsgTypes LOG_WARN = clsLogging.enmMsgTypes.WARNING;

        /// <summary>
        /// Pause between consecutive macro commands in BeforeScan and AfterScan, and before
        /// BeforeScan returns.
        /// </summary>
        private const Int32 cDelayBetweenCommands = 300;	// milliseconds
        /// <summary>
        /// Longer pause in StartScan between writing SCANSpeed to the ini and sending the start
        /// command.
        /// </summary>
        private const Int32 cDelayBeforeStartRotation = 1000;

        private const string WinkanalIni = "WINKANAL";
        private const string SECT_MACRO = "MACRO";
        /// <summary>
        /// Five calibration points filled by ReadCalibrationPoints, stored in reverse file order:
        /// entry 5 of the file lands at index 0.
        /// </summary>
        private double[] m_XValues = new double[5];
        private double[] m_XValuesLeft = new double[5];
        private double[] m_XValuesRight = new double[5];
        private double[] m_YValues = new double[5];

        public delegate void TimerStartStopEvent(bool StartStop);
        public event TimerStartStopEvent TimerStartStop;
        /// <summary>
        /// Pointer returned by Start_Macro; it is only set when Init starts the macro itself.
        /// </summary>
        private IntPtr pMACRO_TYPE;
        clsConfiguration m_cfgWINKANAL;
        clsConfiguration m_cfgScanCam;
        /// <summary>
        /// Handle of the macro window, read from the Handle key of the MACRO section; zero means no
        /// macro window is known.
        /// </summary>
        IntPtr m_HWD_Macro;
        /// <summary>
        /// True only when this instance called Start_Macro, so Close ends only a macro it started
        /// itself.
        /// </summary>
        bool m_MacroStarted;
        IntPtr m_WinHandle;
        int m_ScanSpeed;
        /// <summary>
        /// When true, the scan and iris methods return at once without sending anything.
        /// SetConfiguration still loads calibration points in that case.
        /// </summary>
        bool m_NoMacroControl;
        bool m_IsRauschKS135;
        /// <summary>
        /// Value of Kopf in section Programm1 of the scan camera ini, 0.0 when absent.
        /// </summary>
        double m_CenterOffset;
        string m_CamserSerialNo;


        public string CamserSerialNo
        {
            get { return m_CamserSerialNo; }
        }

        /// <summary>
        /// The array properties return the internal arrays themselves, so callers see later
        /// ReadCalibrationPoints updates in place.
        /// </summary>
        public double[] XValues
        {
            get { return m_XValues; }
        }
        public double[] XValuesLeft
        {
            get { return m_XValuesLeft; }
        }
        public double[] XValuesRight
        {
            get { return m_XValuesRight; }
        }

        public double[] YValues
        {
            get { return m_YValues; }
        }
        public double CameraCenterOffset
        {
            get { return m_CenterOffset; }
        }
        /// <summary>
        /// Writes Handle = 0 into the temp-folder WINKANAL ini, so the next Init finds no window
        /// handle and starts the macro itself. If the file is missing, only a warning is logged.
        /// </summary>
        public static void ResetWinKanalWindowHandle()
        {
            string path = System.IO.Path.GetTempPath();
            clsConfiguration cfg;
            cfg = new clsConfiguration(path, "", WinkanalIni);
            if (cfg.DocumentExists)
            {
                cfg.Set(SECT_MACRO, "Handle", 0);
            }
            else
            {
                clsLogging.WriteForcedMsg(LOG_WARN, CLASS_TYPE, CLASS_NAME, "ResetWinKanalWindowHandle", "Configuration file does not exist: " + cfg.DocumentFullName);
            }
        }
        /// <summary>
        /// Returns false when the scan camera ini is missing or any exception is caught. A macro
        /// window that is already registered is reused rather than started again. ComPort is
        /// written to the ini only when the macro is started here.
        /// </summary>
        public bool Init(IntPtr WinHandle, int ComPort, string ScanCamIni, bool NoMacroControl, bool isRauschKS135)
        {
            try
            {
                // Only logs three registry values; nothing read there is used further.
                GetRegistryValues();
                clsConfiguration threef = new clsConfiguration ("LaserScan");
                // Scan speed comes from the application's own configuration and defaults to 3.
                // StartScan later writes it to the shared ini.
                m_ScanSpeed = threef.GetInt("Rausch KS60D", "ScanSpeed", 3);

                m_IsRauschKS135 = isRauschKS135;
                m_WinHandle = WinHandle;
                String home = System.IO.Path.GetTempPath();
                m_cfgWINKANAL = new clsConfiguration(home, "", WinkanalIni);
                m_NoMacroControl = NoMacroControl;

                // Records the temp folder in the current user's registry as INIPfad. This is the
                // same folder in which m_cfgWINKANAL is opened.
                SetIniPath(home);
                clsLogging.WriteForcedMsg(LOG_MSG, CLASS_TYPE, CLASS_NAME, "Init", "Path for " + WinkanalIni + ".ini set to " + home);

                // This check runs before the configuration object is built, so a missing file
                // returns false with an error logged. The DocumentExists test below then also
                // requires that the object reports the document as present.
                if (System.IO.File.Exists(ScanCamIni) == false)
                {
                    clsLogging.WriteForcedMsg(LOG_ERR, CLASS_TYPE, CLASS_NAME, "Init", "Configuration file does not exist: " + ScanCamIni);
                    return false;
                }
                string path = System.IO.Path.GetDirectoryName(ScanCamIni);
                string file = System.IO.Path.GetFileName(ScanCamIni);
                m_cfgScanCam = new clsConfiguration(path, "", file);
                clsLogging.WriteForcedMsg(LOG_MSG, CLASS_TYPE, CLASS_NAME, "Init", "Using configuration file " + ScanCamIni);

                m_CenterOffset = m_cfgScanCam.GetDouble("Programm1", "Kopf", 0.0);
                m_CamserSerialNo = m_cfgScanCam.GetString("Hardware", "SN", "---");

                if (! m_cfgScanCam.DocumentExists)
                {
                    return false;
                }

                // The shared ini is written in ANSI without quotes around strings, matching the
                // CharSet.Ansi used for the native imports.
                m_cfgWINKANAL.DontEmbedStringsInQuotationMarks = true;
                m_cfgWINKANAL.CreateANSIFile = true;

                if (!m_cfgWINKANAL.DocumentExists)
                {
                    clsLogging.WriteForcedMsg(LOG_WARN, CLASS_TYPE, CLASS_NAME, "Init", "Configuration file does not exist: " + m_cfgWINKANAL.DocumentFullName);
                    clsLogging.WriteForcedMsg(LOG_MSG, CLASS_TYPE, CLASS_NAME, "Init", "--> File will be created");
                }

                // A nonzero Handle in the shared ini means a macro window is already running and
                // is reused.
                m_HWD_Macro = GetHWD_Macro();

                // The serial settings are written before Start_Macro, so they are in the ini when
                // the macro starts. The handle is then read again, because the started macro is
                // expected to publish its window handle in the same key.
                if (m_HWD_Macro == IntPtr.Zero)
                {
                    clsLogging.WriteForcedMsg(LOG_MSG, CLASS_TYPE, CLASS_NAME, "Init", "Starting Macro control");
                    m_cfgWINKANAL.Set(SECT_MACRO, "Port", ComPort);
                    m_cfgWINKANAL.Set(SECT_MACRO, "Baudrate", "19200");
                    m_cfgWINKANAL.Set(SECT_MACRO, "Flowcontrol", "None");
                    m_cfgWINKANAL.Set(SECT_MACRO, "PARITY", "NONE");
                    m_MacroStarted = true;
                    pMACRO_TYPE = Start_Macro(m_WinHandle.ToInt32());

                    clsCore.FindLoadedUnmanagedDll(DmacroP_dllName, true);

                    clsLogging.WriteForcedMsg(LOG_MSG, CLASS_TYPE, CLASS_NAME, "Init", "pMACRO_TYPE = " + pMACRO_TYPE);
                    m_HWD_Macro = GetHWD_Macro();
                }
                else
                {
                    clsLogging.WriteForcedMsg(LOG_MSG, CLASS_TYPE, CLASS_NAME, "Init", "Macro control is already running");
                    // A reused macro window is left running by Close, because m_MacroStarted stays
                    // false.
                    m_MacroStarted = false;
                }

                clsLogging.WriteForcedMsg(LOG_MSG, CLASS_TYPE, CLASS_NAME, "Init", "End");
            }
            catch (Exception ex)
            {
                clsLogging.WriteException(CLASS_TYPE, CLASS_NAME, "Init", "", ex);
                return false;
            }
            return true;
        }

        /// <summary>
        /// Calls End_Macro only if Init started the macro. Exceptions are logged and not rethrown.
        /// </summary>
        public void Close()
        {
            try
            {
                if (m_MacroStarted)
                {
                    if (TimerStartStop != null)
                        TimerStartStop(false);
                    clsLogging.WriteForcedMsg(LOG_MSG, CLASS_TYPE, CLASS_NAME, "Close", "Closing Macro control");
                    End_Macro();
                    clsLogging.WriteForcedMsg(LOG_MSG, CLASS_TYPE, CLASS_NAME, "Close", "Macro control closed");
                    if (TimerStartStop != null)
                        TimerStartStop(true);
                }
            }
            catch (Exception ex)
            {
                clsLogging.WriteException(CLASS_TYPE, CLASS_NAME, "Close", "", ex);
            }
        }
        // For selecting a camera configuration
        public void FillCboConfigurations(ComboBox cbo)
        {
            // Calling this before Init has opened the scan camera ini only logs a message and
            // leaves the combo box untouched.
            if (m_cfgScanCam == null)
            {
                clsLogging.WriteForcedMsg(LOG_MSG, CLASS_TYPE, CLASS_NAME, "FillCboConfigurations", "m_cfgScanCam == null");
                return;
            }
            // Kalibrierung holds Anzahl (the count), Letzter (the name last chosen) and keys
            // 1..Anzahl. Each key holds a semicolon-separated entry whose first field is the name.
            int NoOfCalibrations = m_cfgScanCam.GetInt("Kalibrierung", "Anzahl", 0);
            string lastCalibration = m_cfgScanCam.GetString("Kalibrierung", "Letzter", "");
            int lastCalibrationNo = 0;
            cbo.Items.Clear();
            // Exactly one item is added per number, including "missing" placeholders. Item index
            // i-1 therefore always corresponds to calibration number i.
            for (int i = 1; i <= NoOfCalibrations; i++)
            {
                string[] sa;
                if (!m_cfgScanCam.IsMissingOrEmpty("Kalibrierung", i.ToString()))
                {
                    sa = m_cfgScanCam.GetStrings("Kalibrierung", i.ToString(), "", ';');
                    cbo.Items.Add(sa[0]);
                    // Preselects the calibration whose name equals Letzter. Example: Anzahl=3 and
                    // Letzter matching entry 2 gives index 1; with no match, index 0 is selected.
                    if (sa[0] == lastCalibration) lastCalibrationNo = i - 1;
                }
                else
                {
                    cbo.Items.Add("missing");
                }
            }
            if (cbo.Items.Count > 0)
                cbo.SelectedIndex = lastCalibrationNo;
        }
        //for the scan  process
        public bool SetConfiguration(int calibrationNo)
        {
            string lastCalibration;

            int zoom = 0;
            int focus = 0;
            // Calibration numbers are 1-based, so values below 1 return false without touching the
            // ini or the device. The second field of the entry is parsed as zoom; a non-numeric or
            // missing field makes int.Parse or the indexer throw, which this method does not
            // catch.
            if (calibrationNo >= 1)
            {
                string[] sa = m_cfgScanCam.GetStrings("Kalibrierung", calibrationNo.ToString(), "", ';');
                zoom = int.Parse(sa[1]);
                lastCalibration = m_cfgScanCam.GetString("Kalibrierung", calibrationNo.ToString(), "");
                clsLogging.WriteForcedMsg(LOG_MSG, CLASS_TYPE, CLASS_NAME, "SetConfiguration", "Kalibrierung: " + lastCalibration);
                clsLogging.WriteForcedMsg(LOG_MSG, CLASS_TYPE, CLASS_NAME, "SetConfiguration", "Zoom: " + zoom);
                // Storing the chosen name as Letzter makes FillCboConfigurations preselect it next
                // time.
                m_cfgScanCam.Set("Kalibrierung", "Letzter", sa[0]);
            }
            else
            {
                return false;
            }
            // Focus comes from the per-calibration section Kalibrierung_N under key F and defaults
            // to 0.
            focus = m_cfgScanCam.GetInt("Kalibrierung_" + calibrationNo.ToString(), "F", 0);
            clsLogging.WriteForcedMsg(LOG_MSG, CLASS_TYPE, CLASS_NAME, "SetConfiguration", "Focus: " + focus);
            // The macro commands carry no value themselves, so Focus_value and SetZoom are written
            // into the shared ini before the command that applies each of them is sent.
            if (!m_NoMacroControl)
            {
                if (TimerStartStop != null) TimerStartStop(false);
                m_cfgWINKANAL.Set(SECT_MACRO, "Focus_value", focus);
                clsLogging.WriteForcedMsg(LOG_MSG, CLASS_TYPE, CLASS_NAME, "SetConfiguration", "Send: MRAU_MACRO_Focus");
                SendMessage(m_HWD_Macro, WM_FROM_DLL, MRAU_MACRO_Focus, (int)m_WinHandle);
                clsLogging.WriteForcedMsg(LOG_MSG, CLASS_TYPE, CLASS_NAME, "SetConfiguration", "Send: MRAU_MACRO_Focus_SET");
                SendMessage(m_HWD_Macro, WM_FROM_DLL, MRAU_MACRO_Focus_SET, (int)m_WinHandle);
                m_cfgWINKANAL.Set(SECT_MACRO, "SetZoom", zoom);
                clsLogging.WriteForcedMsg(LOG_MSG, CLASS_TYPE, CLASS_NAME, "SetConfiguration", "Send: MRAU_MACRO_ZOOM_SET");
                SendMessage(m_HWD_Macro, WM_FROM_DLL, MRAU_MACRO_ZOOM_SET, (int)m_WinHandle);
                if (TimerStartStop != null) TimerStartStop(true);
            }
            // Runs even when macro control is disabled, so the point arrays always match the
            // chosen calibration.
            ReadCalibrationPoints(calibrationNo);
            clsLogging.WriteForcedMsg(LOG_MSG, CLASS_TYPE, CLASS_NAME, "SetConfiguration", "End");
            return true;
        }
        /// <summary>
        /// Switches the laser on, closes the iris one step and sends ObenRechts, with 300 ms pauses
        /// before, between and after. The calibrationNo parameter is not read.
        /// </summary>
        public bool BeforeScan (int calibrationNo)
        {
            if (m_NoMacroControl)
            {
                return true;
            }
            if (TimerStartStop != null) TimerStartStop(false);
            Thread.Sleep(cDelayBetweenCommands);
            clsLogging.WriteForcedMsg(LOG_MSG, CLASS_TYPE, CLASS_NAME, "BeforeScan", "Send: MRAU_MACRO_LASER_ON");
            SendMessage(m_HWD_Macro, WM_FROM_DLL, MRAU_MACRO_LASER_ON, (int)m_WinHandle);
            Thread.Sleep(cDelayBetweenCommands);
            clsLogging.WriteForcedMsg(LOG_MSG, CLASS_TYPE, CLASS_NAME, "BeforeScan", "Send: MRAU_MACRO_IRIS_DOWN");
            SendMessage(m_HWD_Macro, WM_FROM_DLL, MRAU_MACRO_IRIS_DOWN, (int)m_WinHandle);
            Thread.Sleep(cDelayBetweenCommands);
            clsLogging.WriteForcedMsg(LOG_MSG, CLASS_TYPE, CLASS_NAME, "BeforeScan", "Send: MRAU_MACRO_ObenRechts");
            SendMessage(m_HWD_Macro, WM_FROM_DLL, MRAU_MACRO_ObenRechts, (int)m_WinHandle);
            Thread.Sleep(cDelayBetweenCommands);
            clsLogging.WriteForcedMsg(LOG_MSG, CLASS_TYPE, CLASS_NAME, "BeforeScan", "End");
            if (TimerStartStop != null) TimerStartStop(true);
            return true;
        }
        /// <summary>
        /// The laser-off command is skipped when m_IsRauschKS135 is set. SCANSpeed is written to
        /// the shared ini and followed by a 1000 ms pause before the start command is sent.
        /// </summary>
        public bool StartScan()
        {
            if (m_NoMacroControl)
            {
                return true;
            }
            if (TimerStartStop != null) TimerStartStop(false);
            if (! m_IsRauschKS135)
            {
                clsLogging.WriteForcedMsg(LOG_MSG, CLASS_TYPE, CLASS_NAME, "StartScan", "Send: MRAU_MACRO_LASER_OFF");
                SendMessage(m_HWD_Macro, WM_FROM_DLL, MRAU_MACRO_LASER_OFF, (int)m_WinHandle);
            }
            else
            {
                clsLogging.WriteForcedMsg(LOG_MSG, CLASS_TYPE, CLASS_NAME, "StartScan", "Skipping LASER OFF");
            }
            clsLogging.WriteForcedMsg(LOG_MSG, CLASS_TYPE, CLASS_NAME, "StartScan", "Setting scan speed: " + m_ScanSpeed);
            m_cfgWINKANAL.Set(SECT_MACRO, "SCANSpeed", m_ScanSpeed);
            Thread.Sleep(cDelayBeforeStartRotation);
            clsLogging.WriteForcedMsg(LOG_MSG, CLASS_TYPE, CLASS_NAME, "StartScan", "Send: MRAU_MACRO_START_SC");
            SendMessage(m_HWD_Macro, WM_FROM_DLL, MRAU_MACRO_START_SC, (int)m_WinHandle);
            clsLogging.WriteForcedMsg(LOG_MSG, CLASS_TYPE, CLASS_NAME, "StartScan", "End");
            if (TimerStartStop != null) TimerStartStop(true);
            return true;
        }
        /// <summary>
        /// Stops the scan, then returns iris and focus to automatic and sends the look-straight
        /// command, pausing 300 ms between commands.
        /// </summary>
        public bool AfterScan()
        {
            if (m_NoMacroControl)
            {
                return true;
            }
            if (TimerStartStop != null) TimerStartStop(false);
            clsLogging.WriteForcedMsg(LOG_MSG, CLASS_TYPE, CLASS_NAME, "AfterScan", "Send: MRAU_MACRO_STOP_SC");
            SendMessage(m_HWD_Macro, WM_FROM_DLL, MRAU_MACRO_STOP_SC, (int)m_WinHandle);
            Thread.Sleep(cDelayBetweenCommands);
            clsLogging.WriteForcedMsg(LOG_MSG, CLASS_TYPE, CLASS_NAME, "AfterScan", "Send: MRAU_MACRO_IRIS_AUTO");
            SendMessage(m_HWD_Macro, WM_FROM_DLL, MRAU_MACRO_IRIS_AUTO, (int)m_WinHandle);
            Thread.Sleep(cDelayBetweenCommands);
            clsLogging.WriteForcedMsg(LOG_MSG, CLASS_TYPE, CLASS_NAME, "AfterScan", "Send: MRAU_MACRO_Focus_Auto");
            SendMessage(m_HWD_Macro, WM_FROM_DLL, MRAU_MACRO_Focus_Auto, (int)m_WinHandle);
            Thread.Sleep(cDelayBetweenCommands);
            clsLogging.WriteForcedMsg(LOG_MSG, CLASS_TYPE, CLASS_NAME, "AfterScan", "Send: MRAU_MACRO_LOOK_STRAIGHT");
            SendMessage(m_HWD_Macro, WM_FROM_DLL, MRAU_MACRO_LOOK_STRAIGHT, (int)m_WinHandle);
            clsLogging.WriteForcedMsg(LOG_MSG, CLASS_TYPE, CLASS_NAME, "AfterScan", "Finished");
            clsLogging.WriteForcedMsg(LOG_MSG, CLASS_TYPE, CLASS_NAME, "AfterScan", "End");
            if (TimerStartStop != null) TimerStartStop(true);
            return true;
        }
        /// <summary>
        /// IrisDown and IrisUp each send a single command with no pause, bracketed by the timer
        /// event.
        /// </summary>
        public void IrisDown()
        {
            if (m_NoMacroControl)
            {
                return ;
            }
            if (TimerStartStop != null) TimerStartStop(false);
            clsLogging.WriteForcedMsg(LOG_MSG, CLASS_TYPE, CLASS_NAME, "IrisDown", "Send: MRAU_MACRO_IRIS_DOWN");
            SendMessage(m_HWD_Macro, WM_FROM_DLL, MRAU_MACRO_IRIS_DOWN, (int)m_WinHandle);
            clsLogging.WriteForcedMsg(LOG_MSG, CLASS_TYPE, CLASS_NAME, "IrisDown", "Send: MRAU_MACRO_IRIS_DOWN end");
            if (TimerStartStop != null) TimerStartStop(true);
        }

        public void IrisUp()
        {
            if (m_NoMacroControl)
            {
                return;
            }
            if (TimerStartStop != null) TimerStartStop(false);
            clsLogging.WriteForcedMsg(LOG_MSG, CLASS_TYPE, CLASS_NAME, "IrisUp", "Send: MRAU_MACRO_IRIS_UP");
            SendMessage(m_HWD_Macro, WM_FROM_DLL, MRAU_MACRO_IRIS_UP, (int)m_WinHandle);
            clsLogging.WriteForcedMsg(LOG_MSG, CLASS_TYPE, CLASS_NAME, "IrisUp", "Send: MRAU_MACRO_IRIS_UP end");
            if (TimerStartStop != null) TimerStartStop(true);
        }

        /// <summary>
        /// A missing Handle key reads as 0 and yields IntPtr.Zero, which Init treats as no macro
        /// running.
        /// </summary>
        private IntPtr GetHWD_Macro()
        {
            return new IntPtr(m_cfgWINKANAL.GetInt(SECT_MACRO, "Handle", 0));
        }
        /// <summary>
        /// CreateSubKey opens the key or creates it if absent. The method always returns true
        /// unless an exception is thrown.
        /// </summary>
        private bool SetIniPath(string path)
        {
            RegistryKey key = Registry.CurrentUser.CreateSubKey("Software\\Wolfgang Rausch GmbH & Co KG\\Winkanal32\\2.0");
            key.SetValue("INIPfad", path);
            return true;
        }

        /// <summary>
        /// Each of the keys 1..5 in Kalibrierung_N holds "y;right;left". An entry with fewer than
        /// three fields, or one that is not numeric, throws and leaves the arrays partly filled.
        /// </summary>
        private void ReadCalibrationPoints(int calibrationNo)
        {
            for (int i = 1; i <= 5; i++)
            {
                string[] sa = m_cfgScanCam.GetStrings("Kalibrierung_" + calibrationNo.ToString(), i.ToString(), "", ';');
                // Index 5-i reverses the order: i=1 writes index 4 and i=5 writes index 0.
                m_YValues[5-i] = double.Parse(sa[0]);
                m_XValuesLeft[5-i] = double.Parse(sa[2]);
                m_XValuesRight[5-i] = double.Parse(sa[1]);
                // X is half the spread between the right and left values. Example: "10;30;-20"
                // gives Y=10, right=30, left=-20 and X=(30-(-20))/2=25.
                m_XValues[5-i] = (double.Parse(sa[1]) - double.Parse(sa[2])) / 2;
            }
            for (int i = 0; i < 5; i++)
            {
                clsLogging.WriteForcedMsg(LOG_MSG, CLASS_TYPE, CLASS_NAME, "ReadFunctionPoints", "Pt " + i + ": " + m_XValues[i] + " / " + m_YValues[i]);
            }
        }

        /// <summary>
        /// Only logs what it finds. A missing key logs an error and returns, and Init continues
        /// regardless.
        /// </summary>
        private void GetRegistryValues()
        {
            RegistryKey key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\\PipeCommander\\Macro");
            if (key == null)
            {
                clsLogging.WriteForcedMsg(LOG_ERR, CLASS_TYPE, CLASS_NAME, "GetRegistryValues", "Registry key not found: HKEY_CURRENT_USER\\Software\\PipeCommander\\Macro");
                return;
            }
            // Values are read with "as string", so a value of another registry type (such as a
            // DWORD) is logged as not found just like an absent value.
            string is2014 = key.GetValue("is2014") as string;
            if (is2014 == null)
            {
                clsLogging.WriteForcedMsg(LOG_WARN, CLASS_TYPE, CLASS_NAME, "GetRegistryValues", "Registry value not found: HKEY_CURRENT_USER\\Software\\PipeCommander\\Macro.is2014");
            }
            else
            {
                clsLogging.WriteForcedMsg(LOG_MSG, CLASS_TYPE, CLASS_NAME, "GetRegistryValues", "Registry value: HKEY_CURRENT_USER\\Software\\PipeCommander\\Macro.is2014=" + is2014);
            }
            string isNetwork = key.GetValue("isNetwork") as string;
            if (isNetwork == null)
            {
                clsLogging.WriteForcedMsg(LOG_WARN, CLASS_TYPE, CLASS_NAME, "GetRegistryValues", "Registry value not found: HKEY_CURRENT_USER\\Software\\PipeCommander\\Macro.isNetwork");
            }
            else
            {
                clsLogging.WriteForcedMsg(LOG_MSG, CLASS_TYPE, CLASS_NAME, "GetRegistryValues", "Registry value: HKEY_CURRENT_USER\\Software\\PipeCommander\\Macro.isNetwork=" + isNetwork);
            }
            string version = key.GetValue("Endfactor") as string;
            if (version == null)
            {
                clsLogging.WriteForcedMsg(LOG_WARN, CLASS_TYPE, CLASS_NAME, "GetRegistryValues", "Registry value not found: HKEY_CURRENT_USER\\Software\\PipeCommander\\Macro.Endfactor");
            }
            else
            {
                clsLogging.WriteForcedMsg(LOG_MSG, CLASS_TYPE, CLASS_NAME, "GetRegistryValues", "Registry value: HKEY_CURRENT_USER\\Software\\PipeCommander\\Macro.Endfactor=" + version);
            }
        }
    }
}
