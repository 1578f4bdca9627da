/*
 * Wraps one data row that holds a catalog key and a profile key, and finds related rows in sibling
 * tables of the same DataSet. Catalogs are reached through the CPX cross-reference table, list
 * classes through LC and columns through COL, each filtered by this row's Profile_FK. Keys and
 * flags are read from the row's columns, while Format, ExportType and SortOrder live in fields
 * that only this assembly can set. Each lookup catches any exception and returns an empty array or
 * null instead, and CompareTo orders profiles by SortOrder.
 */
using System;
using System.Data;
using System.ComponentModel;
using System.Runtime.InteropServices;
using TORLATIX.Data.Standards;

namespace TORLATIX.Data.Standards
{
    /// <summary>
    /// 
    /// </summary>
    [Guid("B78C7146-C0DC-474f-88C5-DB2B86C79204"), ClassInterface(ClassInterfaceType.None), ComVisible(true)]
    public class CatalogProfile : CatalogRow, ICatalogProfile, IComparable
    {
        /// <summary>
        /// 
        /// </summary>
        public static string ITEM_PROPERTY = "Format";

        /// <summary>
        /// These values are kept on the object, not in a column of the row, so they are not part of
        /// the DataTable's data; they stay null until the internal setters run.
        /// </summary>
        private string m_Format = null;
        private string m_ExportType = null;

        /// <summary>
        /// 
        /// </summary>
        public static class ExportTypes
        {
            /// <summary>
            /// 
            /// </summary>
            public static string TEXT = "Text";
            /// <summary>
            /// 
            /// </summary>
            public static string TEXT_TAG = "Text (taggged)";
            /// <summary>
            /// 
            /// </summary>
            public static string XML = "XML";
            /// <summary>
            /// 
            /// </summary>
            public static string XML_2006 = "XML-2006";
        }


        /// <summary>
        /// 
        /// </summary>
        public int m_SortOrder = 0;

        /// <summary>
        /// 
        /// </summary>
        /// <param name="builder"></param>
        public CatalogProfile(DataRowBuilder builder) : base(builder) { }

        #region "call back child reading"

        #endregion

        #region "child handling"

        /// <summary>
        /// No child rows here
        /// </summary>
        #endregion

        #region "functions"

        /// <summary>
        /// Get related catalogs that use this profile
        /// </summary>
        /// <returns></returns>
        public Catalog[] Catalogs()
        {
            // The lookup takes two steps: it first finds the CPX rows that share this profile key,
            // then selects the CATALOG rows whose CAT_PK equals any of their catalog keys. Any
            // failure on the way, such as a missing table, ends in the catch and yields an empty
            // array.
            try
            {
                CatalogProfile[] xref = (CatalogProfile[])
                    this.Table.DataSet.Tables["CPX"].Select(
                    "CPX_Profile_FK = '" + this.Profile_FK + "'");
                string filter = "";
                for (int i = 0; i < xref.Length; i++)
                {
                    // For cross-reference rows with catalog keys A and B this builds "(CAT_PK =
                    // 'A') OR (CAT_PK = 'B') OR ".
                    filter = filter + "(CAT_PK = '" + xref[i]["CPX_Catalog_FK"] + "') OR ";
                }
                // Length minus 4 is passed so that the trailing " OR ", four characters long, is
                // dropped from the filter.
                filter = Lib.Left(filter, (filter.Length - 4));
                // The catalogs are sorted with Catalog's own sort field names.
                return (Catalog[])this.Table.DataSet.Tables["CATALOG"].Select(
                    filter, Catalog.SortableFieldName(CatalogSortOrder.Default));
            }
            catch (System.Exception) { return new Catalog[0]; }
        }

        /// <summary>
        /// Get related catalogs that use this profile
        /// </summary>
        /// <param name="order"></param>
        /// <returns></returns>
        public Catalog[] Catalogs(CatalogSortOrder order)
        {
            // Same two-step lookup as the overload without arguments, except that the sort column
            // comes from the order that is passed in.
            try
            {
                CatalogProfile[] xref = (CatalogProfile[])
                    this.Table.DataSet.Tables["CPX"].Select(
                    "CPX_Profile_FK = '" + this.Profile_FK + "'");
                string filter = "";
                for (int i = 0; i < xref.Length; i++)
                {
                    filter = filter + "(CAT_PK = '" + xref[i]["CPX_Catalog_FK"] + "') OR ";
                }
                filter = Lib.Left(filter, (filter.Length - 4));
                return (Catalog[])this.Table.DataSet.Tables["CATALOG"].Select(
                    filter, Catalog.SortableFieldName(order));
            }
            catch (System.Exception) { return new Catalog[0]; }
        }

