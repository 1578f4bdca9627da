/*
 * Wraps one code-class row and gets its base codes from the BASECODE table of the same DataSet,
 * linked by BC_Class_FK equal to this row's Key. The BaseCodes overloads take the Construction
 * value of the parent catalog, found with ParentCatalog from Catalog_FK, and keep only codes for
 * that construction or with none set. They can also leave out virtual codes and sort by a BaseCode
 * column chosen by the sort order. Key and Item call OnReadData before reading, so each filter
 * built from Key makes that call. Lookups catch exceptions and return an empty array or null.
 */
using System;
using System.Data;

namespace TORLATIX.Data.Standards
{
    /// <summary>
    /// 
    /// </summary>
    public class CodeClass : CatalogRow
    {
        /// <summary>
        /// 
        /// </summary>
        /// <param name="builder"></param>
        public CodeClass(DataRowBuilder builder) : base(builder) { }

        #region "IList<>"

        #region "LOCALS"

        #endregion

        #endregion


        #region "child handling"

        /// <summary>
        /// The related BaseCode child table
        /// </summary>
        [System.ComponentModel.ReadOnly(true)]
        public override DataTable Child
        {
            get
            {
                // Every child query in this class runs against this table, so it has to exist in
                // the row's DataSet.
                return this.Table.DataSet.Tables["BASECODE"];
            }
        }

        /// <summary>
        /// Counts all BASECODE rows of this class with no construction or virtual filter, so the
        /// count can be larger than the BaseCodes() result. Unlike the lookup methods, nothing here
        /// catches a failure.
        /// </summary>
        [System.ComponentModel.ReadOnly(true)]
        public override int ChildCount
        {
            get
            {
                return this.Child.Select(
                    "BC_Class_FK = '" + this.Key + "'").Length;
            }
        }

        /// <summary>
        /// Get all the child Base Codes
        /// </summary>
        /// <returns></returns>
        public BaseCode[] BaseCodes()
        {
            try
            {
                // A construction of 0, which is also the value when no parent catalog is found,
                // turns off the construction filter and returns every base code of the class.
                int construction = 0;
                Catalog cat = this.ParentCatalog(this.Catalog_FK);
                if (cat != null) construction = (int)cat.Construction;

                if (construction != 0)
                {
                    // For class key K and construction 2 the filter reads "(BC_Class_FK = 'K') AND
                    // ((BC_Construction = 2) OR (BC_Construction Is Null))", so codes with no
                    // construction value are kept for every construction.
                    return (BaseCode[])this.Child.Select(
                        "(BC_Class_FK = '" + this.Key + "') AND " +
                        "((BC_Construction = " + construction + ") OR " +
                        "(BC_Construction Is Null))",
                    BaseCode.SortableFieldName(CatalogSortOrder.Default)); ;
                }
                else
                {
                    return (BaseCode[])this.Child.Select(
                        "BC_Class_FK = '" + this.Key + "'",
                        BaseCode.SortableFieldName(
                            CatalogSortOrder.Default));
                }
            }
            catch (System.Exception) { return new BaseCode[0]; }
        }

        /// <summary>
        /// Get all the child Base Codes
        /// </summary>
        /// <param name="nonVirtual"></param>
        /// <returns></returns>
        public BaseCode[] BaseCodes(bool nonVirtual)
        {
            // Same construction rule as BaseCodes(); when nonVirtual is true, the extra term
            // BC_IsVirtual <> True removes codes marked virtual.
            try
            {
                int construction = 0;
                Catalog cat = this.ParentCatalog(this.Catalog_FK);
                if (cat != null) construction = (int)cat.Construction;

                if (construction != 0)
                {
                    if (nonVirtual)
                    {
                        return (BaseCode[])this.Child.Select(
                            "(BC_Class_FK = '" + this.Key + "') AND " +
                            "(BC_IsVirtual <> True) AND " +
                            "((BC_Construction = " + construction + ") OR " +
                            "(BC_Construction Is Null))",
                        BaseCode.SortableFieldName(CatalogSortOrder.Default));
                    }
                    else
                    {
                        return (BaseCode[])this.Child.Select(
                            "(BC_Class_FK = '" + this.Key + "') AND " +
                            "((BC_Construction = " + construction + ") OR " +
                            "(BC_Construction Is Null))",
                        BaseCode.SortableFieldName(CatalogSortOrder.Default));
                    }
                }
                else
                {
                    // With no construction filter, a true nonVirtual returns at once with the
                    // virtual codes left out; otherwise control falls through to the plain class
                    // filter.
                    if (nonVirtual)
                        return (BaseCode[])this.Child.Select(
                            "(BC_Class_FK = '" + this.Key + "') AND (BC_IsVirtual <> True)",
                            BaseCode.SortableFieldName(CatalogSortOrder.Default));

                    return (BaseCode[])this.Child.Select(
                        "BC_Class_FK = '" + this.Key + "'",
                        BaseCode.SortableFieldName(
                            CatalogSortOrder.Default));
                }
            }
            catch (System.Exception) { return new BaseCode[0]; }
        }

