// Stand-in for TORLATIX.WinCanCOMM_V4.WinCanCOMM, the communication library for the inspection
// hardware (camera head, crawler with joystick unit, OSD text generator, laser, inclination
// "bend" sensor) used by 011 Form1/clsDE and 004 LaserScan. No hardware is attached: the devices
// are simulated state. Functions change that state (camera position, light, laser, camera mode,
// OSD text...), values are read back as the functions or SetValue left them (a value nobody set
// is reported as not available), OSD text is kept (OSDLines) and shown on the attached grabber's
// video overlay, and SomethingHappened is raised when the grabber starts or stops recording and
// when an OSD graphic object is clicked in the live video. The dialogs show and edit this state.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using TORLATIX.Tech.Multimedia;
using WinCan.VideoInterfaces;

namespace TORLATIX.WinCanCOMM_V4
{
    public class WinCanCOMM : IDisposable
    {
        /// <summary>Functions; the joystick and graphic-object ids are the numbers 011's mdlConstants gives them.</summary>
        public enum Functions
        {
            VTG = 1,
            rsResetFunction = 2,
            eSETRECORDINFO = 3,
            eSETRECORDINFOXY = 4,
            eCLEARRECORDDISPLAY = 5,
            ShowTestDataAcquisitionDlg = 6,
            MÜLLABSCHEIBEN = 7,
            LASER_ON_OFF = 8,
            CAM_RIGHT = 9,
            CAM_UP = 10,
            LED_HELL = 11,
            SetOSDTimer = 12,
            F_OSDShowObjContent = 13,
            wvhFuncLaserScan = 14,
            JoystickAutoFocus = 4001,
            JoystickLight = 4002,
            JoystickPowerOnOff = 4003,
            JoystickTracking = 4004,
            JoystickLaserPointerLight = 4005,
            JoystickCameraModeEx = 4006,
            GraObjSetPosition = 3001,
            GraObjAddStep = 3002,
            GraObjMask = 3003,
            ObjectsControlPanel = 3004
        }

        /// <summary>Values; the joystick ids are the numbers 011's mdlConstants gives them.</summary>
        public enum Values
        {
            ePATHLEN_0 = 1,
            JoystickCameraMode = 4101,
            JoystickUprightPicture = 4102,
            JoystickLaserStatus = 4103,
            JoystickTransmitterStatus = 4104,
            JoystickBatteryStatus = 4105,
            JoystickDistance = 4106,
            JoystickPanPosition = 4107,
            JoystickRotatePosition = 4108,
            JoystickPressure = 4109,
            JoystickBatteryVoltage_1 = 4110,
            JoystickBatteryVoltage_2 = 4111,
            JoystickCameraLight = 4112,
            JoystickJointCounter = 4113
        }

        public enum ReturnCodes
        {
            eOK = 0,
            Success = 0,
            eNotSupported = 1,
            eNotInitialized = 2,
            eInvalidParameter = 3
        }

        public enum EventTypes
        {
            MovieStarting = 1,
            MovieStopping = 2,
            RecordingStarting = 3,
            MouseClick = 4
        }

        public enum Devices
        {
            NO_DEVICE = 0,
            OSD_DEVICE = 1,
            CAMERA_DEVICE = 2,
            CRAWLER_DEVICE = 3,
            LASER_DEVICE = 4,
            BEND_DEVICE = 5
        }

        /// <summary>Graphic objects of the OSD; the angle objects (501, 504-506) step in degrees.</summary>
        public enum OSDObjects
        {
            NullObject = 0,
            osdText = 500,
            osdArrow = 501,
            osdDistance = 502,
            osdMarker = 503,
            osdClockStart = 504,
            osdClockEnd = 505,
            osdRotation = 506
        }

        public delegate void SomethingHappenedEventHandler(EventTypes evt, int value);
        public event SomethingHappenedEventHandler SomethingHappened;

