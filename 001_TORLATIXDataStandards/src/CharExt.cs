/*
 * Wraps one row of the chart characteristic extension table as a typed catalog row and navigates
 * its links inside the owning DataSet. Column readers convert raw cells and return Guid.Empty or
 * null when a cell is missing, null or of the wrong type; several of them call OnReadData before
 * reading. Child lookups build filter strings from this row's Key and run DataTable.Select on the
 * CHAREXT, PARAMX and PARAM tables, so the row must sit in a table whose DataSet holds those
 * tables. Params copies definition columns from PARAM onto PARAMX link rows before returning them,
 * and the CharExts overloads narrow children by the parent catalog's construction and order them
 * by the column SortableFieldName picks.
 */
using System;
using System.ComponentModel;
using System.Data;

namespace TORLATIX.Data.Standards
{
	/// <summary>
	/// Chart characteristic extension entry.
	/// </summary>
	public class CharExt : CatalogRow
	{
		/// <summary>
		/// Initializes a new row.
		/// </summary>
		/// <param name="builder">A <see cref="DataRowBuilder"/> to use in constructing the new row.</param>
		public CharExt(DataRowBuilder builder) : base(builder)
		{
		}

        /// <summary>
        /// Resolves the CHAREXT table through this row's own DataSet, so the child rows live in the
        /// same table family as this one.
        /// </summary>
        [ReadOnly(true)]
        public override DataTable Child
        {
            get
            {
                return this.Table.DataSet.Tables["CHAREXT"];
            }
        }

        [ReadOnly(true)]
        public override int ChildCount
        {
            get
            {
                // Counts rows whose CE_BaseCode_FK is this row's key and whose CE_CharExt_REF is
                // set. CharExts filters on CE_CharExt_REF instead, so the two numbers can differ.
                // No exception is caught here.
                return Child.Select("(CE_BaseCode_FK = '" + Key + "') AND (CE_CharExt_REF Not Is Null)").Length;
            }
        }

        [ReadOnly(true)]
        public int ParamCount
        {
            get
            {
                // Uses the same filter as Params, so when Params does not fail, this count equals
                // the length of the array it returns.
                return this.Table.DataSet.Tables["PARAMX"].Select("PX_CharExt_FK = '" + Key + "'").Length;
            }
        }

        /// <summary>
        /// Returns a collection of catalog library params children of this code.
        /// </summary>
        /// <returns>A collection that containas one or more instances of <see cref="Param"/>.</returns>
        public Param[] Params()
        {
            try
            {
                // The cast to Param[] only succeeds when PARAMX hands back rows of that type. If
                // the cast, any lookup or any conversion throws, the catch below returns an empty
                // array, not a partial one.
                Param[] paramx = (Param[]) this.Table.DataSet.Tables["PARAMX"].Select("PX_CharExt_FK = '" + Key + "'");
                for (int i = 0; i < paramx.Length; i++)
                {
                    // Each PARAMX link row is matched to its PARAM definition by PX_Param_FK. A
                    // link row with no matching definition is still returned, but its copied
                    // fields are left as they were.
                    DataRow[] rows = this.Table.DataSet.Tables["PARAM"].Select("PARAM_PK = '" + paramx[i]["PX_Param_FK"] + "'");
                    if (rows.Length > 0)
                    {
                        // The row state is read before any edit, because the edits below would
                        // change it to Modified.
                        bool wasUnchanged = paramx[i].RowState == DataRowState.Unchanged;
                        paramx[i].BeginEdit();
                        // Both GUID columns go through ToString and the Guid constructor. A null
                        // or malformed value throws, and the whole call then returns an empty
                        // array.
                        paramx[i].Param_FK = new Guid(rows[0]["PARAM_PK"].ToString());
                        paramx[i].Catalog_FK = new Guid(rows[0]["PARAM_Catalog_FK"].ToString());
                        paramx[i].Param_ID = rows[0]["PARAM_ID"].ToString();
                        paramx[i].DataType = rows[0]["PARAM_DataType"].ToString();
                        paramx[i].Placeholder = rows[0]["PARAM_Placeholder"].ToString();
                        paramx[i].Caption = rows[0]["PARAM_Caption"].ToString();
                        paramx[i].Prefix = rows[0]["PARAM_Prefix"].ToString();
                        paramx[i].Unit = rows[0]["PARAM_Unit"].ToString();
                        paramx[i].Suffix = rows[0]["PARAM_Suffix"].ToString();
                        // Flag and order values are converted by Lib.ToLong and Lib.ToInt. The
                        // SortOrder copied here is the value the default sort branch of the
                        // ordered overload can draw on.
                        paramx[i].TypeFlags = Lib.ToLong(rows[0]["PARAM_TypeFlags"]);
                        paramx[i].SortOrder = Lib.ToInt(rows[0]["PARAM_SortOrder"]);
                        paramx[i].EndEdit();
                        // AcceptChanges commits the copied values of a link row that had no
                        // pending changes, so filling them in does not leave it marked as modified.
                        if (wasUnchanged)
                            paramx[i].AcceptChanges();
                    }
                }
                // The returned array holds the same row objects as the table, so the copied values
                // stay on those rows after the call.
                return paramx;
            }
            catch (Exception)
            {
                // An empty array is returned on failure, so callers can loop over the result
                // without a null check.
                return (new Param[0]);
            }
        }