        /// <summary>
        /// Get all the child Base Codes
        /// </summary>
        /// <param name="nonVirtual"></param>
        /// <param name="order"></param>
        /// <returns></returns>
        public BaseCode[] BaseCodes(bool nonVirtual,
            CatalogSortOrder order)
        {
            // Combines both filters of the previous overload and sorts by the BaseCode column that
            // SortableFieldName picks for order.
            try
            {
                int construction = 0;
                Catalog cat = this.ParentCatalog(this.Catalog_FK);
                if (cat != null) construction = (int)cat.Construction;
                if (construction != 0)
                {
                    if (nonVirtual)
                    {
                        return (BaseCode[])this.Child.Select(
                            "(BC_Class_FK = '" + this.Key + "') AND " +
                            "(BC_IsVirtual <> True) AND " +
                            "((BC_Construction = " + construction + ") OR " +
                            "(BC_Construction Is Null))",
                        BaseCode.SortableFieldName(order));
                    }
                    else
                    {
                        return (BaseCode[])this.Child.Select(
                            "(BC_Class_FK = '" + this.Key + "') AND " +
                            "((BC_Construction = " + construction + ") OR " +
                            "(BC_Construction Is Null))",
                        BaseCode.SortableFieldName(order));
                    }
                }
                else
                {
                    if (nonVirtual)
                        return (BaseCode[])this.Child.Select(
                            "(BC_Class_FK = '" + this.Key + "') AND (BC_IsVirtual <> True)",
                            BaseCode.SortableFieldName(order));

                    return (BaseCode[])this.Child.Select(
                        "BC_Class_FK = '" + this.Key + "'",
                        BaseCode.SortableFieldName(order));
                }
            }
            catch (System.Exception) { return new BaseCode[0]; }
        }

        /// <summary>
        /// Get one BaseCode at the position of the passed index
        /// </summary>
        /// <param name="index"></param>
        /// <returns></returns>
        public BaseCode BaseCodeByIndex(int index)
        {
            // The index counts over this class's own base codes, the same rows that ChildCount
            // counts. An index out of range returns null.
            try
            {
                // No sort string is given, so the index follows the order Select returns. A
                // negative index lands in the catch as well and gives null.
                return (BaseCode)this.Child.Select(
                    "BC_Class_FK = '" + this.Key + "'")[index];
            }
            catch (System.Exception) { return null; }
        }

        /// <summary>
        /// Get one BaseCode identified by it's PK
        /// </summary>
        /// <param name="key"></param>
        /// <returns></returns>
        public BaseCode BaseCodeByKey(System.Guid key)
        {
            try
            {
                // This searches the whole BASECODE table, not only this class's codes, so it can
                // return a code that belongs to another class.
                return (BaseCode)this.Child.Select(
                    "BC_PK = '" + key.ToString() + "'")[0];
            }
            catch (System.Exception) { return null; }
        }

