// Stand-in for the Infragistics WinForms library (Infragistics.Win.UltraWinGrid): the grid layout
// (DisplayLayout), its bands, columns, headers and override settings. Bands and columns are made
// from the bound data (a table's columns; each child relation of a table is a child band); the
// settings callers make (Hidden, Width, Header.Caption, Style, ValueList...) are read by the grid
// view when it shows the rows.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Drawing;

namespace Infragistics.Win.UltraWinGrid
{
    public class UltraGridOverride
    {
        public Appearance ActiveCellAppearance { get; set; } = new Appearance();
        public Appearance ActiveRowAppearance { get; set; } = new Appearance();
        public Appearance CardAreaAppearance { get; set; } = new Appearance();
        public Appearance CardCaptionAppearance { get; set; } = new Appearance();
        public Appearance CellAppearance { get; set; } = new Appearance();
        public Appearance GroupByRowAppearance { get; set; } = new Appearance();
        public Appearance HeaderAppearance { get; set; } = new Appearance();
        public Appearance RowAlternateAppearance { get; set; } = new Appearance();
        public Appearance RowAppearance { get; set; } = new Appearance();
        public Appearance TemplateAddRowAppearance { get; set; } = new Appearance();
        public UIElementBorderStyle BorderStyleCardArea { get; set; }
        public UIElementBorderStyle BorderStyleCell { get; set; }
        public UIElementBorderStyle BorderStyleRow { get; set; }
        public CellClickAction CellClickAction { get; set; }
        public int CellPadding { get; set; }
        public int DefaultRowHeight { get; set; }
        public HeaderClickAction HeaderClickAction { get; set; }
        public HeaderStyle HeaderStyle { get; set; }
        public RowSelectorHeaderStyle RowSelectorHeaderStyle { get; set; }
        public RowSelectorNumberStyle RowSelectorNumberStyle { get; set; }
        public int RowSelectorWidth { get; set; }
        public DefaultableBoolean RowSelectors { get; set; }
        public RowSizing RowSizing { get; set; }
        public SelectType SelectTypeRow { get; set; }
        public SupportDataErrorInfo SupportDataErrorInfo { get; set; }
    }

    public class GroupByBox
    {
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance BandLabelAppearance { get; set; } = new Appearance();
        public Appearance PromptAppearance { get; set; } = new Appearance();
        public UIElementBorderStyle BorderStyle { get; set; }
        public bool Hidden { get; set; }
    }

    public class AddNewBox
    {
        public Appearance ButtonAppearance { get; set; } = new Appearance();
        public ButtonConnectorStyle ButtonConnectorStyle { get; set; }
        public UIElementButtonStyle ButtonStyle { get; set; }
        public string Prompt { get; set; }
        public AddNewBoxStyle Style { get; set; }
        public bool Hidden { get; set; } = true;
    }

    public enum ButtonConnectorStyle { Default, None, Solid, Dotted, Dashed, Raised, Inset }

    public class CardSettings
    {
        public bool AutoFit { get; set; }
        public bool ShowCaption { get; set; } = true;
        public int Width { get; set; }
    }

    /// <summary>The grid's layout: bands, rows and display settings.</summary>
    public class UltraGridLayout
    {
        private readonly List<UltraGridBand> serializedBands = new List<UltraGridBand>();

        internal UltraGridLayout(UltraGridBase grid)
        {
            Grid = grid;
            Bands = new BandsCollection(this);
            BandsSerializer = new BandsSerializerCollection(serializedBands);
            UIElement = new GridUIElement(grid);
        }

        public UltraGridBase Grid { get; }
        public BandsCollection Bands { get; }
        public BandsSerializerCollection BandsSerializer { get; }
        public UltraGridOverride Override { get; } = new UltraGridOverride();
        public GroupByBox GroupByBox { get; } = new GroupByBox();
        public AddNewBox AddNewBox { get; } = new AddNewBox();
        public GridUIElement UIElement { get; }

