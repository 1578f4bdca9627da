/*
 * A typed DataRow for a rating parameter that belongs to a catalog through RAP_Catalog_FK. Keys
 * fall back to Guid.Empty when the value is missing or will not parse. Parameter and Name turn the
 * value into text, so a DBNull reads as an empty string. Description, Reference_ID and Formula
 * cast instead, so a DBNull reads as null. SortableFieldName gives the sort column, Find looks up
 * a row by key, and RatingParamTable builds these rows and clears their Control value.
 */
using System;
using System.ComponentModel;
using System.Data;
 

namespace TORLATIX.Data.Standards
{
    /// <summary>
    /// Rating parameters
    /// </summary>
    public class RatingParam : CatalogRow 
    {
        public static string ITEM_PROPERTY = "Name";

        public RatingParam(System.Data.DataRowBuilder builder) : base(builder) { }

        #region Sort

        /// <summary>
        /// Default and Special both sort by RAP_SortOrder. ByItem sorts by RAP_Formula and ByCode
        /// by RAP_Key. Any other order gives an empty string.
        /// </summary>
        public static string SortableFieldName(CatalogSortOrder order)
        {
            switch (order)
            {
                case CatalogSortOrder.Default:
                    return "RAP_SortOrder";
                case CatalogSortOrder.ByCode:
                    return "RAP_Key";
                case CatalogSortOrder.ByItem:
                    return "RAP_Formula";
                case CatalogSortOrder.Special:
                    return "RAP_SortOrder";
            }

            return "";
        }

        #endregion        
       
        /// <summary>
        /// Returns the first row whose Key equals key, or null. Rows with a missing or unparsable
        /// PK count as Guid.Empty, so a search for Guid.Empty matches them.
        /// </summary>
        public static RatingParam Find(RatingParam[] all, Guid key)
        {
            foreach (RatingParam item in all)
            {
                if (item.Key.Equals(key))
                    return item;
            }
            return null;
        }

        /// <summary>
        /// This hides object.GetType only when called through a RatingParam reference.
        /// </summary>
        public Type GetType()
        {
            return typeof(RatingParam);
        }
        #region Generic properties

        [ReadOnly(true)]
        public override Guid Key
        {
            get
            {
                try
                {
                    return new Guid(this["RAP_PK"].ToString());
                }
                catch
                {
                    return Guid.Empty;
                }
            }
        }

        [ReadOnly(true)]
        public Guid Catalog_FK
        {
            get
            {
                try
                {
                    return new Guid(this["RAP_Catalog_FK"].ToString());
                }
                catch
                {
                    return Guid.Empty;
                }
            }
        }
        #endregion

        [ReadOnly(true)]
        public string Parameter
        {
            get
            {
                // DBNull.ToString() gives an empty string, so here a null field reads as "" rather
                // than null.
                try { return this["RAP_Key"].ToString(); }
                catch { return null; }
            }
        }

        [ReadOnly(true)]
        public string Name
        {
            get
            {
                try { return this["RAP_Name"].ToString(); }
                catch { return null; }
            }
        }

        [ReadOnly(true)]
        public string Description
        {
            get
            {
                // The cast throws on DBNull, so an empty field reads as null.
                try { return (String)this["RAP_Description"]; }
                catch { return null; }
            }
        }
        
        [ReadOnly(true)]
        public string Reference_ID
        {
            get
            {
                try { return (String)this["RAP_Reference_ID"]; }
                catch { return null; }
            }
        }


        [ReadOnly(true)]
        public string Formula
        {
            get
            {
                try { return (String)this["RAP_Formula"]; }
                catch { return null; }
            }
        }
        #region Generic properties

        [ReadOnly(true)]
        public override int SortOrder
        {
            get { return Lib.ToInt(this["RAP_SortOrder"]); }
        }

        public override double SysData
        {
            get { return Lib.ToDouble(this["RAP_SysData"]); }
            set { this["RAP_SysData"] = value; }
        }
        
        internal override long Control
        {
            get { return Lib.ToLong(this["RAP_Control"]); }
            set { this["RAP_Control"] = value; }
        }
        #endregion

    }
}
