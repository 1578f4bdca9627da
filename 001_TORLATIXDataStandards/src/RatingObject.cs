using System;
using System.ComponentModel;
using System.Data;

namespace TORLATIX.Data.Standards
{
	/// <summary>
	/// Represents a rating object row.
	/// </summary>
	public class RatingObject : CatalogRow
	{
		/// <summary>
		/// Initializes a new row.
		/// </summary>
		/// <param name="builder">A <see cref="DataRowBuilder"/> to use in constructing the new row.</param>
		public RatingObject(DataRowBuilder builder) : base(builder)
		{
		}

        /// <summary>
		/// Gets the name of the field that determines the order of children of this ratings object.
		/// </summary>
		/// <returns>A string that contains the field name.</returns>
		public static string SortableFieldName(CatalogSortOrder order)
		{
			// Both Default and Special sort on RAO_SortOrder, and both ByCode and ByItem sort on
			// RAO_Formula.
			switch(order)
			{
				case CatalogSortOrder.Default:
					return "RAO_SortOrder";
				case CatalogSortOrder.ByCode:
					return "RAO_Formula";
				case CatalogSortOrder.ByItem:
					return "RAO_Formula";
				case CatalogSortOrder.Special:
					return "RAO_SortOrder";
				default:
					// An empty sort string makes DataTable.Select keep the table order.
					return "";
			}
		}

		/// <summary>
		/// Returns a <see cref="RatingObject"/> from the specified collection that matches a key.
		/// </summary>
		/// <param name="all">A collection that contains one or more rating objects.</param>
		/// <param name="key">A <see cref="Guid"/> containing the object key.</param>
		/// <returns>The rating object that corresponds to the key or <i><b>null</b></i> if no match found.</returns>
		public static RatingObject Find(RatingObject[] all, Guid key)
		{
			// This is a linear scan that returns the first match, so when keys are duplicated the
			// earlier entry wins; an empty array gives null.
			foreach(RatingObject entry in all)
			{
				if(entry.Key.Equals(key))
					return entry;
			}
			return null;
		}

		/// <summary>
		/// Gets the type of this instance.
		/// </summary>
		/// <returns>The type <see cref="RatingObject"/>.</returns>
		public Type GetType()
		{
			// This hides object.GetType rather than overriding it, so a call through a base
			// reference still reports the runtime type.
			return typeof(RatingObject);
		}

		/// <summary>
		/// Specifies the name of the member that identifies the item of this rating object.
		/// </summary>
		public static string ITEM_PROPERTY = "Formula";

        #region ICatalogRow Members

        [ReadOnly(true)]
        public override Guid Key
        {
            get
            {
                try
                {
                    // A missing, DBNull or malformed value makes the Guid constructor throw, and
                    // the getter then returns Guid.Empty instead of failing.
                    return new Guid(this["RAO_PK"].ToString());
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
                    return new Guid(this["RAO_Catalog_FK"].ToString());
                }
                catch 
                {
                    return Guid.Empty;
                }
            }
        }

        [ReadOnly(true)]
        public string Reference_ID
        {
            get
            {
                try
                {
                    // ToString turns DBNull into an empty string, so null comes back only when the
                    // column is missing.
                    return this["RAO_Reference_ID"].ToString();
                }
                catch 
                {
                    return null;
                }
            }
        }

        [ReadOnly(true)]
        public string Target_ID
        {
            get
            {
                try
                {
                    return this["RAO_Target_ID"].ToString();
                }
                catch 
                {
                    return null;
                }
            }
        }

        [ReadOnly(true)]
        public string TargetType
        {
            get
            {
                try
                {
                    return this["RAO_TargetType"].ToString();
                }
                catch 
                {
                    return null;
                }
            }
        }

        [ReadOnly(true)]
        public string Formula
        {
            get
            {
                try
                {
                    // A direct cast throws on DBNull, so unlike Reference_ID this returns null for
                    // an unset value rather than an empty string.
                    return (string) this["RAO_Formula"];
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
                return Lib.ToInt(this["RAO_SortOrder"]);
            }
        }

        public override double SysData
        {
            get
            {
                return Lib.ToDouble(this["RAO_SysData"]);
            }
            set
            {
                // Setting this marks the row as modified.
                this["RAO_SysData"] = value;
            }
        }

        internal override long Control
        {
            get
            {
                return Lib.ToLong(this["RAO_Control"]);
            }
            set
            {
                this["RAO_Control"] = value;
            }
        }

        #endregion
    }
}
