// Stand-in for the Infragistics WinForms library (Infragistics.Win.UltraWinGrid): rows and cells.
// A row stands for one DataRowView of the bound data; a child band's rows are the rows of the
// child relation's view. Cell values are read from and written to the data row.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using Infragistics.Shared;

namespace Infragistics.Win.UltraWinGrid
{
    public class RowsCollection : IEnumerable<UltraGridRow>
    {
        private readonly List<UltraGridRow> rows = new List<UltraGridRow>();
        private readonly Dictionary<DataRow, UltraGridRow> byDataRow = new Dictionary<DataRow, UltraGridRow>();
        private readonly Func<IEnumerable<DataRow>> rowSource;
        private int builtVersion = -1;

        internal RowsCollection(UltraGridBase grid, UltraGridBand band, UltraGridRow parentRow, Func<IEnumerable<DataRow>> rowSource)
        {
            Grid = grid;
            Band = band;
            ParentRow = parentRow;
            this.rowSource = rowSource;
        }

        internal UltraGridBase Grid { get; }
        public UltraGridBand Band { get; }
        public UltraGridRow ParentRow { get; }

        public int Count { get { return List.Count; } }
        public UltraGridRow this[int index] { get { return List[index]; } }
        public int IndexOf(UltraGridRow row) { return List.IndexOf(row); }

        /// <summary>The rows, made again from the data when it changed since they were last made.</summary>
        internal List<UltraGridRow> List
        {
            get
            {
                if (builtVersion != Grid.DataVersion)
                    Build();
                return rows;
            }
        }

        private void Build()
        {
            builtVersion = Grid.DataVersion;
            rows.Clear();
            IEnumerable<DataRow> source = Band == null ? null : rowSource();
            if (source == null)
            {
                byDataRow.Clear();
                return;
            }
            Dictionary<DataRow, UltraGridRow> kept = new Dictionary<DataRow, UltraGridRow>();
            foreach (DataRow dataRow in source)
            {
                if (dataRow.RowState == DataRowState.Deleted || dataRow.RowState == DataRowState.Detached || kept.ContainsKey(dataRow))
                    continue;
                UltraGridRow row;
                if (!byDataRow.TryGetValue(dataRow, out row) || row.Band != Band)
                    row = new UltraGridRow(this, dataRow);
                kept[dataRow] = row;
                rows.Add(row);
            }
            byDataRow.Clear();
            foreach (KeyValuePair<DataRow, UltraGridRow> p in kept)
                byDataRow.Add(p.Key, p.Value);
        }

        internal UltraGridRow Find(DataRow dataRow)
        {
            foreach (UltraGridRow r in List)
                if (r.DataRow == dataRow)
                    return r;
            return null;
        }

        public IEnumerator<UltraGridRow> GetEnumerator() { return List.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return List.GetEnumerator(); }
    }

    public class UltraGridChildBand
    {
        internal UltraGridChildBand(UltraGridRow parentRow, UltraGridBand band)
        {
            ParentRow = parentRow;
            Band = band;
            Rows = new RowsCollection(parentRow.Grid, band, parentRow, () =>
                parentRow.DataRow.RowState == DataRowState.Deleted || parentRow.DataRow.RowState == DataRowState.Detached
                    || parentRow.DataRow.Table.ChildRelations.IndexOf(band.Relation) < 0
                    ? null : parentRow.DataRow.GetChildRows(band.Relation));
        }

        public UltraGridRow ParentRow { get; }
        public UltraGridBand Band { get; }
        public RowsCollection Rows { get; }
    }

    public class ChildBandsCollection : IEnumerable<UltraGridChildBand>
    {
        private readonly List<UltraGridChildBand> items = new List<UltraGridChildBand>();
        internal ChildBandsCollection(UltraGridRow row)
        {
            foreach (UltraGridBand band in row.Band.ChildBandList)
                items.Add(new UltraGridChildBand(row, band));
        }
        public int Count { get { return items.Count; } }
        public UltraGridChildBand this[int index] { get { return items[index]; } }
        public UltraGridChildBand this[string key]
        {
            get
            {
                foreach (UltraGridChildBand b in items)
                    if (string.Equals(b.Band.Key, key, StringComparison.OrdinalIgnoreCase))
                        return b;
                throw new ArgumentException("Key not found: " + key, nameof(key));
            }
        }
        public IEnumerator<UltraGridChildBand> GetEnumerator() { return items.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return items.GetEnumerator(); }
    }

