/*
 * A typed DataTable whose rows are CodeClass objects: the two row-factory overrides make the table
 * build CodeClass instances, enumeration walks Rows, and ResetControl sets Control to 0 on every
 * selected row.
 */
using System;
using System.Collections;
using System.Data;

namespace TORLATIX.Data.Standards
{
  internal class CodeClassTable : DataTable, ICatalogTable, System.Collections.IEnumerable
  {
    #region Constructors
    public CodeClassTable(string name) : base(name)
    {
    }
    #endregion

    #region Overrides of base type
    protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
    {
      return new CodeClass(builder);
    }

    protected override Type GetRowType()
    {
      return typeof(CodeClass);
    }

    public virtual System.Collections.IEnumerator GetEnumerator()
    {
      return this.Rows.GetEnumerator();
    }
    #endregion

    #region Public reset functions
    public void ResetControl()
    {
      // The cast relies on GetRowType naming CodeClass, which DataTable uses to type the arrays
      // Select returns.
      CodeClass[] rows = (CodeClass[])Select();
      for (int i = 0; i < rows.Length; i++)
        rows[i].Control = 0;
    }
    #endregion
  }
}
