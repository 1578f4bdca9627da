using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using TORLATIX.Core;
using TORLATIX.LaserScan.ParallelLaser;
using TORLATIX.WinCanCOMM_V4;
using WinCan.VideoInterfaces;

namespace TORLATIX.LaserScan
{
    /// <summary>
    /// The laser scan dialog the host opens (011 ButtonLaser): runs clsLaserScanSelviNix on the
    /// frames of the SelviNix reader, shows the processed picture and the single measurements, lets
    /// the user start and abort a scan and choose camera and settings (dlgCamSetup). When a scan is
    /// complete CalculatedDiameter holds twice the mean radius of its measurements (mm, 0.1 mm) and
    /// OK closes the dialog with DialogResult.OK.
    /// Derived from the messages and members of clsLaserScanSelviNix, the public fields and events
    /// of dlgCamSetup and the host's call (constructor, ShowDialog, CalculatedDiameter).
    /// </summary>
    public class dlgLaserScan : Form
    {
        const string CLASS_NAME_LNG = "TORLATIX.LaserScan.dlgLaserScan";
        const string CLASS_NAME = "dlgLaserScan";
        const clsCore.enmClassTypes CLASS_TYPE = clsCore.enmClassTypes._LScan_PInspectionLaserScan;
        const int SPOTSIZE_FACTOR = 5;  // as clsLaserScanSelviNix multiplies MinSpotSize

        private readonly IclsVCR m_Grabber;
        private readonly WinCanCOMM m_wc;
        private clsLaserScanSelviNix m_LaserScan;

        private List<string> m_Cameras = new List<string>();
        private string m_Camera = "";
        private string m_Configuration = "";
        private clsLaserScanSelviNix.ConfigurationValues m_Values = new clsLaserScanSelviNix.ConfigurationValues();
        private clsLaserScanSelviNix.enmLaserScanState m_ScanState;

        /// <summary>Diameter in mm of the last completed scan, 0 before.</summary>
        public double CalculatedDiameter { get; private set; }

        private PictureBox picImage;
        private Label lblMeasurement;
        private Label lblStatus;
        private Button btnStart;
        private Button btnAbort;
        private Button btnCamSetup;
        private Button btnOK;
        private Button btnCancel;

        public dlgLaserScan(IclsVCR grabber, WinCanCOMM wcComm)
        {
            m_Grabber = grabber;
            m_wc = wcComm;
            InitializeComponent();
            Text = IFaceVXTranslation.Txt(CLASS_NAME_LNG, "Title", "Laser Scan");
            Load += dlgLaserScan_Load;
            FormClosing += dlgLaserScan_FormClosing;
            btnStart.Click += (s, e) => StartScan();
            btnAbort.Click += (s, e) => m_LaserScan?.ScanAbort();
            btnCamSetup.Click += btnCamSetup_Click;
        }

        private void dlgLaserScan_Load(object sender, EventArgs e)
        {
            m_LaserScan = new clsLaserScanSelviNix(m_wc);
            m_LaserScan.MessageEvt += m_LaserScan_MessageEvt;
            if (!m_LaserScan.Init())
            {
                btnStart.Enabled = false;
            }
        }

        private void dlgLaserScan_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (m_LaserScan == null) return;
            m_LaserScan.MessageEvt -= m_LaserScan_MessageEvt;
            m_LaserScan.ScanAbort();
            m_LaserScan.Close();
            m_LaserScan = null;
        }

        private void StartScan()
        {
            CalculatedDiameter = 0;
            btnOK.Enabled = false;
            lblStatus.Text = IFaceVXTranslation.Txt(CLASS_NAME_LNG, "msgWaiting", "Waiting for the camera to turn to the start position...");
            m_LaserScan.ScanStart();
        }

