using System;
using System.Collections;
using System.Data;

namespace TORLATIX.Data.Standards
{
	/// <summary>
	/// Table schema for chart characteristic extensions.
	/// </summary>
	internal class CharExtTable : System.Data.DataTable, ICatalogTable, IEnumerable
	{
		/// <summary>
		/// Returns an instance of <see cref="CharExtTable"/> for the named table.
		/// </summary>
		public CharExtTable(string name) : base(name){}

		/// <summary>
		/// Creates and returns an instance of type <see cref="CharExt"/> from a <see cref="DataRowBuilder" />.
		/// </summary>
		protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
		{
			// Each row of this table is a CharExt, which the typed-array casts depend on.
			return new CharExt(builder);
		}

		/// <summary>
		/// Gets the instance type of <see cref="CharExt"/>.
		/// </summary>
		protected override Type GetRowType()
		{
			return typeof(CharExt);
		}

        #region ICatalogTable Members

        public virtual IEnumerator GetEnumerator()
		{
			return Rows.GetEnumerator();
		}

		/// <summary>
		/// Only Control is cleared, which marks each row as modified.
		/// </summary>
		public void ResetControl()
		{
			CharExt[] rows = (CharExt[]) this.Select();
			for(int i = 0; i < rows.Length; i++) rows[i].Control = 0;
		}

        #endregion
    }
}