        private Appearance appearance = new Appearance();
        public Appearance Appearance
        {
            get { return appearance; }
            set { appearance = value ?? new Appearance(); Grid.InvalidateView(); }
        }
        public Appearance CaptionAppearance { get; set; } = new Appearance();
        public AutoFitStyle AutoFitStyle { get; set; }
        public UIElementBorderStyle BorderStyle { get; set; }
        public DefaultableBoolean CaptionVisible { get; set; }
        public Color DefaultSelectedBackColor { get; set; }
        public LoadStyle LoadStyle { get; set; }
        public int MaxColScrollRegions { get; set; }
        public int MaxRowScrollRegions { get; set; }
        public ScrollBounds ScrollBounds { get; set; }
        public ScrollStyle ScrollStyle { get; set; }
        public Scrollbars Scrollbars { get; set; }
        public ViewStyleBand ViewStyleBand { get; set; }

        /// <summary>The top-level rows.</summary>
        public RowsCollection Rows { get { return Grid.Rows; } }

        /// <summary>The band made at <paramref name="index"/> takes over the settings of the designer's band there.</summary>
        internal UltraGridBand TakeBand(int index, string key, UltraGridBand parent)
        {
            UltraGridBand band = index < serializedBands.Count ? serializedBands[index] : new UltraGridBand(key, parent == null ? -1 : parent.Index);
            band.Attach(this, index, key, parent);
            return band;
        }
    }

    /// <summary>The designer's list of bands whose settings the bound bands take over.</summary>
    public class BandsSerializerCollection
    {
        private readonly List<UltraGridBand> bands;
        internal BandsSerializerCollection(List<UltraGridBand> bands) { this.bands = bands; }
        public void Add(UltraGridBand band) { bands.Add(band); }
        public int Count { get { return bands.Count; } }
    }

    public class BandsCollection : IEnumerable<UltraGridBand>
    {
        private readonly List<UltraGridBand> bands = new List<UltraGridBand>();
        internal BandsCollection(UltraGridLayout layout) { Layout = layout; }
        internal UltraGridLayout Layout { get; }
        public int Count { get { return bands.Count; } }
        public UltraGridBand this[int index] { get { return bands[index]; } }
        public UltraGridBand this[string key]
        {
            get
            {
                foreach (UltraGridBand b in bands)
                    if (string.Equals(b.Key, key, StringComparison.OrdinalIgnoreCase))
                        return b;
                throw new ArgumentException("Key not found: " + key, nameof(key));
            }
        }
        public bool Contains(UltraGridBand band) { return bands.Contains(band); }
        internal void Clear() { bands.Clear(); }
        internal void Add(UltraGridBand band) { bands.Add(band); }
        public IEnumerator<UltraGridBand> GetEnumerator() { return bands.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return bands.GetEnumerator(); }
    }

    public class UltraGridBand
    {
        /// <summary>
        /// The parentIndex argument is ignored in this stub, and ParentBand stays null until Attach
        /// sets it. The real band constructor uses the parent index to tie a serialized child band
        /// to its parent band.
        /// </summary>
        public UltraGridBand(string key, int parentIndex)
        {
            Key = key;
            Columns = new ColumnsCollection(this);
        }

        internal void Attach(UltraGridLayout layout, int index, string key, UltraGridBand parent)
        {
            Layout = layout;
            Index = index;
            Key = key;
            ParentBand = parent;
            Columns.Clear();
        }

        public string Key { get; private set; }
        public int Index { get; private set; }
        public UltraGridLayout Layout { get; private set; }
        public UltraGridBand ParentBand { get; private set; }
        public ColumnsCollection Columns { get; }
        public UltraGridOverride Override { get; } = new UltraGridOverride();
        public CardSettings CardSettings { get; } = new CardSettings();
        public bool CardView { get; set; }
        public bool Hidden { get; set; }

        private int colHeaderLines = 1;
        public int ColHeaderLines
        {
            get { return colHeaderLines; }
            set { colHeaderLines = value; Changed(); }
        }

        private bool colHeadersVisible = true;
        public bool ColHeadersVisible
        {
            get { return colHeadersVisible; }
            set { colHeadersVisible = value; Changed(); }
        }

        /// <summary>The data table behind the band and, for a child band, the relation to its parent.</summary>
        internal DataTable Table { get; set; }
        internal DataRelation Relation { get; set; }
        internal List<UltraGridBand> ChildBandList { get; } = new List<UltraGridBand>();

        /// <summary>Columns shown, in order.</summary>
        internal List<UltraGridColumn> VisibleColumns
        {
            get
            {
                List<UltraGridColumn> list = new List<UltraGridColumn>();
                foreach (UltraGridColumn c in Columns)
                    if (!c.Hidden)
                        list.Add(c);
                return list;
            }
        }

