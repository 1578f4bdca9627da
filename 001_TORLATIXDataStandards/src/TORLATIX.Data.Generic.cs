/*
 * Typed ADO.NET rows and tables for catalog data. Each row class reads its own prefixed columns
 * through its indexer and turns missing or malformed values into Guid.Empty, null or a Lib
 * conversion result instead of letting the error escape. Each table class overrides
 * NewRowFromBuilder and GetRowType, so the table creates the matching row type and Select returns
 * arrays of it, which the array casts in this code depend on. Rows reach sibling tables of the
 * same DataSet by name (PARAM, PARAMX, CHAREXT): they copy PARAM values onto PARAMX rows and
 * filter CHAREXT rows by base code and catalog construction. RatingRecord is a separate in-memory
 * holder of score and grade totals.
 */
using System;
using System.Data;
using System.Collections.Generic;
using System.ComponentModel;
using System.Security.Cryptography;
using Aga.Controls.Tree;

namespace TORLATIX.Data.Standards
{
  #region //Class ListItem

  /// <summary>
  /// Row over the LIST_ columns with read-only accessors, plus two Guids that live on the row
  /// object rather than in any column.
  /// </summary>
  public class ListItem : CatalogRow
  {

    /// <summary>
    /// Held in a field rather than a column, so it is not part of the table's data and is not saved
    /// with the DataSet; only code in this assembly can set it, through BaseCode_FK, and it stays
    /// Guid.Empty until then.
    /// </summary>
    private Guid m_baseCode_FK = Guid.Empty;
    private Guid m_charExt_FK = Guid.Empty;

    public ListItem(DataRowBuilder builder)
      : base(builder)
    {
    }

    /// <summary>
    /// Resolves Param_ID to a PARAM row, then returns the first PARAMX row whose PX_Param_FK is
    /// that row's PARAM_PK, refreshed with the PARAM values. Returns null when Param_ID is null or
    /// empty or no PARAM row matches. It also returns null when no PARAMX row matches, because
    /// indexing the empty Select result throws, and on any other exception. Unlike BaseCode.Params,
    /// PARAM_SortOrder is not copied here.
    /// </summary>
    public Param Params()
    {
      try
      {
        Param param = null;
        if (!string.IsNullOrEmpty(Param_ID))
        {
          // Single quotes are doubled for the filter expression, so an ID of A'B is matched as
          // 'A''B'; if several PARAM rows match, only the first is used.
          DataRow[] rows = this.Table.DataSet.Tables["PARAM"].Select("PARAM_ID = '" + this.Param_ID.Replace("'", "''") + "'");
          if (rows.Length > 0)
          {
            // The cast to Param holds only if the PARAMX table creates Param rows, because Select
            // builds its result array from the table's row type.
            param = (Param)this.Table.DataSet.Tables["PARAMX"].Select("PX_Param_FK = '" + rows[0]["PARAM_PK"] + "'")[0];
            // Values from the PARAM row are copied onto the typed PARAMX row inside one edit and
            // then accepted when the row had no pending changes, so the copied fields do not leave
            // it marked as modified.
            bool wasUnchanged = param.RowState == DataRowState.Unchanged;
            param.BeginEdit();
            param.Param_FK = new Guid(rows[0]["PARAM_PK"].ToString());
            param.Catalog_FK = new Guid(rows[0]["PARAM_Catalog_FK"].ToString());
            param.Param_ID = rows[0]["PARAM_ID"].ToString();
            param.DataType = rows[0]["PARAM_DataType"].ToString();
            param.Placeholder = rows[0]["PARAM_Placeholder"].ToString();
            param.Caption = rows[0]["PARAM_Caption"].ToString();
            param.Prefix = rows[0]["PARAM_Prefix"].ToString();
            param.Unit = rows[0]["PARAM_Unit"].ToString();
            param.Suffix = rows[0]["PARAM_Suffix"].ToString();
            param.TypeFlags = Lib.ToLong(rows[0]["PARAM_TypeFlags"]);
            param.EndEdit();
            // AcceptChanges clears the row's pending state, so these copied values are never
            // written back as changes when the DataSet is saved; a row with its own pending
            // changes keeps them.
            if (wasUnchanged)
              param.AcceptChanges();
          }
        }
        return param;
      }
      catch (Exception)
      {
        return null;
      }
    }

    /// <summary>
    /// Maps a sort order to the LIST_ column name to pass as a Select sort: Default gives
    /// LIST_SortOrder, ByCode gives LIST_Item and ByItem gives LIST_Caption. Any other value gives
    /// an empty string.
    /// </summary>
    public static string SortableFieldName(CatalogSortOrder order)
    {
      switch (order)
      {
        case CatalogSortOrder.Default: return "LIST_SortOrder";
        case CatalogSortOrder.ByCode:  return "LIST_Item";
        case CatalogSortOrder.ByItem:  return "LIST_Caption";
      }
      return "";
    }

