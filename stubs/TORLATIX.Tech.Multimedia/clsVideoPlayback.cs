// Stand-in for the clip player TORLATIX.Tech.Multimedia.clsVideoPlayback (a video decoder
// component driven through function ids; 011 Form1 "elcard_player", 004 dlgLaserScanService).
// It plays the Motion-JPEG AVI clips that the clsVCR stand-in records: the clip is loaded,
// played and paused, the position is read and set in seconds, the current frame is drawn into
// the window given at init, returned as a Bitmap or saved as a picture file.
using System;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Imaging;
using System.Globalization;
using System.IO;
using TORLATIX.Tech;

namespace TORLATIX.Tech.Multimedia
{
    public class clsVideoPlayback
    {
        /// <summary>Function ids as 011 names them; the same function has the same value as in the top-level enmVPFuncID.</summary>
        public enum enmVPFuncID
        {
            AVPF_PLAY = Multimedia.enmVPFuncID.idClPlay,
            AVPF_PAUSE = Multimedia.enmVPFuncID.idClPause,
            AVPV_CURTIME = Multimedia.enmVPFuncID.idPOSGetTimeInSeconds,
            enmVPFuncID_SaveBMPFromVideo = Multimedia.enmVPFuncID.idClSaveFrame
        }

        private const int PlayIntervalMs = 100;

        private bool m_initialized;
        private clsVideoWindow m_window;
        private clsAviReader m_clip;
        private readonly Stopwatch m_playWatch = new Stopwatch();
        private double m_startSeconds;
        private System.Windows.Forms.Timer m_timer;
        private int m_shownFrame = -1;

        /// <summary>Path of the loaded clip (null when none).</summary>
        public string ClipFileName { get; private set; }

        public bool IsPlaying { get { return m_playWatch.IsRunning; } }

        /// <summary>Position in seconds, moving on while the clip plays and stopping at its end.</summary>
        public double PositionSeconds
        {
            get
            {
                if (m_clip == null) return 0;
                double pos = m_startSeconds + m_playWatch.Elapsed.TotalSeconds;
                if (pos >= m_clip.Duration)
                {
                    pos = m_clip.Duration;
                    if (m_playWatch.IsRunning) { m_playWatch.Reset(); m_startSeconds = pos; }
                }
                return pos;
            }
        }

        private int CurrentFrameIndex
        {
            get
            {
                if (m_clip == null || m_clip.FrameCount == 0) return -1;
                return Math.Min((int)(PositionSeconds * m_clip.FramesPerSecond), m_clip.FrameCount - 1);
            }
        }

        public enmRetCodes ExecuteFunction(Multimedia.enmVPFuncID id, string param)
        {
            switch (id)
            {
                case Multimedia.enmVPFuncID.idClInit:
                    {
                        // "window handle;decoder path": only the handle matters here.
                        string hwnd = (param ?? "").Split(';')[0];
                        long h;
                        m_window = new clsVideoWindow(long.TryParse(hwnd, NumberStyles.Integer, CultureInfo.InvariantCulture, out h) ? new IntPtr(h) : IntPtr.Zero);
                        m_initialized = true;
                        return enmRetCodes.OK;
                    }
                case Multimedia.enmVPFuncID.idClTerm:
                    Stop();
                    m_clip = null;
                    ClipFileName = null;
                    if (m_window != null) m_window.Clear();
                    m_initialized = false;
                    return enmRetCodes.OK;
            }
            if (!m_initialized) return enmRetCodes.NotInitialized;
            switch (id)
            {
                case Multimedia.enmVPFuncID.idClLoadControls:
                    return enmRetCodes.OK;
                case Multimedia.enmVPFuncID.idClLoadClip:
                    try
                    {
                        Stop();
                        m_clip = new clsAviReader(param);
                        ClipFileName = param;
                        m_startSeconds = 0;
                        m_shownFrame = -1;
                        ShowFrame();
                        return enmRetCodes.OK;
                    }
                    catch (Exception ex)
                    {
                        Trace.WriteLine("clsVideoPlayback load " + param + ": " + ex.Message);
                        m_clip = null;
                        ClipFileName = null;
                        return enmRetCodes.Error;
                    }
            }
            if (m_clip == null) return enmRetCodes.NoClip;
            switch (id)
            {
                case Multimedia.enmVPFuncID.idClPlay:
                    Play();
                    return enmRetCodes.OK;
                case Multimedia.enmVPFuncID.idClPlayPauseOnOff:
                    if (IsPlaying) Stop(); else Play();
                    return enmRetCodes.OK;
                case Multimedia.enmVPFuncID.idClPause:
                    Stop();
                    return enmRetCodes.OK;
                case Multimedia.enmVPFuncID.idClSetPosToStart:
                    SetPosition(0);
                    return enmRetCodes.OK;
                case Multimedia.enmVPFuncID.idClSaveFrame:
                    return SaveFrame(param);
            }
            return enmRetCodes.InvalidParameter;
        }

