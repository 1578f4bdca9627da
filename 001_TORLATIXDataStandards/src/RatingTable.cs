using System;
using System.Data;
using System.Collections;

namespace TORLATIX.Data.Standards
{
	/// <summary>
	/// RatingTable<br/>
	/// Represents the RATING table in a Standards database
	/// </summary>
	internal class RatingTable : DataTable, ICatalogTable
	{
		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="name">The name of the table</param>
		public RatingTable(string name)
			: base(name)
		{
		}

		/// <summary>
		/// Override to provide this system's row type
		/// </summary>
		protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
		{
			// DataTable calls this for every new row, so each row in this table is created as a
			// Rating.
			return(new Rating(builder));
		}

		/// <summary>
		/// Override to provide this system's row type
		/// </summary>
		protected override Type GetRowType()
		{
			// Kept consistent with NewRowFromBuilder so the table reports the same row type it
			// creates.
			return(typeof(Rating));
		}

		/// <summary>
		/// Iterator
		/// </summary>
		/// <remarks>
		/// Use foreach or your own while loop to iterate through the table.<br/>
		/// The "current" object will be the current row (or null if BOF or EOF).
		/// </remarks>
		public virtual IEnumerator GetEnumerator()
		{
			// Enumerates Rows directly, so items come back as DataRow and callers cast to Rating.
			return(this.Rows.GetEnumerator());
		}

		/// <summary>
		/// Reset control for all rows<br/>
		/// Used by report processors
		/// </summary>
		public void ResetControl()
		{
			// Select with no filter returns every current row, so Control is cleared on all of
			// them before the next report run.
			Rating[] items = (Rating[])this.Select();
			
			for(int m = 0;m < items.Length;m++)
				items[m].Control = 0;
		}
	} // RatingTable
} // namespace TORLATIX.Data.Standards