    /// <summary>
    /// Property names held as strings, matching the Caption and Internal properties below; the
    /// fields are public static and not readonly, so other code can reassign them.
    /// </summary>
    public static string CAPTION_PROPERTY = "Caption";
    public static string INTERNAL_PROPERTY = "Internal";

    /// <summary>
    /// Linear scan that returns the first item whose Key equals key, or null if none does. Key
    /// reports Guid.Empty for an unparsable LIST_PK, so searching for Guid.Empty returns the first
    /// such item; a null array throws.
    /// </summary>
    public static ListItem Find(ListItem[] all, Guid key)
    {
      foreach (ListItem item in all)
        if (item.Key.Equals(key))
          return item;
      return null;
    }

    /// <summary>
    /// Declared with new, so it replaces object.GetType only when called through a ListItem-typed
    /// reference; through object or a base type the runtime GetType is used.
    /// </summary>
    public new Type GetType()
    {
      return typeof(ListItem);
    }

    [ReadOnly(true)]
    public override Guid Key
    {
      get
      {
        // new Guid throws on DBNull, whose text is empty, and on malformed text; both cases are
        // reported as Guid.Empty.
        try { return new Guid(this["LIST_PK"].ToString()); }
        catch { return Guid.Empty; }
      }
    }

    [ReadOnly(true)]
    public Guid Class_FK
    {
      get
      { 
        try { return new Guid(this["LIST_Class_FK"].ToString()); }
        catch { return Guid.Empty; }
      }
    }

    [ReadOnly(true)]
    public string Item_ID
    {
      get
      {
        // Casting DBNull to String throws, so a NULL column reads as null rather than as DBNull;
        // the other string getters follow the same pattern.
        try { return (String)this["LIST_Item_ID"]; }
        catch { return null; }
      }
    }

    [ReadOnly(true)]
    public string Operator
    {
      get
      {
        try { return (String)this["LIST_Operator"]; }
        catch { return null; }
      }
    }

    [ReadOnly(true)]
    public string ItemEx
    {
      get
      {
        try { return (string)this["LIST_Item"]; }
        catch { return null; }
      }
    }

    [ReadOnly(true)]
    public string Caption
    {
      get
      {
        try { return (String)this["LIST_Caption"]; }
        catch { return null; }
      }
    }

    [ReadOnly(true)]
    public string Internal
    {
      get
      {
        try { return (String)this["LIST_Internal"]; }
        catch { return null; }
      }
    }

    [ReadOnly(true)]
    public long Construction
    {
      get { return Lib.ToLong(this["LIST_Construction"]); }
    }

    [ReadOnly(true)]
    public bool Comment
    {
      get { return Lib.ToBool(this["LIST_Comment"]); }
    }

    [ReadOnly(true)]
    public string Description
    {
      get
      {
        try { return (String)this["LIST_Description"]; }
        catch { return null; }
      }
    }

    /// <summary>
    /// Score reads the same LIST_ScoreH column as ScoreH, and Grade reads the same LIST_GradeH
    /// column as GradeH. Each returns a boxed double, or null when the column is DBNull or holds
    /// any other type, because unboxing to double needs an exact double.
    /// </summary>
    [ReadOnly(true)]
    public object Score
    {
      get
      {
        try { return (double)this["LIST_ScoreH"]; }
        catch { return null; }
      }
    }

    [ReadOnly(true)]
    public object Grade
    {
      get
      {
        try { return (double)this["LIST_GradeH"]; }
        catch { return null; }
      }
    }

    [ReadOnly(true)]
    public object ScoreH
    {
      get
      {
        try { return (double)this["LIST_ScoreH"]; }
        catch { return null; }
      }
    }

    [ReadOnly(true)]
    public object GradeH
    {
      get
      {
        try { return (double)this["LIST_GradeH"]; }
        catch { return null; }
      }
    }

    [ReadOnly(true)]
    public object ScoreS
    {
      get
      {
        try { return (double)this["LIST_ScoreS"]; }
        catch { return null; }
      }
    }

    [ReadOnly(true)]
    public object GradeS
    {
      get
      {
        try { return (double)this["LIST_GradeS"]; }
        catch { return null; }
      }
    }

    [ReadOnly(true)]
    public object ScoreO
    {
      get
      {
        try { return (double)this["LIST_ScoreO"]; }
        catch { return null; }
      }
    }

    [ReadOnly(true)]
    public object GradeO
    {
      get
      {
        try { return (double)this["LIST_GradeO"]; }
        catch { return null; }
      }
    }

    [ReadOnly(true)]
    public string Translation_ID
    {
      get
      {
        try { return (String)this["LIST_Translation_ID"]; }
        catch { return null; }
      }
    }

