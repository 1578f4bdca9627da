// Stand-in for the video grabber TORLATIX.Tech.Multimedia.clsVCR (capture card / USB grabber
// driver used by 011 Form1 as "Grabber" and by the camera stand-in WinCanCOMM through IclsVCR).
// There is no capture hardware: the one device "Test Picture" delivers a generated test picture
// (clsTestPicture). Live video is drawn into the window handle given, StartRecord writes a
// Motion-JPEG AVI clip at the given path while recording, GrabPicture writes a JPEG of the
// current frame, and overlay text written with ovlWriteTextWithColor is drawn on every frame.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using TORLATIX.Tech;
using WinCan.VideoInterfaces;

namespace TORLATIX.Tech.Multimedia
{
    public class clsVCR : IclsVCR, IDisposable
    {
        /// <summary>The generated capture device.</summary>
        public const string TestPictureDevice = "Test Picture";
        public const int FrameWidth = 640;
        public const int FrameHeight = 480;
        public const int FramesPerSecond = 10;
        private const int LiveIntervalMs = 200;

        private readonly object m_lock = new object();
        private readonly List<clsOverlayText> m_overlay = new List<clsOverlayText>();
        private enmGrabberStates m_state = enmGrabberStates.NotInitialized;
        private string m_deviceName = "";
        private bool m_deviceRemoved;
        private clsVideoWindow m_window;
        private System.Windows.Forms.Timer m_liveTimer;

        private clsAviWriter m_writer;
        private System.Threading.Timer m_recordTimer;
        private readonly Stopwatch m_recordWatch = new Stopwatch();
        private long m_recordBytes;

        public event EventHandler StateChanged;

        public bool EnableNonWinCanDevices { get; set; }
        public bool EnableVideoIndexFile { get; set; }
        public bool LiveVideoDeinterlace { get; set; }
        public string RecordingFileExtension { get { return ".avi"; } }
        /// <summary>Path of the clip being (or last) recorded.</summary>
        public string RecordingFileName { get; private set; }

        public enmGrabberStates State { get { lock (m_lock) return m_state; } }
        public bool DeviceRemoved { get { return m_deviceRemoved; } }
        public IntPtr LiveVideoHandle { get { return m_window == null ? IntPtr.Zero : m_window.Handle; } }

        public ArrayList DeviceNames
        {
            get { return m_deviceRemoved ? new ArrayList() : new ArrayList { TestPictureDevice }; }
        }

        public string DeviceName
        {
            get { return m_deviceName; }
            set { m_deviceName = value ?? ""; }
        }

        /// <summary>Device of the last successful Init, kept across program runs.</summary>
        public string LastUsedDevice
        {
            get
            {
                try { return File.Exists(SettingsFile) ? File.ReadAllText(SettingsFile).Trim() : ""; }
                catch (Exception) { return ""; }
            }
        }

        private static string SettingsFile
        {
            get { return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "TORLATIX", "Multimedia", "LastUsedDevice.txt"); }
        }

        /// <summary>Duration recorded so far (pauses not counted).</summary>
        public TimeSpan RecordingTime { get { return m_recordWatch.Elapsed; } }

        /// <summary>Size of the clip written so far, in MB.</summary>
        public double RecordingFileSize { get { return Interlocked.Read(ref m_recordBytes) / (1024.0 * 1024.0); } }

        private void SetState(enmGrabberStates add, enmGrabberStates remove)
        {
            lock (m_lock) m_state = (m_state | add) & ~remove;
            EventHandler h = StateChanged;
            if (h != null) h(this, EventArgs.Empty);
        }

        private bool Has(enmGrabberStates flag) { return (State & flag) == flag; }

        /// <summary>Opens the selected device (the first one when none is selected); 0 = OK.</summary>
        public int Init(IntPtr hwnd)
        {
            if (m_deviceRemoved) return (int)clsTech.enmRetCodes.RC_ERROR;
            if (m_deviceName.Length == 0 && DeviceNames.Count > 0) m_deviceName = (string)DeviceNames[0];
            if (!DeviceNames.Contains(m_deviceName)) return (int)clsTech.enmRetCodes.RC_ERROR;
            m_window = new clsVideoWindow(hwnd);
            try
            {
                Directory.CreateDirectory(Path.GetDirectoryName(SettingsFile));
                File.WriteAllText(SettingsFile, m_deviceName);
            }
            catch (Exception) { }
            SetState(enmGrabberStates.Initialized, 0);
            return (int)clsTech.enmRetCodes.RC_OK;
        }

        public clsTech.enmRetCodes StartDevice()
        {
            if (!Has(enmGrabberStates.Initialized)) return clsTech.enmRetCodes.RC_NOT_INITIALIZED;
            if (m_deviceRemoved) return clsTech.enmRetCodes.RC_ERROR;
            SetState(enmGrabberStates.DeviceStarted, 0);
            return clsTech.enmRetCodes.RC_OK;
        }