        /// <summary>One OSD graphic object: position relative to the video (0..1) and its value.</summary>
        public sealed class OSDObjectState
        {
            public OSDObjects ID;
            public PointF Position;
            public float Value;
        }

        private bool m_initialized;
        private IclsVCR m_vcr;
        private bool m_wasRecording;
        private Control m_mouseControl;
        private readonly HashSet<Devices> m_enabledDevices = new HashSet<Devices>();
        private readonly Dictionary<int, double> m_values = new Dictionary<int, double>();
        private readonly Dictionary<int, object[]> m_functionCalls = new Dictionary<int, object[]>();
        private readonly SortedDictionary<int, SortedDictionary<int, string>> m_osd = new SortedDictionary<int, SortedDictionary<int, string>>();
        private readonly List<OSDObjectState> m_objects = new List<OSDObjectState>();
        private readonly List<Point> m_drawnObjects = new List<Point>();

        public bool EnableAllDevices { get; set; }

        public bool IsInitialized { get { return m_initialized; } }

        /// <summary>Pipe diameter in mm as set in the IBAK diameter/defects dialogs.</summary>
        public double PipeDiameter { get; set; }

        /// <summary>The grabber whose video the OSD text is shown on and whose recording raises events.</summary>
        public IclsVCR vcr
        {
            get { return m_vcr; }
            set
            {
                if (m_vcr != null) m_vcr.StateChanged -= Vcr_StateChanged;
                m_vcr = value;
                m_wasRecording = false;
                if (m_vcr != null)
                {
                    m_vcr.StateChanged += Vcr_StateChanged;
                    m_wasRecording = (m_vcr.State & enmGrabberStates.Recording) != 0;
                    HookLiveWindow();
                }
            }
        }

        /// <summary>Devices that answer (all of them when EnableAllDevices is set).</summary>
        public IEnumerable<Devices> EnabledDevices
        {
            get
            {
                if (EnableAllDevices) return ((Devices[])Enum.GetValues(typeof(Devices))).Where(d => d != Devices.NO_DEVICE);
                return m_enabledDevices.ToArray();
            }
        }

        public void SetDeviceEnabled(Devices device, bool enabled)
        {
            if (enabled) m_enabledDevices.Add(device); else m_enabledDevices.Remove(device);
        }

        /// <summary>Opens the connection to the devices; the crawler's distance counter starts at 0.</summary>
        public ReturnCodes Init()
        {
            m_initialized = true;
            if (!m_values.ContainsKey((int)Values.ePATHLEN_0)) m_values[(int)Values.ePATHLEN_0] = 0;
            HookLiveWindow();
            return ReturnCodes.eOK;
        }

        public void Shutdown()
        {
            m_initialized = false;
            vcr = null;
            HookMouse(null);
        }

        public void Dispose()
        {
            Shutdown();
        }

        #region Devices and functions

        /// <summary>The device that carries out function <paramref name="function"/>.</summary>
        public static Devices DeviceOfFunction(int function)
        {
            switch ((Functions)function)
            {
                case Functions.VTG:
                case Functions.eSETRECORDINFO:
                case Functions.eSETRECORDINFOXY:
                case Functions.eCLEARRECORDDISPLAY:
                case Functions.SetOSDTimer:
                case Functions.F_OSDShowObjContent:
                case Functions.GraObjMask:
                case Functions.GraObjSetPosition:
                case Functions.GraObjAddStep:
                case Functions.ObjectsControlPanel:
                    return Devices.OSD_DEVICE;
                case Functions.CAM_RIGHT:
                case Functions.CAM_UP:
                case Functions.LED_HELL:
                case Functions.MÜLLABSCHEIBEN:
                case Functions.JoystickAutoFocus:
                case Functions.JoystickLight:
                case Functions.JoystickCameraModeEx:
                    return Devices.CAMERA_DEVICE;
                case Functions.LASER_ON_OFF:
                case Functions.wvhFuncLaserScan:
                case Functions.JoystickLaserPointerLight:
                    return Devices.LASER_DEVICE;
                case Functions.rsResetFunction:
                    return Devices.BEND_DEVICE;
                default:
                    return Devices.CRAWLER_DEVICE;
            }
        }

