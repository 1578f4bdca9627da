/*
 * Wraps one parameter row. Keys, limits and formats are read from PX_ columns, while identity and
 * display values such as Param_FK, Param_ID, Caption and SortOrder live in fields that only this
 * assembly can set. Static helpers filter an array by type flags and find a parameter by Param_FK,
 * by Param_ID or by Key. ListClass looks up the matching LC row for a given profile and copies
 * this parameter's BaseCode_FK and CharExt_FK onto it.
 */
using System;
using System.Data;

namespace TORLATIX.Data.Standards
{
    /// <summary>
    /// 
    /// </summary>
    public class Param : CatalogRow, IComparable
    {
        /// <summary>
        /// These fields are not backed by row columns; they keep their defaults of Guid.Empty, null
        /// or 0 until the internal setters assign them.
        /// </summary>
        private Guid m_Param_FK = Guid.Empty;
        private Guid m_Catalog_FK = Guid.Empty;
        private string m_Param_ID = null;
        private string m_DataType = null;
        private string m_Placeholder = null;
        private string m_Caption = null;
        private string m_Prefix = null;
        private string m_Suffix = null;
        private string m_Unit = null;
        private long m_TypeFlags = 0;
        private string m_ToolTip = null;
        private int m_SortOrder = 0;

        /// <summary>
        /// 
        /// </summary>
        /// <param name="builder"></param>
        public Param(DataRowBuilder builder) : base(builder) { }

        #region "Functions"