        // Raised on the scan timer's thread (frames) and on this thread (settings).
        private void m_LaserScan_MessageEvt(clsLaserScanSelviNix.enmLaserScanMessages message, object o)
        {
            if (message == clsLaserScanSelviNix.enmLaserScanMessages.Image)
            {
                // the sender disposes its bitmap with the next frame
                o = ((Bitmap)o).Clone();
            }
            else if (message == clsLaserScanSelviNix.enmLaserScanMessages.ScanCompleted)
            {
                o = new List<LaserScanMeasurementData>((List<LaserScanMeasurementData>)o);
            }
            if (!InvokeRequired)
            {
                HandleMessage(message, o);
                return;
            }
            try
            {
                if (!IsDisposed && IsHandleCreated) BeginInvoke((Action)(() => HandleMessage(message, o)));
            }
            catch (InvalidOperationException)
            {
                // the dialog is closing
            }
        }

        private void HandleMessage(clsLaserScanSelviNix.enmLaserScanMessages message, object o)
        {
            if (IsDisposed)
            {
                (o as Bitmap)?.Dispose();
                return;
            }
            switch (message)
            {
                case clsLaserScanSelviNix.enmLaserScanMessages.Cameras:
                    m_Cameras = (List<string>)o;
                    break;
                case clsLaserScanSelviNix.enmLaserScanMessages.CameraSelected:
                    m_Camera = (string)o ?? "";
                    break;
                case clsLaserScanSelviNix.enmLaserScanMessages.ConfigurationSelected:
                    m_Configuration = (string)o ?? "";
                    break;
                case clsLaserScanSelviNix.enmLaserScanMessages.ConfigurationValues:
                    clsLaserScanSelviNix.ConfigurationValues v = (clsLaserScanSelviNix.ConfigurationValues)o;
                    m_Values = new clsLaserScanSelviNix.ConfigurationValues { m_Contrast = v.m_Contrast, m_Threshold = v.m_Threshold, m_Median = v.m_Median, m_MinSpotSize = v.m_MinSpotSize };
                    break;
                case clsLaserScanSelviNix.enmLaserScanMessages.Image:
                    Image old = picImage.Image;
                    picImage.Image = (Bitmap)o;
                    old?.Dispose();
                    break;
                case clsLaserScanSelviNix.enmLaserScanMessages.SingleMeasurement:
                    ShowMeasurement((clsLaserScanSelviNix.MeasurementResult)o);
                    break;
                case clsLaserScanSelviNix.enmLaserScanMessages.ScanCompleted:
                    ScanCompleted((List<LaserScanMeasurementData>)o);
                    break;
                case clsLaserScanSelviNix.enmLaserScanMessages.ScanAborted:
                    m_ScanState = clsLaserScanSelviNix.enmLaserScanState.Idle;
                    lblStatus.Text = IFaceVXTranslation.Txt(CLASS_NAME_LNG, "msgScanAborted", "Scan aborted.");
                    break;
                case clsLaserScanSelviNix.enmLaserScanMessages.Error:
                    lblStatus.Text = IFaceVXTranslation.Txt(CLASS_NAME_LNG, "msgError" + o, "Error: {0}", o);
                    break;
            }
        }

        private void ShowMeasurement(clsLaserScanSelviNix.MeasurementResult res)
        {
            m_ScanState = res.ScanState;
            if (res.result == clsLaserScanSelviNix.enmLaserScanState.ErrNoCameraSelected)
            {
                lblMeasurement.Text = IFaceVXTranslation.Txt(CLASS_NAME_LNG, "msgNoCamera", "No valid camera selected");
                return;
            }
            lblMeasurement.Text = res.result == clsLaserScanSelviNix.enmLaserScanState.MeasurementValid
                ? IFaceVXTranslation.Txt(CLASS_NAME_LNG, "msgRadius", "r = {0:0.0} mm  ({1} spots)", res.radius, res.NumSpots)
                : IFaceVXTranslation.Txt(CLASS_NAME_LNG, "msgNoRadius", "r = ---  ({0} spots)", res.NumSpots);
            if (res.ScanState == clsLaserScanSelviNix.enmLaserScanState.Waiting2)
                lblStatus.Text = IFaceVXTranslation.Txt(CLASS_NAME_LNG, "msgWaitingLaser", "Waiting for the laser spots...");
            else if (res.ScanState == clsLaserScanSelviNix.enmLaserScanState.Scanning)
                lblStatus.Text = IFaceVXTranslation.Txt(CLASS_NAME_LNG, "msgScanning", "Scanning {0:0.0} s", res.ScanTime);
            btnAbort.Enabled = res.ScanState != clsLaserScanSelviNix.enmLaserScanState.Idle;
        }