        /// <summary>The device that measures value <paramref name="value"/>.</summary>
        public static Devices DeviceOfValue(int value)
        {
            switch ((Values)value)
            {
                case Values.JoystickCameraMode:
                case Values.JoystickUprightPicture:
                case Values.JoystickPanPosition:
                case Values.JoystickRotatePosition:
                case Values.JoystickCameraLight:
                    return Devices.CAMERA_DEVICE;
                case Values.JoystickLaserStatus:
                    return Devices.LASER_DEVICE;
                default:
                    return Devices.CRAWLER_DEVICE;
            }
        }

        private bool Answers(Devices device)
        {
            return m_initialized && EnabledDevices.Contains(device);
        }

        /// <summary>The device serving the function, NO_DEVICE when that device is not connected.</summary>
        public Devices GetDeviceID(Functions function)
        {
            Devices d = DeviceOfFunction((int)function);
            return Answers(d) ? d : Devices.NO_DEVICE;
        }

        public ReturnCodes CheckFunction(int function)
        {
            if (!m_initialized) return ReturnCodes.eNotInitialized;
            return Answers(DeviceOfFunction(function)) ? ReturnCodes.eOK : ReturnCodes.eNotSupported;
        }

        public ReturnCodes CheckFunction(Functions function)
        {
            return CheckFunction((int)function);
        }

        public WinCan.VideoInterfaces.ReturnCodes CheckFunction(WinCan.VideoInterfaces.Functions function)
        {
            return (WinCan.VideoInterfaces.ReturnCodes)CheckFunction((int)function);
        }

        public bool QueryFeature(int feature, object param)
        {
            return CheckFunction(feature) == ReturnCodes.eOK;
        }

        /// <summary>Parameters of the last call of a function (null when it was never called).</summary>
        public object[] GetLastCall(Functions function)
        {
            object[] p;
            return m_functionCalls.TryGetValue((int)function, out p) ? p : null;
        }

        public ReturnCodes ExecuteFunction(Functions function, object param1, object param2, object param3, object param4 = null)
        {
            return ExecuteFunction((int)function, param1, param2, param3, param4);
        }

        public WinCan.VideoInterfaces.ReturnCodes ExecuteFunction(WinCan.VideoInterfaces.Functions function, int param1, int param2, int param3)
        {
            return (WinCan.VideoInterfaces.ReturnCodes)ExecuteFunction((int)function, param1, param2, param3, null);
        }

        /// <summary>Carries out a function by its number (the joystick and graphic-object ids).</summary>
        public ReturnCodes ExecuteFunction(int function, object param1 = null, object param2 = null, object param3 = null, object param4 = null)
        {
            ReturnCodes check = CheckFunction(function);
            if (check != ReturnCodes.eOK) return check;
            m_functionCalls[function] = new[] { param1, param2, param3, param4 };
            switch ((Functions)function)
            {
                case Functions.eSETRECORDINFO:
                case Functions.eSETRECORDINFOXY:
                    WriteOSD(ToInt(param1), ToInt(param2), param4 == null ? "" : Convert.ToString(param4, CultureInfo.CurrentCulture));
                    break;
                case Functions.eCLEARRECORDDISPLAY:
                    ClearOSD();
                    break;
                case Functions.ShowTestDataAcquisitionDlg:
                    ValuesDlg(null, "Test data acquisition");
                    break;
                case Functions.LASER_ON_OFF:
                    m_values[(int)Values.JoystickLaserStatus] = ToInt(param1);
                    break;
                case Functions.CAM_RIGHT:
                    AddToValue(Values.JoystickRotatePosition, ToDouble(param1));
                    break;
                case Functions.CAM_UP:
                    AddToValue(Values.JoystickPanPosition, ToDouble(param1));
                    break;
                case Functions.LED_HELL:
                    m_values[(int)Values.JoystickCameraLight] = Math.Max(0, GetStored(Values.JoystickCameraLight) + ToDouble(param1));
                    break;
                case Functions.JoystickLight:
                    m_values[(int)Values.JoystickCameraLight] = Math.Max(0, ToDouble(param1));
                    break;
                case Functions.JoystickCameraModeEx:
                    m_values[(int)Values.JoystickCameraMode] = ToInt(param1);
                    break;
                case Functions.GraObjMask:
                    DrawObjects();
                    break;
                case Functions.GraObjSetPosition:
                case Functions.GraObjAddStep:
                    return ReturnCodes.eInvalidParameter;
            }
            return ReturnCodes.eOK;
        }

