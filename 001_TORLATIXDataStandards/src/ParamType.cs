/*
 * Defines a typed DataTable and its row type for parameter types. The table overrides
 * NewRowFromBuilder and GetRowType, so every row it creates, and every array Select returns, is
 * made of ParamType objects; this is what lets callers cast Select results to ParamType[].
 * ParamType reads its PT_ columns through typed properties and supplies sort strings and a key
 * search for those rows.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Runtime.InteropServices;


namespace TORLATIX.Data.Standards
{
	#region ParamType

	internal class ParamTypeTable : DataTable, ICatalogTable
	{
		public ParamTypeTable(string name) : base(name)
		{
		}

		protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
		{
            return new ParamType(builder);
		}
		protected override Type GetRowType()
		{
			return typeof(ParamType);
		}

		/// <summary>
		/// Enumerates the Rows collection, so the items come out as ParamType objects.
		/// </summary>
		public virtual System.Collections.IEnumerator GetEnumerator()
		{
			return this.Rows.GetEnumerator();
		}
        /// <summary>
        /// Sets Control to 0 on every row; each assignment is a row edit, so a row that held
        /// another value becomes modified.
        /// </summary>
        public void ResetControl()
        {
            ParamType[] rows = (ParamType[])Select();
            for (int i = 0; i < rows.Length; i++)
                rows[i].Control = 0;
        }
    }
    public class ParamType: CatalogRow
    {
        public static string ITEM_PROPERTY = "Description";

        public ParamType(DataRowBuilder builder) : base(builder) { }

        /// <summary>
        /// Builds the sort string for Select: ByCode sorts on PT_TypeFlag, and an unknown order
        /// gives an empty string and no sorting.
        /// </summary>
        public static string SortableFieldName(CatalogSortOrder order)
        {
            switch (order)
            {
                case CatalogSortOrder.Default:
                    return "PT_SortOrder";
                case CatalogSortOrder.ByCode:
                    return "PT_TypeFlag";
                case CatalogSortOrder.ByItem:
                    return "PT_Description";
                default:
                    return "";
            }
        }
        /// <summary>
        /// Searches linearly and returns the first row with this key, or null when none matches.
        /// </summary>
        public static ParamType Find(ParamType[] all, Guid key)
        {
            foreach (ParamType param in all)
                if (param.Key.Equals(key))
                    return param;
            return null;

        }
        #region Type

        public Type GetType()
        {
            return typeof(ParamType);
        }

        #endregion
        #region Properties, Table Data Fields

        [ReadOnly(true)]
        public override Guid Key
        {
            get
            {
                try
                {
                    // DBNull or malformed text gives Guid.Empty.
                    return new Guid(this["PT_PK"].ToString());
                }
                catch
                {
                    return Guid.Empty;
                }
            }
        }
        [ReadOnly(true)]
        public Guid Catalog_FK
        {
            get
            {
                try
                {
                    return new Guid(this["PT_Catalog_FK"].ToString());
                }
                catch
                {
                    return Guid.Empty;
                }
            }
        }
        [ReadOnly(true)]
        public long TypeFlag
        {
            get
            {
                return Lib.ToLong(this["PT_TypeFlag"]);
            }
        }
        [ReadOnly(true)]
        public string Description
        {
            get
            {
                try
                {
                    return (string)this["PT_Description"];
                }
                catch
                {
                    return null;
                }
            }
        }
        [ReadOnly(true)]
        public override int SortOrder
        {
            get
            {
                // Unlike Catalog.SortOrder, this getter has no try block, so whatever Lib.ToInt
                // throws reaches the caller.
                return Lib.ToInt(this["PT_SortOrder"]);
            }
        }
        public override double SysData
        {
            get
            {
                return Lib.ToDouble(this["PT_SysData"]);
            }
            set
            {
                this["PT_SysData"] = value;
            }
        }
        internal override long Control
        {
            get
            {
                return Lib.ToLong(this["PT_Control"]);
            }
            set
            {
                this["PT_Control"] = value;
            }
        }

        #endregion
    }

    #endregion
}