        /// <summary>
        /// Get list class of this param given the classID
        /// </summary>
        /// <returns></returns>
        public ListClass ListClass(CatalogProfile profile)
        {
            try
            {
                // A null or empty ListClass_ID skips the lookup and returns null.
                if (this.ListClass_ID != null
                    && this.ListClass_ID != "")
                {
                    ListClassTable tbl = (ListClassTable)this.Table.DataSet.Tables["LC"];
                    // Matches LC rows with the profile's Profile_FK and this parameter's
                    // ListClass_ID, and takes the first. No match, or a null profile, throws
                    // inside the try and gives null.
                    ListClass list = (ListClass)this.Table.DataSet.Tables["LC"].Select(
                        "(LC_Profile_FK = '" + profile.Profile_FK + "') AND " +
                        "(LC_Class_ID = '" + this.ListClass_ID + "')")[0];
                    // The ListClass is the LC table's own row object, so these assignments are
                    // seen by every other holder of that row, and a later call for another Param
                    // overwrites them.
                    list.BaseCode_FK = this.BaseCode_FK;
                    list.CharExt_FK = this.CharExt_FK;
                    return list;
                }
            }
            catch (System.Exception) { }
            return null;
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="compareWith"></param>
        /// <returns></returns>
        public int CompareTo(object compareWith)
        {
            // Negative when this parameter sorts first: SortOrder 2 against 6 gives -4. A
            // non-Param argument makes the cast throw, and nothing catches it.
            return this.SortOrder - ((Param)compareWith).SortOrder;
        }

        #endregion

        #region "Static Functions"

        /// <summary>
        /// 
        /// </summary>
        /// <param name="order"></param>
        /// <returns></returns>
        public static string SortableFieldName(CatalogSortOrder order)
        {
            switch (order)
            {
                // Maps a sort order to a PARAM_ column name; any other enum value gives an empty
                // string, which Select treats as no sort.
                case CatalogSortOrder.Default: return "PARAM_SortOrder";
                case CatalogSortOrder.ByCode: return "PARAM_Placeholder";
                case CatalogSortOrder.ByItem: return "PARAM_Caption";
            }
            return "";
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="all"></param>
        /// <param name="ptf"></param>
        /// <returns></returns>
        public static Param[] Parameters(Param[] all, ParamTypeFlag ptf)
        {
            // The first pass counts the matches so the result array can be sized exactly, and the
            // second copies them in their original order. A parameter matches when it shares any
            // bit with ptf: with flags 1, 2 and 3 and ptf 2, the second and third are returned.
            int len = 0;
            foreach (Param p in all)
            {
                if ((p.TypeFlags & (int)ptf) != 0) len++;
            }
            Param[] res = new Param[len];
            int j = 0;
            for (int i = 0; i < all.Length; i++)
            {
                if ((all[i].TypeFlags & (int)ptf) != 0)
                    Array.Copy(all, i, res, j++, 1);
            }
            return res;
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="all"></param>
        /// <param name="key"></param>
        /// <returns></returns>
        public static Param Find(Param[] all, Guid key)
        {
            // Compares Param_FK, the in-memory field, not Key; returns the first match or null.
            foreach (Param p in all)
            {
                if (p.Param_FK.Equals(key)) return p;
            }
            return null;
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="all"></param>
        /// <param name="id"></param>
        /// <returns></returns>
        public static Param FindByParamID(Param[] all, string id)
        {
            foreach (Param p in all)
            {
                // Ordinal and case-insensitive, so "ABC" matches "abc". A null Param_ID in the
                // array makes Equals throw, so every entry needs one.
                if (p.Param_ID.Equals(id, StringComparison.OrdinalIgnoreCase)) return p;
            }
            return null;
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="all"></param>
        /// <param name="key"></param>
        /// <returns></returns>
        public static Param FindLinkTo(Param[] all, Guid key)
        {
            foreach (Param p in all)
            {
                // Compares each parameter's Key, read from PX_PK, and returns the first match or
                // null.
                if (p.Key.Equals(key)) return p;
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
            // Hides object.GetType, so it only applies when called through a reference typed as
            // Param.
            return typeof(Param);
        }
        #region "Param"

        /// <summary>
        /// 
        /// </summary>
        [System.ComponentModel.ReadOnly(true)]
        public override Guid Key
        {
            get
            {
                // A DBNull or malformed PX_PK fails to parse and gives Guid.Empty.
                try { return new Guid(this["PX_PK"].ToString()); }
                catch { return Guid.Empty; }
            }
        }

        /// <summary>
        /// 
        /// </summary>
        [System.ComponentModel.ReadOnly(true)]
        public Guid BaseCode_FK
        {
            get
            {
                // ListClass copies this value onto the list class it returns.
                try { return new Guid(this["PX_BaseCode_FK"].ToString()); }
                catch { return Guid.Empty; }
            }
        }

        /// <summary>
        /// 
        /// </summary>
        [System.ComponentModel.ReadOnly(true)]
        public Guid CharExt_FK
        {
            get
            {
                try { return new Guid(this["PX_CharExt_FK"].ToString()); }
                catch { return Guid.Empty; }
            }
        }

        /// <summary>
        /// 
        /// </summary>
        public Guid Param_FK
        {
            get
            {
                // Find compares against this field; it stays Guid.Empty until the internal setter
                // assigns it.
                try { return m_Param_FK; }
                catch { return Guid.Empty; }
            }
            internal set { m_Param_FK = value; }
        }

        /// <summary>
        /// 
        /// </summary>
        public Guid Catalog_FK
        {
            get
            {
                try { return m_Catalog_FK; }
                catch { return Guid.Empty; }
            }
            internal set { m_Catalog_FK = value; }
        }

        /// <summary>
        /// 
        /// </summary>
        public string Param_ID
        {
            get
            {
                try { return m_Param_ID; }
                catch { return null; }
            }
            internal set { m_Param_ID = value; }
        }

        /// <summary>
        /// 
        /// </summary>
        public string DataType
        {
            get
            {
                try { return m_DataType; }
                catch { return null; }
            }
            internal set { m_DataType = value; }
        }

        /// <summary>
        /// 
        /// </summary>
        public string Placeholder
        {
            get
            {
                try { return m_Placeholder; }
                catch { return null; }
            }
            internal set { m_Placeholder = value; }
        }

        /// <summary>
        /// 
        /// </summary>
        public string Caption
        {
            get
            {
                try { return m_Caption; }
                catch { return null; }
            }
            internal set { m_Caption = value; }
        }

        /// <summary>
        /// 
        /// </summary>
        public string Prefix
        {
            get
            {
                try { return m_Prefix; }
                catch { return null; }
            }
            internal set { m_Prefix = value; }
        }

        /// <summary>
        /// 
        /// </summary>
        public string Suffix
        {
            get
            {
                try { return m_Suffix; }
                catch { return null; }
            }
            internal set { m_Suffix = value; }
        }

        /// <summary>
        /// 
        /// </summary>
        public string Unit
        {
            get
            {
                try { return m_Unit; }
                catch { return null; }
            }
            internal set { m_Unit = value; }
        }

        /// <summary>
        /// 
        /// </summary>
        public long TypeFlags
        {
            get
            {
                // Holds the bit flags that Parameters tests with a bitwise AND.
                try { return m_TypeFlags; }
                catch { return 0; }
            }
            internal set { m_TypeFlags = value; }
        }

        /// <summary>
        /// 
        /// </summary>
        public string ToolTip
        {
            get
            {
                try { return m_ToolTip; }
                catch { return null; }
            }
            internal set { m_ToolTip = value; }
        }

        /// <summary>
        /// 
        /// </summary>
        [System.ComponentModel.ReadOnly(true)]
        public bool Mandatory
        {
            // Lib.ToBool converts the raw PX_Mandatory value, which may be DBNull.
            get { return Lib.ToBool(this["PX_Mandatory"]); }
        }

        /// <summary>
        /// 
        /// </summary>
        [System.ComponentModel.ReadOnly(true)]
        public int Length
        {
            get { return Lib.ToInt(this["PX_Length"]); }
        }

        /// <summary>
        /// 
        /// </summary>
        [System.ComponentModel.ReadOnly(true)]
        public double RangeForm
        {
            get { return Lib.ToDouble(this["PX_RangeFrom"]); }
        }

        /// <summary>
        /// 
        /// </summary>
        [System.ComponentModel.ReadOnly(true)]
        public double RangeTo
        {
            get { return Lib.ToDouble(this["PX_RangeTo"]); }
        }

        /// <summary>
        /// 
        /// </summary>
        [System.ComponentModel.ReadOnly(true)]
        public double Steps
        {
            get { return Lib.ToDouble(this["PX_Steps"]); }
        }

        /// <summary>
        /// 
        /// </summary>
        [System.ComponentModel.ReadOnly(true)]
        public int Precision
        {
            get { return Lib.ToInt(this["PX_Precision"]); }
        }

        /// <summary>
        /// 
        /// </summary>
        [System.ComponentModel.ReadOnly(true)]
        public string Default
        {
            get
            {
                // A DBNull value fails the string cast and is returned as null.
                try { return (string)this["PX_Default"]; }
                catch { return null; }
            }
        }

        /// <summary>
        /// 
        /// </summary>
        [System.ComponentModel.ReadOnly(true)]
        public string InputFmt
        {
            get
            {
                try { return (string)this["PX_InputFmt"]; }
                catch { return null; }
            }
        }

        /// <summary>
        /// 
        /// </summary>
        [System.ComponentModel.ReadOnly(true)]
        public string DisplayFmt
        {
            get
            {
                try { return (string)this["PX_DisplayFmt"]; }
                catch { return null; }
            }
        }


        /// <summary>
        /// 
        /// </summary>
        public int ClockType
        {
            get { return Lib.ToInt(this["PX_ClockType"]); }
        }

        /// <summary>
        /// 
        /// </summary>
        [System.ComponentModel.ReadOnly(true)]
        public string Column_ID
        {
            get
            {
                try { return (string)this["PX_Column_ID"]; }
                catch { return null; }
            }
        }

        /// <summary>
        /// 
        /// </summary>
        [System.ComponentModel.ReadOnly(true)]
        public string ListClass_ID
        {
            get
            {
                // ListClass skips its lookup when this is null or empty, and a DBNull column reads
                // as null.
                try { return (string)this["PX_ListClass_ID"]; }
                catch { return null; }
            }
        }

        /// <summary>
        /// 
        /// </summary>
        [System.ComponentModel.ReadOnly(true)]
        public Guid LinkedTo_REF
        {
            get
            {
                // An empty or malformed PX_LinkedTo_REF gives Guid.Empty.
                try { return new Guid(this["PX_LinkedTo_REF"].ToString()); }
                catch (System.Exception) { return Guid.Empty; }
            }
        }

        /// <summary>
        /// Gets/Sets the sortorder of this row
        /// </summary>
        public int SortOrder
        {
            // This field, not the PARAM_SortOrder column that SortableFieldName names, drives
            // CompareTo.
            get { return this.m_SortOrder; }
            internal set { this.m_SortOrder = value; }
        }

        /// <summary>
        /// #IReadOnlyListEntry
        /// </summary>
        public override double SysData
        {
            get { return Lib.ToDouble(this["PX_SysData"]); }
            // Writes straight into the row's PX_SysData column, so the change becomes part of the
            // table's data.
            set { this["PX_SysData"] = value; }
        }

        /// <summary>
        /// 
        /// </summary>
        internal override long Control
        {
            // Stored in PX_Control; ResetControl in the parameter tables writes 0 here for each
            // row.
            get { return Lib.ToLong(this["PX_Control"]); }
            set { this["PX_Control"] = value; }
        }
        #endregion
    }
}