    /// <summary>
    /// Params() looks parameters up by Param_ID, not by this column.
    /// </summary>
    [Obsolete("This property is obsolte, use Param_ID instead!")]
    [ReadOnly(true)]
    public Guid Param_REF
    {
      get
      {
        try { return new Guid(this["LIST_Param_REF"].ToString()); }
        catch { return Guid.Empty; }
      }
    }

    [ReadOnly(true)]
    public string Param_ID
    {
      get
      {
        try { return (String)this["LIST_Param_ID"]; }
        catch { return null; }
      }
    }

    [ReadOnly(true)]
    public override int SortOrder
    {
      get { return Lib.ToInt(this["LIST_SortOrder"]); }
    }

    /// <summary>
    /// Unlike the read-only getters, SysData and Control write straight into their columns.
    /// </summary>
    public override double SysData
    {
      get { return Lib.ToDouble(this["LIST_SysData"]); }
      set { this["LIST_SysData"] = value; }
    }

    /// <summary>
    /// Set only inside this assembly; readers see Guid.Empty until then.
    /// </summary>
    public Guid BaseCode_FK
    {
      get { return m_baseCode_FK; }
      internal set { m_baseCode_FK = value; }
    }

    public Guid CharExt_FK
    {
      get { return m_charExt_FK; }
      internal set { m_charExt_FK = value; }
    }

    internal override long Control
    {
      get { return Lib.ToLong(this["LIST_Control"]); }
      set { this["LIST_Control"] = value; }
    }

    /// <summary>
    /// Ids are upper-cased before matching, so "col_id_grade" reads GradeH. COL_ID_SCORE and
    /// COL_ID_GRADE are aliases of the H variants. Every other id, including the LIST_ column names
    /// that the properties above pass to this["..."], goes to the base indexer.
    /// </summary>
    public object this[string id]
    {
      get
      {
        switch (id.ToUpper())
        {
          case "COL_ID_SCORE"  :
          case "COL_ID_SCORE_H": return ScoreH;
          case "COL_ID_SCORE_S": return ScoreS;
          case "COL_ID_SCORE_O": return ScoreO;
          case "COL_ID_GRADE"  :
          case "COL_ID_GRADE_H": return GradeH;
          case "COL_ID_GRADE_S": return GradeS;
          case "COL_ID_GRADE_O": return GradeO;
          default: return base[id];
        }                
      }
      // Writes to the score and grade ids are dropped without error, so those values can only come
      // from their columns; every other id is stored through the base indexer.
      set
      {
        switch (id.ToUpper())
        {
          case "COL_ID_SCORE":
          case "COL_ID_SCORE_H":
          case "COL_ID_SCORE_S":
          case "COL_ID_SCORE_O":
          case "COL_ID_GRADE":
          case "COL_ID_GRADE_H":
          case "COL_ID_GRADE_S":
          case "COL_ID_GRADE_O": break;
          default: base[id] = value; break;
        }
      }
    }

  }

  #endregion

  #region //Class ExportDefTable, ExportDef, BaseCodeTable, BaseCode

  /// <summary>
  /// NewRowFromBuilder makes the table create ExportDef rows, and GetRowType makes Select return an
  /// ExportDef[] array, which is what lets ResetControl cast the result.
  /// </summary>
  class ExportDefTable : DataTable, ICatalogTable
  {

    public ExportDefTable(string name)
      : base(name)
    {
    }

    protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
    {
      return new ExportDef(builder);
    }

    protected override Type GetRowType()
    {
      return typeof(ExportDef);
    }

    /// <summary>
    /// Enumerates Rows, which still holds rows marked deleted until changes are accepted, whereas
    /// Select() returns only current rows.
    /// </summary>
    public virtual System.Collections.IEnumerator GetEnumerator()
    {
      return this.Rows.GetEnumerator();
    }

    /// <summary>
    /// Sets Control to 0 on each row Select() returns; deleted rows are not touched.
    /// </summary>
    public void ResetControl()
    {
      ExportDef[] all = (ExportDef[])this.Select();
      for (int i = 0, n = all.Length; i < n; i++)
        all[i].Control = 0;
    }

  }

  /// <summary>
  /// Row over the ED_ columns, with the same Find, Key, SortOrder, SysData and Control pattern as
  /// ListItem.
  /// </summary>
  public class ExportDef : CatalogRow
  {

    public ExportDef(DataRowBuilder builder)
      : base(builder)
    {
    }

    /// <summary>
    /// ByCode and ByItem both sort by ED_NameFmt; only Default uses ED_SortOrder.
    /// </summary>
    public static string SortableFieldName(CatalogSortOrder order)
    {
      switch (order)
      {
        case CatalogSortOrder.Default: return "ED_SortOrder";
        case CatalogSortOrder.ByCode : return "ED_NameFmt";
        case CatalogSortOrder.ByItem : return "ED_NameFmt";
      }
      return "";
    }

    public static string ITEM_PROPERTY = "NameFmt";

