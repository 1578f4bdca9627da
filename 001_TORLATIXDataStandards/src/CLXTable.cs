/*
 * Exposes a catalog column exception collection as a typed DataTable whose rows are CLX objects
 * that read and write the CLX_ prefixed columns. NewRowFromBuilder and GetRowType make the table
 * create and report CLX rows, so the rows it returns can be cast to CLX. Each Guid property
 * converts its cell to text and parses it, giving Guid.Empty whenever that fails. ResetControl
 * writes zero into the Control column of every row through the CLX setter.
 */
using System;
using System.ComponentModel;
using System.Data;

namespace TORLATIX.Data.Standards
{
	/// <summary>
	/// Table representing a catalog column exception collection
	/// </summary>
    internal class CLXTable : DataTable, ICatalogTable
	{
        public CLXTable(String name) : base(name) { }
        protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
        {
            return new CLX(builder);
        }

        protected override Type GetRowType()
        {
            return typeof(CLX);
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
            // The cast to CLX[] depends on GetRowType reporting CLX, so that Select builds its
            // result array with that element type.
            CLX[] cols = (CLX[])(Select());
            for (int i = 0; i < cols.Length; i++)
                cols[i].Control = 0L;
        }
    }
    public class CLX : CatalogRow
    {
        public static string ITEM_PROPERTY = "Include";

        public CLX(DataRowBuilder builder) : base(builder) { }

        /// <summary>
        /// Default, ByCode and ByItem all sort on the same column. Any other order yields an empty
        /// string.
        /// </summary>
        public static string SortableFieldName(CatalogSortOrder order)
        {
           switch(order) 
		   {
		        case CatalogSortOrder.Default:
		        case CatalogSortOrder.ByCode:
		        case CatalogSortOrder.ByItem:
		            return "CLX_SortOrder";
		    }
            return "";
        }
        /// <summary>
        /// Runs a linear scan and returns the first row whose Key equals the one given, or null
        /// when none does. A Guid.Empty key also matches rows whose primary key could not be
        /// parsed.
        /// </summary>
        public static CLX Find(CLX[] all, Guid key)
        {
            foreach (CLX clx in all)
                if (clx.Key.Equals(key))
                    return clx;
            return null;
        }

        public Type GetType()
        {
            return typeof(CLX);
        }

        [ReadOnly(true)]
        public override Guid Key
        {
            get
            {
                try
                {
                    // A DBNull cell turns into "" through ToString, the Guid constructor throws on
                    // it, and the catch then returns Guid.Empty. The same holds for a malformed
                    // value.
                    return new Guid(this["CLX_PK"].ToString());
                }
                catch { return Guid.Empty; }
            }
        }
        [ReadOnly(true)]
        public Guid Column_FK
        {
            get
            {
                try
                {
                    return new Guid(this["CLX_Column_FK"].ToString());
                }
                catch { return Guid.Empty; }
            }
        }
        [ReadOnly(true)]
        public Guid BaseCode_FK
        {
            get
            {
                try
                {
                    return new Guid(this["CLX_BaseCode_FK"].ToString());
                }
                catch { return Guid.Empty; }
            }
        }
        [ReadOnly(true)]
        public Guid CharExt_FK
        {
            get
            {
                try
                {
                    return new Guid(this["CLX_CharExt_FK"].ToString());
                }
                catch { return Guid.Empty; }
            }
        }
        [ReadOnly(true)]
        private Guid ListItem_FK
        {
            get
            {
                try
                {
                    return new Guid(this["CLX_List_FK"].ToString());
                }
                catch { return Guid.Empty; }
            }
        }
        [ReadOnly(true)]
        public bool Include
        {
            get { return Lib.ToBool(this["CLX_Include"]); }
        }
        [ReadOnly(true)]
        public override int SortOrder
        {
            get { return Lib.ToInt(this["CLX_SortOrder"]); }
        }

        public override double SysData
        {
            get { return Lib.ToDouble(this["CLX_SysData"]); }
            set { this["CLX_SysData"] = value; }
        }

        internal override Int64 Control
        {
            get { return Lib.ToLong(this["CLX_Control"]); }
            set { this["CLX_Control"] = value; }
        }
    }
}