        private void ScanCompleted(List<LaserScanMeasurementData> result)
        {
            m_ScanState = clsLaserScanSelviNix.enmLaserScanState.Idle;
            double sum = 0;
            foreach (LaserScanMeasurementData m in result) sum += m.radius;
            CalculatedDiameter = result.Count == 0 ? 0 : Math.Round(2 * sum / result.Count, 1);
            clsLogging.WriteForcedMsg(clsLogging.enmMsgTypes.MSG_INFO, CLASS_TYPE, CLASS_NAME, "ScanCompleted",
                String.Format("{0} measurements, diameter {1} mm", result.Count, CalculatedDiameter));
            lblStatus.Text = IFaceVXTranslation.Txt(CLASS_NAME_LNG, "msgScanCompleted", "Scan completed: {0} measurements, diameter {1} mm", result.Count, CalculatedDiameter);
            btnOK.Enabled = CalculatedDiameter > 0;
            btnAbort.Enabled = false;
        }

        private void btnCamSetup_Click(object sender, EventArgs e)
        {
            clsConfiguration configs = new clsConfiguration(clsConfiguration.enmLocations.AppDataUser, "LaserScanConfigurations");
            string[] names = configs.GetSectionNames(true);
            string[] cams = new string[names.Length];
            for (int i = 0; i < names.Length; i++) cams[i] = configs.GetString(names[i], "Cameras", "");

            string oldConfiguration = m_Configuration;
            clsLaserScanSelviNix.ConfigurationValues old = m_Values;
            using (dlgCamSetup dlg = new dlgCamSetup())
            {
                dlg.Cameras = m_Cameras.ToArray();
                dlg.Camera = m_Camera;
                dlg.Configurations = names;
                dlg.ConfigurationsCams = cams;
                dlg.ConfigurationsVer = configs.GetInt("General", "FileVersion", 0);
                dlg.Configuration = m_Configuration;
                dlg.Contrast = m_Values.m_Contrast;
                dlg.Threshold = m_Values.m_Threshold;
                dlg.Median = m_Values.m_Median;
                dlg.MinSpotSize = m_Values.m_MinSpotSize;
                dlg.Spotsize_Factor = SPOTSIZE_FACTOR;
                dlg.Scanning = m_ScanState != clsLaserScanSelviNix.enmLaserScanState.Idle;
                dlg.vcr = m_Grabber;
                // the settings act on the running picture while the dialog is open
                dlg.TrackBarChanged += dlgCamSetup_TrackBarChanged;
                dlg.ScanTimeChanged += (value, valueDefault) =>
                    new clsConfiguration("LaserScan").Set(dlg.Camera ?? m_Camera, "ScanTimeOverwrite", value);
                dlg.GetConfiguration += dlgCamSetup_GetConfiguration;

                if (dlg.ShowDialog(this) == DialogResult.OK)
                {
                    if (dlg.Camera != m_Camera) m_LaserScan.Camera = dlg.Camera;
                    m_LaserScan.CameraConfiguration = dlg.Configuration;
                    SetValues(dlg.Contrast, dlg.Threshold, dlg.Median, dlg.MinSpotSize);
                }
                else
                {
                    m_LaserScan.CameraConfiguration = oldConfiguration;
                    SetValues(old.m_Contrast, old.m_Threshold, old.m_Median, old.m_MinSpotSize);
                }
            }
        }

