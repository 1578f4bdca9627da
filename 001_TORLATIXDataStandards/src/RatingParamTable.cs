/*
 * A DataTable whose rows are RatingParam objects: the overrides make the table build that row
 * type, and ResetControl sets Control to zero on every current row.
 */
using System;
using System.Data;
using System.Linq;

namespace TORLATIX.Data.Standards
{
    internal class RatingParamTable : DataTable, ICatalogTable
    {
        public RatingParamTable(string name) : base(name) { }

        protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
        {
            return new RatingParam(builder);
        }

        protected override Type GetRowType()
        {
            return typeof(RatingParam);
        }

        public virtual System.Collections.IEnumerator GetEnumerator()
        {
            return this.Rows.GetEnumerator();
        }

        public void ResetControl()
        {
            DataRow[] rows = this.Select();
            // The LINQ Count() on the array gives the same number as rows.Length. Select() has
            // already left out deleted rows.
            for (int i = 0; i < rows.Count(); i++)
            {
                ((RatingParam)rows[i]).Control = 0;
            }
        }
    }
}
