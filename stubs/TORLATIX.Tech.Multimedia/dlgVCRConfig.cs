// Part of the stand-in for the TORLATIX.Tech.Multimedia video library: the grabber's device
// settings dialog (clsVCR.DeviceConfigDlg), showing and editing the stand-in's state.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace TORLATIX.Tech.Multimedia
{
    internal sealed class dlgVCRConfig : Form
    {
        private readonly ComboBox m_device = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Width = 220 };
        private readonly CheckBox m_deinterlace = new CheckBox { Text = "Deinterlace live video", AutoSize = true };
        private readonly CheckBox m_connected = new CheckBox { Text = "Device connected", AutoSize = true };

        public dlgVCRConfig(clsVCR vcr)
        {
            Text = "Video device";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            MinimizeBox = MaximizeBox = false;
            ClientSize = new Size(260, 190);
            m_device.Items.Add(clsVCR.TestPictureDevice);
            m_device.SelectedItem = vcr.DeviceName.Length > 0 ? vcr.DeviceName : clsVCR.TestPictureDevice;
            if (m_device.SelectedIndex < 0) m_device.SelectedIndex = 0;
            m_deinterlace.Checked = vcr.LiveVideoDeinterlace;
            m_connected.Checked = !vcr.DeviceRemoved;
            var state = new Label { Text = "State: " + vcr.State, AutoSize = true };
            var ok = new Button { Text = "OK", DialogResult = DialogResult.OK };
            var cancel = new Button { Text = "Cancel", DialogResult = DialogResult.Cancel };
            var flow = new FlowLayoutPanel { Dock = DockStyle.Fill, FlowDirection = FlowDirection.TopDown, Padding = new Padding(10) };
            flow.Controls.AddRange(new Control[] { m_device, m_deinterlace, m_connected, state });
            var buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, Height = 36, FlowDirection = FlowDirection.RightToLeft };
            buttons.Controls.AddRange(new Control[] { cancel, ok });
            Controls.Add(flow);
            Controls.Add(buttons);
            AcceptButton = ok;
            CancelButton = cancel;
        }

        public string SelectedDevice { get { return (string)m_device.SelectedItem; } }
        public bool Deinterlace { get { return m_deinterlace.Checked; } }
        public bool Connected { get { return m_connected.Checked; } }
    }
}