        public clsTech.enmRetCodes StopDevice()
        {
            if (Has(enmGrabberStates.Recording)) StopRecord();
            StopLiveVideo();
            SetState(0, enmGrabberStates.DeviceStarted);
            return clsTech.enmRetCodes.RC_OK;
        }

        /// <summary>Draws the live picture into the window <paramref name="hwnd"/> until StopLiveVideo.</summary>
        public clsTech.enmRetCodes StartLiveVideo(IntPtr hwnd)
        {
            if (!Has(enmGrabberStates.Initialized)) return clsTech.enmRetCodes.RC_NOT_INITIALIZED;
            if (m_window != null && m_window.Handle != hwnd) m_window.Clear();
            m_window = new clsVideoWindow(hwnd);
            if (m_window.Exists)
            {
                if (m_liveTimer == null)
                {
                    m_liveTimer = new System.Windows.Forms.Timer { Interval = LiveIntervalMs };
                    m_liveTimer.Tick += (s, e) => Repaint();
                }
                m_liveTimer.Start();
            }
            SetState(enmGrabberStates.LiveVideo, 0);
            Repaint();
            return clsTech.enmRetCodes.RC_OK;
        }

        public clsTech.enmRetCodes StopLiveVideo()
        {
            if (m_liveTimer != null) m_liveTimer.Stop();
            if (m_window != null) m_window.Clear();
            SetState(0, enmGrabberStates.LiveVideo);
            return clsTech.enmRetCodes.RC_OK;
        }

        /// <summary>Draws the current frame into the live video window again (e.g. after a resize).</summary>
        public void Repaint()
        {
            if (m_window == null || !m_window.Exists || !Has(enmGrabberStates.LiveVideo)) return;
            Size size = m_window.Size;
            if (size.Width < 2 || size.Height < 2) return;
            m_window.Show(RenderFrame(size.Width, size.Height));
        }

        private Bitmap RenderFrame(int width, int height)
        {
            clsOverlayText[] overlay;
            lock (m_lock) overlay = m_overlay.ToArray();
            string status = "";
            if (Has(enmGrabberStates.Recording))
                status = (Has(enmGrabberStates.Paused) ? "PAUSE " : "REC ") + RecordingTime.ToString(@"hh\:mm\:ss");
            return clsTestPicture.Render(width, height, DateTime.Now, m_deviceName, status, overlay);
        }

        /// <summary>Starts writing a clip to <paramref name="path"/> (a Motion-JPEG AVI file).</summary>
        public clsTech.enmRetCodes StartRecord(string path)
        {
            if (!Has(enmGrabberStates.DeviceStarted)) return clsTech.enmRetCodes.RC_NOT_INITIALIZED;
            if (Has(enmGrabberStates.Recording)) return clsTech.enmRetCodes.RC_INVALID_STATE;
            if (string.IsNullOrEmpty(path)) return clsTech.enmRetCodes.RC_INVALID_PARAMETER;
            try
            {
                m_writer = new clsAviWriter(path, FrameWidth, FrameHeight, FramesPerSecond);
            }
            catch (Exception ex)
            {
                Trace.WriteLine("clsVCR.StartRecord " + path + ": " + ex.Message);
                return clsTech.enmRetCodes.RC_FILE_ERROR;
            }
            RecordingFileName = path;
            m_recordWatch.Reset();
            m_recordWatch.Start();
            Interlocked.Exchange(ref m_recordBytes, m_writer.Length);
            SetState(enmGrabberStates.Recording, enmGrabberStates.Paused);
            WriteDueFrames();
            m_recordTimer = new System.Threading.Timer(s => WriteDueFrames(), null, 1000 / FramesPerSecond, 1000 / FramesPerSecond);
            return clsTech.enmRetCodes.RC_OK;
        }

        /// <summary>Writes as many frames as the recorded time needs, so the clip lasts as long as the recording.</summary>
        private void WriteDueFrames()
        {
            lock (m_recordWatch)
            {
                if (m_writer == null) return;
                int due = (int)(m_recordWatch.Elapsed.TotalSeconds * FramesPerSecond) + 1;
                if (m_writer.FrameCount >= due) return;
                byte[] jpeg;
                using (Bitmap frame = RenderFrame(FrameWidth, FrameHeight))
                    jpeg = clsTestPicture.EncodeJpeg(frame, 75);
                try
                {
                    while (m_writer.FrameCount < due) m_writer.AddFrame(jpeg);
                    Interlocked.Exchange(ref m_recordBytes, m_writer.Length);
                }
                catch (Exception ex)
                {
                    Trace.WriteLine("clsVCR recording: " + ex.Message);
                }
            }
        }