        /// <summary>
        /// 
        /// </summary>
        /// <returns></returns>
        public ListClass[] ListClasses()
        {
            try
            {
                // Returns the LC rows whose LC_Profile_FK equals this row's profile key, sorted by
                // ListClass's default sort column.
                return (ListClass[])this.Table.DataSet.Tables["LC"].Select(
                    "LC_Profile_FK = '" + this.Profile_FK + "'",
                    ListClass.SortableFieldName(CatalogSortOrder.Default));
            }
            catch (System.Exception) { return new ListClass[0]; }
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="order"></param>
        /// <returns></returns>
        public ListClass[] ListClasses(CatalogSortOrder order)
        {
            try
            {
                return (ListClass[])this.Table.DataSet.Tables["LC"].Select(
                    "LC_Profile_FK = '" + this.Profile_FK + "'",
                    ListClass.SortableFieldName(order));
            }
            catch (System.Exception) { return new ListClass[0]; }
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="classID"></param>
        /// <returns></returns>
        public ListClass ListClassByClassID(string classID)
        {
            try
            {
                // If the LC table is not a ListClassTable this cast throws, and the method returns
                // null.
                ListClassTable tbl = (ListClassTable)this.Table.DataSet.Tables["LC"];
                // Quotes in classID are doubled so they stay literal, and a null classID is
                // searched as an empty string. With several matches the first is returned; with
                // none, indexing [0] throws and the method returns null.
                return (ListClass)this.Table.DataSet.Tables["LC"].Select(
                    "(LC_Profile_FK = '" + this.Profile_FK + "') AND " +
                    "(LC_Class_ID = '" + (classID ?? "").Replace("'", "''") + "')")[0];
            }
            catch (System.Exception) { return null; }
        }

        /// <summary>
        /// 
        /// </summary>
        /// <returns></returns>
        public Column[] Columns()
        {
            try
            {
                ColumnTable tbl = (ColumnTable)this.Table.DataSet.Tables["COL"];
                // This overload goes through the ColumnTable's SelectEx, while the overload that
                // takes an order calls the plain Select.
                return (Column[])tbl.SelectEx(
                    "COL_Profile_FK = '" + this.Profile_FK + "'",
                    Column.SortableFieldName(
                    CatalogSortOrder.Default));
            }
            catch (System.Exception) { return new Column[0]; }
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="order"></param>
        /// <returns></returns>
        public Column[] Columns(CatalogSortOrder order)
        {
            try
            {
                return (Column[])((ColumnTable)this.Table.DataSet.Tables["COL"]).Select(
                    "COL_Profile_FK = '" + this.Profile_FK + "'",
                    Column.SortableFieldName(order));
            }
            catch (System.Exception) { return new Column[0]; }
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="columnID"></param>
        /// <returns></returns>
        public Column ColumnByColumnID(string columnID)
        {
            try
            {
                ColumnTable tbl = (ColumnTable)this.Table.DataSet.Tables["COL"];
                // An empty sort string is passed, so which row comes first among several matches
                // is not set by a sort column. No match makes [0] throw, and null is returned.
                return (Column)tbl.SelectEx(
                    "(COL_Profile_FK = '" + this.Profile_FK + "') AND " +
                    "(COL_Column_ID = '" + (columnID ?? "").Replace("'", "''") + "')", "")[0];
            }
            catch (System.Exception) { return null; }
        }

        #endregion

        #region "formatted display"

        // IComparable
        /// <summary>
        /// 
        /// </summary>
        /// <param name="compareWith"></param>
        /// <returns></returns>
        public int CompareTo(object compareWith)
        {
            // The result is negative when this profile sorts first: SortOrder 3 compared with 5
            // gives -2. An argument that is not a CatalogProfile makes the cast throw, and nothing
            // here catches it.
            return this.SortOrder - ((CatalogProfile)compareWith).SortOrder;
        }

        #endregion

        #region "Standards"

        /// <summary>
        /// 
        /// </summary>
        /// <param name="order"></param>
        /// <returns></returns>
        public static string SortableFieldName(CatalogSortOrder order)
        {
            // Maps a sort order to a PRO_ column name for Select; any other enum value gives an
            // empty string, which Select treats as no sort.
            switch (order)
            {
                case CatalogSortOrder.Default: return "PRO_SortOrder";
                case CatalogSortOrder.ByCode: return "PRO_ExportType";
                case CatalogSortOrder.ByItem: return "PRO_Format";
            }
            return "";
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="all"></param>
        /// <param name="key"></param>
        /// <returns></returns>
        public static CatalogProfile Find(CatalogProfile[] all, Guid key)
        {
            // Linear scan that matches on Profile_FK, not on Key, and returns the first hit or
            // null. A null array makes the foreach throw.
            foreach (CatalogProfile pr in all)
            {
                if (pr.Profile_FK.Equals(key)) return pr;
            }
            return null;
        }
        #endregion
        /// <summary>
        /// 
        /// </summary>
        /// <returns></returns>
        public new Type GetType()
        {
            // Hides object.GetType instead of overriding it, so it only applies when called
            // through a reference typed as CatalogProfile.
            return typeof(CatalogProfile);
        }
        #region "CatalogProfile"

        /// <summary>
        /// IReadOnlyListEntry
        /// </summary>
        [System.ComponentModel.ReadOnly(true)]
        public override Guid Key
        {
            get
            {
                // A DBNull column turns into an empty string, which the Guid constructor rejects;
                // that failure and any malformed text both give Guid.Empty.
                try { return new Guid(this["CPX_PK"].ToString()); }
                catch { return Guid.Empty; }
            }
        }

        /// <summary>
        /// #ICatalogProfile
        /// </summary>
        [System.ComponentModel.ReadOnly(true)]
        public Guid Catalog_FK
        {
            get
            {
                try { return new Guid(this["CPX_Catalog_FK"].ToString()); }
                catch { return Guid.Empty; }
            }
        }

        /// <summary>
        /// #ICatalogProfile
        /// </summary>
        [System.ComponentModel.ReadOnly(true)]
        public Guid Profile_FK
        {
            get
            {
                // Every lookup in this class builds its filter from this value, so a column that
                // won't parse makes them search with Guid.Empty.
                try { return new Guid(this["CPX_Profile_FK"].ToString()); }
                catch { return Guid.Empty; }
            }
        }

        /// <summary>
        /// #ICatalogProfile
        /// </summary>
        [System.ComponentModel.ReadOnly(true)]
        public bool IsStart
        {
            // Lib.ToBool converts the raw column value, which may be DBNull.
            get { return Lib.ToBool(this["CPX_IsStart"]); }
        }

        /// <summary>
        /// #ICatalogProfile
        /// </summary>
        [System.ComponentModel.ReadOnly(true)]
        public bool IsWincan
        {
            get { return Lib.ToBool(this["CPX_IsWinCan"]); }
        }

        /// <summary>
        /// 
        /// </summary>
        [System.ComponentModel.ReadOnly(true)]
        private Guid CatDir_REF
        {
            get
            {
                // Read from a PRO_ column, unlike the CPX_ columns behind the public keys; an
                // unparsable value gives Guid.Empty.
                try { return new Guid(this["PRO_CatDir_REF"].ToString()); }
                catch { return Guid.Empty; }
            }
        }

        /// <summary>
        /// #IListEntry
        /// </summary>
        public string Format
        {
            get
            {
                try { return m_Format; }
                catch { return null; }
            }
            internal set { m_Format = value; }
        }

        /// <summary>
        /// #IListEntry
        /// </summary>
        public string ExportType
        {
            get
            {
                try { return m_ExportType; }
                catch { return null; }
            }
            internal set { m_ExportType = value; }
        }

        /// <summary>
        /// Gets/Sets the sortorder of this row
        /// </summary>
        public int SortOrder
        {
            // Returns the in-memory field, 0 until the internal setter runs, and CompareTo relies
            // on it.
            get
            {
                try { return m_SortOrder; }
                catch { return 0; }
            }
            internal set { m_SortOrder = value; }
        }

        /// <summary>
        /// #IListEntry
        /// </summary>
        public override double SysData
        {
            // The setter writes straight into the row, so the value becomes part of the table's
            // data, unlike Format or SortOrder.
            get { return Lib.ToDouble(this["CPX_SysData"]); }
            set { this["CPX_SysData"] = value; }
        }

        /// <summary>
        /// 
        /// </summary>
        internal override long Control
        {
            // Stored in the PRO_Control column; the tables' ResetControl sets it to 0 for each
            // row.
            get { return Lib.ToLong(this["PRO_Control"]); }
            set { this["PRO_Control"] = value; }
        }
        #endregion
    }
}