    public static ExportDef Find(ExportDef[] all, Guid key)
    {
      foreach (ExportDef item in all)
        if (item.Key.Equals(key))
          return item;
      return null;
    }

    public new Type GetType()
    {
      return typeof(ExportDef);
    }

    [ReadOnly(true)]
    public override Guid Key
    {
      get
      {
        try { return new Guid(this["ED_PK"].ToString()); }
        catch { return Guid.Empty; }
      }
    }

    [ReadOnly(true)]
    public Guid Profile_FK
    {
      get
      {
        try { return new Guid(this["ED_Profile_FK"].ToString()); }
        catch { return Guid.Empty; }
      }
    }

    [ReadOnly(true)]
    public string NameFmt
    {
      get
      {
        try { return (String)this["ED_NameFmt"]; }
        catch { return null; }
      }
    }

    [ReadOnly(true)]
    public string TextFmt
    {
      get
      {
        try { return (String)this["ED_TextFmt"]; }
        catch { return null; }
      }
    }

    [ReadOnly(true)]
    public override int SortOrder
    {
      get { return Lib.ToInt(this["ED_SortOrder"]); }
    }

    public override double SysData
    {
      get { return Lib.ToDouble(this["ED_SysData"]); }
      set { this["ED_SysData"] = value; }
    }

    internal override long Control
    {
      get { return Lib.ToLong(this["ED_Control"]); }
      set { this["ED_Control"] = value; }
    }

  }

  /// <summary>
  /// Same row-type wiring as ExportDefTable, with IEnumerable listed explicitly so the
  /// GetEnumerator below implements it.
  /// </summary>
  class BaseCodeTable : DataTable, ICatalogTable, System.Collections.IEnumerable
  {

    public BaseCodeTable(string name)
      : base(name)
    {
    }

    protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
    {
      return new BaseCode(builder);
    }

    protected override Type GetRowType()
    {
      return typeof(BaseCode);
    }

    public virtual System.Collections.IEnumerator GetEnumerator()
    {
      return this.Rows.GetEnumerator();
    }

    public void ResetControl()
    {
      BaseCode[] all = (BaseCode[])this.Select();
      for (int i = 0, n = all.Length; i < n; i++)
        all[i].Control = 0;
    }

  }

  /// <summary>
  /// Row over the BC_ columns. It reaches its top-level CHAREXT rows and its PARAMX rows through
  /// the owning DataSet and fills PARAMX rows from PARAM.
  /// </summary>
  public class BaseCode : CatalogRow
  {

    public BaseCode(DataRowBuilder builder)
      : base(builder)
    {
    }

    /// <summary>
    /// The CHAREXT table of the same DataSet; a row that is not in a table inside a DataSet throws
    /// here.
    /// </summary>
    [ReadOnly(true)]
    public override DataTable Child
    {
      get { return this.Table.DataSet.Tables["CHAREXT"]; }
    }

    [ReadOnly(true)]
    public override int ChildCount
    {
      get { return CharExtCount; }
    }

    /// <summary>
    /// Counts only top-level extensions of this base code (CE_CharExt_REF null). It does not apply
    /// the catalog construction filter that CharExts() uses, so with a construction set it can be
    /// larger than CharExts().Length.
    /// </summary>
    [ReadOnly(true)]
    public int CharExtCount
    {
      get { return this.Child.Select("(CE_BaseCode_FK = '" + this.Key + "') AND (CE_CharExt_REF Is Null)").Length; }
    }

    /// <summary>
    /// Returns this base code's top-level CHAREXT rows in CharExt's default sort order. When the
    /// parent catalog has a nonzero Construction, only rows with that construction or none are
    /// kept. For example, construction 3 keeps rows with CE_Construction 3 or NULL and drops a row
    /// with 5. Any exception yields an empty array.
    /// </summary>
    public CharExt[] CharExts()
    {
      try
      {
        int constr = 0;
        Catalog catalog = this.ParentCatalog(this.Catalog_FK);
        if (catalog != null)
          constr = (int)catalog.Construction;
        if (constr != 0)
          return (CharExt[])this.Child.Select("(CE_BaseCode_FK = '" + this.Key + "') AND (CE_CharExt_REF Is Null) AND ((CE_Construction = " + constr + ") OR (CE_Construction Is Null))", CharExt.SortableFieldName(CatalogSortOrder.Default));
        return (CharExt[])this.Child.Select("(CE_BaseCode_FK = '" + this.Key + "') AND (CE_CharExt_REF Is Null)", CharExt.SortableFieldName(CatalogSortOrder.Default));
      }
      catch (Exception)
      {
        return new CharExt[] { };
      }
    }

