/*
 * Builds a fixed-size prompt dialog in code: a label, a text box prefilled with the default, and
 * OK and Cancel buttons. The buttons' DialogResult values close the dialog, Enter and Escape press
 * them through AcceptButton and CancelButton, and InputString reads or replaces the text box
 * content.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace TORLATIX.Core
{
    /// <summary>
    /// Asks for one line of text. After ShowDialog returns OK, InputString holds it.
    /// </summary>
    public class dlgInputBox : Form
    {
        private readonly Label lblPrompt = new Label();
        private readonly TextBox txtInput = new TextBox();
        private readonly Button btnOK = new Button();
        private readonly Button btnCancel = new Button();

        public dlgInputBox(string title, string prompt, string defaultValue)
        {
            Text = title;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MinimizeBox = false;
            MaximizeBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(320, 100);

            lblPrompt.Text = prompt;
            lblPrompt.SetBounds(10, 10, 300, 18);
            // A null default starts the box empty.
            txtInput.Text = defaultValue ?? "";
            txtInput.SetBounds(10, 32, 300, 22);
            btnOK.Text = "OK";
            btnOK.DialogResult = DialogResult.OK;
            // OK sits left of Cancel: 154 + 75 leaves a 6-pixel gap before 235, and 235 + 75 = 310
            // keeps the 10-pixel margin of the 320-wide client area.
            btnOK.SetBounds(154, 66, 75, 24);
            btnCancel.Text = "Cancel";
            btnCancel.DialogResult = DialogResult.Cancel;
            btnCancel.SetBounds(235, 66, 75, 24);

            Controls.AddRange(new Control[] { lblPrompt, txtInput, btnOK, btnCancel });
            AcceptButton = btnOK;
            CancelButton = btnCancel;
        }

        public string InputString
        {
            get { return txtInput.Text; }
            set { txtInput.Text = value; }
        }
    }
}
