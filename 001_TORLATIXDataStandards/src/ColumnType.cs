/*
 * A typed DataRow for a physical column type. Its properties read COLT_ columns, and a value that
 * is missing or will not parse gives a fallback: Guid.Empty for keys, 0 for the type number and
 * null for texts. SortableFieldName maps a sort order to a COLT_ column name. Find looks up a row
 * by key in an array. ColumnTypeTable builds these rows and resets their Control value.
 */
using System;
using System.ComponentModel;
using System.Data;

namespace TORLATIX.Data.Standards
{
    /// <summary>
    /// Catalog physcical column type
    /// </summary>
    public class ColumnType : CatalogRow
    {
        public static string ITEM_PROPERTY = "Description";

        public ColumnType(System.Data.DataRowBuilder builder) : base(builder) { }

        #region Sort

        /// <summary>
        /// Any order other than the three listed gives an empty string.
        /// </summary>
        public static string SortableFieldName(CatalogSortOrder order)
        {
            switch (order)
            {
                case CatalogSortOrder.Default:
                    return "COLT_SortOrder";
                case CatalogSortOrder.ByCode:
                    return "COLT_Type";
                case CatalogSortOrder.ByItem:
                    return "COLT_Description";
            }

            return "";
        }
        
        #endregion        
       
        /// <summary>
        /// A linear search that returns the first row whose Key matches, or null if none does. A
        /// search for Guid.Empty also matches any row whose PK is missing or will not parse, since
        /// Key falls back to Guid.Empty.
        /// </summary>
        public static ColumnType Find(ColumnType[] all, Guid key)
        {
            foreach (ColumnType item in all)
            {
                if (item.Key.Equals(key))
                    return item;
            }
            return null;
        }

        /// <summary>
        /// This hides object.GetType only when called through a ColumnType reference.
        /// </summary>
        public Type GetType()
        {
            return typeof(ColumnType);
        }
        #region Generic properties

        [ReadOnly(true)]
        public override Guid Key
        {
            get
            {
                try
                {
                    // The column value is turned into text before it is parsed, so a DBNull
                    // becomes an empty string and ends in Guid.Empty.
                    return new Guid(this["COLT_PK"].ToString());
                }
                catch
                {
                    return Guid.Empty;
                }
            }
        }

        [ReadOnly(true)]
        public Guid Profile_FK
        {
            get
            {
                try
                {
                    return new Guid(this["COLT_Profile_FK"].ToString());
                }
                catch
                {
                    return Guid.Empty;
                }
            }
        }
        #endregion

        [ReadOnly(true)]
        public int Type
        {
            get
            {
                // If Lib.ToInt throws, the property gives 0.
                try { return Lib.ToInt(this["COLT_Type"]); }
                catch { return 0; }
            }
        }

        [ReadOnly(true)]
        public string Description
        {
            get
            {
                try { return (String)this["COLT_Description"]; }
                catch { return null; }
            }
        }
        [ReadOnly(true)]
        public string Icon_ID
        {
            get
            {
                try { return (String)this["COLT_Icon_ID"]; }
                catch { return null; }
            }
        }
        #region Generic properties

        [ReadOnly(true)]
        public override int SortOrder
        {
            get { return Lib.ToInt(this["COLT_SortOrder"]); }
        }

        /// <summary>
        /// This is the only settable property here besides Control. It writes back to the
        /// COLT_SysData column.
        /// </summary>
        public override double SysData
        {
            get { return Lib.ToDouble(this["COLT_SysData"]); }
            set { this["COLT_SysData"] = value; }
        }
        
        internal override long Control
        {
            get { return Lib.ToLong(this["COLT_Control"]); }
            set { this["COLT_Control"] = value; }
        }
        #endregion

    }
}