    /// <summary>
    /// Same filtering as CharExts(), sorted by the column CharExt maps for order instead of its
    /// default column.
    /// </summary>
    public CharExt[] CharExts(CatalogSortOrder order)
    {
      try
      {
        int constr = 0;
        Catalog catalog = this.ParentCatalog(this.Catalog_FK);
        if (catalog != null)
          constr = (int)catalog.Construction;
        if (constr != 0)
          return (CharExt[])this.Child.Select("(CE_BaseCode_FK = '" + this.Key + "') AND (CE_CharExt_REF Is Null) AND ((CE_Construction = " + constr + ") OR (CE_Construction Is Null))", CharExt.SortableFieldName(order));
        return (CharExt[])this.Child.Select("(CE_BaseCode_FK = '" + this.Key + "') AND (CE_CharExt_REF Is Null)", CharExt.SortableFieldName(order));
      }
      catch (Exception)
      {
        return new CharExt[] { };
      }
    }

    public CharExt CharExtByIndex(int index)
    {
      try
      {
        // The index counts over this base code's extensions in primary sort order; an
        // out-of-range index returns null.
        return CharExts()[index];
      }
      catch (Exception)
      {
        return null;
      }
    }

    /// <summary>
    /// Searches the whole CHAREXT table by CE_PK, without restricting to this base code; returns
    /// null when no row matches or the lookup throws.
    /// </summary>
    public CharExt CharExtByKey(Guid key)
    {
      try
      {
        return (CharExt)this.Child.Select("CE_PK = '" + key + "'")[0];
      }
      catch (Exception)
      {
        return null;
      }
    }

    /// <summary>
    /// A null code is searched as an empty string and quotes are doubled. The whole CHAREXT table
    /// is searched, not only this base code's rows, and the first match is returned, or null if
    /// there is none.
    /// </summary>
    public CharExt CharExtByCode(string code)
    {
      try
      {
        return (CharExt)this.Child.Select("CE_Code = '" + (code ?? "").Replace("'", "''") + "'")[0];
      }
      catch (Exception)
      {
        return null;
      }
    }

    /// <summary>
    /// Counts PARAMX rows whose PX_BaseCode_FK is this Key, without consulting PARAM.
    /// </summary>
    [ReadOnly(true)]
    public int ParamCount
    {
      get 
      {
        DataRow[] drows = this.Table.DataSet.Tables["PARAMX"].Select("PX_BaseCode_FK = '" + this.Key + "'");
        return drows.Length;
      } 
    }

    /// <summary>
    /// Returns this base code's PARAMX rows, each refreshed from the PARAM row named by its
    /// PX_Param_FK. PARAMX rows with no matching PARAM row are returned unchanged. Any exception
    /// yields an empty array rather than a partly refreshed one.
    /// </summary>
    public Param[] Params()
    {
      try
      {
        Param[] parm = (Param[])this.Table.DataSet.Tables["PARAMX"].Select("PX_BaseCode_FK = '" + this.Key + "'");
        for (int i = 0; i < parm.Length; i++)
        {
          DataRow[] prow = this.Table.DataSet.Tables["PARAM"].Select("PARAM_PK = '" + parm[i]["PX_Param_FK"] + "'");
          if (prow.Length > 0)
          {
            // Recorded before the edit because EndEdit moves an Unchanged row to Modified, and
            // AcceptChanges below must only run on rows that had no edits of their own.
            bool wasUnchanged = parm[i].RowState == DataRowState.Unchanged;
            parm[i].BeginEdit();
            parm[i].Param_FK = new Guid(prow[0]["PARAM_PK"].ToString());
            parm[i].Catalog_FK = new Guid(prow[0]["PARAM_Catalog_FK"].ToString());
            parm[i].Param_ID = prow[0]["PARAM_ID"].ToString();
            parm[i].DataType = prow[0]["PARAM_DataType"].ToString();
            parm[i].Placeholder = prow[0]["PARAM_Placeholder"].ToString();
            parm[i].Caption = prow[0]["PARAM_Caption"].ToString();
            parm[i].Prefix = prow[0]["PARAM_Prefix"].ToString();
            parm[i].Unit = prow[0]["PARAM_Unit"].ToString();
            parm[i].Suffix = prow[0]["PARAM_Suffix"].ToString();
            parm[i].TypeFlags = Lib.ToLong(prow[0]["PARAM_TypeFlags"]);
            parm[i].SortOrder = Lib.ToInt(prow[0]["PARAM_SortOrder"]);
            parm[i].EndEdit();
            // Accepting changes of a row with none pending keeps the copied values from showing up
            // as pending edits in the PARAMX table.
            if (wasUnchanged)
              parm[i].AcceptChanges();
          }
        }
        return parm;
      }
      catch (Exception)
      {
        return new Param[] { };
      }
    }

