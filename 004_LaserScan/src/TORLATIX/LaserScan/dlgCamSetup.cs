/*
 * A modal camera-setup dialog where the user picks a camera, picks or manages a saved set of
 * slider values, tunes contrast, threshold, median filter and minimum spot size, and enters a scan
 * time override. The caller fills the public fields and subscribes to the events before showing
 * it. Load fills the camera list. Each camera selection reads that camera's settings and refills
 * the configuration list, and each configuration selection pulls its slider values through
 * GetConfiguration. Slider and scan time changes are reported live through TrackBarChanged and
 * ScanTimeChanged. Closing with OK copies the camera, configuration and slider values back into
 * the public fields.
 */
using System;
using System.Diagnostics;
using System.Windows.Forms;

using TORLATIX.Core;
using TORLATIX.WinCan;
using WinCan.VideoInterfaces;

namespace TORLATIX.LaserScan
{
    public class dlgCamSetup : Form
    {
        //*** CONSTANTS ***************************************************************************************
        const string CLASS_NAME_LNG   = "TORLATIX.LaserScan.dlgCamSetup";
        /// <summary>
        /// Component name passed to clsLogging.WriteException when Load fails.
        /// </summary>
        const string CLASSNAME_LOG    = "dlgCamSetup";
        const clsCore.enmClassTypes CLASS_TYPE = clsCore.enmClassTypes._LScan_PInspectionLaserScan; // class type for message logging
        const clsLogging.enmMsgTypes MSG_INFO = clsLogging.enmMsgTypes.Information2;

        /// <summary>
        /// Compared against the upper-cased camera name, so a camera whose name contains this text
        /// in any letter case shows the laser calibration group.
        /// </summary>
        const string IPEK_CAMERAS_STRING = "IPEK";

        //*** PUBLIC INTERFACE *********************************************************************************
        public string[] Configurations = new string[0];
        public string[] ConfigurationsCams = new string[0];
        /// <summary>
        /// TrackBar ids sent by trkPictureAdjust_Scroll: 0 is min spot size, 1 median, 2 threshold,
        /// 3 contrast; Value is the raw slider position, not the displayed number.
        /// </summary>
        public delegate void TrackBarChangedEvent(int TrackBar, int Value);
        public event TrackBarChangedEvent TrackBarChanged;
        /// <summary>
        /// Both values are in milliseconds: the override typed by the user (0 when blank or
        /// unparsable) and the camera's default.
        /// </summary>
        public delegate void ScanTimeChangedEvent(int Value, int ValueDefault);
        public event ScanTimeChangedEvent ScanTimeChanged;
        /// <summary>
        /// An empty Configuration means the "manual" entry; the handler fills the four out values
        /// that become slider positions. This event and TrackBarChanged are invoked without a null
        /// check, so a handler must be attached before the dialog loads.
        /// </summary>
        public delegate void GetConfigurationEvent(string Configuration, out int Contrast, out int Threshold, out int Median, out int MinSpotSize);
        public event GetConfigurationEvent GetConfiguration;

        /// <summary>
        /// Shown as 0 when null; both labels are formatted again in Load so values set after
        /// construction appear.
        /// </summary>
        public double? LaserCalibrationSlope { get; internal set; }
        public double? LaserCalibrationIntercept { get; internal set; }

        //*** VARIABLES ***************************************************************************************

        // Public
        public string[] Cameras;
        public string Camera;
        public int Contrast;
        public int Threshold;
        public int Median;
        public int MinSpotSize;
        /// <summary>
        /// Display-only multiplier for the spot size label; MinSpotSize itself stays the raw slider
        /// value.
        /// </summary>
        public int Spotsize_Factor;

        /// <summary>
        /// When true the camera can't be changed and the additional settings button is hidden.
        /// </summary>
        public bool Scanning;
        public string Configuration;
        /// <summary>
        /// Below 1, every saved configuration is listed regardless of its camera list.
        /// </summary>
        public int ConfigurationsVer;
        public IclsVCR vcr;
        /// <summary>
        /// Milliseconds, read per camera from the resource "Cameras" configuration when the camera
        /// selection changes.
        /// </summary>
        public int ScanTimeDefault;
        /// <summary>
        /// Milliseconds; loaded per camera from the "LaserScan" configuration and then replaced by
        /// whatever the text box parses to.
        /// </summary>
        private int m_ScanTimeOverwrite;

        // VX
        string m_msgAskDeleteConfiguration;

        //**********************************************************************************************
        /// <summary>
        /// default constructor
        /// </summary>
        public dlgCamSetup()
        {
            InitializeComponent();
            Icon = System.Drawing.Icon.ExtractAssociatedIcon(Application.ExecutablePath);

            // InitLanguage must run before InitRanorex, which copies the translated texts into
            // AccessibleDescription.
            InitLanguage();
            InitRanorex();
        }

