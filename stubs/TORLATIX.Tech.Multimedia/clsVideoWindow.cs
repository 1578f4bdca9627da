// Part of the stand-in for the TORLATIX.Tech.Multimedia video library: shows frames in the
// window whose handle the caller passes (a PictureBox gets the frame as its Image, any other
// control is painted on).
using System;
using System.Drawing;
using System.Windows.Forms;

namespace TORLATIX.Tech.Multimedia
{
    internal sealed class clsVideoWindow
    {
        private readonly Control m_ctl;
        private Image m_shown;

        public clsVideoWindow(IntPtr hwnd)
        {
            Handle = hwnd;
            if (hwnd != IntPtr.Zero)
            {
                try { m_ctl = Control.FromHandle(hwnd); } catch (Exception) { m_ctl = null; }
            }
        }

        public IntPtr Handle { get; private set; }

        public bool Exists { get { return m_ctl != null && !m_ctl.IsDisposed; } }

        public Size Size { get { return Exists ? m_ctl.ClientSize : Size.Empty; } }

        /// <summary>Shows the frame and takes it over (it is disposed when replaced).</summary>
        public void Show(Bitmap frame)
        {
            if (!Exists) { frame.Dispose(); return; }
            if (m_ctl.InvokeRequired)
            {
                try { m_ctl.BeginInvoke((Action)(() => Show(frame))); } catch (Exception) { frame.Dispose(); }
                return;
            }
            var pb = m_ctl as PictureBox;
            if (pb != null)
            {
                Image old = pb.Image;
                pb.Image = frame;
                if (old != null && old == m_shown) old.Dispose();
                m_shown = frame;
            }
            else
            {
                using (Graphics g = m_ctl.CreateGraphics()) g.DrawImage(frame, m_ctl.ClientRectangle);
                frame.Dispose();
            }
        }

        /// <summary>Takes the last shown frame out of the window again.</summary>
        public void Clear()
        {
            if (!Exists || m_shown == null) return;
            if (m_ctl.InvokeRequired)
            {
                try { m_ctl.BeginInvoke((Action)Clear); } catch (Exception) { }
                return;
            }
            var pb = m_ctl as PictureBox;
            if (pb != null && pb.Image == m_shown) pb.Image = null;
            m_shown.Dispose();
            m_shown = null;
            m_ctl.Invalidate();
        }
    }
}
