/*
 * Typed DataTable that builds every row as a Catalog through NewRowFromBuilder and GetRowType; it
 * enumerates its Rows collection, and ResetControl zeroes each row's Control value.
 */
using System;
using System.Data;

namespace TORLATIX.Data.Standards
{
    #region Catalog Table (ADO.NET Typed Dataset)

    /// <summary>
    ///Represents the strongly named DataTable class.
    ///</summary>
    internal class CatalogTable : System.Data.DataTable, ICatalogTable, System.Collections.IEnumerable
    {
        
        public CatalogTable(string name) : base(name)
        {
        }

        protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
        {
            return (DataRow) new Catalog(builder);
        }
        
        protected override System.Type GetRowType()
        {
            return typeof(Catalog);
        }

        #region ICatalogTable Members

        public virtual System.Collections.IEnumerator GetEnumerator()
        {
            return this.Rows.GetEnumerator();
        }

        public void ResetControl()
        {
            // Select without a filter returns the current rows in an array typed by GetRowType, so
            // this cast holds.
            Catalog[] rows = (Catalog[])this.Select();
            for (int i = 0; i < rows.Length; i++) rows[i].Control = 0;
        }

        #endregion
    }
    #endregion
}
