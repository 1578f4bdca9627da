// Stand-in for OSD.WinCanTG09.WinCanTG09, the driver of the TG09 text overlay board (a serial
// OSD generator with its own path-length counter; 011 Form1 "oBOB4", clsDE OSDType 1). No board
// is attached: Init opens a simulated board on the given port, the text written with WriteTextXY
// is kept per row and can be read back (Lines / GetText), CLS clears it, the path length is kept
// as set, and DeviceConfigDlg shows and edits this state.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using WinCan.VideoInterfaces;

namespace OSD.WinCanTG09
{
    public class WinCanTG09 : IDisposable
    {
        public enum RetCodes
        {
            OK = 0,
            NotInitialized = 1,
            InvalidPosition = 2,
            AlreadyOpen = 3
        }

        /// <summary>Text rows and columns of the board.</summary>
        public const int Rows = 16;
        public const int Columns = 40;

        private readonly char[][] m_screen = Enumerable.Range(0, Rows).Select(r => new string(' ', Columns).ToCharArray()).ToArray();
        private double m_pathlen1;

        public bool IsOpen { get; private set; }
        public int Port { get; private set; }

        public RetCodes Init(int port, bool reset)
        {
            if (IsOpen) return RetCodes.AlreadyOpen;
            Port = port;
            IsOpen = true;
            if (reset) { CLS(); m_pathlen1 = 0; }
            return RetCodes.OK;
        }

        public RetCodes Close()
        {
            if (!IsOpen) return RetCodes.NotInitialized;
            IsOpen = false;
            return RetCodes.OK;
        }

        public void Dispose()
        {
            if (IsOpen) Close();
        }

        /// <summary>Clears the whole screen.</summary>
        public RetCodes CLS()
        {
            foreach (char[] row in m_screen) for (int i = 0; i < row.Length; i++) row[i] = ' ';
            return IsOpen ? RetCodes.OK : RetCodes.NotInitialized;
        }

        /// <summary>Writes <paramref name="text"/> from column x of row y (cut at the right edge).</summary>
        public RetCodes WriteTextXY(int x, int y, string text)
        {
            if (!IsOpen) return RetCodes.NotInitialized;
            if (x < 0 || x >= Columns || y < 0 || y >= Rows) return RetCodes.InvalidPosition;
            text = text ?? "";
            for (int i = 0; i < text.Length && x + i < Columns; i++) m_screen[y][x + i] = text[i];
            return RetCodes.OK;
        }

        /// <summary>Row <paramref name="row"/> as shown, without trailing blanks.</summary>
        public string GetText(int row)
        {
            return row < 0 || row >= Rows ? "" : new string(m_screen[row]).TrimEnd();
        }

        public string[] Lines { get { return Enumerable.Range(0, Rows).Select(GetText).ToArray(); } }

        /// <summary>Path length counter 1 in metres.</summary>
        public double GetPathlen1()
        {
            return m_pathlen1;
        }

        public RetCodes SetPathlen1(double value)
        {
            if (!IsOpen) return RetCodes.NotInitialized;
            m_pathlen1 = value;
            return RetCodes.OK;
        }

        /// <summary>Board settings: port, path length and the screen rows; the grabber's device is shown for reference.</summary>
        public DialogResult DeviceConfigDlg(IclsVCR grabber)
        {
            using (var dlg = new Form { Text = "TG09 overlay board", StartPosition = FormStartPosition.CenterParent, ClientSize = new Size(420, 380), MinimizeBox = false, MaximizeBox = false })
            {
                var port = new NumericUpDown { Minimum = 0, Maximum = 255, Value = Port, Dock = DockStyle.Top };
                var path = new TextBox { Text = m_pathlen1.ToString(CultureInfo.CurrentCulture), Dock = DockStyle.Top };
                var screen = new TextBox { Multiline = true, Dock = DockStyle.Fill, Font = new Font(FontFamily.GenericMonospace, 9f), Lines = Lines };
                var info = new Label { Dock = DockStyle.Top, Text = (IsOpen ? "Open" : "Closed") + ", video device: " + (grabber == null ? "-" : grabber.DeviceName) };
                var ok = new Button { Text = "OK", DialogResult = DialogResult.OK };
                var cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel };
                var buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, Height = 36, FlowDirection = FlowDirection.RightToLeft };
                buttons.Controls.AddRange(new Control[] { cancel, ok });
                dlg.Controls.Add(screen);
                dlg.Controls.Add(path);
                dlg.Controls.Add(new Label { Text = "Path length 1 [m]", Dock = DockStyle.Top });
                dlg.Controls.Add(port);
                dlg.Controls.Add(new Label { Text = "Port", Dock = DockStyle.Top });
                dlg.Controls.Add(info);
                dlg.Controls.Add(buttons);
                dlg.AcceptButton = ok;
                dlg.CancelButton = cancel;
                DialogResult r = dlg.ShowDialog();
                if (r == DialogResult.OK)
                {
                    Port = (int)port.Value;
                    double d;
                    if (double.TryParse(path.Text, NumberStyles.Float, CultureInfo.CurrentCulture, out d)) m_pathlen1 = d;
                    string[] lines = screen.Lines;
                    CLS();
                    for (int row = 0; row < Math.Min(lines.Length, Rows); row++)
                        for (int i = 0; i < Math.Min(lines[row].Length, Columns); i++) m_screen[row][i] = lines[row][i];
                }
                return r;
            }
        }
    }
}
