/*
 * Defines the typed table and row for overall ratings: RatingOverallTable creates RatingOverall
 * rows from the row builder, and each row reads its RAV_-prefixed columns through get-only
 * properties, while SysData and Control can also be written. Static helpers pick a sort column for
 * a CatalogSortOrder and find a row by key in an array, and ITEM_PROPERTY holds the name of the
 * Formula property.
 */
using System;
using System.Data;
using System.ComponentModel;

namespace TORLATIX.Data.Standards
{
    #region RatingOverall Table (ADO.NET Typed Dataset)

    /// <summary>
    ///Represents the strongly named DataTable class.
    ///</summary>
    internal class RatingOverallTable : System.Data.DataTable, ICatalogTable
    {
        
        public RatingOverallTable(string name) : base(name)
        {
        }

        protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
        {
            return (DataRow) new RatingOverall(builder);
        }
        
        protected override System.Type GetRowType()
        {
            return typeof(RatingOverall);
        }

        #region ICatalogTable Members

        public virtual System.Collections.IEnumerator GetEnumerator()
        {
            return this.Rows.GetEnumerator();
        }

        public void ResetControl()
        {
            // Select returns the current rows in an array typed by GetRowType, so the cast is
            // valid; each row's RAV_Control is then set to 0.
            RatingOverall[] rows = (RatingOverall[])this.Select();
            for (int i = 0; i < rows.Length; i++) rows[i].Control = 0;
        }

        #endregion
    }
    
    /// <summary>
    ///Represents strongly named DataRow class.
    ///</summary>
    public class RatingOverall : CatalogRow
    {
        
        public RatingOverall(DataRowBuilder builder) : 
                base(builder)
        {
        }

        /// <summary>
        /// ByCode and ByItem both sort on the formula column, and Special uses the sort-order
        /// column just like Default; any other value yields an empty string.
        /// </summary>
        public static string SortableFieldName(CatalogSortOrder order)
        {
            switch (order)
            {
                case CatalogSortOrder.Default: return "RAV_SortOrder";
                case CatalogSortOrder.ByCode: return "RAV_Formula";
                case CatalogSortOrder.ByItem: return "RAV_Formula";
                case CatalogSortOrder.Special: return "RAV_SortOrder";
                default: return "";
            }
        }

        /// <summary>
        /// Returns the first row whose Key equals key, or null; rows with an unreadable key report
        /// Guid.Empty and so match a search for Guid.Empty.
        /// </summary>
        public static RatingOverall Find(RatingOverall[] all, System.Guid key)
        {
            foreach (RatingOverall item in all)
                if (item.Key.Equals(key)) return (RatingOverall)item;
            return null;
        }

        public new Type GetType()
        {
            return typeof(RatingOverall);
        }

        #region Fields as Properties

        [ReadOnly(true)]
        public override System.Guid Key
        {
            get
            {
                // DBNull.ToString gives an empty string, which the Guid constructor rejects, so a
                // null or malformed key becomes Guid.Empty.
                try { return new Guid(this["RAV_PK"].ToString()); }
                catch { return Guid.Empty; }
            }
        }

        [ReadOnly(true)]
        public System.Guid Catalog_FK
        {
            get
            {
                try { return new Guid(this["RAV_Catalog_FK"].ToString()); }
                catch { return Guid.Empty; }
            }
        }

        [ReadOnly(true)]
        public string Description
        {
            get
            {
                // ToString turns DBNull into an empty string, so a null description comes back as
                // empty text; the catch returns null only when the column lookup itself throws.
                try { return this["RAV_Description"].ToString(); }
                catch { return null; }
            }
        }

        [ReadOnly(true)]
        public string Reference_ID
        {
            get
            {
                try { return this["RAV_Reference_ID"].ToString(); }
                catch { return null; }
            }
        }

        [ReadOnly(true)]
        public string Target_ID
        {
            get
            {
                try { return this["RAV_Target_ID"].ToString(); }
                catch { return null; }
            }
        }

        [ReadOnly(true)]
        public string TargetType
        {
            get
            {
                try { return this["RAV_TargetType"].ToString(); }
                catch { return null; }
            }
        }

        [ReadOnly(true)]
        public string Formula
        {
            get
            {
                // Unlike the string columns above, this cast throws on DBNull, so a null formula
                // comes back as null rather than as an empty string.
                try { return (string)this["RAV_Formula"]; }
                catch { return null; }
            }
        }

        [ReadOnly(true)]
        public override int SortOrder
        {
            get
            {
                return Lib.ToInt(this["RAV_SortOrder"]);
            }
        }

        public override double SysData
        {
            get
            {
                return Lib.ToDouble(this["RAV_SysData"]);
            }
            set
            {
                this["RAV_SysData"] = value;
            }
        }

        internal override long Control
        {
            get
            {
                return Lib.ToLong(this["RAV_Control"]);
            }
            set
            {
                this["RAV_Control"] = value;
            }
        }
        #endregion

        public static String ITEM_PROPERTY = "Formula";
    }
    #endregion
}
