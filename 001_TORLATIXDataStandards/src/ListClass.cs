using System;
using System.ComponentModel;
using System.Data;

namespace TORLATIX.Data.Standards
{
	/// <summary>
	/// CatalogLibrary list item class entry.
	/// </summary>
	public class ListClass : CatalogRow
	{
        private Guid m_baseCode_FK = Guid.Empty;
        private Guid m_charExt_FK = Guid.Empty;

        /// <summary>
        /// Initializes a new row.
        /// </summary>
        /// <param name="builder">A <see cref="DataRowBuilder"/> to use in constructing the new row.</param>
		public ListClass(DataRowBuilder builder) : base(builder)
		{
		}

        [ReadOnly(true)]
        public override DataTable Child
        {
            get
            {
                // The child list items live in a sibling table named LIST in the same DataSet, so
                // the row must be attached to a table that belongs to a DataSet.
                return this.Table.DataSet.Tables["LIST"];
            }
        }

        [ReadOnly(true)]
        public override int ChildCount
        {
            get
            {
                // Guid formats in the hyphenated "D" form, which is the form the filter compares
                // LIST_Class_FK against.
                return Child.Select("LIST_Class_FK = '" + this.Key + "'").Length;
            }
        }

        /// <summary>
        /// Collects all child items of this instance.
        /// </summary>
        /// <returns>An array of instances of type <see cref="ListItem"/> with ordinal sorting.</returns>
        public ListItem[] ListItems()
        {
            try
            {
                // Rows whose LIST_PK is Guid.Empty are returned for every class together with the
                // class's own items. The cast to ListItem[] holds only when LIST is a table of
                // ListItem rows.
                ListItem[] items = (ListItem[]) Child.Select("(LIST_Class_FK = '" + this.Key + "') OR (LIST_PK = '" + Guid.Empty + "')", ListItem.SortableFieldName(CatalogSortOrder.Default));
                for (int i = 0; i < items.Length; i++) 
                {
                    // Each item takes on this class's link keys. AcceptChanges is called only for
                    // items that had no pending changes, so these reads do not leave them marked
                    // as modified.
                    bool wasUnchanged = items[i].RowState == DataRowState.Unchanged;
                    items[i].BeginEdit();
                    items[i].BaseCode_FK = BaseCode_FK;
                    items[i].CharExt_FK = CharExt_FK;
                    items[i].EndEdit();
                    if (wasUnchanged)
                        items[i].AcceptChanges();
                }
                return items;
            }
            catch (Exception)
            {
                // Any failure, such as a missing LIST table or a failed cast, yields an empty
                // array rather than an exception.
                return (new ListItem[0]);
            }
        }

        public ListItem[] ListItems(CatalogSortOrder order)
        {
            try
            {
                // Works like the parameterless overload, but the sort column comes from
                // ListItem.SortableFieldName(order). An order with no mapping gives table order.
                ListItem[] items = (ListItem[]) Child.Select("(LIST_Class_FK = '" + this.Key + "') OR (LIST_PK = '" + Guid.Empty + "')", ListItem.SortableFieldName(order));
                for (int i = 0; i < items.Length; i++)
                {
                    bool wasUnchanged = items[i].RowState == DataRowState.Unchanged;
                    items[i].BeginEdit();
                    items[i].BaseCode_FK = BaseCode_FK;
                    items[i].CharExt_FK = CharExt_FK;
                    items[i].EndEdit();
                    if (wasUnchanged)
                        items[i].AcceptChanges();
                }
                return items;
            }
            catch (Exception)
            {
                return (new ListItem[0]);
            }
        }

        public ListItem ListItemByItem(object item)
        {
            try
            {
                // Quotes in the item text are doubled so the filter literal stays valid; for
                // example O'Neil becomes O''Neil. A null item throws and the method returns null.
                ListItem[] items = (ListItem[]) Child.Select("(LIST_Class_FK = '" + this.Key + "') AND (LIST_Item = '" + item.ToString().Replace("'", "''") + "')");
                // When there are no matches, indexing throws and the catch returns null; when
                // there are several, the first in table order wins.
                return items[0];
            }
            catch (Exception)
            {
                return null;
            }
        }

