/*
 * Exposes catalog profile columns as a typed DataTable whose rows are Column objects over the COL_
 * prefixed fields. Read-only properties wrap the cells: Guid fields parse text and fall back to
 * Guid.Empty, string fields cast and fall back to null, and other fields pass through Lib
 * converters. SelectEx runs a filtered, sorted Select and then sets each row's HasExceptions flag
 * by querying the CLX table of the same DataSet. ListClass follows COL_ListClass_REF into the LC
 * table. Both of these need the table to belong to a DataSet that holds those sibling tables.
 */
using System;
using System.ComponentModel;
using System.Data;

namespace TORLATIX.Data.Standards
{
	/// <summary>
	/// Table representing a catalog column collection
	/// </summary>
	internal class ColumnTable : DataTable, ICatalogTable
	{
        public ColumnTable(String name) : base(name) { }
        protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
        {
            return new Column(builder);
        }

        protected override Type GetRowType()
        {
            return typeof(Column);
        }

        public virtual System.Collections.IEnumerator GetEnumerator()
        {
            return this.Rows.GetEnumerator();
        }

        //
        //  RESET COLUMNS' CONTROL BITS
        //
        public void ResetControl()
        {
            // Like the CLX table, the cast to Column[] depends on GetRowType returning Column.
            Column[] cols = (Column[])(Select());
            for (int i = 0; i < cols.Length; i++)
                cols[i].Control = 0L;
        }
        /// <summary>
        /// Takes the same filter and sort strings as DataTable.Select. The sort can be a value from
        /// Column.SortableFieldName.
        /// </summary>
        internal DataRow[] SelectEx(string filterExpression, string sort)
        {
            Column[] rows = (Column[])(Select(filterExpression, sort));
            foreach (Column r in rows)
                r.HasExceptions = DataSet.Tables["CLX"].Select("CLX_Column_FK = '" + r.Key + "'").Length > 0;
            return rows;
        }
	}
    public class Column : CatalogRow
    {
        /// <summary>
        /// This flag is held in memory, not in a data column. Only SelectEx assigns it, so rows
        /// obtained any other way keep their last value, which starts as false.
        /// </summary>
        private bool m_hasExceptions = false;
        public Column(DataRowBuilder builder) : base(builder) { }

        /// <summary>
        /// Returns null when the reference is Guid.Empty. It also returns null when any exception
        /// occurs, for example when the LC table is missing or no row matches, because indexing [0]
        /// on an empty result throws and the catch swallows that.
        /// </summary>
        public ListClass ListClass()
        {
            try
            {
                if (ListClass_REF != Guid.Empty)
                {
                    return (ListClass)(Table.DataSet.Tables["LC"].Select("LC_PK = '" + ListClass_REF + "'")[0]);
                }
            }
            catch (Exception) { }
            return null;
        }
        /// <summary>
        /// The returned strings use sort expression syntax. ByCode sorts by COL_DataArrayType and
        /// then COL_Column_ID. ByItem sorts by COL_DataArrayType and then COL_Caption. An unlisted
        /// order gives "".
        /// </summary>
        public static string SortableFieldName(CatalogSortOrder order)
        {
            switch (order)
            {
                case CatalogSortOrder.Default:
                    return "COL_SortOrder";
                case CatalogSortOrder.ByCode:
                    return "COL_DataArrayType, COL_Column_ID";
                case CatalogSortOrder.ByItem:
                    return "COL_DataArrayType, COL_Caption";
            }
            return "";
        }
        /// <summary>
        /// Linear search that returns the first matching key or null. Rows whose key failed to
        /// parse match Guid.Empty.
        /// </summary>
        public static Column Find(Column[] all, Guid key)
        {
            foreach (Column col in all)
                if (col.Key.Equals(key))
                    return col;
            return null;
        }
        public static string ITEM_PROPERTY = "Caption";

        /// <summary>
        /// Declared without override, so it hides object.GetType only when called through a Column
        /// reference. Calls through object or DataRow still reach the runtime GetType.
        /// </summary>
        public Type GetType()
        {
            return typeof(Column);
        }

