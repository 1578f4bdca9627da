/*
 * Shows laser-scan video frames with grab, search, draw and scan timings, and, when FrameFromClip
 * is set, plays a clip through a clsVideoPlayback object driven by function IDs via
 * ExecuteFunction, GetValue and SetValue. The window position is read from the "LaserScan"
 * configuration on load and written back on close if it changed. Callers must set PathToElecard
 * and FrameFromClip before the form loads, because the Load handler reads them. Once a clip is
 * loaded, the timer polls the playback position and shows it in two labels.
 */
using System;
using System.Windows.Forms;

using TORLATIX.Core;
using TORLATIX.Tech.Multimedia;

using System.Drawing;
using WinCan.VideoInterfaces;





namespace TORLATIX.LaserScan
{
    public partial class dlgLaserScanService : Form
    {
        /// <summary>
        /// Saved window position; -1 means none was stored. Compared on close so an unmoved window
        /// is not written again.
        /// </summary>
        private int m_x = 0;
        private int m_y = 0;
        /// <summary>
        /// Created only in Load when FrameFromClip is true, and stays null otherwise; the clip
        /// group is then hidden, so its handlers cannot be clicked.
        /// </summary>
        private clsVideoPlayback m_clip;

        /// <summary>
        /// Passed to the playback init call in Load, so it must be set before the form is shown.
        /// </summary>
        public string PathToElecard;
        public bool FrameFromClip;

        public dlgLaserScanService()
        {
            InitializeComponent();
            this.Icon = System.Drawing.Icon.ExtractAssociatedIcon(Application.ExecutablePath);
        }

        private void dlgLaserScanService_Load(object sender, EventArgs e)
        {
            clsConfiguration widgetConfig = new clsConfiguration("LaserScan");
            m_x = widgetConfig.GetInt("General", "dlgLaserScanServiceX", -1);
            m_y = widgetConfig.GetInt("General", "dlgLaserScanServiceY", -1);

            // The position is restored only when both coordinates were stored.
            if (m_x != -1 && m_y != -1)
                clsMaWin.MoveFormToPosition(this, clsMaW.enmPositions.eAbsolut, clsMaW.enmPositions.eAbsolut, new Rectangle(m_x, m_y, 0, 0), 0, 0);

            if (FrameFromClip)
            {
                m_clip = new clsVideoPlayback();
                // The init argument is the window handle of picFrameColor and the path, joined by
                // a semicolon, so playback draws into that picture box.
                m_clip.ExecuteFunction(enmVPFuncID.idClInit, this.picFrameColor.Handle.ToString() + ";" + PathToElecard);
                m_clip.ExecuteFunction(enmVPFuncID.idClLoadControls, "");
            }
            else
                grpClip.Visible = false;
        }

        private void dlgLaserScanService_FormClosing(object sender, FormClosingEventArgs e)
        {
            clsConfiguration widgetConfig = new clsConfiguration("LaserScan");
            // Compared with the values read at load, or -1 if none were stored, so the position is
            // saved only after a move or on first use.
            if (m_x != this.Left || m_y != this.Top)
            {
                widgetConfig.Set("General", "dlgLaserScanServiceX", this.Left);
                widgetConfig.Set("General", "dlgLaserScanServiceY", this.Top);
            }

            if (m_clip != null)
            {
                // Rewinds the clip before terminating playback.
                m_clip.ExecuteFunction(enmVPFuncID.idClSetPosToStart, "");
                m_clip.ExecuteFunction(enmVPFuncID.idClTerm, "");
            }
        }

        private void btnLoadTestPic_Click(object sender, EventArgs e)
        {

        }

        private void btnUnloadPic_Click(object sender, EventArgs e)
        {
        }

        private void btnGC_Click(object sender, EventArgs e)
        {
            GC.Collect();
        }

        private void chkLogging_CheckedChanged(object sender, EventArgs e)
        {
        }


        /// <summary>
        /// Casts the playback's current frame to Bitmap; this needs m_clip, so it works only when
        /// FrameFromClip was true at load.
        /// </summary>
        public Bitmap GetFrame()
        {
            return (Bitmap)m_clip.GetValue(enmVPFuncID.idCLiGetFrame);
        }

