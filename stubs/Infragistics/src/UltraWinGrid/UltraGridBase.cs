// Stand-in for the Infragistics WinForms library (Infragistics.Win.UltraWinGrid): what the grid and
// the combo share: the data binding (DataTable, DataView or DataSet; a table's child relations
// become child bands), the layout and the InitializeLayout event raised when a new source is bound.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinGrid
{
    public abstract class UltraGridBase : Control, ISupportInitialize, IUltraControl
    {
        private object dataSource;
        private string dataMember = string.Empty;
        private DataView topView;
        private RowsCollection rows;
        private readonly List<DataTable> watchedTables = new List<DataTable>();
        private bool initializing;

        protected UltraGridBase()
        {
            DisplayLayout = new UltraGridLayout(this);
            rows = new RowsCollection(this, null, null, () => null);
        }

        public UltraGridLayout DisplayLayout { get; }

        /// <summary>Counts changes to the rows of the bound tables; row collections are made again after a change.</summary>
        internal int DataVersion { get; private set; }

        public RowsCollection Rows { get { return rows; } }

        public event InitializeLayoutEventHandler InitializeLayout;

        public object DataSource
        {
            get { return dataSource; }
            set { SetDataBinding(value, dataMember); }
        }

        public string DataMember
        {
            get { return dataMember; }
            set { SetDataBinding(dataSource, value); }
        }

        public void SetDataBinding(object dataSource, string dataMember)
        {
            SetDataBinding(dataSource, dataMember, false);
        }

        /// <summary>
        /// Binds the grid to a data source. The same source again keeps the layout and shows the
        /// current data; a new source makes the bands and columns from its tables and raises
        /// InitializeLayout.
        /// </summary>
        public void SetDataBinding(object dataSource, string dataMember, bool hideNewColumns)
        {
            dataMember = dataMember ?? string.Empty;
            bool plainList = dataSource is System.Collections.IList && !(dataSource is DataView);
            if (ReferenceEquals(dataSource, this.dataSource) && dataMember == this.dataMember && !plainList && (dataSource == null || (rows.Band != null && SameStructure())))
            {
                DataChanged(true);
                return;
            }
            this.dataSource = dataSource;
            this.dataMember = dataMember;
            Unwatch();
            List<UltraGridBand> bandsBefore = new List<UltraGridBand>(DisplayLayout.Bands);
            List<UltraGridColumn[]> columnsBefore = bandsBefore.ConvertAll(b => new List<UltraGridColumn>(b.Columns).ToArray());
            DisplayLayout.Bands.Clear();
            topView = ResolveView(dataSource, dataMember);
            UltraGridBand top = null;
            if (topView != null)
            {
                top = DisplayLayout.TakeBand(0, topView.Table.TableName, null);
                MakeBand(top, topView.Table, null);
            }
            KeepLayout(bandsBefore, columnsBefore);
            rows = new RowsCollection(this, top, null, () => RowsOf(topView));
            DataVersion++;
            OnDataBound();
            if (top != null)
                OnInitializeLayout(new InitializeLayoutEventArgs(DisplayLayout));
            InvalidateView();
        }

        /// <summary>
        /// A new source of the same structure (band by band the same column keys) keeps the layout:
        /// the bands and columns take the settings of those before; another structure starts afresh.
        /// </summary>
        private void KeepLayout(List<UltraGridBand> bands, List<UltraGridColumn[]> columns)
        {
            if (bands.Count == 0 || bands.Count != DisplayLayout.Bands.Count)
                return;
            for (int i = 0; i < bands.Count; i++)
            {
                ColumnsCollection now = DisplayLayout.Bands[i].Columns;
                if (now.Count != columns[i].Length)
                    return;
                for (int j = 0; j < now.Count; j++)
                    if (!string.Equals(now[j].Key, columns[i][j].Key, StringComparison.OrdinalIgnoreCase))
                        return;
            }
            for (int i = 0; i < bands.Count; i++)
            {
                UltraGridBand band = DisplayLayout.Bands[i];
                if (band != bands[i])
                    band.TakeSettings(bands[i]);
                for (int j = 0; j < band.Columns.Count; j++)
                    band.Columns[j].TakeSettings(columns[i][j]);
            }
        }

        /// <summary>Whether the bound tables still have the columns and relations the bands were made from.</summary>
        private bool SameStructure()
        {
            int index = 0;
            return SameStructure(topView.Table, null, ref index) && index == DisplayLayout.Bands.Count;
        }

        private bool SameStructure(DataTable table, DataRelation relation, ref int index)
        {
            if (index >= DisplayLayout.Bands.Count)
                return false;
            UltraGridBand band = DisplayLayout.Bands[index++];
            if (band.Table != table || band.Relation != relation || band.Columns.Count != table.Columns.Count)
                return false;
            for (int i = 0; i < table.Columns.Count; i++)
                if (band.Columns[i].Key != table.Columns[i].ColumnName)
                    return false;
            if (DisplayLayout.Bands.Count > 8)
                return true;
            foreach (DataRelation rel in table.ChildRelations)
                if (!SameStructure(rel.ChildTable, rel, ref index))
                    return false;
            return true;
        }

        private static IEnumerable<DataRow> RowsOf(DataView view)
        {
            if (view == null)
                yield break;
            foreach (DataRowView drv in view)
                yield return drv.Row;
        }

        private static DataView ResolveView(object source, string member)
        {
            if (source is DataView dv)
                return dv;
            if (source is DataTable dt)
                return dt.DefaultView;
            if (source is DataSet ds)
            {
                if (!string.IsNullOrEmpty(member) && ds.Tables.Contains(member))
                    return ds.Tables[member].DefaultView;
                return ds.Tables.Count > 0 ? ds.Tables[0].DefaultView : null;
            }
            if (source is IListSource ls && ls.GetList() is DataView lv)
                return lv;
            if (source is System.Collections.IList list)
                return ListTable(list).DefaultView;
            return null;
        }

        /// <summary>
        /// A table showing a plain list: one "Value" column for strings and other simple items,
        /// else a column for each public property of the item type (a copy; the list is only shown).
        /// </summary>
        private static DataTable ListTable(System.Collections.IList list)
        {
            DataTable table = new DataTable("List");
            Type itemType = null;
            foreach (object item in list)
                if (item != null) { itemType = item.GetType(); break; }
            bool simple = itemType == null || itemType.IsPrimitive || itemType == typeof(string) || itemType == typeof(decimal) || itemType == typeof(DateTime);
            PropertyDescriptorCollection props = simple ? null : TypeDescriptor.GetProperties(itemType);
            if (simple)
                table.Columns.Add("Value", itemType ?? typeof(string));
            else
                foreach (PropertyDescriptor pd in props)
                    table.Columns.Add(pd.Name, Nullable.GetUnderlyingType(pd.PropertyType) ?? pd.PropertyType);
            foreach (object item in list)
            {
                DataRow r = table.NewRow();
                if (simple)
                    r[0] = item ?? DBNull.Value;
                else
                    foreach (PropertyDescriptor pd in props)
                        r[pd.Name] = pd.GetValue(item) ?? DBNull.Value;
                table.Rows.Add(r);
            }
            table.AcceptChanges();
            return table;
        }

        private void MakeBand(UltraGridBand band, DataTable table, DataRelation relation)
        {
            band.Table = table;
            band.Relation = relation;
            band.ChildBandList.Clear();
            DisplayLayout.Bands.Add(band);
            Watch(table);
            int i = 0;
            foreach (DataColumn dc in table.Columns)
                band.Columns.Add(new UltraGridColumn(band, dc.ColumnName, i++, dc.DataType));
            if (DisplayLayout.Bands.Count > 8)
                return;
            foreach (DataRelation rel in table.ChildRelations)
            {
                UltraGridBand child = DisplayLayout.TakeBand(DisplayLayout.Bands.Count, rel.RelationName, band);
                band.ChildBandList.Add(child);
                MakeBand(child, rel.ChildTable, rel);
            }
        }

        private void Watch(DataTable table)
        {
            if (watchedTables.Contains(table))
                return;
            watchedTables.Add(table);
            table.RowChanged += TableRowChanged;
            table.RowDeleted += TableRowChanged;
            table.TableCleared += TableCleared;
        }

        private void Unwatch()
        {
            foreach (DataTable t in watchedTables)
            {
                t.RowChanged -= TableRowChanged;
                t.RowDeleted -= TableRowChanged;
                t.TableCleared -= TableCleared;
            }
            watchedTables.Clear();
        }

        private void TableRowChanged(object sender, DataRowChangeEventArgs e)
        {
            DataChanged(e.Action != DataRowAction.Change && e.Action != DataRowAction.Commit && e.Action != DataRowAction.ChangeCurrentAndOriginal && e.Action != DataRowAction.ChangeOriginal);
        }

        private void TableCleared(object sender, DataTableClearEventArgs e)
        {
            DataChanged(true);
        }

        /// <summary>The bound data changed; <paramref name="rowsChanged"/> when rows came or went.</summary>
        internal void DataChanged(bool rowsChanged)
        {
            if (rowsChanged)
            {
                DataVersion++;
                OnDataBound();
            }
            InvalidateView();
        }

        /// <summary>Called after the rows may have changed (a new source, rows added or removed).</summary>
        internal virtual void OnDataBound()
        {
        }

        /// <summary>The view shows the rows and layout again (at once, or after the current event).</summary>
        internal virtual void InvalidateView()
        {
        }

        protected virtual void OnInitializeLayout(InitializeLayoutEventArgs e)
        {
            InitializeLayout?.Invoke(this, e);
        }

        public bool IsFlatMode { get { return false; } }

        public void BeginInit() { initializing = true; }

        public void EndInit()
        {
            initializing = false;
            InvalidateView();
        }

        internal bool Initializing { get { return initializing; } }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
                Unwatch();
            base.Dispose(disposing);
        }
    }
}
