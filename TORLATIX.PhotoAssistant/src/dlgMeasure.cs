/*
 * Shows a photo zoomed to fit and turns left clicks on it into points in photo pixel coordinates.
 * It then measures the angle between the axis line (points 1 and 2) and the deviating line (points
 * 3 and 4). PhotoRect maps between box and photo coordinates for both clicking and painting, and
 * m_Points is the shared state. After each change, AddPoint computes the angle once four points
 * exist and ShowState updates the labels.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace TORLATIX.PhotoAssistant
{
    /// <summary>
    /// The measuring dialog: two clicks mark the pipe axis, two more the deviating line; the angle
    /// between them shows in degrees and is kept when the dialog closes.
    /// </summary>
    internal partial class dlgMeasure : Form
    {
        internal delegate void MeasuredEventHandler(int angleDeg);

        /// <summary>Raised each time the second line is complete.</summary>
        internal event MeasuredEventHandler Measured;

        private readonly Image m_Photo;
        private readonly List<PointF> m_Points = new List<PointF>();

        internal bool HasAngle;
        internal int AngleDeg;

        internal dlgMeasure(Image photo, clsShowDialogMessage message)
        {
            InitializeComponent();
            m_Photo = photo;
            picPhoto.Image = photo;
            // Backslashes become slashes so GetFileName finds the name where the separator is '/'.
            // message and PhotoFile must not be null.
            Text = "PhotoAssistant - " + Path.GetFileName(message.PhotoFile.Replace('\\', '/'));

            string info = "Ø " + (message.Diameter > 0 ? message.Diameter.ToString() : "-")
                + (message.Unit == "M" ? " mm" : "");
            if (message.DegreeDivisions != "")
                info += "    Divisions: " + message.DegreeDivisions;
            if (message.Parameter != "")
                info += "    " + message.Parameter;
            lblInfo.Text = info;
            ShowState();
        }

        /// <summary>The angle in degrees (0..180) from the direction of line a to that of line b; NaN when a line has no length.</summary>
        internal static double AngleBetween(PointF a1, PointF a2, PointF b1, PointF b2)
        {
            double ux = a2.X - a1.X, uy = a2.Y - a1.Y;
            double vx = b2.X - b1.X, vy = b2.Y - b1.Y;
            if ((ux == 0 && uy == 0) || (vx == 0 && vy == 0))
                return double.NaN;
            // Taking |cross| makes the result the same whichever line is a, and keeps it within
            // 0..180. For example, u=(10,0) and v=(0,5) give cross=50 and dot=0, so Atan2 yields
            // 90°.
            double cross = ux * vy - uy * vx;
            double dot = ux * vx + uy * vy;
            return Math.Atan2(Math.Abs(cross), dot) * 180.0 / Math.PI;
        }

        /// <summary>A point on the photo (photo pixels); the fifth starts a new measurement.</summary>
        internal void AddPoint(PointF p)
        {
            // A fifth click discards the finished measurement and starts a new axis. HasAngle and
            // AngleDeg keep the last result until a new one is computed.
            if (m_Points.Count == 4)
                m_Points.Clear();
            m_Points.Add(p);

            if (m_Points.Count == 4)
            {
                double angle = AngleBetween(m_Points[0], m_Points[1], m_Points[2], m_Points[3]);
                // A line whose two clicks coincide gives NaN, so all four points are dropped while
                // the earlier angle stays shown.
                if (double.IsNaN(angle))
                {
                    m_Points.Clear();
                }
                else
                {
                    // Rounds halves upward, e.g. 44.5 becomes 45.
                    AngleDeg = (int)Math.Round(angle, MidpointRounding.AwayFromZero);
                    HasAngle = true;
                    if (Measured != null)
                        Measured(AngleDeg);
                }
            }
            ShowState();
            picPhoto.Invalidate();
        }

        private void ShowState()
        {
            if (m_Points.Count < 2)
                lblStep.Text = "Click the start and the end of the pipe axis (" + (m_Points.Count + 1) + "/2).";
            else if (m_Points.Count < 4)
                lblStep.Text = "Click the start and the end of the deviating line (" + (m_Points.Count - 1) + "/2).";
            else
                lblStep.Text = "Measured. Click again to measure anew, or close.";
            lblAngle.Text = HasAngle ? "Angle: " + AngleDeg + "°" : "Angle: -";
        }

        /// <summary>Where the zoomed photo lies in the picture box.</summary>
        private RectangleF PhotoRect()
        {
            // Uses the smaller of the two ratios and centres the result, as Zoom does. For
            // example, a 1000x500 photo in a 784x501 box gets scale 0.784, size 784x392 and offset
            // (0, 54.5).
            float scale = Math.Min((float)picPhoto.ClientSize.Width / m_Photo.Width, (float)picPhoto.ClientSize.Height / m_Photo.Height);
            float w = m_Photo.Width * scale, h = m_Photo.Height * scale;
            return new RectangleF((picPhoto.ClientSize.Width - w) / 2, (picPhoto.ClientSize.Height - h) / 2, w, h);
        }

        private void picPhoto_MouseClick(object sender, MouseEventArgs e)
        {
            if (e.Button != MouseButtons.Left)
                return;
            RectangleF r = PhotoRect();
            // Clicks on the bars outside the photo are ignored.
            if (!r.Contains(e.X, e.Y))
                return;
            float scale = r.Width / m_Photo.Width;
            // Removing offset and scale keeps points in photo pixels, so they stay valid after a
            // resize.
            AddPoint(new PointF((e.X - r.X) / scale, (e.Y - r.Y) / scale));
        }

        private void picPhoto_Paint(object sender, PaintEventArgs e)
        {
            RectangleF r = PhotoRect();
            float scale = r.Width / m_Photo.Width;
            PointF[] pts = m_Points.ConvertAll(p => new PointF(r.X + p.X * scale, r.Y + p.Y * scale)).ToArray();

            for (int i = 0; i < pts.Length; i++)
            {
                // The axis is drawn yellow and the deviating line red. Each odd index closes a
                // line to the previous point, so a lone first point draws only its circle.
                Color c = i < 2 ? Color.Yellow : Color.Red;
                using (Pen pen = new Pen(c, 2))
                {
                    e.Graphics.DrawEllipse(pen, pts[i].X - 4, pts[i].Y - 4, 8, 8);
                    if (i % 2 == 1)
                        e.Graphics.DrawLine(pen, pts[i - 1], pts[i]);
                }
            }
        }
    }
}