        private void btnLoadClip_Click(object sender, EventArgs e)
        {
            // Uses the running application's configuration, not the "LaserScan" one used for the
            // window position.
            clsConfiguration widgetConfig = new clsConfiguration(clsCore.RunningAppName);
            openFileDialog1.InitialDirectory = widgetConfig.GetString("LaserScanDiv", "LastClipPath", "");
            if (openFileDialog1.ShowDialog() == DialogResult.OK)
            {
                m_clip.ExecuteFunction(enmVPFuncID.idClLoadClip, openFileDialog1.FileName);
                // The timer starts only if the play toggle returns OK; the pause that follows
                // leaves the loaded clip stopped while the timer keeps updating the time labels.
                if (m_clip.ExecuteFunction(enmVPFuncID.idClPlayPauseOnOff, "") == enmRetCodes.OK)
                    timer1.Enabled = true;
                m_clip.ExecuteFunction(enmVPFuncID.idClPause, "");
                this.Text = System.IO.Path.GetFileName(openFileDialog1.FileName);

                // Stores the folder so the next open dialog starts there.
                widgetConfig.Set("LaserScanDiv", "LastClipPath", System.IO.Path.GetDirectoryName(openFileDialog1.FileName));
            }
        }

        private void btnClipPosToStart_Click(object sender, EventArgs e)
        {
            // Rewind, toggle play, then pause: the same sequence as after loading, so the clip
            // ends up stopped at its start.
            m_clip.ExecuteFunction(enmVPFuncID.idClSetPosToStart, "");
            m_clip.ExecuteFunction(enmVPFuncID.idClPlayPauseOnOff, "");
            m_clip.ExecuteFunction(enmVPFuncID.idClPause, "");
        }

        private void btnPause_Click(object sender, EventArgs e)
        {
            m_clip.ExecuteFunction(enmVPFuncID.idClPause, "");
        }

        private void btnPlay_Click(object sender, EventArgs e)
        {
            // Toggles between play and pause rather than only starting playback.
            m_clip.ExecuteFunction(enmVPFuncID.idClPlayPauseOnOff, "");
        }

        private void btnClipRev_Click(object sender, EventArgs e)
        {
            try
            {
                double inDecIncrement;
                // Ctrl+Shift steps 0.5 s, Ctrl alone 1 s, no modifier 5 s; e.g. at 12.0 s with
                // Ctrl the clip goes to 11.0 s.
                if ((Control.ModifierKeys & (Keys.Shift | Keys.Control)) == (Keys.Shift | Keys.Control))            // both keys pressed
                    inDecIncrement = -0.5d;
                else if ((Control.ModifierKeys & Keys.Control) == Keys.Control)     // only ctl pressed?
                    inDecIncrement = -1d;
                else
                    inDecIncrement = -5d;

                double videoTime = (double)m_clip.GetValue(enmVPFuncID.idPOSGetTimeInSeconds);

                videoTime += inDecIncrement;

                m_clip.SetValue(enmVPFuncID.idPOSSetTimeInSeconds, videoTime);
            }
            catch (Exception ex)
            {
                // Errors are logged, not rethrown, so a failed step leaves the position where it
                // was.
                clsLogging.WriteException(clsCore.enmClassTypes.Win, "dlgLaserScanService", "btnClipRev_Click", "", ex);
            }
        }

        private void btnClipFwd_Click(object sender, EventArgs e)
        {
            try
            {
                double inDecIncrement;
                // Mirrors the reverse button; e.g. at 12.0 s with no modifier the clip goes to
                // 17.0 s.
                if ((Control.ModifierKeys & (Keys.Shift | Keys.Control)) == (Keys.Shift | Keys.Control))            // both keys pressed
                    inDecIncrement = 0.5d;
                else if ((Control.ModifierKeys & Keys.Control) == Keys.Control)     // only ctl pressed?
                    inDecIncrement = 1d;
                else
                    inDecIncrement = 5d;

                double videoTime = (double)m_clip.GetValue(enmVPFuncID.idPOSGetTimeInSeconds);

                videoTime += inDecIncrement;

                m_clip.SetValue(enmVPFuncID.idPOSSetTimeInSeconds, videoTime);
            }
            catch (Exception ex)
            {
                clsLogging.WriteException(clsCore.enmClassTypes.Win, "dlgLaserScanService", "btnClipFwd_Click", "", ex);
            }
        }

        private void timer1_Tick(object sender, EventArgs e)
        {
            try
            {
                double videoTime = (double)m_clip.GetValue(enmVPFuncID.idPOSGetTimeInSeconds);

                // For 75.5 s this shows "0:01:15.5", and the seconds label shows "75.5".
                lblVideoTime.Text = TimeSpan.FromSeconds(videoTime).ToString("g");
                lblVideoTimeSec.Text = videoTime.ToString("0.0");
            }
            catch (Exception ex)
            {
                // Errors are logged and swallowed, so the timer keeps firing on later ticks.
                clsLogging.WriteException(clsCore.enmClassTypes.Win, "dlgLaserScanService", "timer1_Tick", "", ex);
            }
        }

  
    }
}