        /// <summary>
        /// Get one BaseCode identified by it's Code
        /// </summary>
        /// <param name="code"></param>
        /// <returns></returns>
        public BaseCode BaseCodeByCode(string code)
        {
            try
            {
                // Quotes are doubled to keep the filter literal, so a code of O'K becomes 'O''K'.
                // A null code is treated as an empty string. The match is limited to this
                // class, and when several rows match, the first one found is returned.
                return (BaseCode)this.Child.Select(
                    "(BC_Class_FK = '" + this.Key + "') AND " +
                    "(BC_Code = '" + (code ?? "").Replace("'", "''") + "')")[0];
            }
            catch (System.Exception) { return null; }
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="order"></param>
        /// <returns></returns>
        public static string SortableFieldName(CatalogSortOrder order)
        {
            // ByCode and ByItem both map to CLASS_Item, so they give the same order; other enum
            // values give an empty string, which means no sort.
            switch (order)
            {
                case CatalogSortOrder.Default: return "CLASS_SortOrder";
                case CatalogSortOrder.ByCode: return "CLASS_Item";
                case CatalogSortOrder.ByItem: return "CLASS_Item";
            }
            return "";
        }

        #endregion

        #region "static methods"

        /// <summary>
        /// Locate a specific class inside the collection
        /// </summary>
        /// <param name="all"></param>
        /// <param name="key"></param>
        /// <returns></returns>
        public static CodeClass Find(CodeClass[] all, Guid key)
        {
            // Linear scan by Key that returns the first match or null; each Key read goes through
            // OnReadData.
            foreach (CodeClass c in all)
            {
                if (c.Key.Equals(key)) return c;
            }
            return null;
        }

        #endregion

        #region "IListEntry"

        /// <summary>
        /// #IReadOnlyListEntry
        /// </summary>
        [System.ComponentModel.ReadOnly(true)]
        public override Guid Key
        {
            get
            {
                try
                {
                    // OnReadData gets the catalog key and the PK column name before CLASS_PK is
                    // read. An exception from it, or from parsing a DBNull or malformed value,
                    // gives Guid.Empty.
                    OnReadData(this.Catalog_FK, "CLASS_PK");
                    return new Guid(this["CLASS_PK"].ToString());
                }
                catch (System.Exception) { return Guid.Empty; }
            }
        }

        /// <summary>
        /// #IListEntry
        /// </summary>
        [System.ComponentModel.ReadOnly(true)]
        public Guid Catalog_FK
        {
            get
            {
                // Read directly, without OnReadData; Key, Item and BaseCodes pass this value on.
                try { return new Guid(this["CLASS_Catalog_FK"].ToString()); }
                catch (System.Exception) { return Guid.Empty; }
            }
        }

        /// <summary>
        /// #IListEntry
        /// </summary>
        [System.ComponentModel.ReadOnly(true)]
        public int Level
        {
            get { return Lib.ToInt(this["CLASS_Level"]); }
        }

        /// <summary>
        /// #IListEntry
        /// </summary>
        [System.ComponentModel.ReadOnly(true)]
        public string Item
        {
            get
            {
                try
                {
                    // Passes the CLASS_PK column name to OnReadData, as Key does. A DBNull item
                    // fails the string cast and returns null.
                    OnReadData(this.Catalog_FK, "CLASS_PK");
                    return (string)this["CLASS_Item"];
                }
                catch (System.Exception) { return null; }
            }
        }

        /// <summary>
        /// #IListEntry
        /// </summary>
        [System.ComponentModel.ReadOnly(true)]
        public string Remarks
        {
            get
            {
                // A DBNull value fails the string cast, which is caught, so an empty column reads
                // as null, not as an empty string.
                try { return (string)this["CLASS_Remarks"]; }
                catch (System.Exception) { return null; }
            }
        }

        /// <summary>
        /// #IListEntry
        /// </summary>
        [System.ComponentModel.ReadOnly(true)]
        public string ChildCaption
        {
            get
            {
                try { return (string)this["CLASS_ChildCaption"]; }
                catch (System.Exception) { return null; }
            }
        }

        /// <summary>
        /// #IListEntry
        /// </summary>
        [System.ComponentModel.ReadOnly(true)]
        public bool IsVirtual
        {
            // Lib.ToBool converts the raw value, so the result comes from that helper even when
            // the column holds DBNull.
            get { return Lib.ToBool(this["CLASS_IsVirtual"]); }
        }

        /// <summary>
        /// #IListEntry
        /// </summary>
        [System.ComponentModel.ReadOnly(true)]
        public string Translation_ID
        {
            get
            {
                try { return (string)this["CLASS_Translation_ID"]; }
                catch (System.Exception) { return null; }
            }
        }

        /// <summary>
        /// #IListEntry
        /// </summary>
        [System.ComponentModel.ReadOnly(true)]
        public string Icon_ID
        {
            get
            {
                try { return (string)this["CLASS_Icon_ID"]; }
                catch (System.Exception) { return null; }
            }
        }

        /// <summary>
        /// #IListEntry
        /// </summary>
        [System.ComponentModel.ReadOnly(true)]
        public override int SortOrder
        {
            // Read-only and taken from the CLASS_SortOrder column, the same column
            // SortableFieldName uses for the default order.
            get { return Lib.ToInt(this["CLASS_SortOrder"]); }
        }

        /// <summary>
        /// #IListEntry
        /// </summary>
        public override double SysData
        {
            get { return Lib.ToDouble(this["CLASS_SysData"]); }
            // Writes straight into the row's CLASS_SysData column, so the value changes the
            // table's data.
            set { this["CLASS_SysData"] = value; }
        }
        #endregion

        #region "control"

        /// <summary>
        /// 
        /// </summary>
        internal override long Control
        {
            // The value behind the Control reset; it is stored in CLASS_Control and converted with
            // Lib.ToLong on read.
            get { return Lib.ToLong(this["CLASS_Control"]); }
            set { this["CLASS_Control"] = value; }
        }

        #endregion
        /// <summary>
        /// 
        /// </summary>
        /// <returns></returns>
        public new Type GetType()
        {
            // Hides object.GetType, so it only applies when called through a reference typed as
            // CodeClass.
            return typeof(CodeClass);
        }
    }
}
