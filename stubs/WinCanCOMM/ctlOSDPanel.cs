// Stand-in for TORLATIX.WinCanCOMM_V4.UI.ctlOSDPanel, the OSD control panel of the
// communication library (011 Form1 ButtonVTGToggle). It shows the OSD rows of a WinCanCOMM
// and whether object content is shown; edits are written back through the WinCanCOMM.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace TORLATIX.WinCanCOMM_V4.UI
{
    public class ctlOSDPanel : UserControl
    {
        private readonly WinCanCOMM m_wc;
        private readonly TextBox m_lines = new TextBox { Multiline = true, Dock = DockStyle.Fill, ScrollBars = ScrollBars.Both, WordWrap = false, Font = new Font(FontFamily.GenericMonospace, 9f) };
        private readonly CheckBox m_showContent = new CheckBox { Text = "Show object content", Dock = DockStyle.Bottom };

        public ctlOSDPanel(WinCanCOMM wc)
        {
            m_wc = wc;
            Size = new Size(360, 300);
            Controls.Add(m_lines);
            Controls.Add(m_showContent);
            m_lines.Lines = wc.OSDLines;
            object[] last = wc.GetLastCall(WinCanCOMM.Functions.F_OSDShowObjContent);
            m_showContent.Checked = last != null && last[0] != null && Convert.ToInt32(last[0]) != 0;
        }

        /// <summary>Writes the edited rows and the object-content switch back to the WinCanCOMM.</summary>
        public void Apply()
        {
            string[] lines = m_lines.Lines;
            int rows = Math.Max(lines.Length, m_wc.OSDLines.Length);
            for (int row = 0; row < rows; row++)
            {
                string text = row < lines.Length ? lines[row] : "";
                if (text != m_wc.GetOSDText(row)) m_wc.SetOSDLine(row, text);
            }
            m_wc.ExecuteFunction(WinCanCOMM.Functions.F_OSDShowObjContent, m_showContent.Checked ? 1 : 0, 0, 0, null);
        }

        /// <summary>Shows the panel in a dialog; OK applies the changes. <paramref name="group"/> is the function group shown.</summary>
        public DialogResult ShowFunctionsDialogxx(IWin32Window owner, int group)
        {
            using (var dlg = new dlgWinCanCOMM("OSD functions " + group))
            {
                Dock = DockStyle.Fill;
                dlg.Body.Controls.Add(this);
                DialogResult r = dlg.ShowDialog(owner);
                dlg.Body.Controls.Remove(this);
                if (r == DialogResult.OK) Apply();
                return r;
            }
        }
    }
}
