using System;
using System.Collections;
using System.Data;
using Aga.Controls.Tree;

namespace TORLATIX.Data.Standards
{
	/// <summary>
	/// Table schema for catalog library item rating objects.
	/// </summary>
	internal class RatingObjectTable : DataTable, ICatalogTable
	{
		/// <summary>
		/// Returns an instance of <see cref="RatingObjectTable"/> for the named table.
		/// </summary>
		public RatingObjectTable(string name) : base(name){}

		/// <summary>
		/// Creates and returns an instance of type <see cref="RatingObject"/> from a <see cref="DataRowBuilder" />.
		/// </summary>
		protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
		{
			// DataTable calls this for every new row, so each row of this table is a RatingObject
			// and the casts of Select results to RatingObject[] depend on it.
			return new RatingObject(builder);
		}

		/// <summary>
		/// Gets the instance type of <see cref="RatingObject"/>.
		/// </summary>
		protected override Type GetRowType()
		{
			// Must name the same type NewRowFromBuilder creates, because DataTable uses it to size
			// the typed arrays that Select returns.
			return typeof(RatingObject);
		}

        #region ICatalogTable Members

        /// <summary>
        /// Gets the enumeration for items of this instance of the table.
        /// </summary>
        /// <returns>An enumeration for child rows of type <see cref="RatingObject"/>.</returns>
		public virtual IEnumerator GetEnumerator()
		{
			return Rows.GetEnumerator();
		}

		/// <summary>
		/// Resets the control element to zero for 
		/// all rows of this instance of the catalog library table.
		/// </summary>
		public void ResetControl()
		{
			// Select with no filter returns every row as a RatingObject[], which the cast relies
			// on; rows that are deleted are not included.
			RatingObject[] rows = (RatingObject[]) this.Select();
            // Clearing Control writes RAO_Control, which marks each row as modified until its
            // changes are accepted.
            for (int i = 0; i < rows.Length; i++) rows[i].Control = 0;
		}

        #endregion
    }
}
