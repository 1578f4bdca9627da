using System;
using System.Collections;
using System.Data;

namespace TORLATIX.Data.Standards
{
	/// <summary>
	/// Table schema for catalog list classification entries.
	/// </summary>
	internal class ListClassTable : System.Data.DataTable, ICatalogTable
	{
		/// <summary>
		/// Returns an instance of <see cref="ListClassTable"/> for the named table.
		/// </summary>
		public ListClassTable(string name) : base(name){}

		/// <summary>
		/// Creates and returns an instance of type <see cref="ListClass"/> from a <see cref="DataRowBuilder" />.
		/// </summary>
		protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
		{
			// Each row of this table is a ListClass, which the typed-array casts in ResetControl
			// depend on.
			return new ListClass(builder);
		}

		/// <summary>
		/// Gets the instance type of <see cref="ListClass"/>.
		/// </summary>
		protected override Type GetRowType()
		{
			return typeof(ListClass);
		}

        #region ICatalogTable Members

        public virtual IEnumerator GetEnumerator()
		{
			return Rows.GetEnumerator();
		}

		/// <summary>
		/// Clears the two in-memory link keys as well as Control. The keys are not stored in
		/// columns, so only Control changes row state.
		/// </summary>
		public void ResetControl()
		{
			ListClass[] rows = (ListClass[]) this.Select();
            for (int i = 0; i < rows.Length; i++)
            {
                // Setting these two keys touches only fields on the row object, not the table.
                rows[i].BaseCode_FK = Guid.Empty;
                rows[i].CharExt_FK = Guid.Empty;
                rows[i].Control = 0;
            }
		}

        #endregion
    }
}
