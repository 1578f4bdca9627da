/*
 * Exposes catalog list items as a typed DataTable whose rows are ListItem objects. ResetControl
 * clears two foreign keys and the Control value on every item. AddEmptyRow inserts a blank item
 * and commits it at once. Failures are reported through CatalogError._throw instead of being
 * thrown.
 */
using System;
using System.Data;

namespace TORLATIX.Data.Standards
{
	/// <summary>
	/// Table representing a catalog list item collection
	/// </summary>
	internal class ListItemTable : DataTable, ICatalogTable
	{
        public ListItemTable(String name) : base(name) { }
        protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
        {
            return new ListItem(builder);
        }

        protected override Type GetRowType()
        {
            return typeof(ListItem);
        }

        public virtual System.Collections.IEnumerator GetEnumerator()
        {
            return this.Rows.GetEnumerator();
        }

        //
        //  RESET ITEMS' CONTROL BITS
        //
        public void ResetControl()
        {
            ListItem[] items = (ListItem[])(Select());
            for (int i = 0; i < items.Length; i++)
            {
                // Unlike the column tables, the reset also clears the item's BaseCode_FK and
                // CharExt_FK links.
                items[i].BaseCode_FK = Guid.Empty;
                items[i].CharExt_FK = Guid.Empty;
                items[i].Control = 0L;

            }
        }
        internal void AddEmptyRow()
        {
            try
            {
                // The blank row uses Guid.Empty as its key and stores the caption in its encrypted
                // form, built from an empty string.
                DataRow row = NewRow();
                row["LIST_PK"] = Guid.Empty;
                row["LIST_Item"] = "";
                row["LIST_Caption"] = CatalogCrypto.EnCrypt("");
                row["LIST_SortOrder"] = 0;
                Rows.Add(row);
                // Committing immediately leaves the blank row in Unchanged state rather than
                // pending as an insert.
                AcceptChanges();
            }
            catch (ConstraintException ex)
            {
                // RejectChanges rolls back every uncommitted change in the table, not only the
                // failed row. The constraint failure is then reported at Low level.
                RejectChanges();
                CatalogError._throw(this, ex.Message, ErrorLevel.Low);
            }
            catch(CatalogError ex)
            {
                RejectChanges();
                // A CatalogError raised while building the row is reported again at Medium level,
                // which overwrites its own level.
                CatalogError._throw(this, ex, ErrorLevel.Medium);
            }
        }
    }
}