        private void SetValues(int contrast, int threshold, int median, int minSpotSize)
        {
            m_LaserScan.Contrast = contrast;
            m_LaserScan.Threshold = threshold;
            m_LaserScan.Filter = median;
            m_LaserScan.MinSpotSize = minSpotSize;
            m_Values = new clsLaserScanSelviNix.ConfigurationValues { m_Contrast = contrast, m_Threshold = threshold, m_Median = median, m_MinSpotSize = minSpotSize };
        }

        private void dlgCamSetup_TrackBarChanged(int trackBar, int value)
        {
            switch (trackBar)
            {
                case 0: m_LaserScan.MinSpotSize = value; break;
                case 1: m_LaserScan.Filter = value; break;
                case 2: m_LaserScan.Threshold = value; break;
                case 3: m_LaserScan.Contrast = value; break;
            }
        }

        private void dlgCamSetup_GetConfiguration(string configuration, out int contrast, out int threshold, out int median, out int minSpotSize)
        {
            // loading the set reports its values back through ConfigurationValues
            m_LaserScan.CameraConfiguration = configuration;
            contrast = m_Values.m_Contrast;
            threshold = m_Values.m_Threshold;
            median = m_Values.m_Median;
            minSpotSize = m_Values.m_MinSpotSize;
        }

        private void InitializeComponent()
        {
            // the size first: anchors keep the distances to the edges the form has when a control is added
            ClientSize = new Size(626, 450);
            picImage = new PictureBox { Name = "picImage", Left = 12, Top = 12, Width = 480, Height = 360, SizeMode = PictureBoxSizeMode.Zoom, BackColor = Color.Black, Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right | AnchorStyles.Bottom };
            lblMeasurement = new Label { Name = "lblMeasurement", Left = 12, Top = 380, Width = 480, Height = 20, Anchor = AnchorStyles.Left | AnchorStyles.Right | AnchorStyles.Bottom };
            lblStatus = new Label { Name = "lblStatus", Left = 12, Top = 402, Width = 480, Height = 36, Anchor = AnchorStyles.Left | AnchorStyles.Right | AnchorStyles.Bottom };
            btnStart = new Button { Name = "btnStart", Left = 504, Top = 12, Width = 110, Height = 30, Text = IFaceVXTranslation.Txt(CLASS_NAME_LNG, "btnStart", "Start scan"), Anchor = AnchorStyles.Top | AnchorStyles.Right };
            btnAbort = new Button { Name = "btnAbort", Left = 504, Top = 48, Width = 110, Height = 30, Text = IFaceVXTranslation.Txt(CLASS_NAME_LNG, "btnAbort", "Abort"), Enabled = false, Anchor = AnchorStyles.Top | AnchorStyles.Right };
            btnCamSetup = new Button { Name = "btnCamSetup", Left = 504, Top = 96, Width = 110, Height = 30, Text = IFaceVXTranslation.Txt(CLASS_NAME_LNG, "btnCamSetup", "Camera setup"), Anchor = AnchorStyles.Top | AnchorStyles.Right };
            btnOK = new Button { Name = "btnOK", Left = 504, Top = 372, Width = 110, Height = 30, Text = "OK", DialogResult = DialogResult.OK, Enabled = false, Anchor = AnchorStyles.Bottom | AnchorStyles.Right };
            btnCancel = new Button { Name = "btnCancel", Left = 504, Top = 408, Width = 110, Height = 30, Text = IFaceVXTranslation.Txt(CLASS_NAME_LNG, "btnCancel", "Cancel"), DialogResult = DialogResult.Cancel, Anchor = AnchorStyles.Bottom | AnchorStyles.Right };
            Controls.AddRange(new Control[] { picImage, lblMeasurement, lblStatus, btnStart, btnAbort, btnCamSetup, btnOK, btnCancel });
            AcceptButton = btnOK;
            CancelButton = btnCancel;
            MinimizeBox = false;
            StartPosition = FormStartPosition.CenterParent;
        }
    }
}