    /// <summary>
    /// Does the same refresh as Params(), then sorts the array in place: ByCode by Placeholder,
    /// ByItem by Caption, any other order by Param's own comparison. If a comparison throws, for
    /// instance on a null Placeholder, the result is an empty array.
    /// </summary>
    public Param[] Params(CatalogSortOrder order)
    {
      try
      {
        Param[] parm = (Param[])this.Table.DataSet.Tables["PARAMX"].Select("PX_BaseCode_FK = '" + this.Key + "'");
        for (int i = 0; i < parm.Length; i++)
        {
          DataRow[] prow = this.Table.DataSet.Tables["PARAM"].Select("PARAM_PK = '" + parm[i]["PX_Param_FK"] + "'");
          if (prow.Length > 0)
          {
            bool wasUnchanged = parm[i].RowState == DataRowState.Unchanged;
            parm[i].BeginEdit();
            parm[i].Param_FK = new Guid(prow[0]["PARAM_PK"].ToString());
            parm[i].Catalog_FK = new Guid(prow[0]["PARAM_Catalog_FK"].ToString());
            parm[i].Param_ID = prow[0]["PARAM_ID"].ToString();
            parm[i].DataType = prow[0]["PARAM_DataType"].ToString();
            parm[i].Placeholder = prow[0]["PARAM_Placeholder"].ToString();
            parm[i].Caption = prow[0]["PARAM_Caption"].ToString();
            parm[i].Prefix = prow[0]["PARAM_Prefix"].ToString();
            parm[i].Unit = prow[0]["PARAM_Unit"].ToString();
            parm[i].Suffix = prow[0]["PARAM_Suffix"].ToString();
            parm[i].TypeFlags = Lib.ToLong(prow[0]["PARAM_TypeFlags"]);
            parm[i].SortOrder = Lib.ToInt(prow[0]["PARAM_SortOrder"]);
            parm[i].EndEdit();
            if (wasUnchanged)
              parm[i].AcceptChanges();
          }
        }
        switch (order)
        {
          case CatalogSortOrder.ByCode: Array.Sort<Param>(parm, delegate(Param param1, Param param2) { return param1.Placeholder.CompareTo(param2.Placeholder); }); break;
          case CatalogSortOrder.ByItem: Array.Sort<Param>(parm, delegate(Param param1, Param param2) { return param1.Caption.CompareTo(param2.Caption); }); break;
          default                     : Array.Sort<Param>(parm); break;
        }
        return parm;
      }
      catch (Exception)
      {
        return new Param[] { };
      }
    }

    /// <summary>
    /// Maps a sort order to a BC_ column name for Select sorting; unmapped orders give an empty
    /// string.
    /// </summary>
    public static string SortableFieldName(CatalogSortOrder order)
    {
      switch (order)
      {
        case CatalogSortOrder.Default: return "BC_SortOrder";
        case CatalogSortOrder.ByCode : return "BC_Code";
        case CatalogSortOrder.ByItem : return "BC_Item";
      }
      return "";
    }

    public static BaseCode Find(BaseCode[] all, Guid key)
    {
      foreach (BaseCode item in all)
        if (item.Key.Equals(key))
          return item;
      return null;
    }

    public new Type GetType()
    {
      return typeof(BaseCode);
    }

    /// <summary>
    /// Calls OnReadData with the catalog key and the key column before reading. Item, ItemEx, Code
    /// and ObsText do the same; the other getters read their columns directly.
    /// </summary>
    [ReadOnly(true)]
    public override Guid Key
    {
      get
      {
        try { this.OnReadData(this.Catalog_FK, "BC_PK"); return new Guid(this["BC_PK"].ToString()); }
        catch { return Guid.Empty; }
      }
    }

    [ReadOnly(true)]
    internal Guid Class_FK
    {
      get
      {
        try { return new Guid(this["BC_Class_FK"].ToString()); }
        catch { return Guid.Empty; }
      }
    }

    /// <summary>
    /// Private; used by the OnReadData calls and by CharExts to find the parent catalog, and
    /// Guid.Empty when BC_Catalog_FK is missing or malformed.
    /// </summary>
    [ReadOnly(true)]
    private Guid Catalog_FK
    {
      get
      {
        try { return new Guid(this["BC_Catalog_FK"].ToString()); }
        catch { return Guid.Empty; }
      }
    }

    [ReadOnly(true)]
    public long Ordinal
    {
      get { return Lib.ToLong(this["BC_Ordinal"]); }
    }

    [ReadOnly(true)]
    public int Level
    {
      get { return Lib.ToInt(this["BC_Level"]); }
    }

    [ReadOnly(true)]
    public long TypeFlags
    {
      get { return Lib.ToLong(this["BC_TypeFlags"]); }
    }

    [ReadOnly(true)]
    public long Construction
    {
      get { return Lib.ToLong(this["BC_Construction"]); }
    }

    [ReadOnly(true)]
    public string Item
    {
      get
      {
        try
        {
          this.OnReadData(this.Catalog_FK, "BC_PK"); return (string)this["BC_Item"];
        }
        catch { return null; }
      }
    }

