/*
 * Defines the typed table and row for code types: CodeTypeTable creates CodeType rows from the row
 * builder, and each CodeType reads its CT_-prefixed columns through get-only properties, while
 * SysData and Control can also be written. Static helpers map a CatalogSortOrder to a column name
 * for sorting and search an array of rows by key, and ITEM_PROPERTY holds the name of the
 * Description property.
 */
using System;
using System.Data;
using System.ComponentModel;

namespace TORLATIX.Data.Standards
{
    #region CodeType Table (ADO.NET Typed Dataset)

    /// <summary>
    ///Represents the strongly named DataTable class.
    ///</summary>
    internal class CodeTypeTable : System.Data.DataTable, ICatalogTable
    {
        
        public CodeTypeTable(string name) : base(name)
        {
        }

        protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
        {
            return (DataRow) new CodeType(builder);
        }
        
        protected override System.Type GetRowType()
        {
            return typeof(CodeType);
        }

        #region ICatalogTable Members

        public virtual System.Collections.IEnumerator GetEnumerator()
        {
            return this.Rows.GetEnumerator();
        }

        public void ResetControl()
        {
            // Select builds its array with GetRowType, so the cast to CodeType[] holds; each
            // current row then gets Control set to 0, which writes the CT_Control column.
            CodeType[] rows = (CodeType[])this.Select();
            for (int i = 0; i < rows.Length; i++) rows[i].Control = 0;
        }

        #endregion
    }
    
    /// <summary>
    ///Represents strongly named DataRow class.
    ///</summary>
    public class CodeType : CatalogRow
    {
        
        public CodeType(DataRowBuilder builder) : 
                base(builder)
        {
        }

        /// <summary>
        /// Maps a sort order to the column to sort on; Special and any other value fall to the
        /// default branch and yield an empty string.
        /// </summary>
        public static string SortableFieldName(CatalogSortOrder order)
        {
            switch (order)
            {
                case CatalogSortOrder.Default: return "CT_SortOrder";
                case CatalogSortOrder.ByCode: return "CT_Code";
                case CatalogSortOrder.ByItem: return "CT_Description";
                default: return "";
            }
        }

        /// <summary>
        /// Linear scan that returns the first row whose Key equals key, or null when none matches;
        /// because Key turns unreadable values into Guid.Empty, a search for Guid.Empty can match
        /// such rows.
        /// </summary>
        public static CodeType Find(CodeType[] all, System.Guid key)
        {
            foreach (CodeType item in all)
                if (item.Key.Equals(key)) return (CodeType)item;
            return null;
        }

        /// <summary>
        /// Hides Object.GetType with new, so it only takes effect when called through a reference
        /// typed as CodeType.
        /// </summary>
        public new Type GetType()
        {
            return typeof(CodeType);
        }

        #region Fields as Properties

        [ReadOnly(true)]
        public override System.Guid Key
        {
            get
            {
                // DBNull gives an empty string here, which the Guid constructor rejects; the catch
                // turns that or any malformed value into Guid.Empty.
                try { return new Guid(this["CT_PK"].ToString()); }
                catch { return Guid.Empty; }
            }
        }

        [ReadOnly(true)]
        public System.Guid Catalog_FK
        {
            get
            {
                try { return new Guid(this["CT_Catalog_FK"].ToString()); }
                catch { return Guid.Empty; }
            }
        }

        [ReadOnly(true)]
        public string Code
        {
            get
            {
                // The cast throws on DBNull, so a missing code comes back as null.
                try { return (string)this["CT_Code"]; }
                catch { return null; }
            }
        }

        [ReadOnly(true)]
        public int Level
        {
            get
            {
                return Lib.ToInt(this["CT_Level"]);
            }
        }

        [ReadOnly(true)]
        public long TypeFlag
        {
            get
            {
                return Lib.ToLong(this["CT_TypeFlag"]);
            }
        }

        [ReadOnly(true)]
        public string Description
        {
            get
            {
                try { return (string)this["CT_Description"]; }
                catch { return null; }
            }
        }

        [ReadOnly(true)]
        public override int SortOrder
        {
            get
            {
                return Lib.ToInt(this["CT_SortOrder"]);
            }
        }
       
        public override double SysData
        {
            get
            {
                return Lib.ToDouble(this["CT_SysData"]);
            }
            set
            {
                this["CT_SysData"] = value;
            }
        }

        internal override long Control
        {
            get
            {
                return Lib.ToLong(this["CT_Control"]);
            }
            set
            {
                this["CT_Control"] = value;
            }
        }
        #endregion

        public static String ITEM_PROPERTY = "Description";
    }
    #endregion
}