        private static int ToInt(object o)
        {
            return o == null || o is DBNull ? 0 : Convert.ToInt32(o, CultureInfo.InvariantCulture);
        }

        private static double ToDouble(object o)
        {
            return o == null || o is DBNull ? 0 : Convert.ToDouble(o, CultureInfo.InvariantCulture);
        }

        private double GetStored(Values value)
        {
            double v;
            return m_values.TryGetValue((int)value, out v) ? v : 0;
        }

        private void AddToValue(Values value, double step)
        {
            m_values[(int)value] = GetStored(value) + step;
        }

        #endregion

        #region Values

        /// <summary>
        /// Reads a value. <paramref name="valid"/> is False (and the result 0) when the measuring
        /// device is not connected or the value was never set.
        /// </summary>
        public double GetValue(int value, out bool valid)
        {
            value = Canonical(value);
            double v;
            valid = Answers(DeviceOfValue(value)) && m_values.TryGetValue(value, out v);
            return valid ? m_values[value] : 0;
        }

        public double GetValue(Values value, out bool valid)
        {
            return GetValue((int)value, out valid);
        }

        public double GetValue(WinCan.VideoInterfaces.Values value, out bool valid)
        {
            return GetValue((int)value, out valid);
        }

        public ReturnCodes SetValue(int value, double newValue)
        {
            value = Canonical(value);
            if (!m_initialized) return ReturnCodes.eNotInitialized;
            if (!Answers(DeviceOfValue(value))) return ReturnCodes.eNotSupported;
            m_values[value] = newValue;
            return ReturnCodes.eOK;
        }

        public ReturnCodes SetValue(Values value, double newValue)
        {
            return SetValue((int)value, newValue);
        }

        /// <summary>Takes a value out again, so it reads as not available.</summary>
        public void ClearValue(int value)
        {
            m_values.Remove(Canonical(value));
        }

        /// <summary>The joystick's distance is the crawler's distance counter.</summary>
        private static int Canonical(int value)
        {
            return value == (int)Values.JoystickDistance ? (int)Values.ePATHLEN_0 : value;
        }

        #endregion

        #region OSD text

        private void WriteOSD(int x, int y, string text)
        {
            SortedDictionary<int, string> row;
            if (!m_osd.TryGetValue(y, out row)) m_osd[y] = row = new SortedDictionary<int, string>();
            row[x] = text;
            if (m_vcr != null) m_vcr.ovlWriteTextWithColor(Color.White, Color.Black, x, y, text);
        }

        private void ClearOSD()
        {
            m_osd.Clear();
            if (m_vcr != null) m_vcr.ovlCls();
        }

        /// <summary>Text shown in OSD row <paramref name="row"/> (texts of the row ordered by column).</summary>
        public string GetOSDText(int row)
        {
            SortedDictionary<int, string> r;
            return m_osd.TryGetValue(row, out r) ? string.Join(" ", r.Values) : "";
        }

        /// <summary>The OSD as shown: rows 0 up to the last row written.</summary>
        public string[] OSDLines
        {
            get
            {
                int rows = m_osd.Count == 0 ? 0 : m_osd.Keys.Max() + 1;
                return Enumerable.Range(0, rows).Select(GetOSDText).ToArray();
            }
        }