    /// <summary>
    /// Appends the code in parentheses when there is one: Item "Wall" with Code "W1" gives "Wall
    /// (W1)", and with no code it gives just "Wall".
    /// </summary>
    [ReadOnly(true)]
    public string ItemEx
    {
      get
      {
        try
        {
          this.OnReadData(this.Catalog_FK, "BC_PK");
          // string.Concat turns DBNull or null into an empty string, so a missing code takes the
          // plain-item branch instead of throwing.
          if (string.Concat(this["BC_Code"]) != "")
            return (string)this["BC_Item"] + " (" + (string)this["BC_Code"] + ")";
          else
            return (string)this["BC_Item"];
        }
        catch { return null; }
      }
    }

    [ReadOnly(true)]
    public string Remarks
    {
      get
      {
        try { return (String)this["BC_Remarks"]; }
        catch { return null; }
      }
    }

    [ReadOnly(true)]
    public string Code
    {
      get
      {
        try { this.OnReadData(this.Catalog_FK, "BC_PK"); return (String)this["BC_Code"]; }
        catch { return null; }
      }
    }

    [ReadOnly(true)]
    public string AltCode
    {
      get
      {
        try { return (String)this["BC_AltCode"]; }
        catch { return null; }
      }
    }

    [ReadOnly(true)]
    public string Follower
    {
      get
      {
        try { return (String)this["BC_Follower"]; }
        catch { return null; }
      }
    }

    [ReadOnly(true)]
    public string ObsText
    {
      get
      {
        try { this.OnReadData(this.Catalog_FK, "BC_PK"); return (String)this["BC_ObsText"]; }
        catch { return null; }
      }
    }

    [ReadOnly(true)]
    public string ChildCaption
    {
      get
      {
        try { return (String)this["BC_ChildCaption"]; }
        catch { return null; }
      }
    }

    [ReadOnly(true)]
    public string CloseCode
    {
      get
      {
        try { return (String)this["BC_CloseCode"]; }
        catch { return null; }
      }
    }

    [ReadOnly(true)]
    public string Translation_ID
    {
      get
      {
        try { return (String)this["BC_Translation_ID"]; }
        catch { return null; }
      }
    }

    [ReadOnly(true)]
    public bool AutoPicture
    {
      get { return Lib.ToBool(this["BC_AutoPicture"]); }
    }

    [ReadOnly(true)]
    public bool IsVirtual
    {
      get { return Lib.ToBool(this["BC_IsVirtual"]); }
    }

    [ReadOnly(true)]
    public override int SortOrder
    {
      get { return Lib.ToInt(this["BC_SortOrder"]); }
    }

    public override double SysData
    {
      get { return Lib.ToDouble(this["BC_SysData"]); }
      set { this["BC_SysData"] = value; }
    }

    internal override long Control
    {
      get { return Lib.ToLong(this["BC_Control"]); }
      set { this["BC_Control"] = value; }
    }

  }

  #endregion

  #region //Class DataArrayTypeTable, DataArrayType

  /// <summary>
  /// Same row-type wiring as ExportDefTable, for DataArrayType rows.
  /// </summary>
  class DataArrayTypeTable : DataTable, ICatalogTable
  {

    public DataArrayTypeTable(string name)
      : base(name)
    {
    }

    protected override DataRow NewRowFromBuilder(DataRowBuilder builder)
    {
      return new DataArrayType(builder);
    }

    protected override Type GetRowType()
    {
      return typeof(DataArrayType);
    }

    public virtual System.Collections.IEnumerator GetEnumerator()
    {
      return this.Rows.GetEnumerator();
    }

    public void ResetControl()
    {
      DataArrayType[] all = (DataArrayType[])this.Select();
      for (int i = 0, n = all.Length; i < n; i++)
        all[i].Control = 0;
    }

  }

  /// <summary>
  /// Row over the DAT_ columns; ByCode sorts by the numeric DAT_Type and ByItem by DAT_Description.
  /// </summary>
  public class DataArrayType : CatalogRow
  {

    public DataArrayType(DataRowBuilder builder)
      : base(builder)
    {
    }

    public static string SortableFieldName(CatalogSortOrder order)
    {
      switch (order)
      {
        case CatalogSortOrder.Default: return "DAT_SortOrder";
        case CatalogSortOrder.ByCode : return "DAT_Type";
        case CatalogSortOrder.ByItem : return "DAT_Description";
      }
      return "";
    }

    public static string ITEM_PROPERTY = "Description";

    public static DataArrayType Find(DataArrayType[] all, Guid key)
    {
      foreach (DataArrayType item in all)
        if (item.Key.Equals(key))
          return item;
      return null;
    }

    public new Type GetType()
    {
      return typeof(DataArrayType);
    }

    [ReadOnly(true)]
    public override Guid Key
    {
      get
      {
        try { return new Guid(this["DAT_PK"].ToString()); }
        catch { return Guid.Empty; }
      }
    }

