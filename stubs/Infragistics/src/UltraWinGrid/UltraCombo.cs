// Stand-in for the Infragistics WinForms library (Infragistics.Win.UltraWinGrid.UltraCombo): a
// combo box over bound rows, shown through a WinForms ComboBox. Its items are the rows of the bound
// table (DisplayMember shown, ValueMember stored); a grid column that has it as ValueList offers
// the same items. Buttons added to ButtonsRight are shown beside the box and raise EditorButtonClick.
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Windows.Forms;
using Infragistics.Win.UltraWinEditors;

namespace Infragistics.Win.UltraWinGrid
{
    public class UltraCombo : UltraGridBase, IValueList
    {
        private readonly ComboBox box;
        private readonly FlowLayoutPanel buttonPanel;
        private string valueMember = string.Empty;
        private string displayMember = string.Empty;
        private bool filling;
        private int version = -1;

        public UltraCombo()
        {
            box = new ComboBox { Dock = DockStyle.Fill, DropDownStyle = ComboBoxStyle.DropDown };
            buttonPanel = new FlowLayoutPanel { Dock = DockStyle.Right, AutoSize = true, AutoSizeMode = AutoSizeMode.GrowAndShrink, WrapContents = false, Margin = Padding.Empty };
            Controls.Add(box);
            Controls.Add(buttonPanel);
            ButtonsRight = new EditorButtonsCollection(this);
            box.TextChanged += (s, e) => { if (!filling) OnTextChanged(e); };
            box.KeyDown += (s, e) => OnKeyDown(e);
            box.KeyUp += (s, e) => OnKeyUp(e);
            box.KeyPress += (s, e) => OnKeyPress(e);
            box.SelectedIndexChanged += (s, e) => { if (!filling) RowSelected?.Invoke(this, EventArgs.Empty); };
            Size = new Size(120, 24);
        }

        public event EditorButtonEventHandler EditorButtonClick;
        public event EventHandler RowSelected;

