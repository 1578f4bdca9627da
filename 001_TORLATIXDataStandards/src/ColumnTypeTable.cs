/*
 * A DataTable whose rows are ColumnType objects: the two overrides make the table build that row
 * type, and ResetControl sets Control to zero on every current row.
 */
using System;
using System.Data;

namespace TORLATIX.Data.Standards
{
    internal class ColumnTypeTable : DataTable, ICatalogTable
    {
        public ColumnTypeTable(string name) : base(name) { }

        protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
        {
            return new ColumnType(builder);
        }

        protected override Type GetRowType()
        {
            return typeof(ColumnType);
        }

        public virtual System.Collections.IEnumerator GetEnumerator()
        {
            return this.Rows.GetEnumerator();
        }

        public void ResetControl()
        {
            // Select() with no filter leaves out deleted rows, so only writable rows are reset.
            DataRow[] rows = this.Select();
            for (int i = 0; i < rows.Length; i++)
            {
                ((ColumnType)rows[i]).Control = 0;
            }
        }
    }
}
