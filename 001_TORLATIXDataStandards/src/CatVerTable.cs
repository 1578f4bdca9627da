/*
 * A DataTable whose rows are CatalogVersion objects: the two overrides make the table build that
 * row type, and ResetControl sets the Control value of every current row to zero.
 */
using System;
using System.Data;
using System.Collections;

namespace TORLATIX.Data.Standards
{
    internal class CatVerTable : DataTable, ICatalogTable, IEnumerable
    {
        public CatVerTable(string name) : base(name) { }

        protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
        {
            return new CatalogVersion(builder);
        }

        protected override Type GetRowType()
        {
            return typeof(CatalogVersion);
        }

        public virtual IEnumerator GetEnumerator()
        {
            return Rows.GetEnumerator();
        }

        public void ResetControl()
        {
            // Select() with no filter returns the current rows and leaves out deleted ones, whose
            // fields could not be written.
            DataRow[] rows = this.Select();
            for (int i = 0; i < rows.Length; i++)
            {
                ((CatalogVersion)rows[i]).Control = 0;
            }
        }
    }
}