		/// <summary>
		/// Returns the name of the element that determines the order of collection of child items of this catalog library list class.
		/// </summary>
		/// <returns>String name of the field that determines order of child rows.</returns>
		public static string SortableFieldName(CatalogSortOrder order)
		{
			// These sort columns belong to this table, while ListItems uses
			// ListItem.SortableFieldName for the LIST table.
			switch(order)
			{
				case CatalogSortOrder.Default:
					return "LC_SortOrder";
				case CatalogSortOrder.ByCode:
					return "LC_Class_ID";
				case CatalogSortOrder.ByItem:
					return "LC_Caption";
				default:
					return "";
			}
		}

		/// <summary>
		/// Returns a <see cref="ListClass"/> from the specified collection that matches a key.
		/// </summary>
		/// <param name="all">A collection that contains one or more list class entries.</param>
		/// <param name="key">A <see cref="Guid"/> containing the entry key.</param>
		/// <returns>The list class entry or <i>null</i> if no match found.</returns>
		public static ListClass Find(ListClass[] all, Guid key)
		{
			foreach(ListClass entry in all)
			{
				if(entry.Key.Equals(key))
					return entry;
			}
			return null;
		}

		/// <summary>
		/// Gets the type of this instance.
		/// </summary>
		/// <returns>The type <see cref="ListClass"/>.</returns>
		public Type GetType()
		{
			return typeof(ListClass);
		}

		/// <summary>
		/// Specifies the name of the member that identifies the item of this catalog library list class.
		/// </summary>
		public static string ITEM_PROPERTY = "Caption";

        #region ICatalogRow Members

        [ReadOnly(true)]
        public override Guid Key
        {
            get
            {
                try
                {
                    return new Guid(this["LC_PK"].ToString());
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
                    return new Guid(this["LC_Profile_FK"].ToString());
                }
                catch 
                {
                    return Guid.Empty;
                }
            }
        }

        [ReadOnly(true)]
        public string Class_ID
        {
            get
            {
                try
                {
                    return (string) this["LC_Class_ID"];
                }
                catch 
                {
                    return null;
                }
            }
        }

        [ReadOnly(true)]
        public long TypeFlags
        {
            get
            {
                return Lib.ToLong(this["LC_TypeFlags"]);
            }
        }

        [ReadOnly(true)]
        public string Range
        {
            get
            {
                try
                {
                    return (string) this["LC_Range"];
                }
                catch 
                {
                    return null;
                }
            }
        }

        [ReadOnly(true)]
        public string FileName
        {
            get
            {
                try
                {
                    return (string) this["LC_FileName"];
                }
                catch 
                {
                    return null;
                }
            }
        }

        [ReadOnly(true)]
        public string Caption
        {
            get
            {
                try
                {
                    return (string) this["LC_Caption"];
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
                return Lib.ToInt(this["LC_SortOrder"]);
            }
        }

        public override double SysData
        {
            get
            {
                return Lib.ToDouble(this["LC_SysData"]);
            }
            set
            {
                this["LC_SysData"] = value;
            }
        }

        /// <summary>
        /// This value is not stored in the row; it exists only on this object and is copied to
        /// child items by ListItems.
        /// </summary>
        public Guid BaseCode_FK
        {
            get
            {
                return this.m_baseCode_FK;
            }
            internal set
            {
                this.m_baseCode_FK = value;
            }
        }

        public Guid CharExt_FK
        {
            get
            {
                return this.m_charExt_FK;
            }
            internal set
            {
                this.m_charExt_FK = value;
            }
        }

        internal override long Control
        {
            get
            {
                return Lib.ToLong(this["LC_Control"]);
            }
            set
            {
                this["LC_Control"] = value;
            }
        }

        #endregion
    }
}