        /// <summary>Writes OSD row <paramref name="row"/> as one text from column 0 (dialogs).</summary>
        public void SetOSDLine(int row, string text)
        {
            m_osd.Remove(row);
            if (!string.IsNullOrEmpty(text)) WriteOSD(0, row, text);
            else if (m_vcr != null) m_vcr.ovlWriteTextWithColor(Color.White, Color.Black, 0, row, "");
        }

        #endregion

        #region Graphic objects

        public List<OSDObjectState> GraphicObjects { get { return m_objects; } }

        private OSDObjectState FindObject(OSDObjects id)
        {
            return m_objects.FirstOrDefault(o => o.ID == id);
        }

        /// <summary>
        /// GraObjSetPosition(object, client size, position in the client) moves the object;
        /// GraObjAddStep(object, step) adds to its value (angle objects wrap at 360).
        /// </summary>
        public ReturnCodes GraObjExecuteFunction(int function, OSDObjects obj, object param1, object param2 = null)
        {
            ReturnCodes check = CheckFunction(function);
            if (check != ReturnCodes.eOK) return check;
            OSDObjectState o = FindObject(obj);
            if (o == null) return ReturnCodes.eInvalidParameter;
            switch ((Functions)function)
            {
                case Functions.GraObjSetPosition:
                    {
                        Size client = (Size)param1;
                        Point p = (Point)param2;
                        if (client.Width <= 0 || client.Height <= 0) return ReturnCodes.eInvalidParameter;
                        o.Position = new PointF(Math.Max(0, Math.Min(1, p.X / (float)client.Width)), Math.Max(0, Math.Min(1, p.Y / (float)client.Height)));
                        break;
                    }
                case Functions.GraObjAddStep:
                    o.Value += Convert.ToSingle(param1, CultureInfo.InvariantCulture);
                    if (IsAngle(o.ID)) o.Value = ((o.Value % 360) + 360) % 360;
                    break;
                default:
                    return ReturnCodes.eInvalidParameter;
            }
            DrawObjects();
            return ReturnCodes.eOK;
        }

        private static bool IsAngle(OSDObjects id)
        {
            return id == OSDObjects.osdArrow || id == OSDObjects.osdClockStart || id == OSDObjects.osdClockEnd || id == OSDObjects.osdRotation;
        }

        /// <summary>Shows the objects on the video overlay at the grid cell of their position.</summary>
        private void DrawObjects()
        {
            if (m_vcr == null) return;
            foreach (Point cell in m_drawnObjects) m_vcr.ovlWriteTextWithColor(Color.Yellow, Color.Transparent, cell.X, cell.Y, "");
            m_drawnObjects.Clear();
            foreach (OSDObjectState o in m_objects)
            {
                var cell = new Point((int)(o.Position.X * 50), (int)(o.Position.Y * 19));
                string text = o.ID.ToString().Substring(3) + " " + o.Value.ToString("0.#", CultureInfo.CurrentCulture) + (IsAngle(o.ID) ? "°" : "");
                m_vcr.ovlWriteTextWithColor(Color.Yellow, Color.Transparent, cell.X, cell.Y, text);
                m_drawnObjects.Add(cell);
            }
        }

        private void HookLiveWindow()
        {
            Control c = null;
            if (m_vcr != null && m_vcr.LiveVideoHandle != IntPtr.Zero)
            {
                try { c = Control.FromHandle(m_vcr.LiveVideoHandle); } catch (Exception) { c = null; }
            }
            HookMouse(c);
        }

        private void HookMouse(Control c)
        {
            if (c == m_mouseControl) return;
            if (m_mouseControl != null) m_mouseControl.MouseDown -= LiveVideo_MouseDown;
            m_mouseControl = c;
            if (c != null) c.MouseDown += LiveVideo_MouseDown;
        }