        /// <summary>
        /// Tabulates and sorts all child parameters.
        /// </summary>
        /// <param name="order">The sorting order of the parameters.</param>
        /// <returns>An array of child params, sorted </returns>
        public Param[] Params(CatalogSortOrder order)
        {
            try
            {
                // Filtering and field copying repeat the parameterless overload step by step. Only
                // the sorting below is added.
                Param[] paramx = (Param[]) this.Table.DataSet.Tables["PARAMX"].Select("PX_CharExt_FK = '" + Key + "'");
                for (int i = 0; i < paramx.Length; i++)
                {
                    DataRow[] rows = this.Table.DataSet.Tables["PARAM"].Select("PARAM_PK = '" + paramx[i]["PX_Param_FK"] + "'");
                    if (rows.Length > 0)
                    {
                        bool wasUnchanged = paramx[i].RowState == DataRowState.Unchanged;
                        paramx[i].BeginEdit();
                        paramx[i].Param_FK = new Guid(rows[0]["PARAM_PK"].ToString());
                        paramx[i].Catalog_FK = new Guid(rows[0]["PARAM_Catalog_FK"].ToString());
                        paramx[i].Param_ID = rows[0]["PARAM_ID"].ToString();
                        paramx[i].DataType = rows[0]["PARAM_DataType"].ToString();
                        paramx[i].Placeholder = rows[0]["PARAM_Placeholder"].ToString();
                        paramx[i].Caption = rows[0]["PARAM_Caption"].ToString();
                        paramx[i].Prefix = rows[0]["PARAM_Prefix"].ToString();
                        paramx[i].Unit = rows[0]["PARAM_Unit"].ToString();
                        paramx[i].Suffix = rows[0]["PARAM_Suffix"].ToString();
                        paramx[i].TypeFlags = Lib.ToLong(rows[0]["PARAM_TypeFlags"]);
                        paramx[i].SortOrder = Lib.ToInt(rows[0]["PARAM_SortOrder"]);
                        paramx[i].EndEdit();
                        if (wasUnchanged)
                            paramx[i].AcceptChanges();
                    }
                }
                // Sorting is done in memory after the copy, because Placeholder and Caption exist
                // only on the filled-in link rows and not as PARAMX columns.
                switch (order)
                {
                    case CatalogSortOrder.ByCode:
                        // Ordinal string comparison by Placeholder, for example "A1" before "B". A
                        // null Placeholder on an unmatched row throws, and the catch then returns
                        // an empty array.
                        Array.Sort(paramx, delegate(Param param1, Param param2) 
                        { 
                            return param1.Placeholder.CompareTo(param2.Placeholder); 
                        });
                        break;
                    case CatalogSortOrder.ByItem:
                        // Sorts by Caption in the same way, with the same empty-array result if a
                        // Caption is null.
                        Array.Sort(paramx, delegate(Param param1, Param param2) 
                        { 
                            return param1.Caption.CompareTo(param2.Caption); 
                        });
                        break;
                    default:
                        // Every other order value, including Default, relies on Param's own
                        // comparison.
                        Array.Sort(paramx);
                        break;
                }
                return paramx;
            }
            catch (Exception)
            {
                // A failed sort discards the whole result, even though the rows were already
                // updated.
                return (new Param[0]);
            }
        }