        //----------------------------------------------------------------------------------------------
        private void dlgCamSetup_Load(object sender, EventArgs e)
        {
            try
            {
                btnClose.Image = ResourcesPool.ImageResources.ButtonIcon32x32("Ok");
                btnClose.Text = "";
                btnCancel.Image = ResourcesPool.ImageResources.ButtonIcon32x32("Cancel");
                btnCancel.Text = "";

                // Repeats InitLanguage's formatting because the calibration properties can only be
                // set after the constructor has already run.
                lblLaserCalibrationSlope.Text = IFaceVXTranslation.Txt(CLASS_NAME_LNG, "lblLaserCalibrationSlope", "Slope: {0}", LaserCalibrationSlope ?? 0);
                lblLaserCalibrationIntercept.Text = IFaceVXTranslation.Txt(CLASS_NAME_LNG, "lblLaserCalibrationIntercept", "Intercept: {0}", LaserCalibrationIntercept ?? 0);

                if (Owner == null)
                {
                    // Without an owner the dialog is centred on screen; with one it is docked to
                    // the owner, and if docking returns false the location is left as it is.
                    clsMaWin.MoveFormToPosition(this, clsMaW.enmPositions.Center, clsMaW.enmPositions.Center);
                }
                else
                {
                    int dockPosX;
                    int dockPosY;
                    if (clsMaW.WindowDockToSuperiorWindow(Handle, Owner.Handle, out dockPosX, out dockPosY, clsMaW.enmPositions.Center, clsMaW.enmPositions.Center, true, false))
                    {
                        DesktopLocation = new System.Drawing.Point(dockPosX, dockPosY);
                    }
                }

                try
                {
                    if (Cameras != null)
                    {
                        foreach (string strCamera in Cameras)
                        {
                            // Selecting an index raises cboCamera_SelectedIndexChanged, which
                            // loads that camera's settings and refills the configuration list. If
                            // the same name appears twice, the later entry ends up selected.
                            int index = cboCamera.Items.Add(strCamera);
                            if (strCamera == Camera)
                                cboCamera.SelectedIndex = index;
                        }
                    }
                    // Falls back to the first camera when Camera isn't listed. With an empty list
                    // nothing is selected and the configuration list stays unfilled.
                    if ((cboCamera.SelectedIndex < 0) && (cboCamera.Items.Count > 0))
                    {
                        cboCamera.SelectedIndex = 0;
                    }
                    // Checked after the selection because the camera handler has just set
                    // btnAdditionalSettings.Visible; doing this earlier would let the handler make
                    // the button visible again.
                    if (Scanning) // No change in scan situations
                    {
                        cboCamera.Enabled = false;
                        btnAdditionalSettings.Visible = false;
                    }
                }
                catch
                {
                    MessageBox.Show(
                        IFaceVXTranslation.Msg(CLASS_NAME_LNG, "msgInvalidValues", "Invalid values found. Using default values."),
                        "Laser Scan", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
            catch (Exception ex)
            {
                clsLogging.WriteException(clsCore.enmClassTypes._LScan_PInspectionLaserScan, CLASSNAME_LOG, "dlgCamSetup_Load", "", ex);

                // if a debugger is attached show the exception, otherwise re-throw it
                if (Debugger.IsAttached)
                {
                    MessageBox.Show(ex.ToString(),
                        "Exception in dlgLaserScan_Load()", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                else
                {
                    throw;
                }
            }
        }

        //----------------------------------------------------------------------------------------------
        private void dlgCamSetup_FormClosing(object sender, FormClosingEventArgs e)
        {
            // btnClose carries DialogResult.OK. On Cancel the public fields keep the values the
            // caller passed in.
            if (DialogResult == DialogResult.OK)
            {
                Camera = cboCamera.Text;
                // Index 0 is the "manual" entry, which is stored as an empty name.
                if (cboConfiguration.SelectedIndex > 0)
                    Configuration = cboConfiguration.Text;
                else
                    Configuration = "";

                Contrast = trkContrast.Value;
                Threshold = trkThreshold.Value;
                Median = trkMedian.Value;
                MinSpotSize = trkMinSpotSize.Value;
            }
        }

        /// <summary>
        /// Runs on user scrolling and is also called directly with a null EventArgs after a
        /// configuration is applied, to refresh the value labels and notify the owner.
        /// </summary>
        private void trkPictureAdjust_Scroll(object sender, EventArgs e)
        {
            if (sender == trkMinSpotSize)
            {
                // e.g. slider 16 with Spotsize_Factor 4 shows "64".
                lbltrkSpotSize.Text = (trkMinSpotSize.Value * Spotsize_Factor).ToString();
                TrackBarChanged(0, trkMinSpotSize.Value);
            }
            else if (sender == trkMedian)
            {
                // Slider 0 shows 0; positions 1 to 4 show the odd numbers 1, 3, 5, 7 (2·v−1).
                lbltrkMedian.Text = (trkMedian.Value == 0 ? 0 : trkMedian.Value * 2 - 1).ToString(); ;
                TrackBarChanged(1, trkMedian.Value);
            }
            else if (sender == trkThreshold)
            {
                lbltrkThreshold.Text = trkThreshold.Value.ToString();
                TrackBarChanged(2, trkThreshold.Value);
            }
            else if (sender == trkContrast)
            {
                lbltrkContrast.Text = trkContrast.Value.ToString();
                TrackBarChanged(3, trkContrast.Value);
            }
        }

        private void cboCamera_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Camera names are section names in the resource "Cameras" configuration; a missing
            // key yields the given default.
            clsConfiguration configuration = new clsConfiguration(clsConfiguration.enmLocations.Resources, "Cameras");

            // The button shows when either mode flag is set for this camera.
            bool val = configuration.GetBool(cboCamera.Text, "KS60DMode", false);
            val |= configuration.GetBool(cboCamera.Text, "KS135Mode", false);

            btnAdditionalSettings.Visible = val;

            ScanTimeDefault = configuration.GetInt(cboCamera.Text, "ScanTime", 0);
            // e.g. ScanTime 12500 ms is shown as "12.5".
            lblScanTimeDefaultVal.Text = (ScanTimeDefault / 1000.0).ToString("0.0");

            configuration = new clsConfiguration("LaserScan");
            m_ScanTimeOverwrite = configuration.GetInt(cboCamera.Text, "ScanTimeOverwrite", 0);
            // The override is shown only when positive and different from the default; e.g. 12500
            // with a default of 12500 leaves the box blank. Setting Text raises
            // txtScanTimeOverwrite_TextChanged, which recomputes the override and raises
            // ScanTimeChanged.
            if ((m_ScanTimeOverwrite > 0) && (m_ScanTimeOverwrite != ScanTimeDefault))
            {
                txtScanTimeOverwrite.Text = (m_ScanTimeOverwrite / 1000.0).ToString("0.0");
            }
            else txtScanTimeOverwrite.Text = "";

            // The null-conditional with "?? false" hides the group when there is no text.
            grpLaserCalibration.Visible = cboCamera.Text?.ToUpper().Contains(IPEK_CAMERAS_STRING) ?? false;

            // Done last so the configuration list is filtered by the newly selected camera.
            FillCboConfiguration();
        }

        private void cboConfiguration_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Stored right away so a later FillCboConfiguration can reselect the same entry.
            Configuration = (cboConfiguration.SelectedIndex > 0) ? cboConfiguration.Text : "";

            int Contrast;
            int Threshold;
            int Median;
            int MinSpotSize;

            // These locals shadow the public fields, which stay unchanged until an OK close.
            GetConfiguration(Configuration, out Contrast, out Threshold, out Median, out MinSpotSize);
            try
            {
                // TrackBar.Value throws ArgumentOutOfRangeException outside the designer ranges
                // (contrast 0–50, threshold 0–255, median 0–4, spot size 0–100). For example, a
                // stored threshold of 300 lands in the catch, which resets all four sliders to
                // in-range defaults.
                trkContrast.Value = Contrast;
                trkThreshold.Value = Threshold;
                trkMedian.Value = Median;
                trkMinSpotSize.Value = MinSpotSize;
            }
            catch
            {
                MessageBox.Show(
                    IFaceVXTranslation.Msg(CLASS_NAME_LNG, "msgInvalidValues", "Invalid values found. Using default values."),
                    "Laser Scan", MessageBoxButtons.OK, MessageBoxIcon.Error);
                trkContrast.Value = 25;
                trkThreshold.Value = 80;
                trkMedian.Value = 0;
                trkMinSpotSize.Value = 16;
            }


            // Setting Value in code doesn't raise Scroll, so the handler is called by hand for
            // each slider to update its label and raise TrackBarChanged.
            trkPictureAdjust_Scroll(trkContrast, null);
            trkPictureAdjust_Scroll(trkThreshold, null);
            trkPictureAdjust_Scroll(trkMedian, null);
            trkPictureAdjust_Scroll(trkMinSpotSize, null);
        }

        private void btnSaveConfigAs_Click(object sender, EventArgs e)
        {
            string OldConfiguration = (cboConfiguration.SelectedIndex > 0) ? cboConfiguration.Text : "";
            // The input box is prefilled with the current name, or empty for "manual".
            dlgInputBox i = new dlgInputBox("Save configuration as", "Name", OldConfiguration);
            if (i.ShowDialog(this) == DialogResult.OK)
            {
                string NewConfiguration = i.InputString.Trim();
                // A name that is blank after trimming saves nothing.
                if (NewConfiguration.Length == 0) return;

                clsConfiguration configs = new clsConfiguration(clsConfiguration.enmLocations.AppDataUser, "LaserScanConfigurations");
                // The camera list is wrapped in semicolons to match the ";name;" search in
                // FillCboConfiguration. Saving under an existing name overwrites its values and
                // sets its camera list to just the current camera.
                configs.Set(NewConfiguration, "Cameras", ";" + cboCamera.Text + ";");
                configs.Set(NewConfiguration, "Contrast", trkContrast.Value);
                configs.Set(NewConfiguration, "Threshold", trkThreshold.Value);
                configs.Set(NewConfiguration, "Median", trkMedian.Value);
                configs.Set(NewConfiguration, "MinSpotSize", trkMinSpotSize.Value);
                // Rebuilds the parallel arrays from the store so the new or changed entry appears.
                LoadConfigurations(configs);

                // Set before refilling so the saved entry becomes the selection.
                Configuration = NewConfiguration;
                FillCboConfiguration();
            }
        }

        private void btnDeleteConfig_Click(object sender, EventArgs e)
        {
            if (MessageBox.Show(this, m_msgAskDeleteConfiguration + "\r\n" + "   " + cboConfiguration.Text,
                this.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes) return;

            clsConfiguration configs = new clsConfiguration(clsConfiguration.enmLocations.AppDataUser, "LaserScanConfigurations");
            configs.DeleteSection(cboConfiguration.Text);
            LoadConfigurations(configs);
            // The deleted name is no longer listed, so unless Configuration names another listed
            // entry the selection falls back to "manual".
            FillCboConfiguration();
        }

        private void txtScanTimeOverwrite_TextChanged(object sender, EventArgs e)
        {
            // TryParse leaves val at 0 on failure, so blank or invalid text gives an override of
            // 0.
            double.TryParse(clsGbz.ReplaceDecSep(txtScanTimeOverwrite.Text), out double val);
            // The cast truncates: "12.5" gives 12500 ms, and "1.2345" gives 1234.
            m_ScanTimeOverwrite = (int) (val * 1000);
            lblScanTimeOverwriteVal.Text = (m_ScanTimeOverwrite / 1000.0).ToString();

            ScanTimeChanged?.Invoke(m_ScanTimeOverwrite, ScanTimeDefault);
        }

        private void btnAdditionalSettings_Click(object sender, EventArgs e)
        {
            // The current vcr is handed to the settings dialog, which is shown modally over this
            // one.
            dlgSettingsRauschKS60D dlg = new dlgSettingsRauschKS60D();
            dlg.vcr = vcr;
            dlg.ShowDialog(this);
        }

        private void btnClose_Click(object sender, EventArgs e)
        {
            // The button's DialogResult is kept through Close, so FormClosing sees OK.
            Close();
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            Close();
        }

        //**********************************************************************************************
        private void InitLanguage()
        {
            // Each lookup uses CLASS_NAME_LNG plus a key, with the English text as the default.
            this.Text = IFaceVXTranslation.Txt(CLASS_NAME_LNG, "Title", "Camera Setup");
            lblCamera.Text = IFaceVXTranslation.Txt(CLASS_NAME_LNG, "lblCamera", "Camera");
            lblConfiguration.Text = IFaceVXTranslation.Txt(CLASS_NAME_LNG, "lblConfiguration", "Configuration");
            lblContrast.Text = IFaceVXTranslation.Txt(CLASS_NAME_LNG, "lblContrast", "Contrast");
            lblThreshold.Text = IFaceVXTranslation.Txt(CLASS_NAME_LNG, "lblThreshold", "Threshold");
            lblFilter.Text = IFaceVXTranslation.Txt(CLASS_NAME_LNG, "lblFilter", "Filter");
            lblMinSpotSize.Text = IFaceVXTranslation.Txt(CLASS_NAME_LNG, "lblMinSpotSize", "min. Spot Size");
            btnSaveConfigAs.Text = IFaceVXTranslation.Txt(CLASS_NAME_LNG, "btnSaveConfigAs", "Save as");
            btnDeleteConfig.Text = IFaceVXTranslation.Txt(CLASS_NAME_LNG, "btnDeleteConfig", "Delete");
            m_msgAskDeleteConfiguration = IFaceVXTranslation.Txt(CLASS_NAME_LNG, "msgAskDeleteConfiguration", "Delete configuration?");
            btnAdditionalSettings.Text = IFaceVXTranslation.Txt(CLASS_NAME_LNG, "btnAdditionalSettings", "Additional Settings");
            lblScanTimeOverwrite.Text = IFaceVXTranslation.Txt(CLASS_NAME_LNG, "lblScanTimeOverwrite", "Time for camera rotation [s]");
            lblScanTimeDefault.Text = IFaceVXTranslation.Txt(CLASS_NAME_LNG, "lblScanTimeDefault", "is the default value");

            grpLaserCalibration.Text = IFaceVXTranslation.Txt(CLASS_NAME_LNG, "grpLaserCalibration", "Laser Calibration");
            lblLaserCalibrationSlope.Text = IFaceVXTranslation.Txt(CLASS_NAME_LNG, "lblLaserCalibrationSlope", "Slope: {0}", LaserCalibrationSlope ?? 0);
            lblLaserCalibrationIntercept.Text = IFaceVXTranslation.Txt(CLASS_NAME_LNG, "lblLaserCalibrationIntercept", "Intercept: {0}", LaserCalibrationIntercept ?? 0);
        }

        //**********************************************************************************************
        private void InitRanorex()
        {
            // Each accessible name is CLASS_NAME_LNG + ".Txt." + the translation key. Each
            // description copies the text translated just before, so translation has to happen
            // first.
            this.AccessibleName = CLASS_NAME_LNG + ".Txt.Title";
            this.AccessibleDescription = this.Text;

            lblCamera.AccessibleName = CLASS_NAME_LNG + ".Txt.lblCamera";
            lblCamera.AccessibleDescription = lblCamera.Text;

            lblConfiguration.AccessibleName = CLASS_NAME_LNG + ".Txt.lblConfiguration";
            lblConfiguration.AccessibleDescription = lblConfiguration.Text;

            lblContrast.AccessibleName = CLASS_NAME_LNG + ".Txt.lblContrast";
            lblContrast.AccessibleDescription = lblContrast.Text;

            lblThreshold.AccessibleName = CLASS_NAME_LNG + ".Txt.lblThreshold";
            lblThreshold.AccessibleDescription = lblThreshold.Text;

            lblFilter.AccessibleName = CLASS_NAME_LNG + ".Txt.lblFilter";
            lblFilter.AccessibleDescription = lblFilter.Text;

            lblMinSpotSize.AccessibleName = CLASS_NAME_LNG + ".Txt.lblMinSpotSize";
            lblMinSpotSize.AccessibleDescription = lblMinSpotSize.Text;

            btnSaveConfigAs.AccessibleName = CLASS_NAME_LNG + ".Txt.btnSaveConfigAs";
            btnSaveConfigAs.AccessibleDescription = btnSaveConfigAs.Text;

            btnDeleteConfig.AccessibleName = CLASS_NAME_LNG + ".Txt.btnDeleteConfig";
            btnDeleteConfig.AccessibleDescription = btnDeleteConfig.Text;

            btnAdditionalSettings.AccessibleName = CLASS_NAME_LNG + ".Txt.btnAdditionalSettings";
            btnAdditionalSettings.AccessibleDescription = btnAdditionalSettings.Text;

            lblScanTimeOverwrite.AccessibleName = CLASS_NAME_LNG + ".Txt.lblScanTimeOverwrite";
            lblScanTimeOverwrite.AccessibleDescription = lblScanTimeOverwrite.Text;

            lblScanTimeDefault.AccessibleName = CLASS_NAME_LNG + ".Txt.lblScanTimeDefault";
            lblScanTimeDefault.AccessibleDescription = lblScanTimeDefault.Text;


            grpLaserCalibration.AccessibleName = CLASS_NAME_LNG + ".Txt.grpLaserCalibration";
            grpLaserCalibration.AccessibleDescription = grpLaserCalibration.Text;

            lblLaserCalibrationSlope.AccessibleName = CLASS_NAME_LNG + ".Txt.lblLaserCalibrationSlope";
            lblLaserCalibrationSlope.AccessibleDescription = lblLaserCalibrationSlope.Text;

            lblLaserCalibrationIntercept.AccessibleName = CLASS_NAME_LNG + ".Txt.lblLaserCalibrationIntercept";
            lblLaserCalibrationIntercept.AccessibleDescription = lblLaserCalibrationIntercept.Text;
        }

        /// <summary>
        /// A configuration without a "Cameras" key gets "" and then only shows while
        /// ConfigurationsVer is below 1.
        /// </summary>
        private void LoadConfigurations(clsConfiguration configurations)
        {
            Configurations = configurations.GetSectionNames(true);
            ConfigurationsCams = new string[Configurations.Length];
            for (int i = 0; i < Configurations.Length; i++)
                ConfigurationsCams[i] = configurations.GetString(Configurations[i], "Cameras", "");
        }

        /// <summary>
        /// Clearing the items drops the selection, and each SelectedIndex change below raises
        /// cboConfiguration_SelectedIndexChanged, which pushes that configuration's values into the
        /// sliders.
        /// </summary>
        private void FillCboConfiguration()
        {
            cboConfiguration.Items.Clear();
            cboConfiguration.Items.Add("manual");
            if (Configurations != null)
            {
                for (int i = 0; i < Configurations.Length; i++)
                {
                    // Matches the whole name between semicolons: ";A;B;" matches camera "B" but
                    // not "AB". ";*;" matches every camera.
                    if ((ConfigurationsVer < 1) || ConfigurationsCams[i].Contains(";" + cboCamera.Text + ";") ||
                        ConfigurationsCams[i].Contains(";*;"))
                    {
                        int index = cboConfiguration.Items.Add(Configurations[i]);
                        if (Configurations[i] == Configuration)
                            cboConfiguration.SelectedIndex = index;
                    }
                }
            }
            // "manual" is always present, so an unmatched Configuration selects index 0 and
            // applies the values returned for an empty name.
            if ((cboConfiguration.SelectedIndex < 0) && (cboConfiguration.Items.Count > 0))
                cboConfiguration.SelectedIndex = 0;
        }

        #region Windows Form Designer generated code
        
        private System.ComponentModel.IContainer components = null;
        
        /// <summary>
        /// Disposes the designer component container before the base form.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        
        private System.Windows.Forms.Button btnCancel;
        private System.Windows.Forms.Button btnClose;
        private System.Windows.Forms.Label lblCamera;
        private System.Windows.Forms.ComboBox cboCamera;
        private System.Windows.Forms.TrackBar trkContrast;
        private System.Windows.Forms.TrackBar trkThreshold;
        private System.Windows.Forms.TrackBar trkMedian;
        private System.Windows.Forms.Label lblContrast;
        private System.Windows.Forms.Label lblThreshold;
        private System.Windows.Forms.Label lbltrkContrast;
        private System.Windows.Forms.Label lblFilter;
        private System.Windows.Forms.Label lbltrkThreshold;
        private System.Windows.Forms.TrackBar trkMinSpotSize;
        private System.Windows.Forms.Label lbltrkMedian;
        private System.Windows.Forms.Label lbltrkSpotSize;
        private System.Windows.Forms.Label lblMinSpotSize;
        private System.Windows.Forms.ComboBox cboConfiguration;
        private System.Windows.Forms.Label lblConfiguration;
        private System.Windows.Forms.Button btnAdditionalSettings;
        private System.Windows.Forms.Label lblScanTimeDefaultVal;
        private System.Windows.Forms.Label lblScanTimeDefault;
        private System.Windows.Forms.TabControl tabControl1;
        private System.Windows.Forms.TabPage tabPage1;
        private System.Windows.Forms.TabPage tabPage2;
        private System.Windows.Forms.Label lblScanTimeOverwrite;
        private System.Windows.Forms.TextBox txtScanTimeOverwrite;
        private System.Windows.Forms.Label lblScanTimeOverwriteVal;
        private System.Windows.Forms.Button btnDeleteConfig;
        private System.Windows.Forms.Button btnSaveConfigAs;
        private System.Windows.Forms.GroupBox grpLaserCalibration;
        private System.Windows.Forms.Label lblLaserCalibrationIntercept;
        private System.Windows.Forms.Label lblLaserCalibrationSlope;

        /// <summary>
        /// The designer sets the slider ranges and initial values here; the fallback values in
        /// cboConfiguration_SelectedIndexChanged lie within those ranges.
        /// </summary>
        private void InitializeComponent()
        {
            this.btnCancel = new System.Windows.Forms.Button();
            this.btnClose = new System.Windows.Forms.Button();
            this.lblCamera = new System.Windows.Forms.Label();
            this.cboCamera = new System.Windows.Forms.ComboBox();
            this.trkContrast = new System.Windows.Forms.TrackBar();
            this.trkThreshold = new System.Windows.Forms.TrackBar();
            this.trkMedian = new System.Windows.Forms.TrackBar();
            this.lblContrast = new System.Windows.Forms.Label();
            this.lblThreshold = new System.Windows.Forms.Label();
            this.lbltrkContrast = new System.Windows.Forms.Label();
            this.lblFilter = new System.Windows.Forms.Label();
            this.lbltrkThreshold = new System.Windows.Forms.Label();
            this.trkMinSpotSize = new System.Windows.Forms.TrackBar();
            this.lbltrkMedian = new System.Windows.Forms.Label();
            this.lbltrkSpotSize = new System.Windows.Forms.Label();
            this.lblMinSpotSize = new System.Windows.Forms.Label();
            this.cboConfiguration = new System.Windows.Forms.ComboBox();
            this.lblConfiguration = new System.Windows.Forms.Label();
            this.btnAdditionalSettings = new System.Windows.Forms.Button();
            this.lblScanTimeDefaultVal = new System.Windows.Forms.Label();
            this.lblScanTimeDefault = new System.Windows.Forms.Label();
            this.tabControl1 = new System.Windows.Forms.TabControl();
            this.tabPage1 = new System.Windows.Forms.TabPage();
            this.btnDeleteConfig = new System.Windows.Forms.Button();
            this.btnSaveConfigAs = new System.Windows.Forms.Button();
            this.tabPage2 = new System.Windows.Forms.TabPage();
            this.grpLaserCalibration = new System.Windows.Forms.GroupBox();
            this.lblLaserCalibrationIntercept = new System.Windows.Forms.Label();
            this.lblLaserCalibrationSlope = new System.Windows.Forms.Label();
            this.lblScanTimeOverwriteVal = new System.Windows.Forms.Label();
            this.lblScanTimeOverwrite = new System.Windows.Forms.Label();
            this.txtScanTimeOverwrite = new System.Windows.Forms.TextBox();
            ((System.ComponentModel.ISupportInitialize)(this.trkContrast)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.trkThreshold)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.trkMedian)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.trkMinSpotSize)).BeginInit();
            this.tabControl1.SuspendLayout();
            this.tabPage1.SuspendLayout();
            this.tabPage2.SuspendLayout();
            this.grpLaserCalibration.SuspendLayout();
            this.SuspendLayout();
            // 
            // btnCancel
            // 
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(252, 388);
            this.btnCancel.Margin = new System.Windows.Forms.Padding(4, 3, 4, 3);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(65, 65);
            this.btnCancel.TabIndex = 44;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // btnClose
            // 
            this.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnClose.Location = new System.Drawing.Point(177, 388);
            this.btnClose.Margin = new System.Windows.Forms.Padding(4, 3, 4, 3);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(65, 65);
            this.btnClose.TabIndex = 43;
            this.btnClose.Text = "Close";
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // lblCamera
            // 
            this.lblCamera.AutoSize = true;
            this.lblCamera.Location = new System.Drawing.Point(9, 18);
            this.lblCamera.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.lblCamera.Name = "lblCamera";
            this.lblCamera.Size = new System.Drawing.Size(65, 16);
            this.lblCamera.TabIndex = 61;
            this.lblCamera.Text = "Camera:";
            // 
            // cboCamera
            // 
            this.cboCamera.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboCamera.DropDownWidth = 230;
            this.cboCamera.FormattingEnabled = true;
            this.cboCamera.IntegralHeight = false;
            this.cboCamera.Location = new System.Drawing.Point(145, 12);
            this.cboCamera.Margin = new System.Windows.Forms.Padding(4, 3, 4, 3);
            this.cboCamera.Name = "cboCamera";
            this.cboCamera.Size = new System.Drawing.Size(326, 33);
            this.cboCamera.TabIndex = 60;
            this.cboCamera.SelectedIndexChanged += new System.EventHandler(this.cboCamera_SelectedIndexChanged);
            // 
            // trkContrast
            // 
            this.trkContrast.AutoSize = false;
            this.trkContrast.Location = new System.Drawing.Point(149, 157);
            this.trkContrast.Margin = new System.Windows.Forms.Padding(4, 3, 4, 3);
            this.trkContrast.Maximum = 50;
            this.trkContrast.Name = "trkContrast";
            this.trkContrast.Size = new System.Drawing.Size(280, 43);
            this.trkContrast.TabIndex = 48;
            this.trkContrast.TickStyle = System.Windows.Forms.TickStyle.None;
            this.trkContrast.Value = 25;
            this.trkContrast.Scroll += new System.EventHandler(trkPictureAdjust_Scroll);
            // 
            // trkThreshold
            // 
            this.trkThreshold.AutoSize = false;
            this.trkThreshold.Location = new System.Drawing.Point(149, 203);
            this.trkThreshold.Margin = new System.Windows.Forms.Padding(4, 3, 4, 3);
            this.trkThreshold.Maximum = 255;
            this.trkThreshold.Name = "trkThreshold";
            this.trkThreshold.Size = new System.Drawing.Size(280, 43);
            this.trkThreshold.TabIndex = 49;
            this.trkThreshold.TickStyle = System.Windows.Forms.TickStyle.None;
            this.trkThreshold.Value = 128;
            this.trkThreshold.Scroll += new System.EventHandler(trkPictureAdjust_Scroll);
            // 
            // trkMedian
            // 
            this.trkMedian.AutoSize = false;
            this.trkMedian.Location = new System.Drawing.Point(149, 249);
            this.trkMedian.Margin = new System.Windows.Forms.Padding(4, 3, 4, 3);
            this.trkMedian.Maximum = 4;
            this.trkMedian.Name = "trkMedian";
            this.trkMedian.Size = new System.Drawing.Size(280, 43);
            this.trkMedian.TabIndex = 50;
            this.trkMedian.TickStyle = System.Windows.Forms.TickStyle.None;
            this.trkMedian.Scroll += new System.EventHandler(trkPictureAdjust_Scroll);
            // 
            // lblContrast
            // 
            this.lblContrast.AutoSize = true;
            this.lblContrast.Location = new System.Drawing.Point(9, 157);
            this.lblContrast.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.lblContrast.Name = "lblContrast";
            this.lblContrast.Size = new System.Drawing.Size(64, 16);
            this.lblContrast.TabIndex = 51;
            this.lblContrast.Text = "Contrast";
            // 
            // lblThreshold
            // 
            this.lblThreshold.AutoSize = true;
            this.lblThreshold.Location = new System.Drawing.Point(9, 203);
            this.lblThreshold.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.lblThreshold.Name = "lblThreshold";
            this.lblThreshold.Size = new System.Drawing.Size(77, 16);
            this.lblThreshold.TabIndex = 52;
            this.lblThreshold.Text = "Threshold";
            // 
            // lbltrkContrast
            // 
            this.lbltrkContrast.AutoSize = true;
            this.lbltrkContrast.Location = new System.Drawing.Point(439, 157);
            this.lbltrkContrast.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.lbltrkContrast.Name = "lbltrkContrast";
            this.lbltrkContrast.Size = new System.Drawing.Size(37, 15);
            this.lbltrkContrast.TabIndex = 59;
            this.lbltrkContrast.Text = "------";
            // 
            // lblFilter
            // 
            this.lblFilter.AutoSize = true;
            this.lblFilter.Location = new System.Drawing.Point(9, 249);
            this.lblFilter.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.lblFilter.Name = "lblFilter";
            this.lblFilter.Size = new System.Drawing.Size(42, 16);
            this.lblFilter.TabIndex = 53;
            this.lblFilter.Text = "Filter";
            // 
            // lbltrkThreshold
            // 
            this.lbltrkThreshold.AutoSize = true;
            this.lbltrkThreshold.Location = new System.Drawing.Point(439, 203);
            this.lbltrkThreshold.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.lbltrkThreshold.Name = "lbltrkThreshold";
            this.lbltrkThreshold.Size = new System.Drawing.Size(37, 15);
            this.lbltrkThreshold.TabIndex = 58;
            this.lbltrkThreshold.Text = "------";
            // 
            // trkMinSpotSize
            // 
            this.trkMinSpotSize.AutoSize = false;
            this.trkMinSpotSize.Location = new System.Drawing.Point(149, 295);
            this.trkMinSpotSize.Margin = new System.Windows.Forms.Padding(4, 3, 4, 3);
            this.trkMinSpotSize.Maximum = 100;
            this.trkMinSpotSize.Name = "trkMinSpotSize";
            this.trkMinSpotSize.Size = new System.Drawing.Size(280, 43);
            this.trkMinSpotSize.TabIndex = 54;
            this.trkMinSpotSize.TickStyle = System.Windows.Forms.TickStyle.None;
            this.trkMinSpotSize.Value = 1;
            this.trkMinSpotSize.Scroll += new System.EventHandler(trkPictureAdjust_Scroll);
            // 
            // lbltrkMedian
            // 
            this.lbltrkMedian.AutoSize = true;
            this.lbltrkMedian.Location = new System.Drawing.Point(439, 249);
            this.lbltrkMedian.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.lbltrkMedian.Name = "lbltrkMedian";
            this.lbltrkMedian.Size = new System.Drawing.Size(37, 15);
            this.lbltrkMedian.TabIndex = 57;
            this.lbltrkMedian.Text = "------";
            // 
            // lbltrkSpotSize
            // 
            this.lbltrkSpotSize.AutoSize = true;
            this.lbltrkSpotSize.Location = new System.Drawing.Point(439, 295);
            this.lbltrkSpotSize.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.lbltrkSpotSize.Name = "lbltrkSpotSize";
            this.lbltrkSpotSize.Size = new System.Drawing.Size(37, 15);
            this.lbltrkSpotSize.TabIndex = 55;
            this.lbltrkSpotSize.Text = "------";
            // 
            // lblMinSpotSize
            // 
            this.lblMinSpotSize.AutoSize = true;
            this.lblMinSpotSize.Location = new System.Drawing.Point(9, 295);
            this.lblMinSpotSize.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.lblMinSpotSize.Name = "lblMinSpotSize";
            this.lblMinSpotSize.Size = new System.Drawing.Size(105, 16);
            this.lblMinSpotSize.TabIndex = 56;
            this.lblMinSpotSize.Text = "min. Spot Size";
            // 
            // cboConfiguration
            // 
            this.cboConfiguration.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cboConfiguration.DropDownWidth = 230;
            this.cboConfiguration.FormattingEnabled = true;
            this.cboConfiguration.IntegralHeight = false;
            this.cboConfiguration.Location = new System.Drawing.Point(145, 67);
            this.cboConfiguration.Margin = new System.Windows.Forms.Padding(4, 3, 4, 3);
            this.cboConfiguration.Name = "cboConfiguration";
            this.cboConfiguration.Size = new System.Drawing.Size(326, 33);
            this.cboConfiguration.TabIndex = 62;
            this.cboConfiguration.SelectedIndexChanged += new System.EventHandler(this.cboConfiguration_SelectedIndexChanged);
            // 
            // lblConfiguration
            // 
            this.lblConfiguration.AutoSize = true;
            this.lblConfiguration.Location = new System.Drawing.Point(9, 74);
            this.lblConfiguration.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.lblConfiguration.Name = "lblConfiguration";
            this.lblConfiguration.Size = new System.Drawing.Size(102, 16);
            this.lblConfiguration.TabIndex = 63;
            this.lblConfiguration.Text = "Configuration:";
            // 
            // btnAdditionalSettings
            // 
            this.btnAdditionalSettings.Location = new System.Drawing.Point(9, 388);
            this.btnAdditionalSettings.Margin = new System.Windows.Forms.Padding(4, 3, 4, 3);
            this.btnAdditionalSettings.Name = "btnAdditionalSettings";
            this.btnAdditionalSettings.Size = new System.Drawing.Size(131, 46);
            this.btnAdditionalSettings.TabIndex = 64;
            this.btnAdditionalSettings.Text = "Additional Settings";
            this.btnAdditionalSettings.UseVisualStyleBackColor = true;
            this.btnAdditionalSettings.Click += new System.EventHandler(this.btnAdditionalSettings_Click);
            // 
            // lblScanTimeDefaultVal
            // 
            this.lblScanTimeDefaultVal.Location = new System.Drawing.Point(276, 12);
            this.lblScanTimeDefaultVal.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.lblScanTimeDefaultVal.Name = "lblScanTimeDefaultVal";
            this.lblScanTimeDefaultVal.Size = new System.Drawing.Size(37, 18);
            this.lblScanTimeDefaultVal.TabIndex = 65;
            this.lblScanTimeDefaultVal.Text = "00.0";
            // 
            // lblScanTimeDefault
            // 
            this.lblScanTimeDefault.AutoSize = true;
            this.lblScanTimeDefault.Location = new System.Drawing.Point(306, 12);
            this.lblScanTimeDefault.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.lblScanTimeDefault.Name = "lblScanTimeDefault";
            this.lblScanTimeDefault.Size = new System.Drawing.Size(106, 15);
            this.lblScanTimeDefault.TabIndex = 66;
            this.lblScanTimeDefault.Text = "is the default value";
            // 
            // tabControl1
            // 
            this.tabControl1.Controls.Add(this.tabPage1);
            this.tabControl1.Controls.Add(this.tabPage2);
            this.tabControl1.Location = new System.Drawing.Point(0, 0);
            this.tabControl1.Margin = new System.Windows.Forms.Padding(4, 3, 4, 3);
            this.tabControl1.Name = "tabControl1";
            this.tabControl1.SelectedIndex = 0;
            this.tabControl1.Size = new System.Drawing.Size(495, 378);
            this.tabControl1.TabIndex = 67;
            // 
            // tabPage1
            // 
            this.tabPage1.BackColor = System.Drawing.SystemColors.Control;
            this.tabPage1.Controls.Add(this.btnDeleteConfig);
            this.tabPage1.Controls.Add(this.btnSaveConfigAs);
            this.tabPage1.Controls.Add(this.cboCamera);
            this.tabPage1.Controls.Add(this.lblMinSpotSize);
            this.tabPage1.Controls.Add(this.lbltrkSpotSize);
            this.tabPage1.Controls.Add(this.lbltrkMedian);
            this.tabPage1.Controls.Add(this.lblConfiguration);
            this.tabPage1.Controls.Add(this.trkMinSpotSize);
            this.tabPage1.Controls.Add(this.cboConfiguration);
            this.tabPage1.Controls.Add(this.lbltrkThreshold);
            this.tabPage1.Controls.Add(this.lblCamera);
            this.tabPage1.Controls.Add(this.lblFilter);
            this.tabPage1.Controls.Add(this.lbltrkContrast);
            this.tabPage1.Controls.Add(this.trkContrast);
            this.tabPage1.Controls.Add(this.lblThreshold);
            this.tabPage1.Controls.Add(this.trkThreshold);
            this.tabPage1.Controls.Add(this.lblContrast);
            this.tabPage1.Controls.Add(this.trkMedian);
            this.tabPage1.Location = new System.Drawing.Point(4, 24);
            this.tabPage1.Margin = new System.Windows.Forms.Padding(4, 3, 4, 3);
            this.tabPage1.Name = "tabPage1";
            this.tabPage1.Padding = new System.Windows.Forms.Padding(4, 3, 4, 3);
            this.tabPage1.Size = new System.Drawing.Size(487, 350);
            this.tabPage1.TabIndex = 0;
            this.tabPage1.Text = "1";
            // 
            // btnDeleteConfig
            // 
            this.btnDeleteConfig.Location = new System.Drawing.Point(308, 111);
            this.btnDeleteConfig.Margin = new System.Windows.Forms.Padding(4, 3, 4, 3);
            this.btnDeleteConfig.Name = "btnDeleteConfig";
            this.btnDeleteConfig.Size = new System.Drawing.Size(121, 37);
            this.btnDeleteConfig.TabIndex = 72;
            this.btnDeleteConfig.Text = "Delete ";
            this.btnDeleteConfig.UseVisualStyleBackColor = true;
            this.btnDeleteConfig.Click += new System.EventHandler(this.btnDeleteConfig_Click);
            // 
            // btnSaveConfigAs
            // 
            this.btnSaveConfigAs.Location = new System.Drawing.Point(187, 111);
            this.btnSaveConfigAs.Margin = new System.Windows.Forms.Padding(4, 3, 4, 3);
            this.btnSaveConfigAs.Name = "btnSaveConfigAs";
            this.btnSaveConfigAs.Size = new System.Drawing.Size(121, 37);
            this.btnSaveConfigAs.TabIndex = 71;
            this.btnSaveConfigAs.Text = "Save as";
            this.btnSaveConfigAs.UseVisualStyleBackColor = true;
            this.btnSaveConfigAs.Click += new System.EventHandler(this.btnSaveConfigAs_Click);
            // 
            // tabPage2
            // 
            this.tabPage2.BackColor = System.Drawing.SystemColors.Control;
            this.tabPage2.Controls.Add(this.grpLaserCalibration);
            this.tabPage2.Controls.Add(this.lblScanTimeOverwriteVal);
            this.tabPage2.Controls.Add(this.lblScanTimeOverwrite);
            this.tabPage2.Controls.Add(this.txtScanTimeOverwrite);
            this.tabPage2.Controls.Add(this.lblScanTimeDefault);
            this.tabPage2.Controls.Add(this.lblScanTimeDefaultVal);
            this.tabPage2.Location = new System.Drawing.Point(4, 24);
            this.tabPage2.Margin = new System.Windows.Forms.Padding(4, 3, 4, 3);
            this.tabPage2.Name = "tabPage2";
            this.tabPage2.Padding = new System.Windows.Forms.Padding(4, 3, 4, 3);
            this.tabPage2.Size = new System.Drawing.Size(487, 350);
            this.tabPage2.TabIndex = 1;
            this.tabPage2.Text = "2";
            // 
            // grpLaserCalibration
            // 
            this.grpLaserCalibration.Controls.Add(this.lblLaserCalibrationIntercept);
            this.grpLaserCalibration.Controls.Add(this.lblLaserCalibrationSlope);
            this.grpLaserCalibration.Location = new System.Drawing.Point(9, 38);
            this.grpLaserCalibration.Name = "grpLaserCalibration";
            this.grpLaserCalibration.Size = new System.Drawing.Size(467, 68);
            this.grpLaserCalibration.TabIndex = 71;
            this.grpLaserCalibration.TabStop = false;
            this.grpLaserCalibration.Text = "Laser calibration";
            // 
            // lblLaserCalibrationIntercept
            // 
            this.lblLaserCalibrationIntercept.AutoSize = true;
            this.lblLaserCalibrationIntercept.Location = new System.Drawing.Point(7, 42);
            this.lblLaserCalibrationIntercept.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.lblLaserCalibrationIntercept.Name = "lblLaserCalibrationIntercept";
            this.lblLaserCalibrationIntercept.Size = new System.Drawing.Size(66, 15);
            this.lblLaserCalibrationIntercept.TabIndex = 73;
            this.lblLaserCalibrationIntercept.Text = "Intercept: 0";
            // 
            // lblLaserCalibrationSlope
            // 
            this.lblLaserCalibrationSlope.AutoSize = true;
            this.lblLaserCalibrationSlope.Location = new System.Drawing.Point(7, 20);
            this.lblLaserCalibrationSlope.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.lblLaserCalibrationSlope.Name = "lblLaserCalibrationSlope";
            this.lblLaserCalibrationSlope.Size = new System.Drawing.Size(48, 15);
            this.lblLaserCalibrationSlope.TabIndex = 72;
            this.lblLaserCalibrationSlope.Text = "Slope: 0";
            // 
            // lblScanTimeOverwriteVal
            // 
            this.lblScanTimeOverwriteVal.Location = new System.Drawing.Point(420, 9);
            this.lblScanTimeOverwriteVal.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.lblScanTimeOverwriteVal.Name = "lblScanTimeOverwriteVal";
            this.lblScanTimeOverwriteVal.Size = new System.Drawing.Size(56, 18);
            this.lblScanTimeOverwriteVal.TabIndex = 69;
            this.lblScanTimeOverwriteVal.Text = "00.00";
            // 
            // lblScanTimeOverwrite
            // 
            this.lblScanTimeOverwrite.AutoSize = true;
            this.lblScanTimeOverwrite.Location = new System.Drawing.Point(100, 12);
            this.lblScanTimeOverwrite.Margin = new System.Windows.Forms.Padding(4, 0, 4, 0);
            this.lblScanTimeOverwrite.Name = "lblScanTimeOverwrite";
            this.lblScanTimeOverwrite.Size = new System.Drawing.Size(155, 15);
            this.lblScanTimeOverwrite.TabIndex = 68;
            this.lblScanTimeOverwrite.Text = "Time for camera rotation [s]";
            // 
            // txtScanTimeOverwrite
            // 
            this.txtScanTimeOverwrite.Location = new System.Drawing.Point(9, 9);
            this.txtScanTimeOverwrite.Margin = new System.Windows.Forms.Padding(4, 3, 4, 3);
            this.txtScanTimeOverwrite.Name = "txtScanTimeOverwrite";
            this.txtScanTimeOverwrite.Size = new System.Drawing.Size(83, 23);
            this.txtScanTimeOverwrite.TabIndex = 67;
            this.txtScanTimeOverwrite.TextChanged += new System.EventHandler(this.txtScanTimeOverwrite_TextChanged);
            // 
            // dlgCamSetup
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 15F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(492, 458);
            this.Controls.Add(this.tabControl1);
            this.Controls.Add(this.btnAdditionalSettings);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnClose);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Margin = new System.Windows.Forms.Padding(4, 3, 4, 3);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "dlgCamSetup";
            this.ShowInTaskbar = false;
            this.Text = "Camera Setup";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.dlgCamSetup_FormClosing);
            this.Load += new System.EventHandler(this.dlgCamSetup_Load);
            ((System.ComponentModel.ISupportInitialize)(this.trkContrast)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.trkThreshold)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.trkMedian)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.trkMinSpotSize)).EndInit();
            this.tabControl1.ResumeLayout(false);
            this.tabPage1.ResumeLayout(false);
            this.tabPage1.PerformLayout();
            this.tabPage2.ResumeLayout(false);
            this.tabPage2.PerformLayout();
            this.grpLaserCalibration.ResumeLayout(false);
            this.grpLaserCalibration.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion
    }
}