    public class UltraGridRow : ISelectableItem
    {
        private CellsCollection cells;
        private ChildBandsCollection childBands;
        private bool expanded;

        internal UltraGridRow(RowsCollection parentCollection, DataRow dataRow)
        {
            ParentCollection = parentCollection;
            DataRow = dataRow;
        }

        internal RowsCollection ParentCollection { get; }
        internal DataRow DataRow { get; }
        internal UltraGridBase Grid { get { return ParentCollection.Grid; } }

        public UltraGridBand Band { get { return ParentCollection.Band; } }
        public UltraGridRow ParentRow { get { return ParentCollection.ParentRow; } }
        public int Index { get { return ParentCollection.IndexOf(this); } }
        /// <summary>
        /// In this stub this is the same as Index, so hidden rows before this one still count. The
        /// real VisibleIndex counts only the rows that are shown.
        /// </summary>
        public int VisibleIndex { get { return Index; } }
        /// <summary>
        /// This stub gives the DataRow itself, or null once the row is detached. The real grid
        /// gives the item of the bound list, which for a DataTable or DataView is a DataRowView.
        /// </summary>
        public object ListObject { get { return DataRow.RowState == DataRowState.Detached ? null : DataRow; } }
        public Appearance Appearance { get; set; } = new Appearance();
        public int Height { get; set; }
        public bool Selected { get; set; }
        public bool IsSelectable { get { return true; } }
        public Activation Activation { get; set; }

        private bool hidden;
        public bool Hidden
        {
            get { return hidden; }
            set { if (hidden != value) { hidden = value; Grid.InvalidateView(); } }
        }

        public CellsCollection Cells
        {
            get
            {
                if (cells == null || cells.Stale)
                    cells = new CellsCollection(this);
                return cells;
            }
        }

        public ChildBandsCollection ChildBands
        {
            get { return childBands ?? (childBands = new ChildBandsCollection(this)); }
        }

        public bool HasParent() { return ParentRow != null; }
        public bool HasParent(UltraGridBand band) { return band != null && ParentRow != null && ParentRow.Band == band; }
        /// <summary>
        /// In this stub this is true whenever the row's band has a child band, even if this row has
        /// no child rows. The real HasChild tells whether the row has at least one child row.
        /// </summary>
        public bool HasChild() { return Band.ChildBandList.Count > 0; }

        /// <summary>Showing a row's child rows (only the view changes).</summary>
        public bool Expanded
        {
            get { return expanded; }
            set { if (expanded != value) { expanded = value; Grid.InvalidateView(); } }
        }

        public bool IsActiveRow { get { return (Grid as UltraGrid)?.ActiveRow == this; } }

        public UltraGridRow GetSibling(SiblingRow sibling)
        {
            List<UltraGridRow> list = ParentCollection.List;
            int i = list.IndexOf(this);
            switch (sibling)
            {
                case SiblingRow.First: return list.Count > 0 ? list[0] : null;
                case SiblingRow.Last: return list.Count > 0 ? list[list.Count - 1] : null;
                case SiblingRow.Next: return i >= 0 && i + 1 < list.Count ? list[i + 1] : null;
                case SiblingRow.Previous: return i > 0 ? list[i - 1] : null;
            }
            return null;
        }

        public object GetCellValue(UltraGridColumn column) { return Cells[column].Value; }
        public object GetCellValue(string key) { return Cells[key].Value; }

        /// <summary>Makes this the grid's active row (as a click on it does).</summary>
        public bool Activate()
        {
            UltraGrid grid = Grid as UltraGrid;
            if (grid == null)
                return false;
            grid.ActiveRow = this;
            return grid.ActiveRow == this;
        }

        public void Refresh() { Grid.InvalidateView(); }
    }

    public enum Activation { AllowEdit, ActivateOnly, NoEdit, Disabled }

    public class CellsCollection : IEnumerable<UltraGridCell>
    {
        private readonly List<UltraGridCell> cells = new List<UltraGridCell>();
        private readonly int columnsCount;

        internal CellsCollection(UltraGridRow row)
        {
            Row = row;
            foreach (UltraGridColumn c in row.Band.Columns)
                cells.Add(new UltraGridCell(row, c));
            columnsCount = row.Band.Columns.Count;
        }

        internal bool Stale
        {
            get { return cells.Count != Row.Band.Columns.Count || (cells.Count > 0 && cells[0].Column != Row.Band.Columns[0]) || columnsCount != Row.Band.Columns.Count; }
        }

