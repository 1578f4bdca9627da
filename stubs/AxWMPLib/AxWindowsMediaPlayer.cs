// Stands in for the Windows Media Player ActiveX control (AxWMPLib.AxWindowsMediaPlayer from
// AxInterop.WMPLib.dll), which is COM and not to be had under Mono. It takes the URL it is given
// and shows which clip plays (or that the file is missing) instead of the video.
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace AxWMPLib
{
    public class AxWindowsMediaPlayer : Control, ISupportInitialize
    {
        private string url = "";

        public AxWindowsMediaPlayer()
        {
            BackColor = Color.Black;
            ForeColor = Color.White;
            SetStyle(ControlStyles.ResizeRedraw, true);
        }

        // The control state the designer saved; nothing here reads it.
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public AxHost.State OcxState { get; set; }

        // Setting URL starts the clip, as the player does with autoStart on.
        public string URL
        {
            get { return url; }
            set { url = value ?? ""; Invalidate(); }
        }

        public void BeginInit() { }
        public void EndInit() { }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (url.Length == 0) return;
            string text = (File.Exists(url) ? "Playing: " : "Media file not found: ") + Path.GetFileName(url.Replace('\\', '/'));
            TextRenderer.DrawText(e.Graphics, text, Font, ClientRectangle, ForeColor,
                TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.WordBreak);
        }
    }
}