        public EditorButtonsCollection ButtonsRight { get; }
        /// <summary>
        /// DisplayStyle, DropDownButtonDisplayStyle, AutoCompleteMode, Appearance, ButtonAppearance
        /// and BorderStyle are only stored in this stub, since nothing here reads them; in
        /// Infragistics these settings change how the combo looks and behaves.
        /// </summary>
        public EmbeddableElementDisplayStyle DisplayStyle { get; set; }
        public ButtonDisplayStyle DropDownButtonDisplayStyle { get; set; }
        public AutoCompleteMode AutoCompleteMode { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance ButtonAppearance { get; set; } = new Appearance();
        public UIElementBorderStyle BorderStyle { get; set; }
        /// <summary>
        /// Any width below 1 becomes 1 in this stub, so 0 and -1 lose the meanings they have in
        /// Infragistics (the control's own width, and a width that fits the columns).
        /// </summary>
        public int DropDownWidth { get { return box.DropDownWidth; } set { box.DropDownWidth = Math.Max(1, value); } }
        public int MaxDropDownItems { get { return box.MaxDropDownItems; } set { box.MaxDropDownItems = Math.Max(1, value); } }
        public int MaxLength { get { return box.MaxLength; } set { box.MaxLength = value; } }

        /// <summary>The inner ComboBox (its text box part is where typing goes).</summary>
        public ComboBox Textbox { get { return box; } }

        public string ValueMember
        {
            get { return valueMember; }
            set { valueMember = value ?? string.Empty; FillItems(); }
        }

        public string DisplayMember
        {
            get { return displayMember; }
            set { displayMember = value ?? string.Empty; FillItems(); }
        }

        public override string Text
        {
            get { return box.Text; }
            set { box.Text = value; }
        }

        public int SelectionStart
        {
            get { return box.SelectionStart; }
            set { box.SelectionStart = Math.Max(0, Math.Min(value, box.Text.Length)); box.SelectionLength = 0; }
        }

        public int SelectionLength
        {
            get { return box.SelectionLength; }
            set { box.SelectionLength = value; }
        }

        /// <summary>The ValueMember value of the chosen row; the text when no row is chosen.</summary>
        public object Value
        {
            get
            {
                int i = box.SelectedIndex;
                return i >= 0 && i < ItemCount ? GetValue(i) : (object)box.Text;
            }
            set
            {
                for (int i = 0; i < ItemCount; i++)
                    if (Equals(Convert.ToString(GetValue(i)), Convert.ToString(value)))
                    {
                        box.SelectedIndex = i;
                        return;
                    }
                box.Text = Convert.ToString(value);
            }
        }

        public UltraGridRow SelectedRow
        {
            get
            {
                int i = box.SelectedIndex;
                return i >= 0 && i < Rows.Count ? Rows[i] : null;
            }
            set { box.SelectedIndex = value == null ? -1 : Rows.IndexOf(value); }
        }

        public bool IsDroppedDown
        {
            get { return box.DroppedDown; }
        }

        public void ToggleDropdown()
        {
            box.DroppedDown = !box.DroppedDown;
        }

        public bool PerformAction(UltraComboAction action)
        {
            switch (action)
            {
                case UltraComboAction.Dropdown:
                    box.DroppedDown = true;
                    return true;
                case UltraComboAction.CloseDropdown:
                    box.DroppedDown = false;
                    return true;
                case UltraComboAction.NextRow:
                    if (box.SelectedIndex + 1 >= box.Items.Count) return false;
                    box.SelectedIndex++;
                    return true;
                case UltraComboAction.PrevRow:
                    if (box.SelectedIndex <= 0) return false;
                    box.SelectedIndex--;
                    return true;
                case UltraComboAction.FirstRow:
                    if (box.Items.Count == 0) return false;
                    box.SelectedIndex = 0;
                    return true;
                case UltraComboAction.LastRow:
                    if (box.Items.Count == 0) return false;
                    box.SelectedIndex = box.Items.Count - 1;
                    return true;
            }
            return false;
        }

        #region IValueList

        public int ItemCount { get { return Rows.Count; } }

        public object GetValue(int index)
        {
            return ColumnValue(Rows[index], ValueMemberResolved);
        }

        public string GetText(int index)
        {
            return Convert.ToString(ColumnValue(Rows[index], DisplayMemberResolved));
        }

        private string ValueMemberResolved
        {
            get { return valueMember.Length > 0 ? valueMember : DisplayMemberResolved; }
        }

        private string DisplayMemberResolved
        {
            get
            {
                if (displayMember.Length > 0)
                    return displayMember;
                UltraGridBand b = Rows.Band;
                return b != null && b.Columns.Count > 0 ? b.Columns[0].Key : string.Empty;
            }
        }

        private static object ColumnValue(UltraGridRow row, string key)
        {
            if (string.IsNullOrEmpty(key) || !row.DataRow.Table.Columns.Contains(key))
                return DBNull.Value;
            return row.Cells[key].Value;
        }

        #endregion

        internal override void OnDataBound()
        {
            FillItems();
        }

        internal override void InvalidateView()
        {
            if (version != DataVersion)
                FillItems();
        }

        /// <summary>Shows the display texts of the bound rows as the box's items; the typed text stays.</summary>
        private void FillItems()
        {
            version = DataVersion;
            string text = box.Text;
            filling = true;
            try
            {
                box.Items.Clear();
                for (int i = 0; i < ItemCount; i++)
                    box.Items.Add(GetText(i));
                box.Text = text;
            }
            finally
            {
                filling = false;
            }
            box.Font = DisplayLayout.Appearance.FontData.Apply(Font) ?? Font;
        }

        protected override void OnFontChanged(EventArgs e)
        {
            base.OnFontChanged(e);
            box.Font = Font;
        }

        internal void AddButton(EditorButton button)
        {
            Button b = new Button { Text = button.Text ?? string.Empty, AutoSize = button.Width <= 0, Height = box.Height, Margin = Padding.Empty };
            if (button.Width > 0)
                b.Width = button.Width;
            if (button.Appearance.ShownImage != null)
                b.Image = button.Appearance.ShownImage;
            b.Click += (s, e) => EditorButtonClick?.Invoke(this, new EditorButtonEventArgs(button, this));
            buttonPanel.Controls.Add(b);
        }

        /// <summary>Raises EditorButtonClick for <paramref name="button"/>, as a click on it does.</summary>
        public void PerformEditorButtonClick(EditorButton button)
        {
            EditorButtonClick?.Invoke(this, new EditorButtonEventArgs(button, this));
        }
    }
}