    [ReadOnly(true)]
    public Guid Profile_FK
    {
      get
      {
        try { return new Guid(this["DAT_Profile_FK"].ToString()); }
        catch { return Guid.Empty; }
      }
    }

    [ReadOnly(true)]
    public int Type
    {
      get { return Lib.ToInt(this["DAT_Type"]); }
    }

    [ReadOnly(true)]
    public string Description
    {
      get
      {
        try { return (String)this["DAT_Description"]; }
        catch { return null; }
      }
    }

    [ReadOnly(true)]
    public string Table_ID
    {
      get
      {
        try { return (String)this["DAT_Table_ID"]; }
        catch { return null; }
      }
    }

    [ReadOnly(true)]
    public string Collective
    {
      get
      {
        try { return (String)this["DAT_Collective"]; }
        catch { return null; }
      }
    }

    [ReadOnly(true)]
    public override int SortOrder
    {
      get { return Lib.ToInt(this["DAT_SortOrder"]); }
    }

    public override double SysData
    {
      get { return Lib.ToDouble(this["DAT_SysData"]); }
      set { this["DAT_SysData"] = value; }
    }

    internal override long Control
    {
      get { return Lib.ToLong(this["DAT_Control"]); }
      set { this["DAT_Control"] = value; }
    }

  }

  #endregion

  #region //RatingRecord

  /// <summary>
  /// In-memory holder of score and grade totals and their counts, kept in three sets: unsuffixed
  /// (shared with the H names), S and O. Values can be set only within this assembly, and
  /// IsCalculated is an assembly-internal flag. No averaging is done here, and the counts are
  /// stored as doubles.
  /// </summary>
  public abstract class RatingRecord
  {
    protected Guid m_PrimaryKey;
    protected int m_SortOrder;
    protected double m_Score = 0.0;
    protected double m_ScoreCount = 0.0;
    protected double m_Grade = 0.0;
    protected double m_GradeCount = 0.0;
    protected double m_ScoreS = 0.0;
    protected double m_ScoreCountS = 0.0;
    protected double m_ScoreO = 0.0;
    protected double m_ScoreCountO = 0.0;
    protected double m_GradeS = 0.0;
    protected double m_GradeCountS = 0.0;
    protected double m_GradeO = 0.0;
    protected double m_GradeCountO = 0.0;
    protected bool m_IsCalculated = false;

    public RatingRecord()
    {
    }

    /// <summary>
    /// Virtual; in this class reads yield null and writes are ignored.
    /// </summary>
    public virtual  object this[string id] { get { return null; } set { } }

    [ReadOnly(true)]
    public virtual Guid Key              { get { return m_PrimaryKey; } }
    /// <summary>
    /// Backed by the int field and exposed as long, so the value widens without loss.
    /// </summary>
    [ReadOnly(true)]
    public long SortOrder                { get { return m_SortOrder; } }
    public double Score                  { get { return m_Score; }               internal set { m_Score = value; } }
    public double Grade                  { get { return m_Grade; }               internal set { m_Grade = value; } }
    public double ScoreCount             { get { return m_ScoreCount; }          internal set { m_ScoreCount = value; } }
    public double GradeCount             { get { return m_GradeCount; }          internal set { m_GradeCount = value; } }
    /// <summary>
    /// The H properties share fields with the unsuffixed ones, so setting ScoreH to 4.5 makes Score
    /// read 4.5 as well.
    /// </summary>
    public double ScoreH                 { get { return m_Score; }               internal set { m_Score = value; } }
    public double GradeH                 { get { return m_Grade; }               internal set { m_Grade = value; } }
    public double ScoreCountH            { get { return m_ScoreCount; }          internal set { m_ScoreCount = value; } }
    public double GradeCountH            { get { return m_GradeCount; }          internal set { m_GradeCount = value; } }
    public double ScoreS                 { get { return m_ScoreS; }              internal set { m_ScoreS = value; } }
    public double GradeS                 { get { return m_GradeS; }              internal set { m_GradeS = value; } }
    public double ScoreCountS            { get { return m_ScoreCountS; }         internal set { m_ScoreCountS = value; } }
    public double GradeCountS            { get { return m_GradeCountS; }         internal set { m_GradeCountS = value; } }
    public double ScoreO                 { get { return m_ScoreO; }              internal set { m_ScoreO = value; } }
    public double GradeO                 { get { return m_GradeO; }              internal set { m_GradeO = value; } }
    public double ScoreCountO            { get { return m_ScoreCountO; }         internal set { m_ScoreCountO = value; } }
    public double GradeCountO            { get { return m_GradeCountO; }         internal set { m_GradeCountO = value; } }
    internal bool IsCalculated           { get { return m_IsCalculated; }        set { m_IsCalculated = value; } }
  }

  #endregion

}
