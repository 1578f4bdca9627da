/*
 * Drives a parallel-laser pipe scan from camera frames supplied by SelviNixImageReader. A
 * background timer pulls each frame and passes it to clsPipeDeform.GetParallelLaserRadiusMM to
 * find laser spots and a radius, then draws an overlay and reports the image and a per-frame
 * result through MessageEvt. Camera geometry comes from the Resources camera list and the
 * LaserScan configuration. Contrast, threshold, median and minimum spot size come from a named
 * per-user configuration or from a fallback set in the LaserScan configuration. Init must run
 * first to attach the reader, load settings and start the timer; Close stops the timer, detaches
 * the reader and saves. ScanStart arms a state machine in the timer handler that waits for the
 * spots to vanish, then for a valid radius, collects time-stamped samples, converts their times to
 * angles and raises ScanCompleted, while timeouts and ScanAbort end it with ScanAborted.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Timers;
using TORLATIX.Tech;
using TORLATIX.Core;
using System.IO;
using WinCan.VideoInterfaces;
using TORLATIX.WinCanCOMM_V4;
using System.Drawing.Drawing2D;
using System.Diagnostics;
using System.Windows.Forms;
using System.Threading;

namespace TORLATIX.LaserScan.ParallelLaser
{
    /// <summary>
    /// Nothing here sets SynchronizingObject on the System.Timers.Timer, so the frame handler runs
    /// on a thread-pool thread, and the Image, SingleMeasurement, Error and ScanCompleted messages
    /// reach MessageEvt handlers off the thread that called Init.
    /// </summary>
    public class clsLaserScanSelviNix
    {
        #region constants   

        private const String CLASS_NAME = "clsLaserScanSelviNix";
        private const clsCore.enmClassTypes CLASS_TYPE = clsCore.enmClassTypes.clsStandard;
        private const clsLogging.enmMsgTypes MSG_INFO = clsLogging.enmMsgTypes.MSG_INFO;
        private const clsLogging.enmMsgTypes MSG_WARN = clsLogging.enmMsgTypes.MSG_WARNING;
        private const clsLogging.enmMsgTypes MSG_ERR = clsLogging.enmMsgTypes.MSG_ERROR;

        #endregion

        /// <summary>
        /// Kind of each MessageEvt call, which decides the object argument: a List&lt;String&gt;
        /// for Cameras and Configurations, a String for CameraSelected and ConfigurationSelected,
        /// the shared ConfigurationValues instance, a Bitmap for Image, a MeasurementResult for
        /// SingleMeasurement, the result list for ScanCompleted, null for ScanAborted and an
        /// enmLaserScanError for Error.
        /// </summary>
        public enum enmLaserScanMessages
        {
            none,
            Cameras,
            Configurations,
            CameraSelected,
            ConfigurationSelected,
            ConfigurationValues,
            Image,
            SingleMeasurement,
            ScanCompleted,
            ScanAborted,
            Error,
        }
        /// <summary>
        /// Idle to Scanning are the progress states kept in m_ScanState, and values from 100 on
        /// serve as result codes in MeasurementResult.result. Waiting2 (2) and Scanning (3) are
        /// also passed to SetControls, which ignores modes 0 to 5.
        /// </summary>
        public enum enmLaserScanState
        {
            Idle,
            Waiting1,
            Waiting2,
            Scanning,
            MeasurementValid = 100,
            ErrMeasurementNotValid,
            ErrNoCameraSelected,
            ErrNoImage,
        }
        /// <summary>
        /// Payload of Error messages; SetControls maps its modes 100 to 105 to these, and the timer
        /// handler sends NoImageReceived directly.
        /// </summary>
        public enum enmLaserScanError
        {
            none,
            CanNotConnectToSelviNix,
            NoCamerasFound,
            SelectedCameraNotFound,
            InvalidCameraParameters,
            CalibrationFileNotFound,
            NoCameraSelected,
            NoImageReceived,
        }


        /// <summary>
        /// Single callback for every notification; see enmLaserScanMessages for the object each
        /// message carries.
        /// </summary>
        public delegate void LaserScanEvent(enmLaserScanMessages message, Object o);
        public event LaserScanEvent MessageEvt;

        /// <summary>
        /// Multiplies the user minimum spot size before it goes to the spot search, so a setting of
        /// 20 becomes 100.
        /// </summary>
        private const int SPOTSIZE_FACTOR = 5;
        /// <summary>
        /// Name of the Resources camera list document, and also the key under which each saved
        /// configuration stores its camera.
        /// </summary>
        private const String cCFGCameras = "Cameras";
        private const String cCFGConfigurations = "LaserScanConfigurations";
        private const String cCFGLaserScan = "LaserScan";

        /// <summary>
        /// May be null; ScanStart and AbortScan then skip starting or stopping the laser scan
        /// function.
        /// </summary>
        private readonly WinCanCOMM m_wc;
        /// <summary>
        /// Polls for frames; Init sets the interval to 50 ms, and the handler disables the timer
        /// while it runs so ticks don't overlap.
        /// </summary>
        private System.Timers.Timer m_BackgroundTimer = new System.Timers.Timer(100);
        /// <summary>
        /// Last overlay image sent with the Image message; owned here, guarded by m_locker and
        /// disposed when the next frame replaces it.
        /// </summary>
        private Bitmap m_LastBWImage;
        private readonly Object m_locker = new Object();
        private Stopwatch m_swTimer = new Stopwatch();
        // settings
        private bool m_Logging;
        private bool m_LoggingBK;
        private int m_MaxSpotSize;
        private int m_MaxSpots;
        private String m_Manufacturer;
        private String m_Camera;
        private String m_ParamConfiguration;
        private String[] m_Cameras;
        private bool m_SettingsCameraLoaded;

        /// <summary>
        /// Holds the ROI borders as loaded, with the right and bottom borders in Width and Height,
        /// until the first frame after a camera load turns them into a real width and height.
        /// </summary>
        private Rectangle m_SearchRegion;
        /// <summary>
        /// Set by LoadCameraSettings so that the next frame converts m_SearchRegion using its own
        /// size.
        /// </summary>
        private bool m_NewCameraLoaded;

        private bool m_VerticalLasers;
        private float m_CamViewAngle;
        private float m_LaserDistance;
        private float m_CenterDistance;
        private int m_CamStartAngle;
        private int m_CamScanTime;
        /// <summary>
        /// Fallback for StopTime in the camera list: milliseconds without a valid radius, after the
        /// scan time, before a scan counts as finished.
        /// </summary>
        private int m_CamStopTime = 1100;
        private int m_CamScanTimeDefault;
        private String m_DistortionFile;
        private int m_CalcAngleTolerance;
        private bool m_IsHDCamera;
        private float m_MissAlignLeftLaser;
        private float m_MissAlignRightLaser;
        private int m_CamScanTimeOverwrite;
        private bool m_IsRauschKS135;
        private bool m_IsRauschKS60D;
        /// <summary>
        /// Created only for cameras in KS60D or KS135 mode, and null for all others.
        /// </summary>
        private clsRauschCamControl m_CamControl;

        private int m_ParamConfigurationsVer;
        private String[] m_ParamConfigurations;
        /// <summary>
        /// Camera string of each saved configuration, index for index with m_ParamConfigurations.
        /// </summary>
        private String[] m_ParamConfigurationsCams;

        /// <summary>
        /// One instance, passed by reference in ConfigurationValues messages, so receivers see
        /// later changes made through the setters.
        /// </summary>
        private ConfigurationValues m_ConfigurationValues = new ConfigurationValues();
        public class ConfigurationValues
        {
            public int m_Contrast;
            public int m_Threshold;
            public int m_Median;
            public int m_MinSpotSize;
        }

        private enmLaserScanState m_ScanState;
        private readonly Pen m_PenGreen4 = new Pen(Color.Green, 4);
        private readonly Pen m_PenRed = Pens.Red;
        private readonly Pen m_PenBlue2 = new Pen(Color.Blue, 2);
        private readonly Pen m_PenYellow2 = new Pen(Color.Yellow, 2);
        private readonly Font m_Font = new Font(FontFamily.GenericSansSerif, 18);
        private readonly Brush m_BrushRed = new SolidBrush(Color.Red);
        private long m_lastFrameTime;
        /// <summary>
        /// When true, a scan ends as soon as the scan time is reached instead of waiting for the
        /// stop-time gap without a radius.
        /// </summary>
        private bool m_ScanStopByTime;

        private Stopwatch swScan = new Stopwatch();
        /// <summary>
        /// Scan samples; every access locks the list itself, since both the timer thread and the
        /// callers of ScanStart or ScanAbort touch it.
        /// </summary>
        private List<LaserScanMeasurementData> LaserScanResult = new List<LaserScanMeasurementData>(150);

        /// <summary>
        /// Per-frame report; the defaults describe an invalid measurement in the Idle state.
        /// </summary>
        public class MeasurementResult
        {
            public enmLaserScanState result;
            public double radius;
            public int NumSpots;
            public enmLaserScanState ScanState;
            public double ScanTime;

            public MeasurementResult()
            {
                result = enmLaserScanState.ErrMeasurementNotValid;
                radius = 0;
                NumSpots = 0;
                ScanState = enmLaserScanState.Idle;
                ScanTime = 0;
            }
        }

        /// <summary>
        /// Only stores the controller; nothing is loaded until Init.
        /// </summary>
        public clsLaserScanSelviNix(WinCanCOMM wc)
        {
            m_wc = wc;
        }

        #region public properties
        /// <summary>
        /// Persists a changed camera and clears the saved configuration choice. It then always
        /// reloads the camera and configuration from the stored settings and announces them, even
        /// when the value is unchanged.
        /// </summary>
        public String Camera
        {
            set
            {
                if (m_Camera != value)
                {
                    clsConfiguration config = new clsConfiguration(cCFGLaserScan);
                    config.Set("ParallelLaser", "Camera", value);
                    config.Set("ParallelLaser", "Configuration", "");
                }
                LoadCamera();
                SendCameraConfigurations();
                MessageEvt?.Invoke(enmLaserScanMessages.ConfigurationSelected, m_ParamConfiguration);
                MessageEvt?.Invoke(enmLaserScanMessages.ConfigurationValues, m_ConfigurationValues);
            }
        }
        /// <summary>
        /// An unknown or empty name falls back to the LaserScan values and clears the selection
        /// (see LoadConfiguration).
        /// </summary>
        public String CameraConfiguration
        {
            set
            {
                LoadConfiguration(value);
                MessageEvt?.Invoke(enmLaserScanMessages.ConfigurationSelected, m_ParamConfiguration);
                MessageEvt?.Invoke(enmLaserScanMessages.ConfigurationValues, m_ConfigurationValues);
            }
        }
        /// <summary>
        /// Range 0 to 50; the search receives it divided by 10, so 25 becomes 2.5. The setters only
        /// change memory: the values are stored by SaveConfiguration or by Close.
        /// </summary>
        public int Contrast
        {
            set
            {
                m_ConfigurationValues.m_Contrast = clsMath.Clamp(value, 0, 50);
            }
        }
        public int Threshold
        {
            set
            {
                m_ConfigurationValues.m_Threshold = clsMath.Clamp(value, 0, 255);
            }
        }
        /// <summary>
        /// Range 0 to 4; the timer handler turns it into an odd median size 2n-1, so 3 gives 5, and
        /// 0 turns the filter off.
        /// </summary>
        public int Filter
        {
            set
            {
                m_ConfigurationValues.m_Median = clsMath.Clamp(value, 0, 4);
            }
        }
        /// <summary>
        /// Range 0 to 100, multiplied by SPOTSIZE_FACTOR before use.
        /// </summary>
        public int MinSpotSize
        {
            set
            {
                m_ConfigurationValues.m_MinSpotSize = clsMath.Clamp(value, 0, 100); ;
            }
        }
        #endregion

        #region public methods

        /// <summary>
        /// Clears old samples and arms the state machine at Waiting1. The timer handler does the
        /// rest, so a scan only progresses once Init has started the timer.
        /// </summary>
        public void ScanStart()
        {
            lock (LaserScanResult) LaserScanResult.Clear();
            m_ScanState = enmLaserScanState.Waiting1;

            if (m_wc != null)
            {
                m_wcStartLaserScan();
            }
        }

        public void ScanAbort()
        {
            // The state is read before AbortScan resets it to Idle, so ScanAborted is only raised
            // when a scan or a wait was actually running.
            enmLaserScanState oldScanState = m_ScanState;
            AbortScan();
            if (oldScanState != enmLaserScanState.Idle)
            {
                MessageEvt?.Invoke(enmLaserScanMessages.ScanAborted, null);
            }
        }

        public void SaveConfiguration(String configName)
        {
            // Names made only of whitespace are rejected after trimming.
            configName = configName.Trim();
            if (configName.Length == 0)
            {
                clsLogging.WriteForcedMsg(MSG_INFO, CLASS_TYPE, CLASS_NAME, "SaveConfiguration", "config name is is empty. not saved.");
                return;
            }

            clsLogging.WriteForcedMsg(MSG_INFO, CLASS_TYPE, CLASS_NAME, "SaveConfiguration", "saving configuration " + configName);
            clsConfiguration config = new clsConfiguration(clsConfiguration.enmLocations.AppDataUser, cCFGConfigurations);
            // The camera is stored between semicolons; SendCameraConfigurations lists a
            // configuration when this string contains the current camera name.
            config.Set(configName, cCFGCameras, ";" + m_Camera + ";");
            config.Set(configName, "Contrast", m_ConfigurationValues.m_Contrast);
            config.Set(configName, "Threshold", m_ConfigurationValues.m_Threshold);
            config.Set(configName, "Median", m_ConfigurationValues.m_Median);
            config.Set(configName, "MinSpotSize", m_ConfigurationValues.m_MinSpotSize);

            // Marks the new configuration as selected, so LoadConfiguration below finds it and
            // keeps it.
            clsConfiguration cfg = new clsConfiguration(cCFGLaserScan);
            cfg.Set("ParallelLaser", "Configuration", configName);

            m_ParamConfiguration = configName;
            LoadConfiguration(configName);
            SendCameraConfigurations();
            MessageEvt?.Invoke(enmLaserScanMessages.ConfigurationSelected, m_ParamConfiguration);
            MessageEvt?.Invoke(enmLaserScanMessages.ConfigurationValues, m_ConfigurationValues);
        }

        public void DeleteConfiguration(String configName)
        {
            clsLogging.WriteForcedMsg(MSG_INFO, CLASS_TYPE, CLASS_NAME, "DeleteConfiguration", "deleting configuration " + configName);

            clsConfiguration config = new clsConfiguration(clsConfiguration.enmLocations.AppDataUser, cCFGConfigurations);
            // Removes the whole section, then clears the selection so that LoadConfiguration falls
            // back to the LaserScan values.
            config.DeleteSection(configName);
            clsConfiguration cfg = new clsConfiguration(cCFGLaserScan);
            cfg.Set("ParallelLaser", "Configuration", "");

            m_ParamConfiguration = "";
            LoadConfiguration("");
            SendCameraConfigurations();
            MessageEvt?.Invoke(enmLaserScanMessages.ConfigurationSelected, m_ParamConfiguration);
            MessageEvt?.Invoke(enmLaserScanMessages.ConfigurationValues, m_ConfigurationValues);

        }
        #endregion

        /// <summary>
        /// Runs the laser scan function on the controller only when CheckFunction reports it
        /// available; otherwise it silently does nothing.
        /// </summary>
        private void m_wcStartLaserScan()
        {
            if (m_wc.CheckFunction(Functions.wvhFuncLaserScan) == ReturnCodes.wvhCheckResultOK)
            {
                m_wc.ExecuteFunction(Functions.wvhFuncLaserScan, 1, 0, 0);
            }
        }

        /// <summary>
        /// Same check as m_wcStartLaserScan, with 0 as the first argument instead of 1.
        /// </summary>
        private void m_wcStopLaserScan()
        {
            if (m_wc.CheckFunction(Functions.wvhFuncLaserScan) == ReturnCodes.wvhCheckResultOK)
            {
                m_wc.ExecuteFunction(Functions.wvhFuncLaserScan, 0, 0, 0);
            }
        }

        public bool Init()
        {
            // Without the reader, nothing else is loaded and the timer never starts; the failure
            // goes out as CanNotConnectToSelviNix.
            if (!SelviNixImageReader.Attach())
            {
                SetControls(105);
                return false;
            }
            // LoadCameras must come first, because LoadCameraSettings reports NoCamerasFound when
            // m_Cameras is empty, and SendCameraConfigurations needs m_Camera from LoadCamera.
            LoadCameras();
            LoadCamera();
            
            SendCameraConfigurations();
            MessageEvt?.Invoke(enmLaserScanMessages.ConfigurationSelected, m_ParamConfiguration);
            MessageEvt?.Invoke(enmLaserScanMessages.ConfigurationValues, m_ConfigurationValues);
            m_BackgroundTimer.Elapsed += m_BackgroundTimer_Elapsed;
            // The interval is clamped to 10 to 500 ms; with the value 50 the clamp leaves it
            // unchanged.
            int timerMS = 50;
            if (timerMS < 10) timerMS = 10;
            if (timerMS > 500) timerMS = 500;
            clsLogging.WriteForcedMsg(MSG_INFO, CLASS_TYPE, CLASS_NAME, "Init", "BackgroundTimerInterval: " + timerMS.ToString());
            m_BackgroundTimer.Interval = timerMS;
            m_BackgroundTimer.Enabled = true;
            return true;
        }
        public void Close()
        {
            // Stopping and unsubscribing first means no new tick starts; a tick that is already
            // running is waited for below.
            m_BackgroundTimer.Enabled = false;
            m_BackgroundTimer.Elapsed -= m_BackgroundTimer_Elapsed;
            // wait up to 2s until end of loop
            if (m_AlreadyInBackgroundTimer != 0)
            {
                Stopwatch sw = new Stopwatch();
                sw.Start();
                clsLogging.WriteForcedMsg(MSG_WARN, CLASS_TYPE, CLASS_NAME, "Shutdown", "In BackgroundTimer(). Waiting for exit.");
                // Polls every 1 ms, for up to 2000 ms, until the handler's run counter drops to
                // zero. Shutdown continues either way and only logs a warning.
                while (m_AlreadyInBackgroundTimer != 0 && sw.ElapsedMilliseconds < 2000)
                {
                    Thread.Sleep(1);
                }
                if (m_AlreadyInBackgroundTimer != 0)
                {
                    clsLogging.WriteForcedMsg(MSG_WARN, CLASS_TYPE, CLASS_NAME, "Shutdown", string.Format("Still in BackgroundTimer() after wait. {0}", m_AlreadyInBackgroundTimer));
                }
            }
            if (SelviNixImageReader.IsAttached)
            {
                SelviNixImageReader.Detach();
            }

            // Stores the current values in the LaserScan fallback only when no named configuration
            // is active; see SaveConfigurationValues.
            SaveConfigurationValues();
        }


        /// <summary>
        /// While paused, each tick returns without reading a frame. swScan keeps running, so a
        /// paused scan can hit its time limits on the first tick after resuming.
        /// </summary>
        public void Pause(bool paused)
        {
            m_paused = paused;
        }

        #region private methods

        // LoadCameras, LoadCamera, LoadCameraSettings, LoadConfiguration, SaveConfigurationValues, SendCameras, SendCameraConfigurations, SetControls, 
        private void LoadCameras()
        {
            clsConfiguration config = new clsConfiguration(cCFGLaserScan);
            // The manufacturer is lowercased here and compared with lowercased camera entries
            // below.
            m_Manufacturer = config.GetString("ParallelLaser", "Manufacturer", "").ToLower();

            clsConfiguration cameras = new clsConfiguration(clsConfiguration.enmLocations.Resources, cCFGCameras);
            // A null section list is treated as no cameras.
            String[] cams = cameras.GetSectionNames(true);
            if (cams == null)
            {
                cams = new String[0];
            }
            // With a manufacturer set, only cameras whose Manufacturer matches case-insensitively
            // are kept; an empty setting keeps them all.
            if (m_Manufacturer.Length > 0)
            {
                List<String> CameraList = new List<string>(20);
                foreach (String cam in cams)
                {
                    if (cameras.GetString(cam, "Manufacturer", "").ToLower() == m_Manufacturer)
                    {
                        CameraList.Add(cam);
                    }
                }
                m_Cameras = CameraList.ToArray();
            }
            else
            {
                m_Cameras = cams;
            }
            SendCameras();
        }
        /// <summary>
        /// Reads the selected camera and configuration names from the LaserScan configuration and
        /// loads both; the Camera setter writes the new name before calling this.
        /// </summary>
        private void LoadCamera()
        {
            clsConfiguration config = new clsConfiguration(cCFGLaserScan);

            // The general flags and limits are reread on every camera load, so changes take effect
            // on the next Camera assignment.
            m_Logging = config.GetBool("General", "EnableLogging", false);
            m_LoggingBK = config.GetBool("General", "EnableLoggingBK", false);
            m_MaxSpotSize = config.GetInt("General", "MaxSpotSize", 15000);
            m_MaxSpots = config.GetInt("General", "MaxSpots", 15);

            m_Camera = config.GetString("ParallelLaser", "Camera", "");
            m_ParamConfiguration = config.GetString("ParallelLaser", "Configuration", "");

            // Settings come first, then the configuration, so geometry and processing values are
            // both current before CameraSelected is raised.
            LoadCameraSettings(m_Camera);
            LoadConfiguration(m_ParamConfiguration);

            MessageEvt?.Invoke(enmLaserScanMessages.CameraSelected, m_Camera);
        }
        private void LoadCameraSettings(String Camera)
        {
            clsConfiguration cameras = new clsConfiguration(clsConfiguration.enmLocations.Resources, cCFGCameras);

            // Each failed check reports through SetControls and returns. Only the
            // no-camera-selected and missing-view-angle cases clear m_SettingsCameraLoaded; the
            // other failures leave it as it was.
            if (m_Cameras == null || m_Cameras.Length == 0)
            {
                SetControls(100);
                return;
            }
            if (Camera.Trim().Length == 0)
            {
                SetControls(104);
                m_SettingsCameraLoaded = false;
                return;
            }
            // Fails only when both view angles are missing, so one is enough here. The angle
            // actually used depends on VerticalLasers and is checked for zero later.
            if (cameras.IsMissingOrEmpty(Camera, "ViewAngleH") &&
                cameras.IsMissingOrEmpty(Camera, "ViewAngleV")
                )
            {
                SetControls(102);
                m_SettingsCameraLoaded = false;
                return;
            }

            int xl = cameras.GetInt(Camera, "ROILeftBorder", 0);
            int yl = cameras.GetInt(Camera, "ROITopBorder", 0);
            int xr = cameras.GetInt(Camera, "ROIRightBorder", 0);
            int yr = cameras.GetInt(Camera, "ROIBottomBorder", 0);
            // The right and bottom borders go into the Width and Height slots. The first frame
            // converts them: a width of 1280 with left 100 and right 50 gives a width of 1130.
            m_SearchRegion = new Rectangle(xl, yl, xr, yr);
            m_NewCameraLoaded = true;
            m_VerticalLasers = cameras.GetBool(Camera, "VerticalLasers", false);
            // Vertically arranged lasers are measured across the vertical view angle, otherwise
            // across the horizontal one.
            if (m_VerticalLasers)
            {
                m_CamViewAngle = cameras.GetFloat(Camera, "ViewAngleV", 0);
            }
            else
            {
                m_CamViewAngle = cameras.GetFloat(Camera, "ViewAngleH", 0);
            }
            m_LaserDistance = cameras.GetFloat(Camera, "LaserDistance", 0);
            m_CenterDistance = cameras.GetFloat(Camera, "CenterDistance", 0);
            m_CamStartAngle = cameras.GetInt(Camera, "StartAngle", 0);
            m_CamScanTime = cameras.GetInt(Camera, "ScanTime", 0);
            m_CamScanTimeDefault = m_CamScanTime;
            m_CamStopTime = cameras.GetInt(Camera, "StopTime", m_CamStopTime);
            m_DistortionFile = cameras.GetString(Camera, "DistortionFile", "");
            m_CalcAngleTolerance = cameras.GetInt(Camera, "CalcAngleTolerance", m_CalcAngleTolerance);
            // KS135 mode implies KS60D mode, so both flags are true for it.
            m_IsRauschKS135 = cameras.GetBool(Camera, "KS135Mode", false);
            if (m_IsRauschKS135)
            {
                m_IsRauschKS60D = true;
            }
            else
            {
                m_IsRauschKS60D = cameras.GetBool(Camera, "KS60DMode", false);
            }
            m_IsHDCamera = cameras.GetBool(Camera, "HDCamera", false);

            clsConfiguration config = new clsConfiguration(cCFGLaserScan);
            // Alignment offsets and the scan time override come from the LaserScan configuration,
            // under a section named after the camera, not from the camera list.
            m_MissAlignLeftLaser = config.GetFloat(Camera, "MissAlignLeftLaser", 0);
            m_MissAlignRightLaser = config.GetFloat(Camera, "MissAlignRightLaser", 0);
            m_CamScanTimeOverwrite = config.GetInt(Camera, "ScanTimeOverwrite", 0);
            // An override replaces the camera's ScanTime only when it is positive and different;
            // m_CamScanTimeDefault keeps the original value.
            if (m_CamScanTimeOverwrite > 0 && m_CamScanTimeOverwrite != m_CamScanTimeDefault)
            {
                m_CamScanTime = m_CamScanTimeOverwrite;
            }

            if (m_DistortionFile.Length > 0)
            {
                // A bare file name is resolved against the folder of the camera list document.
                if (Path.GetDirectoryName(m_DistortionFile).Length == 0) // only filename
                {
                    m_DistortionFile = Path.Combine(Path.GetDirectoryName(cameras.DocumentFullName), m_DistortionFile);
                }
                // A missing file stops loading here, before the distortion parameters, the
                // required-value check and the camera control are set up.
                if (!File.Exists(m_DistortionFile))
                {
                    SetControls(103);
                    return;
                }
            }
            // Also called with an empty name when the camera has no DistortionFile.
            clsPipeDeform.LoadDistortionParameters(m_DistortionFile);
            // These feed the radius calculation and the scan timing, where the scan time is a
            // divisor in ScanAnimation and sets the time limits, so a zero in any of them is
            // reported as invalid parameters.
            if (m_CamViewAngle == 0 ||
                m_LaserDistance == 0 ||
                m_CenterDistance == 0 ||
                m_CamScanTime == 0)
            {
                SetControls(102);
                return;
            }
            if (m_IsRauschKS60D)
            {
                // Any previous control is closed and unhooked before a new one replaces it, so
                // reloading the same camera leaves only one control open.
                if (m_CamControl != null)
                {
                    m_CamControl.Close();
                    m_CamControl.TimerStartStop -= m_CamControl_TimerStartStop;
                }
                int iComport = config.GetInt("Rausch KS60D", "ComPort", 0);
                string strScanCamFile = config.GetString("Rausch KS60D", "ScanCamFile", "");
                bool iNoMacro = config.GetBool("Rausch KS60D", "NoMacroControl", false);

                clsPipeDeform.m_WriteCSVFiles = config.GetBool("Rausch KS60D", "WriteCSVFiles", false);


                m_CamControl = new clsRauschCamControl();
                m_CamControl.TimerStartStop += m_CamControl_TimerStartStop;
                // Com port, scan cam file and macro setting come from the Rausch KS60D section of
                // the LaserScan configuration, and KS135 mode is passed through.
                m_CamControl.Init(IntPtr.Zero, iComport, strScanCamFile, iNoMacro, m_IsRauschKS135);
            }
            else
            {
                // For a camera without Rausch mode, any existing control is closed and dropped,
                // and the Rausch mode in clsPipeDeform is cleared.
                if (m_CamControl != null)
                {
                    m_CamControl.Close();
                }
                m_CamControl = null;
                clsPipeDeform.ClearRauschKS60DMode();
            }
            // Reached only when every check passed; the timer handler refuses to measure while
            // this is false.
            m_SettingsCameraLoaded = true;
        }


        /// <summary>
        /// Loads processing values in two layers. First come the fallback values from the
        /// ParallelLaser section of the LaserScan configuration, each defaulting to the current
        /// value. Then, if Configuration names a saved per-user section with a Contrast entry, that
        /// section's values are laid on top. It also refreshes the list of saved configurations and
        /// their cameras, and keeps m_ParamConfiguration and its stored copy in step with what was
        /// actually loaded.
        /// </summary>
        private void LoadConfiguration(String Configuration)
        {
            clsConfiguration configs = new clsConfiguration(clsConfiguration.enmLocations.AppDataUser, cCFGConfigurations);
            clsConfiguration config = new clsConfiguration(cCFGLaserScan);

            m_ConfigurationValues.m_Contrast = config.GetInt("ParallelLaser", "Contrast", m_ConfigurationValues.m_Contrast);
            m_ConfigurationValues.m_Threshold = config.GetInt("ParallelLaser", "Threshold", m_ConfigurationValues.m_Threshold);
            m_ConfigurationValues.m_Median = config.GetInt("ParallelLaser", "Median", m_ConfigurationValues.m_Median);
            m_ConfigurationValues.m_MinSpotSize = config.GetInt("ParallelLaser", "MinSpotSize", m_ConfigurationValues.m_MinSpotSize);

            m_ParamConfigurationsVer = configs.GetInt("General", "FileVersion", 0);
            m_ParamConfigurations = configs.GetSectionNames(true);
            // With no saved configurations at all, only the fallback values apply; the selection
            // and the camera list keep their previous contents.
            if (m_ParamConfigurations == null || m_ParamConfigurations.Length == 0)
            {
                return;
            }
            m_ParamConfigurationsCams = new string[m_ParamConfigurations.Length];
            for (int i = 0; i < m_ParamConfigurations.Length; i++)
            {
                m_ParamConfigurationsCams[i] = configs.GetString(m_ParamConfigurations[i], cCFGCameras, "");
            }
            // A Contrast entry is the test for a usable configuration, and a name without one is
            // treated like no name.
            if (Configuration == "" || configs.IsMissingOrEmpty(Configuration, "Contrast"))
            {
                // configuraton not found; reset to do not confuse user
                if (m_ParamConfiguration != "")
                {
                    m_ParamConfiguration = "";
                    config.Set("ParallelLaser", "Configuration", m_ParamConfiguration);
                }
                return;
            }
            else
            {
                if (m_ParamConfiguration != Configuration)
                {
                    m_ParamConfiguration = Configuration;
                    config.Set("ParallelLaser", "Configuration", m_ParamConfiguration);
                }
            }

            // Missing entries keep the fallback value just loaded.
            m_ConfigurationValues.m_Contrast = configs.GetInt(Configuration, "Contrast", m_ConfigurationValues.m_Contrast);
            m_ConfigurationValues.m_Threshold = configs.GetInt(Configuration, "Threshold", m_ConfigurationValues.m_Threshold);
            m_ConfigurationValues.m_Median = configs.GetInt(Configuration, "Median", m_ConfigurationValues.m_Median);
            m_ConfigurationValues.m_MinSpotSize = configs.GetInt(Configuration, "MinSpotSize", m_ConfigurationValues.m_MinSpotSize);
        }
        /// <summary>
        /// Writes to the ParallelLaser fallback only when no usable named configuration is
        /// selected. Values changed while a named one is active are stored only by
        /// SaveConfiguration.
        /// </summary>
        private void SaveConfigurationValues()
        {
            clsConfiguration configs = new clsConfiguration(clsConfiguration.enmLocations.AppDataUser, cCFGConfigurations);
            clsConfiguration config = new clsConfiguration(cCFGLaserScan);

            if (m_ParamConfiguration == "" || configs.IsMissingOrEmpty(m_ParamConfiguration, "Contrast"))
            {
                config.Set("ParallelLaser", "Contrast", m_ConfigurationValues.m_Contrast);
                config.Set("ParallelLaser", "Threshold", m_ConfigurationValues.m_Threshold);
                config.Set("ParallelLaser", "Median", m_ConfigurationValues.m_Median);
                config.Set("ParallelLaser", "MinSpotSize", m_ConfigurationValues.m_MinSpotSize);
            }
        }

        private void SendCameras()
        {
            List<String> cams = new List<String>();
            // Cameras whose name contains RAUSCH, in any case, are left out of the list sent to
            // the user but stay in m_Cameras.
            foreach (String camera in m_Cameras)
            {
                if (!camera.ToUpper().Contains("RAUSCH"))
                {
                    cams.Add(camera);
                }
            }
            MessageEvt?.Invoke(enmLaserScanMessages.Cameras, cams);
        }
        private void SendCameraConfigurations()
        {
            List<String> cams = new List<String>();
            // The empty first entry stands for no configuration.
            cams.Add("");
            if (m_ParamConfigurations != null)
            {
                for (int i = 0; i < m_ParamConfigurations.Length; i++)
                {
                    // Substring match on the stored camera string; with an empty m_Camera every
                    // configuration matches, since any string contains the empty string.
                    if (m_ParamConfigurationsCams[i].Contains(m_Camera))
                    {
                        cams.Add(m_ParamConfigurations[i]);
                    }
                }
            }
            MessageEvt?.Invoke(enmLaserScanMessages.Configurations, cams);
        }

        /// <summary>
        /// Modes 100 to 105 log an error and raise the matching Error message. Modes 0 to 5 are
        /// progress codes from the state machine and do nothing, and any other value is only
        /// logged.
        /// </summary>
        private void SetControls(int Mode)
        {
            switch (Mode)
            {
                case 100:
                    clsLogging.WriteForcedMsg(MSG_ERR, CLASS_TYPE, CLASS_NAME, "SetControls", "No cameras found, scan not possible");
                    MessageEvt?.Invoke(enmLaserScanMessages.Error, enmLaserScanError.NoCamerasFound);
                    break;

                case 101:
                    clsLogging.WriteForcedMsg(MSG_ERR, CLASS_TYPE, CLASS_NAME, "SetControls", "Selected camera not found");
                    MessageEvt?.Invoke(enmLaserScanMessages.Error, enmLaserScanError.SelectedCameraNotFound);
                    break;

                case 102:
                    clsLogging.WriteForcedMsg(MSG_ERR, CLASS_TYPE, CLASS_NAME, "SetControls", "Invalid camera parameters");
                    MessageEvt?.Invoke(enmLaserScanMessages.Error, enmLaserScanError.InvalidCameraParameters);
                    break;

                case 103:
                    clsLogging.WriteForcedMsg(MSG_ERR, CLASS_TYPE, CLASS_NAME, "SetControls", "Calibration file not found");
                    MessageEvt?.Invoke(enmLaserScanMessages.Error, enmLaserScanError.CalibrationFileNotFound);
                    break;

                case 104:
                    clsLogging.WriteForcedMsg(MSG_ERR, CLASS_TYPE, CLASS_NAME, "SetControls", "No camera selected");
                    MessageEvt?.Invoke(enmLaserScanMessages.Error, enmLaserScanError.NoCameraSelected);
                    break;

                case 105:
                    clsLogging.WriteForcedMsg(MSG_ERR, CLASS_TYPE, CLASS_NAME, "SetControls", "Can not connect to SelviNix");
                    MessageEvt?.Invoke(enmLaserScanMessages.Error, enmLaserScanError.CanNotConnectToSelviNix);
                    break;

                case 0:
                case 1:
                case 2:
                case 3:
                case 4:
                case 5:
                    break;
                default:
                    clsLogging.WriteForcedMsg(MSG_INFO, CLASS_TYPE, CLASS_NAME, "SetControls", "Mode: " + Mode);
                    break;
            }
        }

        // clsRauschCamControl
        private void m_CamControl_TimerStartStop(bool StartStop)
        {
            // Only logs the start or stop reported by the camera control.
            clsLogging.WriteForcedMsg(MSG_INFO, CLASS_TYPE, CLASS_NAME, "TimerStartStop", StartStop ? "start" : "stop");
        }

        #endregion

        #region Measurement

        /// <summary>
        /// Runs the frame handler with null arguments, which it does not read.
        /// </summary>
        private void m_BackgroundTimer_Tick(Object sender, EventArgs e)
        {
            m_BackgroundTimer_Elapsed(null, null);
        }

        private bool m_paused = false;
        /// <summary>
        /// Number of handler runs in progress; the handler raises and lowers it, and Close polls
        /// it.
        /// </summary>
        private int m_AlreadyInBackgroundTimer = 0;
        /// <summary>
        /// One timer tick: grabs a frame, measures it, draws the overlay, advances the scan state
        /// machine, then publishes the image and a SingleMeasurement. The timer is disabled for the
        /// duration and re-enabled in finally, so ticks never overlap even when a frame takes
        /// longer than the interval. Exceptions are only logged.
        /// </summary>
        void m_BackgroundTimer_Elapsed(object sender, ElapsedEventArgs e)
        {
            Bitmap bm = null;
            Bitmap bm2 = null;

            // Checked before the try, so a paused tick touches neither the timer nor the run
            // counter.
            if (m_paused)
            {
                return;
            }

            try
            {
                m_BackgroundTimer.Enabled = false;
                m_AlreadyInBackgroundTimer++;
                // Returns through finally, which re-enables the timer for the next attempt.
                if (!SelviNixImageReader.IsFrameAvailable())
                {
                    return; // this happens when shutting down the app
                }
                bm = SelviNixImageReader.GetFrame();
                if (bm == null)
                {
                    clsLogging.WriteForcedMsg(MSG_ERR, CLASS_TYPE, CLASS_NAME, "m_BackgroundTimer_Elapsed", "Can't get frame from SelviNix");
                    MessageEvt?.Invoke(enmLaserScanMessages.Error, enmLaserScanError.NoImageReceived);
                    return;
                }
                if (m_LoggingBK)
                {
                    clsLogging.WriteForcedMsg(MSG_INFO, CLASS_TYPE, CLASS_NAME, "m_BackgroundTimer_Elapsed", String.Format("Got frame: {0}", bm.Size));
                }
                // The search works on a full copy; both the frame and the copy are disposed in
                // finally.
                bm2 = bm.Clone(new Rectangle(0, 0, bm.Width, bm.Height), bm.PixelFormat);

                // The ROI is converted on the first frame after a camera load, once the frame size
                // is known.
                if (m_NewCameraLoaded)
                {
                    m_NewCameraLoaded = false;
                    // if ROI not set, this is the right + bottom; if set, this is the width + height (right -= avail right, bottom -= avail.bottom)
                    m_SearchRegion.Width = bm2.Width - m_SearchRegion.Width - m_SearchRegion.Left;
                    m_SearchRegion.Height = bm2.Height - m_SearchRegion.Height - m_SearchRegion.Top;
                }
                m_swTimer.Restart();
                // A median setting n maps to 2n-1, so 1 gives 1, 2 gives 3, 3 gives 5 and 4 gives
                // 7, while 0 stays 0.
                int Median = m_ConfigurationValues.m_Median == 0 ? 0 : m_ConfigurationValues.m_Median * 2 - 1;
                // A radius of 0 counts as no valid measurement below; the spots list drives the
                // overlay and the state machine.
                float Radius = clsPipeDeform.GetParallelLaserRadiusMM(bm2,
                    (float)(m_ConfigurationValues.m_Contrast / 10.0), Median, m_ConfigurationValues.m_Threshold,
                    m_CamViewAngle, m_LaserDistance, m_CenterDistance,
                    out List<Rectangle> spots, true,
                    m_ConfigurationValues.m_MinSpotSize * SPOTSIZE_FACTOR, m_MaxSpotSize, m_MaxSpots, m_SearchRegion, m_VerticalLasers,
                    m_MissAlignLeftLaser, m_MissAlignRightLaser);
                m_swTimer.Stop();
                if (m_LoggingBK)
                {
                    clsLogging.WriteForcedMsg(MSG_INFO, CLASS_TYPE, CLASS_NAME, "m_BackgroundTimer_Elapsed", String.Format("time for search = {0}, found spots = {1}", m_swTimer.ElapsedMilliseconds, spots.Count));
                }
                // Overlays are drawn on a copy of clsPipeDeform.bmBW, and that copy becomes the
                // published image.
                Bitmap bmTemp = (Bitmap)clsPipeDeform.bmBW.Clone();
                using (Graphics g = Graphics.FromImage(bmTemp))
                {
                    g.SmoothingMode = SmoothingMode.HighQuality;

                    // Without valid camera settings, only an ErrNoCameraSelected result is sent;
                    // no image is published and the copy is disposed.
                    if (!m_SettingsCameraLoaded)
                    {
                        if (MessageEvt != null)
                        {
                            MeasurementResult res = new MeasurementResult();
                            res.result = enmLaserScanState.ErrNoCameraSelected;
                            MessageEvt(enmLaserScanMessages.SingleMeasurement, res);
                        }

                        bmTemp.Dispose();
                        return;
                    }

                    // searchregion
                    if (!m_SearchRegion.IsEmpty)
                    {
                        g.DrawRectangle(m_PenBlue2, m_SearchRegion);
                    }
                    // koordinate aus der mitte
                    g.DrawLine(m_PenYellow2, bmTemp.Width / 2, 0, bmTemp.Width / 2, bmTemp.Height);
                    g.DrawLine(m_PenYellow2, 0, bmTemp.Height / 2, bmTemp.Width, bmTemp.Height / 2);

                    // Spots are drawn only when there are at most 10. The last two in the list get
                    // thick green outlines and the rest thin red ones, while the red dots mark the
                    // two midpoints of a positive radius.
                    if (spots.Count <= 10)
                    {
                        if (Radius > 0)
                        {
                            g.FillEllipse(m_BrushRed, clsPipeDeform.mid0X - 3, clsPipeDeform.mid0Y - 3, 6, 6);
                            g.FillEllipse(m_BrushRed, clsPipeDeform.mid1X - 3, clsPipeDeform.mid1Y - 3, 6, 6);
                        }
                        for (int i = 0; i < spots.Count; i++)
                        {
                            if (i >= spots.Count - 2)
                            {
                                g.DrawEllipse(m_PenGreen4, spots[i]);
                            }
                            else
                            {
                                g.DrawEllipse(m_PenRed, spots[i]);
                            }
                        }
                    }

                    // startbedingungen pruefen
                    if (m_ScanState == enmLaserScanState.Waiting1)
                    {
                        // Waiting1 advances only on a frame with no spots at all, so a scan cannot
                        // begin while spots are already being found.
                        if (spots.Count == 0)
                        {
                            m_ScanState = enmLaserScanState.Waiting2;
                            SetControls((int)enmLaserScanState.Waiting2);
                        }
                    }
                    else if (m_ScanState == enmLaserScanState.Waiting2)
                    {
                        // Waiting2 starts the scan on the first radius above 1.0: it restarts
                        // swScan and stores that frame as the sample at time 0.
                        if (Radius > 1.0)
                        {
                            m_ScanState = enmLaserScanState.Scanning;
                            swScan.Reset();
                            swScan.Start();
                            m_lastFrameTime = 0;
                            lock (LaserScanResult) LaserScanResult.Add(new LaserScanMeasurementData(Radius, 0, spots.Count,
                                clsPipeDeform.mid0X, clsPipeDeform.mid1X, clsPipeDeform.mid0Y, clsPipeDeform.mid1Y, bm2.Width, bm2.Height));
                            SetControls((int)enmLaserScanState.Scanning);
                        }
                    }
                    else if (m_ScanState == enmLaserScanState.Scanning)
                    {
                        // end condition
                        if (Radius != 0)
                        {
                            // Each valid frame becomes a sample stamped with milliseconds since
                            // the scan started, and also marks the last time a radius was seen.
                            m_lastFrameTime = swScan.ElapsedMilliseconds;
                            lock (LaserScanResult) LaserScanResult.Add(new LaserScanMeasurementData(Radius, m_lastFrameTime, spots.Count,
                                clsPipeDeform.mid0X, clsPipeDeform.mid1X, clsPipeDeform.mid0Y, clsPipeDeform.mid1Y, bm2.Width, bm2.Height));
                            // With stop-by-time set, the scan ends on the first valid frame at or
                            // past m_CamScanTime.
                            if (m_ScanStopByTime && swScan.ElapsedMilliseconds >= m_CamScanTime)
                            {
                                swScan.Stop();
                                m_ScanState = enmLaserScanState.Idle;
                                // Times are turned into angles before ScanCompleted, which passes
                                // the live result list; a receiver that keeps it must copy it,
                                // since the next ScanStart or abort clears it.
                                lock (LaserScanResult) TimeToAngle(LaserScanResult);
                                SetControls(4);
                                if (m_CamControl != null)
                                {
                                    m_CamControl.AfterScan();
                                }
                                MessageEvt?.Invoke(enmLaserScanMessages.ScanCompleted, LaserScanResult);
                                return;
                            }
                        }
                        // or
                        else if (
                            (spots.Count == 0 && swScan.ElapsedMilliseconds >= m_CamScanTime) // forced scan (Rausch KS60D)
                            ||
                            (m_ScanStopByTime && swScan.ElapsedMilliseconds >= m_CamScanTime) // Focus / ParkerKinetics
                           )
                        {
                            // Ends only after more than m_CamStopTime ms without a valid radius,
                            // counted from m_lastFrameTime. Example: scan time 4000, stop time
                            // 1100, last valid frame at 4200 and no spots after it; the scan ends
                            // on the first tick after 5300 ms.
                            if ((swScan.ElapsedMilliseconds - m_lastFrameTime) > m_CamStopTime ||
                                m_ScanStopByTime)
                            {
                                swScan.Stop();
                                m_ScanState = enmLaserScanState.Idle;
                                lock (LaserScanResult) TimeToAngle(LaserScanResult);
                                if (m_Logging)
                                {
                                    clsLogging.WriteForcedMsg(MSG_INFO, CLASS_TYPE, CLASS_NAME, "m_BackgroundTimer_Elapsed", "Scan finished after " + swScan.ElapsedMilliseconds.ToString() + "ms; expected (max): " + (m_CamScanTime * 1.5).ToString());
                                }
                                if (m_IsRauschKS135 ||
                                    m_IsRauschKS60D)
                                {
                                    clsPipeDeform.StopRauschScan();
                                }
                                SetControls(4);
                                if (m_CamControl != null)
                                {
                                    m_CamControl.AfterScan();
                                }
                                MessageEvt?.Invoke(enmLaserScanMessages.ScanCompleted, LaserScanResult);
                                return;
                            }
                        }
                        else // reset last FrameTime
                        {
                            // A frame without a radius that does not meet the end condition
                            // (before the scan time, or with spots but no radius) moves
                            // m_lastFrameTime forward, so the stop-time gap only grows over frames
                            // that do meet it.
                            m_lastFrameTime = swScan.ElapsedMilliseconds;
                        }
                        // Hard limit of 1.5 times the scan time, 6000 ms for 4000, checked on
                        // every scanning frame that did not finish above.
                        if (swScan.ElapsedMilliseconds > (m_CamScanTime * 1.5))
                        {
                            AbortScan();
                            MessageEvt?.Invoke(enmLaserScanMessages.ScanAborted, null);
                        }
                    }
                    else if (m_ScanState == enmLaserScanState.Idle)
                    {
                        // just display measurement result
                    }
                    // The animation is drawn while m_ScanState is Scanning or higher.
                    if (m_ScanState >= enmLaserScanState.Scanning)
                    {
                        lock (LaserScanResult) ScanAnimation(g, bmTemp.Size, swScan.ElapsedMilliseconds);
                    }
                }
                // The image swap and both messages run under m_locker, so handlers execute while
                // it is held. The Image bitmap stays valid only until the next frame replaces and
                // disposes it.
                lock (m_locker)
                {
                    if (m_LastBWImage != null)
                    {
                        m_LastBWImage.Dispose();
                    }
                    m_LastBWImage = bmTemp;
                    if (MessageEvt != null)
                    {
                        MessageEvt(enmLaserScanMessages.Image, m_LastBWImage);

                        MeasurementResult res = new MeasurementResult();
                        res.result = Radius > 0 ? enmLaserScanState.MeasurementValid : enmLaserScanState.ErrMeasurementNotValid;
                        res.radius = Radius;
                        res.NumSpots = spots.Count;
                        res.ScanState = m_ScanState;
                        // Seconds since the scan started, and 0 outside Scanning.
                        res.ScanTime = m_ScanState == enmLaserScanState.Scanning ? swScan.ElapsedMilliseconds / 1000.0 : 0;
                        MessageEvt(enmLaserScanMessages.SingleMeasurement, res);
                    }
                }
            }
            catch (Exception ex)
            {
                clsLogging.WriteException(CLASS_TYPE, CLASS_NAME, "m_BackgroundTimer_Tick", "", ex);
            }
            finally
            {
                // Runs on every exit path, including the early returns: disposes the frame and its
                // copy, lowers the run count and re-enables the timer.
                bm2?.Dispose();
                bm?.Dispose();
                m_AlreadyInBackgroundTimer--;
                m_BackgroundTimer.Enabled = true;
            }

        }


        /// <summary>
        /// Returns to Idle and undoes a scan: it clears the samples, stops the laser scan function
        /// on the controller, tells the camera control the scan is over and stops a Rausch scan.
        /// Used by ScanAbort and by the 1.5 times scan time limit; SetControls(5) does nothing.
        /// </summary>
        private void AbortScan()
        {
            m_ScanState = enmLaserScanState.Idle;
            SetControls(5);
            lock (LaserScanResult) LaserScanResult.Clear();
            if (m_wc != null)
            {
                m_wcStopLaserScan();
            }
            if (m_CamControl != null)
            {
                m_CamControl.AfterScan();
            }
            if (m_IsRauschKS135 ||
                m_IsRauschKS60D)
            {
                clsPipeDeform.StopRauschScan();
            }
        }
        /// <summary>
        /// Draws a red radius for each sample, at the share of a full turn its time covers plus the
        /// start angle, and a green arc whose sweep grows with elapsed time. Angles are shifted by
        /// 90 degrees so that 0 points up in image coordinates. The caller holds the lock on
        /// LaserScanResult.
        /// </summary>
        private void ScanAnimation(Graphics g, Size ImageSize, long ElapsedMilliseconds)
        {
            double moveDegress = m_CamStartAngle * (2 * Math.PI / 360.0);
            Pen pen = Pens.Red;
            Pen pen2 = Pens.LightGreen;
            int cXpos = ImageSize.Width / 2;
            int cYpos = ImageSize.Height / 2;
            // Sample lines reach 45% of the image height from the centre, and the arc's diameter
            // equals that length.
            int MaxR = (int)(ImageSize.Height * 0.45);
            int count = 1;
            double degrees;
            double Xpos;
            double Ypos;
            try
            {
                foreach (LaserScanMeasurementData entry in LaserScanResult)
                {
                    // Example: with a scan time of 4000 ms, a sample at 1000 ms gives pi/2, a
                    // quarter turn, before the start angle is added.
                    degrees = ((double)2 * entry.time * Math.PI) / m_CamScanTime;
                    degrees += moveDegress;
                    Xpos = Math.Cos(degrees - (Math.PI / 2)) * MaxR;
                    Ypos = Math.Sin(degrees - (Math.PI / 2)) * MaxR;
                    g.DrawLine(pen, cXpos, cYpos, (int)(cXpos + Xpos), (int)(cYpos + Ypos));
                    count++;
                }
            }
            catch (Exception ex)
            {
                clsLogging.WriteException(CLASS_TYPE, CLASS_NAME, "ScanAnimation", "", ex);
            }
            try
            {
                if (LaserScanResult.Count > 0)
                {
                    // Integer arithmetic on milliseconds: 1000 ms of a 4000 ms scan gives 90
                    // degrees, and fractions are dropped before the value becomes a double.
                    degrees = (ElapsedMilliseconds * 360) / m_CamScanTime;

                    // DrawArc takes degrees, so the start angle is used as is, minus 90 so the arc
                    // starts at the top.
                    g.DrawArc(pen2, cXpos - MaxR / 2, cYpos - MaxR / 2, MaxR, MaxR, m_CamStartAngle - 90, (float)degrees);
                }
            }
            catch (Exception ex)
            {
                clsLogging.WriteException(CLASS_TYPE, CLASS_NAME, "ScanAnimation", "", ex);
            }
        }
        /// <summary>
        /// Turns each sample's time into an angle in radians over a full turn, then adds the start
        /// angle. The full-turn time is the latest sample time plus the gap between the first two
        /// samples, which stands for the unseen step from the last sample back to the first, raised
        /// to m_CamScanTime if shorter. It reads l[1], so the list needs at least two samples.
        /// </summary>
        private void TimeToAngle(List<LaserScanMeasurementData> l)
        {
            long maxTime = 0;
            double moveDegree = m_CamStartAngle * (2 * Math.PI / 360.0);

            foreach (LaserScanMeasurementData entry in l)
            {
                if (entry.time > maxTime)
                {
                    maxTime = entry.time;
                }
            }

            // calculate full circle time
            // first to last measurement is missing:
            // difference of first to first and last to full circle
            if (maxTime + l[1].time < m_CamScanTime)
            {
                // Example: last sample 3960, second sample 40, scan time 5000. The sum 4000 is
                // short, so maxTime becomes 4960 and the next line brings it to 5000; with a scan
                // time of 4000 it stays 3960 and becomes 4000.
                maxTime = m_CamScanTime - l[1].time;
            }
            maxTime += l[1].time;

            foreach (LaserScanMeasurementData entry in l)
            {
                // Example: a sample at 2000 ms of a 4000 ms turn gets pi radians plus the start
                // angle.
                entry.angle = ((double)2 * entry.time * Math.PI) / maxTime;
                entry.angle += moveDegree;
            }
        }
        #endregion
    }
}