        /// <summary>A click in the live video reports the object under the mouse (0 when none).</summary>
        private void LiveVideo_MouseDown(object sender, MouseEventArgs e)
        {
            var c = (Control)sender;
            if (!m_initialized || c.ClientSize.Width <= 0 || c.ClientSize.Height <= 0) return;
            var p = new PointF(e.X / (float)c.ClientSize.Width, e.Y / (float)c.ClientSize.Height);
            OSDObjectState hit = m_objects
                .Where(o => Math.Abs(o.Position.X - p.X) < 0.08 && Math.Abs(o.Position.Y - p.Y) < 0.06)
                .OrderBy(o => Math.Abs(o.Position.X - p.X) + Math.Abs(o.Position.Y - p.Y)).FirstOrDefault();
            Raise(EventTypes.MouseClick, hit == null ? 0 : (int)hit.ID);
        }

        #endregion

        private void Vcr_StateChanged(object sender, EventArgs e)
        {
            HookLiveWindow();
            bool recording = (m_vcr.State & enmGrabberStates.Recording) != 0;
            if (recording == m_wasRecording) return;
            m_wasRecording = recording;
            if (recording)
            {
                Raise(EventTypes.RecordingStarting, 0);
                Raise(EventTypes.MovieStarting, 0);
            }
            else
                Raise(EventTypes.MovieStopping, 0);
        }

        private void Raise(EventTypes evt, int value)
        {
            SomethingHappenedEventHandler h = SomethingHappened;
            if (h != null) h(evt, value);
        }

        #region Dialogs

        public DialogResult DeviceSelectionDlg(IWin32Window owner)
        {
            return DevicesDlg(owner, "Device selection");
        }

        public DialogResult DeviceConfigDlg(IWin32Window owner)
        {
            return DevicesDlg(owner, "Device configuration");
        }

        public DialogResult DeviceConfigDlgEx(IWin32Window owner)
        {
            return DevicesDlg(owner, "Device configuration (extended)");
        }

        public DialogResult SettingsDlg(IWin32Window owner)
        {
            return ValuesDlg(owner, "Settings");
        }

        public DialogResult SwitchObjectsDlg(IWin32Window owner)
        {
            return ObjectsDlg(owner, "Switch OSD objects");
        }

        public DialogResult ObjectsControlPanelDlg(IWin32Window owner)
        {
            return ObjectsDlg(owner, "OSD objects control panel");
        }

        public DialogResult IbakDiameterDlg(IWin32Window owner)
        {
            return DiameterDlg(owner, "Pipe diameter", PipeDiameter);
        }

        public DialogResult IbakDefectsDlg(IWin32Window owner, double diameter)
        {
            return DiameterDlg(owner, "Defects", diameter);
        }

        private DialogResult DevicesDlg(IWin32Window owner, string title)
        {
            using (var dlg = new dlgWinCanCOMM(title))
            {
                var list = new CheckedListBox { Dock = DockStyle.Fill, CheckOnClick = true };
                foreach (Devices d in Enum.GetValues(typeof(Devices)))
                    if (d != Devices.NO_DEVICE) list.Items.Add(d, EnabledDevices.Contains(d));
                var all = new CheckBox { Text = "Enable all devices", Checked = EnableAllDevices, Dock = DockStyle.Top };
                dlg.Body.Controls.Add(list);
                dlg.Body.Controls.Add(all);
                DialogResult r = dlg.ShowDialog(owner);
                if (r == DialogResult.OK)
                {
                    EnableAllDevices = all.Checked;
                    for (int i = 0; i < list.Items.Count; i++) SetDeviceEnabled((Devices)list.Items[i], list.GetItemChecked(i));
                }
                return r;
            }
        }