		/// <summary>
		/// Returns a collection of child chart characteristics.
		/// </summary>
		/// <returns>A <see cref="DataRow"/> collection that contains one or more child chart characteristics.</returns>
		public CharExt[] CharExts()
		{
			try
			{
				int construction = 0;
				// The construction filter comes from the catalog that owns this row. When no
				// catalog is found, construction stays 0.
				Catalog materials = this.ParentCatalog(this.Catalog_FK);
				if(materials != null) construction = (int) materials.Construction;

				// A construction of 0 switches the filter off. With construction 2, children
				// marked 2 or left null are kept and those marked 3 are dropped.
				if(construction != 0)
				{
					// The second argument is the sort expression for Select. Here it is always the
					// CE_SortOrder column.
					return (CharExt[]) this.Child.Select(
						"(CE_CharExt_REF = '" + Key + "') AND ((CE_Construction = " + construction + ") OR (CE_Construction Is Null))", 
						SortableFieldName(CatalogSortOrder.Default));
				}
				else
				{
					// Without a construction, every row that refers to this key as CE_CharExt_REF
					// is a child.
					return (CharExt[]) this.Child.Select(
						"CE_CharExt_REF = '" + Key + "'", 
						SortableFieldName(CatalogSortOrder.Default));
				}
			}
			catch(Exception exc)
			{
				// Any failure, including a failed cast of the Select result, gives an empty array.
				return (new CharExt[0]);
			}
		}

		/// <summary>
		/// Returns a collection of child chart characteristics that are sorted to the specified order.
		/// </summary>
        /// <param name="order">The sorting order of the child chart characteristics.</param>
		/// <returns>A <see cref="DataRow"/> collection that contains one or more child chart characteristics.</returns>
		public CharExt[] CharExts(CatalogSortOrder order)
		{
			try
			{
				int construction = 0;
				Catalog materials = this.ParentCatalog(this.Catalog_FK);
				if(materials != null) construction = (int) materials.Construction;

				if(construction != 0)
				{
					// Same filter as the parameterless overload. An order that SortableFieldName
					// does not map yields an empty sort expression, and Select then applies no
					// explicit order.
					return (CharExt[]) this.Child.Select(
						"(CE_CharExt_REF = '" + Key + "') AND ((CE_Construction = " + construction + ") OR (CE_Construction Is Null))", 
						SortableFieldName(order));
				}
				else
				{
					return (CharExt[]) this.Child.Select(
						"CE_CharExt_REF = '" + Key + "'", 
						SortableFieldName(order));
				}
			}
			catch(Exception exc)
			{
				// An empty array is returned when Select or the cast fails.
				return (new CharExt[0]);
			}
		}

		/// <summary>
		/// Returns a child chart characteristics at the specified row index.
		/// </summary>
		/// <param name="index">Index of the item in the collection of chart characteristics with primary sorting.</param>
		/// <returns>A <see cref="CharExt"/> that matches the specified index.</returns>
		public CharExt CharExtByIndex(int index)
		{
			try
			{
				// The index counts over this row's children in primary sort order. An index out
				// of range returns null.
				return CharExts()[index];
			}
			catch(Exception exc)
			{
				return null;
			}
		}

		/// <summary>
		/// Returns a child chart characteristics that matches a key.
		/// </summary>
		/// <param name="key">A <see cref="Guid"/> containing the item key.</param>
		/// <returns>A <see cref="CharExt"/> that matches the specified identifier.</returns>
		public CharExt CharExtByKey(Guid key)
		{
			try
			{
				// Searches the whole CHAREXT table by CE_PK, not only this row's children. With no
				// match, indexing item 0 throws and null is returned.
				CharExt[] items = (CharExt[]) this.Child.Select("CE_PK = '" + key + "'");
				return items[0];
			}
			catch(Exception exc)
			{
				return null;
			}
		}

        /// <summary>
        /// Looks up a row by CE_Code anywhere in the CHAREXT table and returns the first match, or
        /// null when there is none.
        /// </summary>
        public CharExt CharExtByCode(string code)
        {
            try
            {
                // Single quotes are doubled so the code stays one literal inside the filter, for
                // example O'Neil becomes 'O''Neil'. A null code becomes an empty string, which
                // matches rows with an empty CE_Code.
                CharExt[] items = (CharExt[])this.Child.Select("CE_Code = '" + (code + "").Replace("'", "''") + "'");
                return items[0];
            }
            catch (Exception exc)
            {
                return null;
            }
        }

