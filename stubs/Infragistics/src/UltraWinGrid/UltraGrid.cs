// Stand-in for the Infragistics WinForms library (Infragistics.Win.UltraWinGrid.UltraGrid): a data
// grid shown through a WinForms DataGridView. The DataGridView runs unbound: each of its rows shows
// one grid row (a parent row, then, when the row is expanded, a caption line of its child band and
// the child rows). Its columns are slots that show the visible columns of the row's band in order.
// Clicks, keys and edits in the view, and the same public actions called from code (ActiveRow,
// ActiveCell, Activate, PerformAction, cell Value), raise the grid's events.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinGrid
{
    public class UltraGrid : UltraGridBase
    {
        private readonly GridView view;
        private readonly List<object> shown = new List<object>();
        private UltraGridRow activeRow;
        private UltraGridCell activeCell;
        private UltraGridCell editingCell;
        private UltraGridCell droppedDownCell;
        private ComboBox listEditor;
        private DateTimePicker dateEditor;
        private CalendarDropDown calendar;
        private bool syncing;
        private bool refreshPosted;
        private bool viewDirty = true;
        private bool keyboardMove;

        public UltraGrid()
        {
            view = new GridView(this);
            Controls.Add(view);
            ActiveRowScrollRegion = new RowScrollRegion(this);
        }

        public event EventHandler AfterRowActivate;
        public event CancelEventHandler BeforeRowDeactivate;
        public event EventHandler AfterCellActivate;
        public event CellEventHandler AfterCellUpdate;
        public event EventHandler AfterEnterEditMode;
        public event EventHandler AfterExitEditMode;
        public event CellEventHandler CellChange;
        public event ClickCellEventHandler ClickCell;
        public event CellEventHandler ClickCellButton;
        public event DoubleClickCellEventHandler DoubleClickCell;

        public RowScrollRegion ActiveRowScrollRegion { get; }

        /// <summary>The DataGridView that shows the rows (for tests and layout checks).</summary>
        public DataGridView View { get { return view; } }

        #region Active row and cell

        public UltraGridRow ActiveRow
        {
            get { return activeRow; }
            set { Activate(value, value != null && activeCell != null && activeCell.Row == value ? activeCell : null, true); }
        }

        public UltraGridCell ActiveCell
        {
            get { return activeCell; }
            set { Activate(value?.Row ?? activeRow, value, true); }
        }

        /// <summary>
        /// Makes <paramref name="row"/> and <paramref name="cell"/> active: a pending edit ends,
        /// BeforeRowDeactivate (cancellable) and AfterRowActivate are raised when the row changes,
        /// AfterCellActivate when the cell changes.
        /// </summary>
        private void Activate(UltraGridRow row, UltraGridCell cell, bool moveView)
        {
            if (row == activeRow && Equals(cell, activeCell))
                return;
            if (editingCell != null)
                ExitEditMode(false);
            bool rowChanges = row != activeRow;
            if (rowChanges && activeRow != null)
            {
                CancelEventArgs ce = new CancelEventArgs();
                BeforeRowDeactivate?.Invoke(this, ce);
                if (ce.Cancel)
                    return;
            }
            activeRow = row;
            activeCell = cell;
            // The parents of the row open so that the active row shows.
            for (UltraGridRow p = row?.ParentRow; p != null; p = p.ParentRow)
                p.Expanded = true;
            if (moveView)
                ShowCurrent();
            if (rowChanges && row != null)
                AfterRowActivate?.Invoke(this, EventArgs.Empty);
            if (cell != null && Equals(cell, activeCell))
                AfterCellActivate?.Invoke(this, EventArgs.Empty);
        }

        internal override void OnDataBound()
        {
            // A row whose data row left its table is no longer in the grid.
            if (activeRow != null && (activeRow.DataRow.RowState == System.Data.DataRowState.Detached || activeRow.DataRow.RowState == System.Data.DataRowState.Deleted || activeRow.Band == null || !activeRow.Band.Layout.Bands.Contains(activeRow.Band)))
            {
                activeRow = null;
                activeCell = null;
                editingCell = null;
            }
        }

        #endregion

        #region Editing

        internal bool IsEditing(UltraGridCell cell)
        {
            return editingCell != null && editingCell.Equals(cell);
        }

        /// <summary>The text in the editor of the cell being edited.</summary>
        internal string EditText
        {
            get
            {
                if (ListEditing)
                    return listEditor.Text;
                if (DateEditing)
                    return dateEditor.Text;
                if (view.IsCurrentCellInEditMode && view.EditingControl != null)
                    return view.EditingControl.Text;
                return editingCell?.DisplayText(editingCell.Value) ?? string.Empty;
            }
        }

        private bool EnterEditMode()
        {
            if (activeCell == null)
                return false;
            if (editingCell != null && editingCell.Equals(activeCell))
                return true;
            editingCell = activeCell;
            ShowCurrent();
            if (activeCell.Column.ValueList != null)
                ShowListEditor(activeCell);
            else if (IsDate(activeCell))
                ShowDateEditor(activeCell);
            else if (view.IsHandleCreated && view.CurrentCell != null && !view.IsCurrentCellInEditMode)
                view.BeginEdit(true);
            AfterEnterEditMode?.Invoke(this, EventArgs.Empty);
            return true;
        }

        /// <summary>Ends editing: the editor's value goes to the data row, AfterCellUpdate (when it changed) and AfterExitEditMode follow.</summary>
        private bool ExitEditMode(bool cancel)
        {
            if (editingCell == null)
                return false;
            UltraGridCell cell = editingCell;
            object newValue = null;
            bool haveValue = false;
            if (ListEditing)
            {
                if (!cancel)
                {
                    newValue = listEditor.SelectedItem is ListItem li ? li.Value : listEditor.Text;
                    haveValue = true;
                }
                syncing = true;
                try { listEditor.Visible = false; }
                finally { syncing = false; }
            }
            else if (DateEditing)
            {
                // the day as the editor shows it (text for a text column); an unchanged day writes nothing
                DateTime day = dateEditor.Value.Date;
                if (!cancel && !(TryDate(cell.Value, out DateTime before) && before.Date == day))
                {
                    newValue = cell.Row.DataRow.Table.Columns[cell.Column.Key]?.DataType == typeof(string) ? (object)dateEditor.Text : day;
                    haveValue = true;
                }
                syncing = true;
                try { calendar.Visible = false; dateEditor.Visible = false; }
                finally { syncing = false; }
            }
            else if (view.IsCurrentCellInEditMode)
            {
                if (!cancel)
                {
                    newValue = EditorValue(cell);
                    haveValue = true;
                }
                syncing = true;
                try { view.CancelEdit(); view.EndEdit(); }
                finally { syncing = false; }
            }
            editingCell = null;
            droppedDownCell = null;
            if (haveValue)
            {
                bool changed;
                // A value that SetValue rejects is dropped without notice in this stub, both here
                // and in ViewCellEndEdit, whereas Infragistics reports a failed cell update
                // through its CellDataError event.
                try { changed = cell.SetValue(newValue); }
                catch (Exception) { changed = false; }
                if (changed)
                    OnCellUpdated(cell);
            }
            AfterExitEditMode?.Invoke(this, EventArgs.Empty);
            RefreshRow(cell.Row);
            return true;
        }

        private object EditorValue(UltraGridCell cell)
        {
            Control editor = view.EditingControl;
            if (editor is ComboBox combo)
            {
                if (combo.SelectedItem is ListItem li)
                    return li.Value;
                return combo.Text;
            }
            if (editor != null)
                return editor.Text;
            return view.CurrentCell?.EditedFormattedValue;
        }

        private bool ListEditing
        {
            get { return listEditor != null && listEditor.Visible; }
        }

        private bool DateEditing
        {
            get { return dateEditor != null && dateEditor.Visible; }
        }

        private static bool IsDate(UltraGridCell cell)
        {
            return (cell.Style != ColumnStyle.Default ? cell.Style : cell.Column.Style) == ColumnStyle.Date;
        }

        private static bool TryDate(object value, out DateTime day)
        {
            if (value is DateTime d)
            {
                day = d;
                return true;
            }
            return DateTime.TryParse(Convert.ToString(value), out day);
        }

        /// <summary>Edits a date cell with a date editor laid over the cell; its drop-down is a month calendar.</summary>
        private void ShowDateEditor(UltraGridCell cell)
        {
            int vi = shown.IndexOf(cell.Row);
            int slot = cell.Row.Band.VisibleColumns.IndexOf(cell.Column);
            if (!view.IsHandleCreated || viewDirty || vi < 0 || slot < 0 || slot >= view.Columns.Count)
                return;
            if (dateEditor == null)
            {
                dateEditor = new DateTimePicker { Format = DateTimePickerFormat.Short, Visible = false };
                dateEditor.ValueChanged += (s, e) => { if (!syncing && editingCell != null) CellChange?.Invoke(this, new CellEventArgs(editingCell)); };
                dateEditor.KeyDown += (s, e) => OnKeyDown(e);
                dateEditor.KeyUp += (s, e) => OnKeyUp(e);
                dateEditor.Leave += (s, e) => BeginInvoke((MethodInvoker)delegate { if (DateEditing && !dateEditor.Focused) ExitEditMode(false); });
                view.Controls.Add(dateEditor);
                calendar = new CalendarDropDown { Visible = false };
                calendar.DatePicked += (s, e) =>
                {
                    dateEditor.Value = calendar.Value;
                    calendar.Visible = false;
                    droppedDownCell = null;
                    dateEditor.Focus();
                };
            }
            syncing = true;
            try
            {
                dateEditor.Value = TryDate(cell.Value, out DateTime day) ? day : DateTime.Today;
                dateEditor.Font = view.Font;
                dateEditor.Bounds = view.GetCellDisplayRectangle(slot, vi, false);
                dateEditor.Visible = true;
                dateEditor.BringToFront();
                dateEditor.Focus();
            }
            finally
            {
                syncing = false;
            }
        }

        /// <summary>Opens the calendar below the date editor, on the form so that the grid's edges don't cut it.</summary>
        private void ShowCalendar()
        {
            Control host = FindForm() ?? (Control)this;
            if (calendar.Parent != host)
                host.Controls.Add(calendar);
            Point at = host.PointToClient(dateEditor.PointToScreen(new Point(0, dateEditor.Height)));
            if (at.Y + calendar.Height > host.ClientSize.Height)
                at.Y -= dateEditor.Height + calendar.Height;
            calendar.Location = new Point(Math.Max(0, Math.Min(at.X, host.ClientSize.Width - calendar.Width)), Math.Max(0, at.Y));
            calendar.Value = dateEditor.Value;
            calendar.Visible = true;
            calendar.BringToFront();
        }

        /// <summary>Edits a value-list cell with a drop-down list laid over the cell.</summary>
        private void ShowListEditor(UltraGridCell cell)
        {
            int vi = shown.IndexOf(cell.Row);
            int slot = cell.Row.Band.VisibleColumns.IndexOf(cell.Column);
            if (!view.IsHandleCreated || viewDirty || vi < 0 || slot < 0 || slot >= view.Columns.Count)
                return;
            if (listEditor == null)
            {
                listEditor = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Visible = false };
                listEditor.SelectedIndexChanged += (s, e) => { if (!syncing && editingCell != null) CellChange?.Invoke(this, new CellEventArgs(editingCell)); };
                listEditor.KeyDown += (s, e) => OnKeyDown(e);
                listEditor.KeyUp += (s, e) => OnKeyUp(e);
                // Leaving the list (focus elsewhere) ends the edit, as a grid does when it loses focus.
                listEditor.Leave += (s, e) => BeginInvoke((MethodInvoker)delegate { if (ListEditing && !listEditor.Focused) ExitEditMode(false); });
                view.Controls.Add(listEditor);
            }
            syncing = true;
            try
            {
                listEditor.Items.Clear();
                IValueList list = cell.Column.ValueList;
                for (int i = 0; i < list.ItemCount; i++)
                    listEditor.Items.Add(new ListItem(Convert.ToString(list.GetValue(i)), list.GetText(i)));
                SelectListItem(Convert.ToString(cell.Value), cell.Text);
                listEditor.Font = view.Font;
                listEditor.Bounds = view.GetCellDisplayRectangle(slot, vi, false);
                listEditor.Visible = true;
                listEditor.BringToFront();
                listEditor.Focus();
            }
            finally
            {
                syncing = false;
            }
        }

        private void SelectListItem(string value, string text)
        {
            for (int i = 0; i < listEditor.Items.Count; i++)
                if (((ListItem)listEditor.Items[i]).Value == value)
                {
                    listEditor.SelectedIndex = i;
                    return;
                }
            if (value.Length > 0)
            {
                listEditor.Items.Add(new ListItem(value, text));
                listEditor.SelectedIndex = listEditor.Items.Count - 1;
            }
            else
                listEditor.SelectedIndex = -1;
        }

        internal void OnCellUpdated(UltraGridCell cell)
        {
            // A value set in code while the cell is edited shows in its editor too.
            if (IsEditing(cell) && (ListEditing || DateEditing || (view.IsCurrentCellInEditMode && view.EditingControl != null)))
            {
                syncing = true;
                try
                {
                    if (ListEditing)
                        SelectListItem(Convert.ToString(cell.Value), cell.DisplayText(cell.Value));
                    else if (DateEditing)
                        dateEditor.Value = TryDate(cell.Value, out DateTime day) ? day : DateTime.Today;
                    else
                        view.EditingControl.Text = cell.DisplayText(cell.Value);
                }
                finally
                {
                    syncing = false;
                }
            }
            RefreshRow(cell.Row);
            AfterCellUpdate?.Invoke(this, new CellEventArgs(cell));
        }

        internal bool IsDroppedDown(UltraGridCell cell)
        {
            return droppedDownCell != null && droppedDownCell.Equals(cell);
        }

        /// <summary>Opens (or closes) the value list of a cell: the cell becomes active and is edited with its list open.</summary>
        internal void SetDroppedDown(UltraGridCell cell, bool open)
        {
            if (!open)
            {
                if (IsDroppedDown(cell))
                {
                    droppedDownCell = null;
                    if (ListEditing)
                        listEditor.DroppedDown = false;
                    if (DateEditing)
                        calendar.Visible = false;
                }
                return;
            }
            if (cell.Column.ValueList == null && !IsDate(cell))
                return;
            if (!Equals(activeCell, cell))
                ActiveCell = cell;
            EnterEditMode();
            droppedDownCell = cell;
            if (ListEditing)
                listEditor.DroppedDown = true;
            if (DateEditing)
                ShowCalendar();
        }

        #endregion

        #region Actions

        public bool PerformAction(UltraGridAction action)
        {
            return PerformAction(action, false, false);
        }

        /// <summary>Carries out a keyboard action on the active row or cell, as the key would.</summary>
        public bool PerformAction(UltraGridAction action, bool shift, bool control)
        {
            switch (action)
            {
                case UltraGridAction.EnterEditMode:
                    return EnterEditMode();
                case UltraGridAction.ExitEditMode:
                    return ExitEditMode(false);
                case UltraGridAction.UndoCell:
                    return ExitEditMode(true);
                case UltraGridAction.DropDownCell:
                case UltraGridAction.ToggleDropdown:
                    if (activeCell == null)
                        return false;
                    bool open = action == UltraGridAction.DropDownCell || !IsDroppedDown(activeCell);
                    SetDroppedDown(activeCell, open);
                    return true;
                case UltraGridAction.CloseDropDown:
                    if (activeCell != null)
                        SetDroppedDown(activeCell, false);
                    return true;
                case UltraGridAction.BelowCell:
                case UltraGridAction.AboveCell:
                    {
                        if (activeCell == null)
                            return false;
                        UltraGridRow r = activeCell.Row.GetSibling(action == UltraGridAction.BelowCell ? SiblingRow.Next : SiblingRow.Previous);
                        if (r == null)
                            return false;
                        r.Cells[activeCell.Column].Activate();
                        return true;
                    }
                case UltraGridAction.NextCell:
                case UltraGridAction.PrevCell:
                    {
                        if (activeCell == null)
                            return false;
                        List<UltraGridColumn> cols = activeCell.Band.VisibleColumns;
                        int i = cols.IndexOf(activeCell.Column) + (action == UltraGridAction.NextCell ? 1 : -1);
                        if (i < 0 || i >= cols.Count)
                            return false;
                        activeCell.Row.Cells[cols[i]].Activate();
                        return true;
                    }
                case UltraGridAction.NextRow:
                case UltraGridAction.PrevRow:
                    {
                        // the next/previous visible row in display order, across bands
                        List<object> items = new List<object>();
                        CollectRows(Rows, items);
                        items.RemoveAll(o => !(o is UltraGridRow));
                        int i = 0;
                        if (activeRow != null)
                        {
                            i = items.IndexOf(activeRow);
                            if (i < 0)
                                return false;
                            i += action == UltraGridAction.NextRow ? 1 : -1;
                        }
                        if (i < 0 || i >= items.Count)
                            return false;
                        ActiveRow = (UltraGridRow)items[i];
                        return true;
                    }
                case UltraGridAction.FirstRowInGrid:
                    if (Rows.Count == 0) return false;
                    ActiveRow = Rows[0];
                    return true;
                case UltraGridAction.LastRowInGrid:
                    if (Rows.Count == 0) return false;
                    ActiveRow = Rows[Rows.Count - 1];
                    return true;
                case UltraGridAction.FirstCellInRow:
                case UltraGridAction.LastCellInRow:
                    {
                        if (activeRow == null)
                            return false;
                        List<UltraGridColumn> cols = activeRow.Band.VisibleColumns;
                        if (cols.Count == 0)
                            return false;
                        activeRow.Cells[cols[action == UltraGridAction.FirstCellInRow ? 0 : cols.Count - 1]].Activate();
                        return true;
                    }
                case UltraGridAction.CommitRow:
                    ExitEditMode(false);
                    return true;
                case UltraGridAction.ExpandRow:
                case UltraGridAction.CollapseRow:
                case UltraGridAction.ToggleRowExpansion:
                    if (activeRow == null)
                        return false;
                    activeRow.Expanded = action == UltraGridAction.ExpandRow || (action == UltraGridAction.ToggleRowExpansion && !activeRow.Expanded);
                    return true;
            }
            // Any action not handled in the switch above does nothing in this stub and returns
            // false, while Infragistics carries out each action it defines.
            return false;
        }

        #endregion

        #region View

        internal override void InvalidateView()
        {
            viewDirty = true;
            if (syncing)
                return;
            if (IsHandleCreated && !refreshPosted)
            {
                refreshPosted = true;
                BeginInvoke((MethodInvoker)delegate
                {
                    refreshPosted = false;
                    RefreshView();
                });
            }
        }

        protected override void OnHandleCreated(EventArgs e)
        {
            base.OnHandleCreated(e);
            RefreshView();
        }

        /// <summary>Shows the rows and layout now if something changed since they were last shown.</summary>
        public void RefreshView()
        {
            if (!viewDirty || syncing || IsDisposed)
                return;
            // What is typed into the cell being edited stays in its editor, the caret and selection as they were.
            TextBox typed = editingCell != null && view.IsCurrentCellInEditMode ? view.EditingControl as TextBox : null;
            string text = typed?.Text;
            int start = typed?.SelectionStart ?? 0, length = typed?.SelectionLength ?? 0;
            viewDirty = false;
            syncing = true;
            try
            {
                BuildView();
            }
            finally
            {
                syncing = false;
            }
            ShowCurrent();
            if (text != null && editingCell != null && view.IsCurrentCellInEditMode && view.EditingControl is TextBox box)
            {
                syncing = true;
                try { box.Text = text; box.Select(start, length); }
                finally { syncing = false; }
            }
        }

        /// <summary>The rows the view shows, in order: a row, or the band whose child-band caption line stands there.</summary>
        public IList<object> ShownItems
        {
            get
            {
                RefreshView();
                if (viewDirty)
                {
                    List<object> items = new List<object>();
                    CollectRows(Rows, items);
                    return items;
                }
                return shown;
            }
        }

        private void CollectRows(RowsCollection rows, List<object> items)
        {
            foreach (UltraGridRow r in rows)
            {
                if (r.Hidden)
                    continue;
                items.Add(r);
                if (r.Expanded)
                    foreach (UltraGridChildBand cb in r.ChildBands)
                    {
                        if (cb.Rows.Count == 0)
                            continue;
                        if (cb.Band.ColHeadersVisible)
                            items.Add(cb.Band);
                        CollectRows(cb.Rows, items);
                    }
            }
        }

        private void BuildView()
        {
            shown.Clear();
            CollectRows(Rows, shown);
            UltraGridBand top = Rows.Band;
            Font baseFont = Font;
            view.Font = DisplayLayout.Appearance.FontData.Apply(baseFont) ?? baseFont;

            int slots = 0;
            foreach (UltraGridBand b in DisplayLayout.Bands)
                slots = Math.Max(slots, b.VisibleColumns.Count);
            view.Rows.Clear();
            view.Columns.Clear();
            if (top == null)
                return;
            List<UltraGridColumn> topCols = top.VisibleColumns;
            for (int i = 0; i < slots; i++)
            {
                DataGridViewTextBoxColumn c = new DataGridViewTextBoxColumn { SortMode = DataGridViewColumnSortMode.NotSortable };
                if (i < topCols.Count)
                {
                    c.HeaderText = topCols[i].Header.Caption;
                    SortIndicator sort = topCols[i].SortIndicator;
                    if (sort == SortIndicator.Ascending || sort == SortIndicator.Descending)
                    {
                        // the arrow only; the rows keep the order of the bound view
                        c.SortMode = DataGridViewColumnSortMode.Programmatic;
                        c.HeaderCell.SortGlyphDirection = sort == SortIndicator.Ascending ? SortOrder.Ascending : SortOrder.Descending;
                    }
                    if (!topCols[i].Header.Appearance.BackColor.IsEmpty)
                    {
                        view.EnableHeadersVisualStyles = false;
                        c.HeaderCell.Style.BackColor = topCols[i].Header.Appearance.BackColor;
                    }
                    c.Width = Math.Max(topCols[i].Width, 5);
                    if (topCols[i].CellMultiLine == DefaultableBoolean.True)
                        c.DefaultCellStyle.WrapMode = DataGridViewTriState.True;
                }
                view.Columns.Add(c);
            }
            if (slots > 0 && DisplayLayout.AutoFitStyle != AutoFitStyle.None)
                view.Columns[slots - 1].AutoSizeMode = DisplayLayout.AutoFitStyle == AutoFitStyle.ExtendLastColumn ? DataGridViewAutoSizeColumnMode.Fill : DataGridViewAutoSizeColumnMode.NotSet;
            if (DisplayLayout.AutoFitStyle == AutoFitStyle.ResizeAllColumns)
                view.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill;
            view.ColumnHeadersVisible = top.ColHeadersVisible && slots > 0;
            view.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            view.ColumnHeadersHeight = Math.Max(20, view.Font.Height * Math.Max(1, top.ColHeaderLines) + 8);
            view.RowHeadersVisible = DisplayLayout.Override.RowSelectors != DefaultableBoolean.False || DisplayLayout.Bands.Count > 1;
            Color activeBack = DisplayLayout.Override.ActiveRowAppearance.BackColor;
            if (!activeBack.IsEmpty)
            {
                // the active row's colours; its text keeps the cells' colour unless the appearance sets one
                Color activeFore = DisplayLayout.Override.ActiveRowAppearance.ForeColor;
                view.DefaultCellStyle.SelectionBackColor = activeBack;
                view.DefaultCellStyle.SelectionForeColor = activeFore.IsEmpty ? view.DefaultCellStyle.ForeColor : activeFore;
            }
            CellClickAction click = top.Override.CellClickAction != CellClickAction.Default ? top.Override.CellClickAction : DisplayLayout.Override.CellClickAction;
            view.SelectionMode = click == CellClickAction.RowSelect ? DataGridViewSelectionMode.FullRowSelect : DataGridViewSelectionMode.CellSelect;
            view.EditMode = ClickEdits ? DataGridViewEditMode.EditOnKeystrokeOrF2 : DataGridViewEditMode.EditProgrammatically;

            foreach (object item in shown)
            {
                DataGridViewRow vr = new DataGridViewRow();
                if (item is UltraGridBand band)
                {
                    List<UltraGridColumn> cols = band.VisibleColumns;
                    for (int i = 0; i < slots; i++)
                        vr.Cells.Add(new DataGridViewTextBoxCell { Value = i < cols.Count ? cols[i].Header.Caption : string.Empty });
                    vr.ReadOnly = true;
                    vr.DefaultCellStyle.BackColor = SystemColors.Control;
                    vr.DefaultCellStyle.Font = new Font(view.Font, FontStyle.Bold);
                }
                else
                {
                    UltraGridRow row = (UltraGridRow)item;
                    List<UltraGridColumn> cols = row.Band.VisibleColumns;
                    for (int i = 0; i < slots; i++)
                        vr.Cells.Add(i < cols.Count ? MakeCell(row.Cells[cols[i]]) : new DataGridViewTextBoxCell { ReadOnly = true });
                    if (row.HasParent())
                        vr.HeaderCell.Value = "  \u2514";
                    else if (row.HasChild())
                        vr.HeaderCell.Value = row.Expanded ? "\u2212" : "+";
                }
                vr.Tag = item;
                int h = DisplayLayout.Override.DefaultRowHeight > 0 ? DisplayLayout.Override.DefaultRowHeight : 0;
                if (item is UltraGridRow ur && ur.Height > 0)
                    h = ur.Height;
                if (h > 0)
                    vr.Height = Math.Max(h, 5);
                view.Rows.Add(vr);
            }
        }

        private DataGridViewCell MakeCell(UltraGridCell cell)
        {
            UltraGridColumn col = cell.Column;
            ColumnStyle style = cell.Style != ColumnStyle.Default ? cell.Style : col.Style;
            DataGridViewCell vc;
            if (style == ColumnStyle.Button)
                vc = new DataGridViewButtonCell { Value = cell.Text, FlatStyle = FlatStyle.Standard };
            else if (col.ValueList != null)
                vc = new DataGridViewTextBoxCell { Value = cell.Text, ReadOnly = true };
            else if (col.DataType == typeof(bool))
                vc = new DataGridViewCheckBoxCell { Value = cell.Value is bool b && b };
            else
                vc = new DataGridViewTextBoxCell { Value = cell.Text };
            Color back = cell.Appearance.BackColor;
            if (!back.IsEmpty)
                vc.Style.BackColor = back;
            if (!cell.Appearance.ForeColor.IsEmpty)
                vc.Style.ForeColor = cell.Appearance.ForeColor;
            if (style == ColumnStyle.Button && !cell.ButtonAppearance.BackColor.IsEmpty)
                vc.Style.BackColor = cell.ButtonAppearance.BackColor;
            return vc;
        }

        /// <summary>Shows the values of one row again (after its data changed).</summary>
        private void RefreshRow(UltraGridRow row)
        {
            if (viewDirty || syncing)
            {
                InvalidateView();
                return;
            }
            int vi = shown.IndexOf(row);
            if (vi < 0 || vi >= view.Rows.Count)
                return;
            syncing = true;
            try
            {
                List<UltraGridColumn> cols = row.Band.VisibleColumns;
                for (int i = 0; i < cols.Count && i < view.Columns.Count; i++)
                {
                    UltraGridCell cell = row.Cells[cols[i]];
                    if (view.IsCurrentCellInEditMode && view.CurrentCell.RowIndex == vi && view.CurrentCell.ColumnIndex == i)
                        continue;
                    DataGridViewCell vc = view.Rows[vi].Cells[i];
                    if (vc is DataGridViewComboBoxCell)
                        view.Rows[vi].Cells[i] = MakeCell(cell);
                    else if (vc is DataGridViewCheckBoxCell)
                        vc.Value = cell.Value is bool b && b;
                    else
                        vc.Value = cell.Text;
                }
            }
            finally
            {
                syncing = false;
            }
            view.InvalidateRow(vi);
        }

        /// <summary>Moves the view's current cell to the active row and cell.</summary>
        private void ShowCurrent()
        {
            if (!view.IsHandleCreated || syncing)
                return;
            if (viewDirty)
            {
                try
                {
                    RefreshView();
                }
                catch (InvalidOperationException)
                {
                    // Inside one of the view's own events the rows can't be made again now.
                    syncing = false;
                    viewDirty = true;
                    InvalidateView();
                }
                return;
            }
            int vi = activeRow == null ? -1 : shown.IndexOf(activeRow);
            syncing = true;
            try
            {
                if (vi < 0)
                {
                    if (activeRow == null)
                    {
                        view.CurrentCell = null;
                        view.ClearSelection();
                    }
                    return;
                }
                int slot = activeCell != null ? activeRow.Band.VisibleColumns.IndexOf(activeCell.Column) : -1;
                if (slot < 0)
                    slot = view.CurrentCell != null && view.CurrentCell.ColumnIndex < view.Columns.Count ? view.CurrentCell.ColumnIndex : 0;
                if (slot < view.Columns.Count && (view.CurrentCell == null || view.CurrentCell.RowIndex != vi || view.CurrentCell.ColumnIndex != slot))
                    view.CurrentCell = view.Rows[vi].Cells[slot];
                if (view.SelectionMode == DataGridViewSelectionMode.FullRowSelect)
                    view.Rows[vi].Selected = true;
            }
            catch (InvalidOperationException)
            {
            }
            finally
            {
                syncing = false;
            }
            if (editingCell != null && editingCell.Column.ValueList != null)
            {
                if (!ListEditing)
                    ShowListEditor(editingCell);
            }
            else if (editingCell != null && IsDate(editingCell))
            {
                if (!DateEditing)
                    ShowDateEditor(editingCell);
                if (DateEditing && droppedDownCell != null && !calendar.Visible)
                    ShowCalendar();
            }
            else if (editingCell != null && !view.IsCurrentCellInEditMode && view.CurrentCell != null)
            {
                syncing = true;
                try { view.BeginEdit(true); }
                finally { syncing = false; }
                if (droppedDownCell != null && view.EditingControl is ComboBox c)
                    c.DroppedDown = true;
            }
        }

        /// <summary>The grid cell shown at a view cell, or null (caption lines, empty slots).</summary>
        internal UltraGridCell CellAt(int viewRow, int viewColumn)
        {
            if (viewRow < 0 || viewRow >= shown.Count || viewColumn < 0)
                return null;
            UltraGridRow row = shown[viewRow] as UltraGridRow;
            if (row == null)
                return null;
            List<UltraGridColumn> cols = row.Band.VisibleColumns;
            return viewColumn < cols.Count ? row.Cells[cols[viewColumn]] : null;
        }

        /// <summary>The column header shown at a view point (the top header or a child band's caption line), or null.</summary>
        internal ColumnHeader HeaderAt(int viewRow, int viewColumn)
        {
            if (viewColumn < 0)
                return null;
            UltraGridBand band = viewRow == -1 ? Rows.Band : viewRow >= 0 && viewRow < shown.Count ? shown[viewRow] as UltraGridBand : null;
            if (band == null)
                return null;
            List<UltraGridColumn> cols = band.VisibleColumns;
            return viewColumn < cols.Count ? cols[viewColumn].Header : null;
        }

        #endregion

        #region View events

        /// <summary>The view's current cell moved: only a move by the keyboard activates (the view also sets a current cell by itself).</summary>
        private void ViewCurrentCellChanged()
        {
            if (syncing || !keyboardMove || view.CurrentCell == null)
                return;
            int vi = view.CurrentCell.RowIndex;
            if (vi < 0 || vi >= shown.Count)
                return;
            UltraGridRow row = shown[vi] as UltraGridRow;
            if (row == null)
                return;
            Activate(row, CellAt(vi, view.CurrentCell.ColumnIndex), false);
        }

        /// <summary>A mouse press on a cell activates it; on a row selector, the row.</summary>
        private void ViewCellMouseDown(DataGridViewCellMouseEventArgs e)
        {
            if (syncing || e.RowIndex < 0 || e.RowIndex >= shown.Count)
                return;
            UltraGridRow row = shown[e.RowIndex] as UltraGridRow;
            // The selector of a parent row is its expansion indicator: a click there only opens or closes it.
            if (row == null || (e.ColumnIndex < 0 && row.HasChild()))
                return;
            UltraGridCell cell = CellAt(e.RowIndex, e.ColumnIndex);
            if (row != activeRow || !Equals(cell, activeCell))
                Activate(row, cell, false);
        }

        private void ViewCellBeginEdit(DataGridViewCellCancelEventArgs e)
        {
            if (syncing)
                return;
            UltraGridCell cell = CellAt(e.RowIndex, e.ColumnIndex);
            // Only the active cell is edited; the view starts editing a clicked cell before it is activated.
            if (cell == null || !cell.Equals(activeCell) || cell.Activation == Activation.NoEdit || cell.Activation == Activation.Disabled)
            {
                e.Cancel = true;
                return;
            }
            if (editingCell == null || !editingCell.Equals(cell))
            {
                editingCell = cell;
                AfterEnterEditMode?.Invoke(this, EventArgs.Empty);
            }
        }

        private void ViewCellEndEdit(DataGridViewCellEventArgs e)
        {
            if (syncing || editingCell == null)
                return;
            UltraGridCell cell = CellAt(e.RowIndex, e.ColumnIndex);
            if (cell == null || !cell.Equals(editingCell))
                return;
            DataGridViewCell vc = view.Rows[e.RowIndex].Cells[e.ColumnIndex];
            object value = vc is DataGridViewComboBoxCell ? vc.Value : vc is DataGridViewCheckBoxCell ? (object)(vc.Value is bool b && b) : Convert.ToString(vc.Value);
            editingCell = null;
            droppedDownCell = null;
            bool changed;
            try { changed = cell.SetValue(value); }
            catch (Exception) { changed = false; }
            if (changed)
                AfterCellUpdate?.Invoke(this, new CellEventArgs(cell));
            AfterExitEditMode?.Invoke(this, EventArgs.Empty);
            if (!changed)
                RefreshRow(cell.Row);
        }

        private void ViewEditorChanged()
        {
            if (syncing || editingCell == null)
                return;
            CellChange?.Invoke(this, new CellEventArgs(editingCell));
        }

        private void ViewCellClick(DataGridViewCellEventArgs e)
        {
            if (syncing)
                return;
            UltraGridCell cell = CellAt(e.RowIndex, e.ColumnIndex);
            if (cell != null)
                ClickCellCore(cell, false);
        }

        /// <summary>
        /// What a click on a cell does: the cell becomes active; a button cell raises
        /// ClickCellButton, another cell enters edit mode (when the cell click action edits) and
        /// raises ClickCell.
        /// </summary>
        private void ClickCellCore(UltraGridCell cell, bool moveView)
        {
            if (!Equals(activeCell, cell))
                Activate(cell.Row, cell, moveView);
            ColumnStyle style = cell.Style != ColumnStyle.Default ? cell.Style : cell.Column.Style;
            if (style == ColumnStyle.Button)
                ClickCellButton?.Invoke(this, new CellEventArgs(cell));
            else
            {
                if (ClickEdits && cell.Column.DataType != typeof(bool))
                    EnterEditMode();
                ClickCell?.Invoke(this, new ClickCellEventArgs(cell));
            }
        }

        private bool ClickEdits
        {
            get
            {
                UltraGridBand top = Rows.Band;
                CellClickAction click = top != null && top.Override.CellClickAction != CellClickAction.Default ? top.Override.CellClickAction : DisplayLayout.Override.CellClickAction;
                return !(click == CellClickAction.RowSelect || click == CellClickAction.CellSelect || click == CellClickAction.ActivateOnly);
            }
        }

        /// <summary>A user's click on <paramref name="cell"/> (left button): the click's events, then MouseUp over the cell.</summary>
        public void PerformCellClick(UltraGridCell cell)
        {
            RefreshView();
            ClickCellCore(cell, true);
            MouseUpOver(new GridElement(new GridElement(DisplayLayout.UIElement, cell.Row, Rectangle.Empty), cell, Rectangle.Empty));
        }

        /// <summary>A user's double click on <paramref name="cell"/>: a click, then DoubleClickCell.</summary>
        public void PerformCellDoubleClick(UltraGridCell cell)
        {
            PerformCellClick(cell);
            DoubleClickCell?.Invoke(this, new DoubleClickCellEventArgs(cell));
        }

        /// <summary>A user's tap on a column header: MouseUp over the header.</summary>
        public void PerformHeaderClick(ColumnHeader header)
        {
            MouseUpOver(new GridElement(DisplayLayout.UIElement, header, Rectangle.Empty));
        }

        private void MouseUpOver(UIElement element)
        {
            DisplayLayout.UIElement.LastElementEntered = element;
            OnMouseUp(new MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0));
        }

        /// <summary>A click on a parent row's selector opens or closes its child rows.</summary>
        private void ViewRowHeaderClick(int rowIndex)
        {
            if (syncing || rowIndex < 0 || rowIndex >= shown.Count)
                return;
            if (shown[rowIndex] is UltraGridRow r && r.HasChild())
            {
                r.Expanded = !r.Expanded;
                RefreshView();
            }
        }

        private void ViewCellDoubleClick(DataGridViewCellEventArgs e)
        {
            UltraGridCell cell = CellAt(e.RowIndex, e.ColumnIndex);
            if (cell != null && !syncing)
                DoubleClickCell?.Invoke(this, new DoubleClickCellEventArgs(cell));
        }

        private void ViewCellPainting(DataGridViewCellPaintingEventArgs e)
        {
            UltraGridCell cell = CellAt(e.RowIndex, e.ColumnIndex);
            Image img = cell?.Appearance.ShownImage;
            if (e.RowIndex == -1 && e.ColumnIndex >= 0)
                img = HeaderAt(-1, e.ColumnIndex)?.Appearance.ShownImage;
            if (img == null)
                return;
            // An image cell shows only its picture; other cells draw the picture over their text.
            bool imageOnly = cell != null && (cell.Style == ColumnStyle.Image || cell.Column.Style == ColumnStyle.Image);
            e.Paint(e.ClipBounds, imageOnly ? DataGridViewPaintParts.All & ~DataGridViewPaintParts.ContentForeground : DataGridViewPaintParts.All);
            Rectangle r = e.CellBounds;
            int size = Math.Min(r.Width, r.Height) - 4;
            if (size > 0)
                e.Graphics.DrawImage(img, new Rectangle(r.X + (r.Width - size) / 2, r.Y + (r.Height - size) / 2, size, size));
            e.Handled = true;
        }

        /// <summary>Remembers which grid element the mouse is over, for DisplayLayout.UIElement.</summary>
        internal void TrackMouse(Point p)
        {
            DisplayLayout.UIElement.LastElementEntered = DisplayLayout.UIElement.ElementFromPoint(p);
        }

        /// <summary>The grid element (cell, header, row) at a point of the view.</summary>
        internal UIElement HitElement(GridUIElement root, Point p)
        {
            if (!view.IsHandleCreated)
                return null;
            RefreshView();
            DataGridView.HitTestInfo hit = view.HitTest(p.X, p.Y);
            if (hit.Type == DataGridViewHitTestType.ColumnHeader)
                return ElementFor(root, HeaderAt(-1, hit.ColumnIndex), view.GetCellDisplayRectangle(hit.ColumnIndex, -1, false));
            if (hit.Type == DataGridViewHitTestType.Cell)
            {
                Rectangle r = view.GetCellDisplayRectangle(hit.ColumnIndex, hit.RowIndex, false);
                ColumnHeader h = HeaderAt(hit.RowIndex, hit.ColumnIndex);
                if (h != null)
                    return ElementFor(root, h, r);
                UltraGridCell cell = CellAt(hit.RowIndex, hit.ColumnIndex);
                if (cell != null)
                {
                    GridElement rowEl = new GridElement(root, cell.Row, view.GetRowDisplayRectangle(hit.RowIndex, false));
                    return new GridElement(rowEl, cell, r);
                }
            }
            if (hit.Type == DataGridViewHitTestType.RowHeader && hit.RowIndex >= 0 && hit.RowIndex < shown.Count && shown[hit.RowIndex] is UltraGridRow row)
                return new GridElement(root, row, view.GetRowDisplayRectangle(hit.RowIndex, false));
            return root;
        }

        private static UIElement ElementFor(GridUIElement root, ColumnHeader header, Rectangle r)
        {
            return header == null ? (UIElement)root : new GridElement(root, header, r);
        }

        #endregion

        /// <summary>A choice of a value-list cell: the stored value and the text shown.</summary>
        internal sealed class ListItem
        {
            public ListItem(string value, string text) { Value = value; Text = text; }
            public string Value { get; }
            public string Text { get; }
            public override string ToString() { return Text; }
        }

        /// <summary>The DataGridView inside the grid; its keys and mouse actions are the grid's.</summary>
        private sealed class GridView : DataGridView
        {
            private readonly UltraGrid owner;

            public GridView(UltraGrid owner)
            {
                this.owner = owner;
                Dock = DockStyle.Fill;
                AllowUserToAddRows = false;
                AllowUserToDeleteRows = false;
                AllowUserToResizeRows = false;
                AutoGenerateColumns = false;
                MultiSelect = false;
                RowHeadersWidth = 28;
                BackgroundColor = SystemColors.Window;
                BorderStyle = BorderStyle.None;
                CurrentCellChanged += (s, e) => owner.ViewCurrentCellChanged();
                CellMouseDown += (s, e) => owner.ViewCellMouseDown(e);
                CellBeginEdit += (s, e) => owner.ViewCellBeginEdit(e);
                CellEndEdit += (s, e) => owner.ViewCellEndEdit(e);
                CellClick += (s, e) => owner.ViewCellClick(e);
                CellDoubleClick += (s, e) => owner.ViewCellDoubleClick(e);
                CellPainting += (s, e) => owner.ViewCellPainting(e);
                CurrentCellDirtyStateChanged += (s, e) => owner.ViewEditorChanged();
                DataError += (s, e) => e.ThrowException = false;
                EditingControlShowing += (s, e) =>
                {
                    if (e.Control == null)
                        return;
                    e.Control.KeyDown -= EditorKeyDown;
                    e.Control.KeyDown += EditorKeyDown;
                    e.Control.KeyUp -= EditorKeyUp;
                    e.Control.KeyUp += EditorKeyUp;
                    e.Control.TextChanged -= EditorTextChanged;
                    e.Control.TextChanged += EditorTextChanged;
                };
            }

            private void EditorKeyDown(object sender, KeyEventArgs e) { RaiseKeyDown(e); }
            private void EditorKeyUp(object sender, KeyEventArgs e) { owner.OnKeyUp(e); }
            private void EditorTextChanged(object sender, EventArgs e) { owner.ViewEditorChanged(); }

            private Keys? keyRaised;

            /// <summary>
            /// Hands a key press to the grid's KeyDown once: the view sees a key in more than one
            /// place (its own key handling, the editor's KeyDown) while one key message is handled.
            /// </summary>
            private void RaiseKeyDown(KeyEventArgs e)
            {
                if (keyRaised == e.KeyData)
                    return;
                keyRaised = e.KeyData;
                if (IsHandleCreated)
                    BeginInvoke((MethodInvoker)delegate { keyRaised = null; });
                owner.OnKeyDown(e);
                if (!IsHandleCreated)
                    keyRaised = null;
            }

            protected override bool ProcessDataGridViewKey(KeyEventArgs e)
            {
                RaiseKeyDown(e);
                if (e.Handled)
                    return true;
                owner.keyboardMove = true;
                try
                {
                    return base.ProcessDataGridViewKey(e);
                }
                finally
                {
                    owner.keyboardMove = false;
                }
            }

            protected override void OnKeyDown(KeyEventArgs e)
            {
                RaiseKeyDown(e);
                if (!e.Handled)
                    base.OnKeyDown(e);
            }

            protected override void OnKeyUp(KeyEventArgs e)
            {
                owner.OnKeyUp(e);
                base.OnKeyUp(e);
            }

            protected override void OnKeyPress(KeyPressEventArgs e)
            {
                owner.OnKeyPress(e);
                if (!e.Handled)
                    base.OnKeyPress(e);
            }

            protected override void OnMouseDown(MouseEventArgs e)
            {
                // the pressed view takes the keys, though the closing editor of another grid moved the focus away
                if (!ContainsFocus)
                    Focus();
                owner.TrackMouse(e.Location);
                base.OnMouseDown(e);
                owner.OnMouseDown(e);
            }

            protected override void OnMouseMove(MouseEventArgs e)
            {
                base.OnMouseMove(e);
                owner.OnMouseMove(e);
            }

            protected override void OnMouseUp(MouseEventArgs e)
            {
                owner.TrackMouse(e.Location);
                base.OnMouseUp(e);
                HitTestInfo hit = HitTest(e.X, e.Y);
                if (e.Button == MouseButtons.Left && hit.Type == DataGridViewHitTestType.RowHeader)
                    owner.ViewRowHeaderClick(hit.RowIndex);
                owner.OnMouseUp(e);
            }

            protected override void OnMouseClick(MouseEventArgs e)
            {
                base.OnMouseClick(e);
                owner.OnMouseClick(e);
            }

            protected override void OnMouseDoubleClick(MouseEventArgs e)
            {
                base.OnMouseDoubleClick(e);
                owner.OnMouseDoubleClick(e);
            }

            protected override void OnClick(EventArgs e)
            {
                base.OnClick(e);
                owner.OnClick(e);
            }
        }
    }

    /// <summary>Scrolling of the grid's rows.</summary>
    public class RowScrollRegion
    {
        private readonly UltraGrid grid;
        internal RowScrollRegion(UltraGrid grid) { this.grid = grid; }

        /// <summary>Scrolls the view so that <paramref name="row"/> is shown.</summary>
        public void ScrollRowIntoView(UltraGridRow row)
        {
            int i = grid.ShownItems.IndexOf(row);
            DataGridView v = grid.View;
            if (i >= 0 && i < v.Rows.Count)
                try { v.FirstDisplayedScrollingRowIndex = i; } catch (InvalidOperationException) { }
        }
    }

    /// <summary>The grid's root element: the element under the mouse and hit tests by point.</summary>
    public class GridUIElement : ControlUIElementBase
    {
        private readonly UltraGridBase grid;

        internal GridUIElement(UltraGridBase grid) : base(grid, grid)
        {
            this.grid = grid;
        }

        public override UIElement ElementFromPoint(Point point)
        {
            UltraGrid g = grid as UltraGrid;
            return g == null ? this : g.HitElement(this, point);
        }
    }

    /// <summary>An element of the grid showing a row, a cell or a column header.</summary>
    internal sealed class GridElement : UIElement
    {
        public GridElement(UIElement parent, object context, Rectangle rect) : base(parent)
        {
            Context = context;
            Rect = rect;
        }
    }
}
