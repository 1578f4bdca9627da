// Stand-in for the Infragistics WinForms library (Infragistics.Win.UltraWinEditors): the text
// editor (a WinForms TextBox whose Value is its text) and the editor buttons of a combo.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinEditors
{
    public class UltraTextEditor : TextBox, System.ComponentModel.ISupportInitialize
    {
        private Color backColor = Color.Empty;

        public void BeginInit() { }
        public void EndInit() { }

        /// <summary>A transparent colour (which a TextBox can't show) shows as the window colour.</summary>
        public override Color BackColor
        {
            get { return backColor.IsEmpty ? base.BackColor : backColor; }
            set
            {
                backColor = value;
                base.BackColor = value.A < 255 ? SystemColors.Window : value;
            }
        }

        public Appearance Appearance { get; set; } = new Appearance();
        public EmbeddableElementDisplayStyle DisplayStyle { get; set; }
        public string NullText { get; set; }

        /// <summary>The text as the editor's value.</summary>
        public object Value
        {
            get { return Text; }
            set { Text = value == null || value == DBNull.Value ? string.Empty : Convert.ToString(value); }
        }
    }

    public class EditorButton
    {
        public EditorButton() { }
        public EditorButton(string key) { Key = key; }
        public string Key { get; set; }
        public string Text { get; set; }
        public int Width { get; set; }
        public object Tag { get; set; }
        public bool Visible { get; set; } = true;
        public Appearance Appearance { get; set; } = new Appearance();
        public UIElementButtonStyle ButtonStyle { get; set; }
    }

    public class EditorButtonsCollection : IEnumerable<EditorButton>
    {
        private readonly List<EditorButton> buttons = new List<EditorButton>();
        private readonly UltraWinGrid.UltraCombo owner;
        internal EditorButtonsCollection(UltraWinGrid.UltraCombo owner) { this.owner = owner; }
        public int Count { get { return buttons.Count; } }
        public EditorButton this[int index] { get { return buttons[index]; } }

        public int Add(EditorButton button)
        {
            buttons.Add(button);
            owner.AddButton(button);
            return buttons.Count - 1;
        }

        public IEnumerator<EditorButton> GetEnumerator() { return buttons.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return buttons.GetEnumerator(); }
    }

    public class EditorButtonEventArgs : EventArgs
    {
        public EditorButtonEventArgs(EditorButton button, object context)
        {
            Button = button;
            Context = context;
        }
        public EditorButton Button { get; }
        public object Context { get; }
    }

    public delegate void EditorButtonEventHandler(object sender, EditorButtonEventArgs e);
}