		/// <summary>
		/// Returns the name of the element that determines the order of collection of child items of this catalog library term.
		/// </summary>
		/// <returns>String name of the field that determines order of child rows.</returns>
		public static string SortableFieldName(CatalogSortOrder order)
		{
			// Maps an order to the CE column that CharExts hands to Select as its sort expression.
			switch(order)
			{
				case CatalogSortOrder.Default:
					return "CE_SortOrder";
				case CatalogSortOrder.ByCode:
					return "CE_Code";
				case CatalogSortOrder.ByItem:
					return "CE_Item";
				default:
					// Any other order value maps to an empty string, which Select takes as no sort
					// expression.
					return "";
			}
		}

		/// <summary>
		/// Returns a <see cref="CharExt"/> from the specified collection that matches a key.
		/// </summary>
		/// <param name="all">A collection that contains one or more terms.</param>
		/// <param name="key">A <see cref="Guid"/> containing the term key.</param>
		/// <returns>The chart characteristic extension or <i>null</i> if no match found.</returns>
		public static CharExt Find(CharExt[] all, Guid key)
		{
			// A linear scan that returns the first entry with an equal key. An array with
			// duplicate keys yields the earliest one, and a null array throws.
			foreach(CharExt entry in all)
			{
				if(entry.Key.Equals(key))
					return entry;
			}
			return null;
		}

		/// <summary>
		/// Gets the type of this instance.
		/// </summary>
		/// <returns>The type <see cref="CharExt"/>.</returns>
		public Type GetType()
		{
			// This method hides object.GetType rather than overriding it, so a call made through a
			// base-type reference uses the runtime type instead.
			return typeof(CharExt);
		}

        #region ICatalogRow Members
        [ReadOnly(true)]
        public override Guid Key
        {
            get
            {
                try
                {
                    // OnReadData is called with the owning catalog key and the primary key column
                    // before the cell is read, so whatever it sets up is in place first.
                    this.OnReadData(this.Catalog_FK, "CE_PK");
                    // A DBNull cell turns into an empty string, which the Guid constructor
                    // rejects. That case and any malformed text end up as Guid.Empty.
                    return new Guid(this["CE_PK"].ToString());
                }
                catch
                {
                    // Guid.Empty also stands for a missing key, so filters built from it match
                    // only rows holding the empty GUID.
                    return Guid.Empty;
                }
            }
        }

        [ReadOnly(true)]
        internal Guid BaseCode_FK
        {
            get
            {
                try
                {
                    // This column links to a base code. ChildCount filters other rows on it by
                    // this row's key.
                    return new Guid(this["CE_BaseCode_FK"].ToString());
                }
                catch
                {
                    return Guid.Empty;
                }
            }
        }

        [ReadOnly(true)]
        internal Guid CharExt_REF
        {
            get
            {
                try
                {
                    // This column points at a parent extension row. CharExts selects children
                    // whose value equals this row's key.
                    return new Guid(this["CE_CharExt_REF"].ToString());
                }
                catch
                {
                    return Guid.Empty;
                }
            }
        }

        /// <summary>
        /// Declared without an access modifier, so this property is private. It supplies the
        /// catalog key for OnReadData and ParentCatalog.
        /// </summary>
        [ReadOnly(true)]
        Guid Catalog_FK
        {
            get
            {
                try
                {
                    // Any missing or unreadable catalog key becomes Guid.Empty.
                    return new Guid(this["CE_Catalog_FK"].ToString());
                }
                catch
                {
                    return Guid.Empty;
                }
            }
        }

        [ReadOnly(true)]
        public long Ordinal
        {
            get
            {
                // The conversion of null or non-numeric cells is left entirely to Lib.ToLong.
                return Lib.ToLong(this["CE_Ordinal"]);
            }
        }

        [ReadOnly(true)]
        public int Level
        {
            get
            {
                return Lib.ToInt(this["CE_Level"]);
            }
        }

        [ReadOnly(true)]
        public long TypeFlags
        {
            get
            {
                return Lib.ToLong(this["CE_TypeFlags"]);
            }
        }

        [ReadOnly(true)]
        public long Construction
        {
            get
            {
                return Lib.ToLong(this["CE_Construction"]);
            }
        }