        internal void Changed()
        {
            Layout?.Grid.InvalidateView();
        }

        internal void TakeSettings(UltraGridBand from)
        {
            Hidden = from.Hidden;
            CardView = from.CardView;
            colHeaderLines = from.colHeaderLines;
            colHeadersVisible = from.colHeadersVisible;
        }
    }

    public class ColumnsCollection : IEnumerable<UltraGridColumn>
    {
        private readonly List<UltraGridColumn> columns = new List<UltraGridColumn>();
        internal ColumnsCollection(UltraGridBand band) { Band = band; }
        internal UltraGridBand Band { get; }
        public int Count { get { return columns.Count; } }
        public UltraGridColumn this[int index] { get { return columns[index]; } }
        public UltraGridColumn this[string key]
        {
            get
            {
                UltraGridColumn c = Find(key);
                if (c == null)
                    throw new ArgumentException("Key not found: " + key, nameof(key));
                return c;
            }
        }
        public bool Exists(string key) { return Find(key) != null; }

        internal UltraGridColumn Find(string key)
        {
            foreach (UltraGridColumn c in columns)
                if (string.Equals(c.Key, key, StringComparison.OrdinalIgnoreCase))
                    return c;
            return null;
        }

        internal void Clear() { columns.Clear(); }
        internal void Add(UltraGridColumn column) { columns.Add(column); }
        public IEnumerator<UltraGridColumn> GetEnumerator() { return columns.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return columns.GetEnumerator(); }
    }

    public class ColumnHeader
    {
        internal ColumnHeader(UltraGridColumn column) { Column = column; }
        public UltraGridColumn Column { get; }
        public UltraGridBand Band { get { return Column.Band; } }
        public Appearance Appearance { get; set; } = new Appearance();

        internal string caption;
        public string Caption
        {
            get { return caption ?? Column.Key; }
            set { caption = value; Column.Band.Changed(); }
        }
    }

    public class UltraGridColumn
    {
        private bool hidden;
        private int width = 100;
        private ColumnStyle style;
        private IValueList valueList;

        internal UltraGridColumn(UltraGridBand band, string key, int index, Type dataType)
        {
            Band = band;
            Key = key;
            Index = index;
            DataType = dataType;
            Header = new ColumnHeader(this);
        }

        public UltraGridBand Band { get; }
        public string Key { get; }
        public int Index { get; }
        public Type DataType { get; }
        public ColumnHeader Header { get; }
        public Appearance CellAppearance { get; set; } = new Appearance();
        public Appearance CellButtonAppearance { get; set; } = new Appearance();
        public ButtonDisplayStyle ButtonDisplayStyle { get; set; }
        private SortIndicator sortIndicator;
        public SortIndicator SortIndicator
        {
            get { return sortIndicator; }
            set { sortIndicator = value; Band.Changed(); }
        }
        public DefaultableBoolean CellMultiLine { get; set; }
        public string Format { get; set; }
        public int MaxLength { get; set; }

        public bool Hidden
        {
            get { return hidden; }
            set { if (hidden != value) { hidden = value; Band.Changed(); } }
        }

        public int Width
        {
            get { return width; }
            set { if (width != value) { width = value; Band.Changed(); } }
        }

        public ColumnStyle Style
        {
            get { return style; }
            set { if (style != value) { style = value; Band.Changed(); } }
        }

        /// <summary>The list whose items the cells of this column choose from (an UltraCombo).</summary>
        public IValueList ValueList
        {
            get { return valueList; }
            set { valueList = value; Band.Changed(); }
        }

        internal void TakeSettings(UltraGridColumn from)
        {
            hidden = from.hidden;
            width = from.width;
            style = from.style;
            valueList = from.valueList;
            sortIndicator = from.sortIndicator;
            Header.caption = from.Header.caption;
            Header.Appearance = from.Header.Appearance;
            CellAppearance = from.CellAppearance;
            CellButtonAppearance = from.CellButtonAppearance;
            ButtonDisplayStyle = from.ButtonDisplayStyle;
            CellMultiLine = from.CellMultiLine;
            Format = from.Format;
            MaxLength = from.MaxLength;
        }
    }
}