        private DialogResult ValuesDlg(IWin32Window owner, string title)
        {
            using (var dlg = new dlgWinCanCOMM(title))
            {
                var grid = new TableLayoutPanel { Dock = DockStyle.Fill, ColumnCount = 2, AutoScroll = true };
                var boxes = new Dictionary<int, TextBox>();
                foreach (string name in Enum.GetNames(typeof(Values)))
                {
                    int id = Canonical((int)Enum.Parse(typeof(Values), name));
                    if (boxes.ContainsKey(id)) continue;
                    bool valid;
                    double v = GetValue(id, out valid);
                    var box = new TextBox { Width = 120, Text = valid ? v.ToString(CultureInfo.CurrentCulture) : "" };
                    boxes[id] = box;
                    grid.Controls.Add(new Label { Text = name, AutoSize = true });
                    grid.Controls.Add(box);
                }
                dlg.Body.Controls.Add(grid);
                DialogResult r = dlg.ShowDialog(owner);
                if (r == DialogResult.OK)
                    foreach (var b in boxes)
                    {
                        double v;
                        if (b.Value.Text.Trim().Length == 0) ClearValue(b.Key);
                        else if (double.TryParse(b.Value.Text, NumberStyles.Float, CultureInfo.CurrentCulture, out v)) SetValue(b.Key, v);
                    }
                return r;
            }
        }

        private DialogResult ObjectsDlg(IWin32Window owner, string title)
        {
            using (var dlg = new dlgWinCanCOMM(title))
            {
                var list = new CheckedListBox { Dock = DockStyle.Fill, CheckOnClick = true };
                foreach (OSDObjects o in Enum.GetValues(typeof(OSDObjects)))
                    if (o != OSDObjects.NullObject) list.Items.Add(o, FindObject(o) != null);
                dlg.Body.Controls.Add(list);
                DialogResult r = dlg.ShowDialog(owner);
                if (r == DialogResult.OK)
                {
                    for (int i = 0; i < list.Items.Count; i++)
                    {
                        var id = (OSDObjects)list.Items[i];
                        OSDObjectState o = FindObject(id);
                        if (list.GetItemChecked(i) && o == null)
                            m_objects.Add(new OSDObjectState { ID = id, Position = new PointF(0.1f + 0.1f * (m_objects.Count % 8), 0.5f) });
                        else if (!list.GetItemChecked(i) && o != null)
                            m_objects.Remove(o);
                    }
                    DrawObjects();
                }
                return r;
            }
        }

        private DialogResult DiameterDlg(IWin32Window owner, string title, double diameter)
        {
            using (var dlg = new dlgWinCanCOMM(title))
            {
                var box = new NumericUpDown { Maximum = 10000, DecimalPlaces = 0, Value = (decimal)Math.Max(0, Math.Min(10000, diameter)), Dock = DockStyle.Top };
                dlg.Body.Controls.Add(box);
                dlg.Body.Controls.Add(new Label { Text = "Diameter [mm]", Dock = DockStyle.Top });
                DialogResult r = dlg.ShowDialog(owner);
                if (r == DialogResult.OK) PipeDiameter = (double)box.Value;
                return r;
            }
        }

        #endregion
    }

    /// <summary>Frame of the stand-in's dialogs: a body panel and OK/Cancel.</summary>
    internal sealed class dlgWinCanCOMM : Form
    {
        public readonly Panel Body = new Panel { Dock = DockStyle.Fill, Padding = new Padding(8) };

        public dlgWinCanCOMM(string title)
        {
            Text = title;
            StartPosition = FormStartPosition.CenterParent;
            MinimizeBox = MaximizeBox = false;
            ShowInTaskbar = false;
            ClientSize = new Size(320, 360);
            var ok = new Button { Text = "OK", DialogResult = DialogResult.OK };
            var cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel };
            var buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, Height = 36, FlowDirection = FlowDirection.RightToLeft };
            buttons.Controls.AddRange(new Control[] { cancel, ok });
            Controls.Add(Body);
            Controls.Add(buttons);
            AcceptButton = ok;
            CancelButton = cancel;
        }
    }
}