        public clsTech.enmRetCodes ExecuteFunction(enmVPFuncID id, string param)
        {
            switch (ExecuteFunction((Multimedia.enmVPFuncID)id, param))
            {
                case enmRetCodes.OK: return clsTech.enmRetCodes.RC_OK;
                case enmRetCodes.NotInitialized: return clsTech.enmRetCodes.RC_NOT_INITIALIZED;
                case enmRetCodes.NoClip: return clsTech.enmRetCodes.RC_INVALID_STATE;
                case enmRetCodes.InvalidParameter: return clsTech.enmRetCodes.RC_INVALID_PARAMETER;
                default: return clsTech.enmRetCodes.RC_ERROR;
            }
        }

        /// <summary>idPOSGetTimeInSeconds: position (double); idCLiGetFrame: the current frame (Bitmap, null without clip).</summary>
        public object GetValue(Multimedia.enmVPFuncID id)
        {
            switch (id)
            {
                case Multimedia.enmVPFuncID.idPOSGetTimeInSeconds:
                    return PositionSeconds;
                case Multimedia.enmVPFuncID.idCLiGetFrame:
                    return DecodeFrame(CurrentFrameIndex);
            }
            return null;
        }

        public object GetValue(enmVPFuncID id)
        {
            return GetValue((Multimedia.enmVPFuncID)id);
        }

        /// <summary>idPOSSetTimeInSeconds: moves to the position (clamped to the clip).</summary>
        public enmRetCodes SetValue(Multimedia.enmVPFuncID id, object value)
        {
            if (id != Multimedia.enmVPFuncID.idPOSSetTimeInSeconds) return enmRetCodes.InvalidParameter;
            if (m_clip == null) return enmRetCodes.NoClip;
            SetPosition(Convert.ToDouble(value, CultureInfo.InvariantCulture));
            return enmRetCodes.OK;
        }

        public clsTech.enmRetCodes SetValue(enmVPFuncID id, object value)
        {
            return SetValue((Multimedia.enmVPFuncID)id, value) == enmRetCodes.OK ? clsTech.enmRetCodes.RC_OK : clsTech.enmRetCodes.RC_ERROR;
        }

        private void SetPosition(double seconds)
        {
            bool playing = IsPlaying;
            m_playWatch.Reset();
            m_startSeconds = Math.Max(0, Math.Min(seconds, m_clip.Duration));
            if (playing) m_playWatch.Start();
            ShowFrame();
        }

        private void Play()
        {
            if (PositionSeconds >= m_clip.Duration) m_startSeconds = 0;
            m_playWatch.Start();
            if (m_window == null || !m_window.Exists) return;
            if (m_timer == null)
            {
                m_timer = new System.Windows.Forms.Timer { Interval = PlayIntervalMs };
                m_timer.Tick += (s, e) => { ShowFrame(); if (!IsPlaying) m_timer.Stop(); };
            }
            m_timer.Start();
        }

        private void Stop()
        {
            if (m_clip != null) m_startSeconds = PositionSeconds;
            m_playWatch.Reset();
            if (m_timer != null) m_timer.Stop();
            ShowFrame();
        }

        private void ShowFrame()
        {
            int index = CurrentFrameIndex;
            if (m_window == null || !m_window.Exists || index < 0 || index == m_shownFrame) return;
            Bitmap frame = DecodeFrame(index);
            if (frame == null) return;
            m_shownFrame = index;
            m_window.Show(frame);
        }

        private Bitmap DecodeFrame(int index)
        {
            if (index < 0) return null;
            try
            {
                using (var ms = new MemoryStream(m_clip.ReadFrame(index)))
                using (Image img = Image.FromStream(ms))
                    return new Bitmap(img);
            }
            catch (Exception ex)
            {
                Trace.WriteLine("clsVideoPlayback frame " + index + ": " + ex.Message);
                return null;
            }
        }

        /// <summary>Saves the current frame; a .bmp path gets a bitmap, any other path a JPEG.</summary>
        private enmRetCodes SaveFrame(string path)
        {
            if (string.IsNullOrEmpty(path)) return enmRetCodes.InvalidParameter;
            try
            {
                using (Bitmap frame = DecodeFrame(CurrentFrameIndex))
                {
                    if (frame == null) return enmRetCodes.Error;
                    using (var fs = new FileStream(clsPaths.Local(path), FileMode.Create, FileAccess.Write))
                    {
                        if (Path.GetExtension(path).Equals(".bmp", StringComparison.OrdinalIgnoreCase))
                            frame.Save(fs, ImageFormat.Bmp);
                        else
                            clsTestPicture.SaveJpeg(frame, fs, 90);
                    }
                }
                return enmRetCodes.OK;
            }
            catch (Exception ex)
            {
                Trace.WriteLine("clsVideoPlayback save " + path + ": " + ex.Message);
                return enmRetCodes.Error;
            }
        }
    }
}