        public clsTech.enmRetCodes PauseRecord()
        {
            if (!Has(enmGrabberStates.Recording)) return clsTech.enmRetCodes.RC_INVALID_STATE;
            lock (m_recordWatch) m_recordWatch.Stop();
            SetState(enmGrabberStates.Paused, 0);
            return clsTech.enmRetCodes.RC_OK;
        }

        public clsTech.enmRetCodes ResumeRecord()
        {
            if (!Has(enmGrabberStates.Recording | enmGrabberStates.Paused)) return clsTech.enmRetCodes.RC_INVALID_STATE;
            lock (m_recordWatch) m_recordWatch.Start();
            SetState(0, enmGrabberStates.Paused);
            return clsTech.enmRetCodes.RC_OK;
        }

        public clsTech.enmRetCodes StopRecord()
        {
            if (!Has(enmGrabberStates.Recording)) return clsTech.enmRetCodes.RC_INVALID_STATE;
            if (m_recordTimer != null)
            {
                using (var done = new ManualResetEvent(false))
                {
                    m_recordTimer.Dispose(done);
                    done.WaitOne(2000);
                }
                m_recordTimer = null;
            }
            lock (m_recordWatch)
            {
                m_recordWatch.Stop();
                try
                {
                    m_writer.Close();
                    Interlocked.Exchange(ref m_recordBytes, new FileInfo(clsPaths.Local(RecordingFileName)).Length);
                }
                catch (Exception ex)
                {
                    Trace.WriteLine("clsVCR.StopRecord: " + ex.Message);
                }
                m_writer = null;
            }
            SetState(0, enmGrabberStates.Recording | enmGrabberStates.Paused);
            return clsTech.enmRetCodes.RC_OK;
        }

        /// <summary>
        /// Writes the current frame as a JPEG file. ".jpg" is added when the path has no JPEG
        /// extension. Returns RC_OK when the file was written.
        /// </summary>
        public clsTech.enmRetCodes GrabPicture(string path, enmPictureTypes type, int quality = 90)
        {
            if (!Has(enmGrabberStates.DeviceStarted)) return clsTech.enmRetCodes.RC_NOT_INITIALIZED;
            if (string.IsNullOrEmpty(path)) return clsTech.enmRetCodes.RC_INVALID_PARAMETER;
            string ext = Path.GetExtension(path).ToLowerInvariant();
            if (ext != ".jpg" && ext != ".jpeg") path += ".jpg";
            try
            {
                using (Bitmap frame = RenderFrame(FrameWidth, FrameHeight))
                using (var fs = new FileStream(clsPaths.Local(path), FileMode.Create, FileAccess.Write))
                    clsTestPicture.SaveJpeg(frame, fs, quality);
                return clsTech.enmRetCodes.RC_OK;
            }
            catch (Exception ex)
            {
                Trace.WriteLine("clsVCR.GrabPicture " + path + ": " + ex.Message);
                return clsTech.enmRetCodes.RC_FILE_ERROR;
            }
        }

        /// <summary>Writes <paramref name="text"/> at column x, row y of the overlay (replacing the text there).</summary>
        public void ovlWriteTextWithColor(Color foreColor, Color backColor, int x, int y, string text)
        {
            lock (m_lock)
            {
                m_overlay.RemoveAll(t => t.X == x && t.Y == y);
                m_overlay.Add(new clsOverlayText { X = x, Y = y, Text = text ?? "", Fore = foreColor, Back = backColor });
            }
        }

        /// <summary>Clears the whole overlay.</summary>
        public void ovlCls()
        {
            lock (m_lock) m_overlay.Clear();
        }

        /// <summary>The overlay as shown: one string per row (0..19), texts of a row ordered by column.</summary>
        public string[] OverlayLines
        {
            get
            {
                var lines = new string[clsTestPicture.OverlayRows];
                lock (m_lock)
                    for (int row = 0; row < lines.Length; row++)
                        lines[row] = string.Join(" ", m_overlay.Where(t => t.Y == row).OrderBy(t => t.X).Select(t => t.Text));
                return lines;
            }
        }

        /// <summary>Shows the device settings: device, deinterlacing and whether the device is connected.</summary>
        public DialogResult DeviceConfigDlg()
        {
            using (var dlg = new dlgVCRConfig(this))
            {
                DialogResult r = dlg.ShowDialog();
                if (r == DialogResult.OK)
                {
                    m_deviceName = dlg.SelectedDevice;
                    LiveVideoDeinterlace = dlg.Deinterlace;
                    if (m_deviceRemoved != !dlg.Connected)
                    {
                        m_deviceRemoved = !dlg.Connected;
                        if (m_deviceRemoved) Close();
                    }
                }
                return r;
            }
        }

        public void Close()
        {
            StopDevice();
            if (m_liveTimer != null) { m_liveTimer.Dispose(); m_liveTimer = null; }
            SetState(0, enmGrabberStates.Initialized);
        }

        public void Dispose()
        {
            Close();
        }
    }
}
