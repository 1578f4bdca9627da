/*
 * A DataTable whose rows are created as CatalogProfile objects, so new rows and the arrays
 * returned by Select can be cast to CatalogProfile. Enumerating the table walks its Rows
 * collection, and ResetControl clears the Control value of every row.
 */
using System;
using System.Data;
using System.Collections;

namespace TORLATIX.Data.Standards
{
	/// <summary>
	/// 
	/// </summary>
	internal class CPXTable : System.Data.DataTable, ICatalogTable, IEnumerable
	{
		/// <summary>
		/// 
		/// </summary>
		/// <param name="name"></param>
		public CPXTable(string name) : base(name)
		{
        }
	
		#region "DataTable"
		/// <summary>
		/// 
		/// </summary>
		/// <param name="builder"></param>
		/// <returns></returns>
		protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
		{
			return new CatalogProfile(builder);
		}

		/// <summary>
		/// 
		/// </summary>
		/// <returns></returns>
		protected override System.Type GetRowType()
		{
			return typeof(CatalogProfile);
		}
	
		/// <summary>
		/// 
		/// </summary>
		/// <returns></returns>
		public virtual System.Collections.IEnumerator GetEnumerator()
		{
			return this.Rows.GetEnumerator();
		}
		#endregion

		#region "control"

		/// <summary>
		/// 
		/// </summary>
		public void ResetControl()
		{
			// Select with no filter returns all rows as a CatalogProfile array, and each row then
			// has 0 written to its PRO_Control column.
			CatalogProfile[] all = (CatalogProfile[])this.Select();
			for (int i = 0; i < all.Length; i++) all[i].Control = 0;
		}

		#endregion
	}
}