        public UltraGridRow Row { get; }
        public int Count { get { return cells.Count; } }
        public UltraGridCell this[int index] { get { return cells[index]; } }
        public UltraGridCell this[string key]
        {
            get
            {
                foreach (UltraGridCell c in cells)
                    if (string.Equals(c.Column.Key, key, StringComparison.OrdinalIgnoreCase))
                        return c;
                throw new ArgumentException("Key not found: " + key, nameof(key));
            }
        }
        public UltraGridCell this[UltraGridColumn column]
        {
            get { return this[column.Key]; }
        }
        public IEnumerator<UltraGridCell> GetEnumerator() { return cells.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return cells.GetEnumerator(); }
    }

    public class UltraGridCell : ISelectableItem
    {
        internal UltraGridCell(UltraGridRow row, UltraGridColumn column)
        {
            Row = row;
            Column = column;
        }

        public UltraGridRow Row { get; }
        public UltraGridColumn Column { get; }
        public UltraGridBand Band { get { return Column.Band; } }
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance ButtonAppearance { get; set; } = new Appearance();
        public ColumnStyle Style { get; set; }
        public CellDisplayStyle CellDisplayStyle { get; set; }
        public Activation Activation { get; set; }
        public bool Hidden { get; set; }
        public bool Selected { get; set; }
        public bool IsSelectable { get { return true; } }

        private UltraGrid Grid { get { return Row.Grid as UltraGrid; } }

        /// <summary>The value in the data row (DBNull when empty).</summary>
        public object Value
        {
            get
            {
                DataRow r = Row.DataRow;
                if (r.RowState == DataRowState.Deleted || r.RowState == DataRowState.Detached || !r.Table.Columns.Contains(Column.Key))
                    return DBNull.Value;
                return r[Column.Key];
            }
            set
            {
                if (SetValue(value) && Grid != null)
                    Grid.OnCellUpdated(this);
            }
        }

        /// <summary>Writes <paramref name="value"/> to the data row; false when it is the same or not valid for the column.</summary>
        internal bool SetValue(object value)
        {
            DataRow r = Row.DataRow;
            DataColumn dc = r.Table.Columns[Column.Key];
            if (dc == null || r.RowState == DataRowState.Deleted || r.RowState == DataRowState.Detached)
                return false;
            if (value == null || (value is string s && s.Length == 0 && dc.DataType != typeof(string)))
                value = DBNull.Value;
            if (Equals(r[dc], value))
                return false;
            r[dc] = value;
            return true;
        }

        /// <summary>The shown text: the editor's text while the cell is edited, else the value as shown (a value list's text).</summary>
        public string Text
        {
            get
            {
                UltraGrid grid = Grid;
                if (grid != null && grid.IsEditing(this))
                    return grid.EditText;
                return DisplayText(Value);
            }
        }

        internal string DisplayText(object value)
        {
            if (value == null || value == DBNull.Value)
                return string.Empty;
            IValueList list = Column.ValueList;
            if (list != null)
                for (int i = 0; i < list.ItemCount; i++)
                    if (Equals(Convert.ToString(list.GetValue(i)), Convert.ToString(value)))
                        return list.GetText(i);
            return Convert.ToString(value);
        }

        public bool IsActiveCell { get { return Grid != null && Grid.ActiveCell == this; } }
        public bool IsInEditMode { get { return Grid != null && Grid.IsEditing(this); } }
        /// <summary>Whether this is the active cell; false makes the grid have no active cell (its row stays active).</summary>
        public bool Activated
        {
            get { return IsActiveCell; }
            set
            {
                if (value)
                    Activate();
                else if (IsActiveCell)
                    Grid.ActiveCell = null;
            }
        }

        /// <summary>Makes this the grid's active cell (and its row the active row).</summary>
        public bool Activate()
        {
            UltraGrid grid = Grid;
            if (grid == null)
                return false;
            grid.ActiveCell = this;
            return grid.ActiveCell == this;
        }

        /// <summary>Opens or closes the drop-down list of the cell's value list.</summary>
        public bool DroppedDown
        {
            get { return Grid != null && Grid.IsDroppedDown(this); }
            set { Grid?.SetDroppedDown(this, value); }
        }

        public override bool Equals(object obj)
        {
            UltraGridCell c = obj as UltraGridCell;
            return c != null && c.Row == Row && c.Column == Column;
        }

        public override int GetHashCode() { return Row.GetHashCode() ^ Column.GetHashCode(); }
    }
}