        [ReadOnly(true)]
        public override Guid Key
        {
            get
            {
                try
                {
                    // Parses the cell's text form, so any unparsable or DBNull value yields
                    // Guid.Empty.
                    return new Guid(this["COL_PK"].ToString());
                }
                catch { return Guid.Empty; }
            }
        }
        [ReadOnly(true)]
        public Guid Profile_FK
        {
            get
            {
                try
                {
                    return new Guid(this["COL_Profile_FK"].ToString());
                }
                catch { return Guid.Empty; }
            }
        }
        [ReadOnly(true)]
        public Guid TableDir_REF
        {
            get
            {
                try
                {
                    return new Guid(this["COL_TableDir_REF"].ToString());
                }
                catch { return Guid.Empty; }
            }
        }
        [ReadOnly(true)]
        public int DataArrayType
        {
            get { return Lib.ToInt(this["COL_DataArrayType"]); }
        }
        [ReadOnly(true)]
        public String Column_ID
        {
            get
            {
                try
                {
                    // A DBNull cell makes the string cast throw InvalidCastException, which is
                    // turned into null. The other string properties below follow the same pattern.
                    return (string)this["COL_Column_ID"];
                }
                catch { return null; }
            }
        }
        [ReadOnly(true)]
        public String Export_ID
        {
            get
            {
                try
                {
                    return (string)this["COL_Export_ID"];
                }
                catch { return null; }
            }
        }
        [ReadOnly(true)]
        public String Caption
        {
            get
            {
                try
                {
                    return (string)this["COL_Caption"];
                }
                catch { return null; }
            }
        }
        [ReadOnly(true)]
        public int RefDataArryType
        {
            // The property name and the column name differ in spelling. The value is read from
            // COL_RefDataArrayType.
            get { return Lib.ToInt(this["COL_RefDataArrayType"]); }
        }
        [ReadOnly(true)]
        public String RefColumn_ID
        {
            get
            {
                try
                {
                    return (string)this["COL_RefColumn_ID"];
                }
                catch { return null; }
            }
        }
        [ReadOnly(true)]
        public bool Transport
        {
            get { return Lib.ToBool(this["COL_Transport"]); }
        }
        [ReadOnly(true)]
        public bool Virtual
        {
            get { return Lib.ToBool(this["COL_Virtual"]); }
        }
        [ReadOnly(true)]
        public bool Visible
        {
            get { return Lib.ToBool(this["COL_Visible"]); }
        }
        [ReadOnly(true)]
        public bool ReadOnly
        {
            get { return Lib.ToBool(this["COL_ReadOnly"]); }
        }
        [ReadOnly(true)]
        public bool Mandatory
        {
            get { return Lib.ToBool(this["COL_Mandatory"]); }
        }
        [ReadOnly(true)]
        public long TypeFlags
        {
            get { return Lib.ToLong(this["COL_TypeFlags"]); }
        }
        [ReadOnly(true)]
        public String DataType
        {
            get
            {
                try
                {
                    return (string)this["COL_DataType"];
                }
                catch { return null; }
            }
        }
        [ReadOnly(true)]
        public int Length
        {
            get { return Lib.ToInt(this["COL_Length"]); }
        }
        [ReadOnly(true)]
        public double RangeFrom
        {
            get { return Lib.ToDouble(this["COL_RangeFrom"]); }
        }
        [ReadOnly(true)]
        public double RangeTo
        {
            get { return Lib.ToDouble(this["COL_RangeTo"]); }
        }
        [ReadOnly(true)]
        public double Steps
        {
            get { return Lib.ToDouble(this["COL_Steps"]); }
        }
        [ReadOnly(true)]
        public int Precision
        {
            get { return Lib.ToInt(this["COL_Precision"]); }
        }
        [ReadOnly(true)]
        public String Unit
        {
            get
            {
                try
                {
                    return (string)this["COL_Unit"];
                }
                catch { return null; }
            }
        }
        [ReadOnly(true)]
        public double Internal
        {
            get { return Lib.ToDouble(this["COL_Internal"]); }
        }
        [ReadOnly(true)]
        public String Default
        {
            get
            {
                try
                {
                    return (string)this["COL_Default"];
                }
                catch { return null; }
            }
        }
        [ReadOnly(true)]
        public String InputFmt
        {
            get
            {
                try
                {
                    return (string)this["COL_InputFmt"];
                }
                catch { return null; }
            }
        }
        [ReadOnly(true)]
        public String DisplayFmt
        {
            get
            {
                try
                {
                    return (string)this["COL_DisplayFmt"];
                }
                catch { return null; }
            }
        }
        /// <summary>
        /// Private, and read only by ListClass() to find the matching LC_PK row.
        /// </summary>
        [ReadOnly(true)]
        private Guid ListClass_REF
        {
            get
            {
                try
                {
                    return new Guid(this["COL_ListClass_REF"].ToString());
                }
                catch { return Guid.Empty; }
            }
        }
        [ReadOnly(true)]
        public String ToolTip
        {
            get
            {
                try
                {
                    return (string)this["COL_ToolTip"];
                }
                catch { return null; }
            }
        }
        [ReadOnly(true)]
        public override int SortOrder
        {
            get { return Lib.ToInt(this["COL_SortOrder"]); }
        }

        public override double SysData
        {
            get { return Lib.ToDouble(this["COL_SysData"]); }
            set { this["COL_SysData"] = value; }
        }

        /// <summary>
        /// ColumnTable.ResetControl sets this to 0 for every row.
        /// </summary>
        internal override Int64 Control
        {
            get { return Lib.ToLong(this["COL_Control"]); }
            set { this["COL_Control"] = value; }
        }

        public bool HasExceptions
        {
            get { return m_hasExceptions; }
            internal set { m_hasExceptions = value; }
        }
    }
}