        [ReadOnly(true)]
        public string Item
        {
            get
            {
                try
                {
                    this.OnReadData(this.Catalog_FK, "CE_PK");
                    // The direct string cast throws on DBNull, and the catch turns that case into
                    // null.
                    return (string)this["CE_Item"];
                }
                catch
                {
                    return null;
                }
            }
        }

        [ReadOnly(true)]
        public string ItemEx
        {
            get
            {
                try
                {
                    this.OnReadData(this.Catalog_FK, "CE_PK");
                    // Concatenating with "" turns DBNull or null into an empty string before the
                    // test. Item "Steel" with code "S235" gives "Steel (S235)", while an empty
                    // code gives just "Steel".
                    if (this["CE_Code"] + "" != "")
                        return (string)this["CE_Item"] + " (" + (string)this["CE_Code"] + ")";
                    else
                        return (string)this["CE_Item"];
                }
                catch
                {
                    return null;
                }
            }
        }

        [ReadOnly(true)]
        public string Remarks
        {
            get
            {
                try
                {
                    // As with the other string readers, a DBNull or non-string cell yields null
                    // instead of an exception.
                    return (string)this["CE_Remarks"];
                }
                catch (Exception exc)
                {
                    return null;
                }
            }
        }

        [ReadOnly(true)]
        public string Code
        {
            get
            {
                try
                {
                    this.OnReadData(this.Catalog_FK, "CE_PK");
                    return (string)this["CE_Code"];
                }
                catch
                {
                    return null;
                }
            }
        }

        [ReadOnly(true)]
        public string AltCode
        {
            get
            {
                try
                {
                    return (string)this["CE_AltCode"];
                }
                catch
                {
                    return null;
                }
            }
        }

        [ReadOnly(true)]
        public string Follower
        {
            get
            {
                try
                {
                    return (string)this["CE_Follower"];
                }
                catch
                {
                    return null;
                }
            }
        }

        [ReadOnly(true)]
        public string ObsText
        {
            get
            {
                try
                {
                    this.OnReadData(this.Catalog_FK, "CE_PK");
                    return (string)this["CE_ObsText"];
                }
                catch
                {
                    return null;
                }
            }
        }

        [ReadOnly(true)]
        public string ChildCaption
        {
            get
            {
                try
                {
                    return (string)this["CE_ChildCaption"];
                }
                catch
                {
                    return null;
                }
            }
        }

        [ReadOnly(true)]
        public string CloseCode
        {
            get
            {
                try
                {
                    return (string)this["CE_CloseCode"];
                }
                catch
                {
                    return null;
                }
            }
        }

        [ReadOnly(true)]
        public string Translation_ID
        {
            get
            {
                try
                {
                    return (string)this["CE_Translation_ID"];
                }
                catch
                {
                    return null;
                }
            }
        }

        [ReadOnly(true)]
        public bool AutoPicture
        {
            get
            {
                return Lib.ToBool(this["CE_AutoPicture"]);
            }
        }

        /// <summary>
        /// This class always answers false. The property is virtual, so derived row types can give
        /// another answer.
        /// </summary>
        [ReadOnly(true)]
        public virtual bool IsVirtual
        {
            get
            {
                return false;
            }
        }

        [ReadOnly(true)]
        public override int SortOrder
        {
            get
            {
                // This column is also the one SortableFieldName returns for the default order, so
                // it controls how CharExts arranges siblings.
                return Lib.ToInt(this["CE_SortOrder"]);
            }
        }

        /// <summary>
        /// The only reader here with a public setter. Writing it changes the underlying cell and so
        /// marks the row as modified.
        /// </summary>
        public override double SysData
        {
            get
            {
                return Lib.ToDouble(this["CE_SysData"]);
            }
            set
            {
                // The double is stored directly in the cell, and the column's own type decides
                // whether the value is accepted.
                this["CE_SysData"] = value;
            }
        }

        /// <summary>
        /// Internal, so only this assembly can read or set it. CharExtTable.ResetControl sets it to
        /// 0 on every row.
        /// </summary>
        internal override long Control
        {
            get
            {
                return Lib.ToLong(this["CE_Control"]);
            }
            set
            {
                // Like SysData, this write changes the row's state, and ResetControl does it on
                // every row of the table.
                this["CE_Control"] = value;
            }
        }

        #endregion
    }
}
