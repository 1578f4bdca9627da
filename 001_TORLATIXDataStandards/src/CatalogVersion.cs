/*
 * A typed DataRow for a catalog version entry. Each property reads a VER_ column and gives a
 * fallback value when the field is missing or of the wrong type: Guid.Empty for the key,
 * DateTime.MinValue for the date and null for the texts. CatVerTable creates these rows and clears
 * Control through them.
 */
using System;
using System.ComponentModel;
using System.Data;

namespace TORLATIX.Data.Standards
{
    public class CatalogVersion : CatalogRow
    {
        public static string ITEM_PROPERTY = "Version";

        #region Sort

        /// <summary>
        /// Only ByItem maps to a column. Default, ByCode and any other order give an empty string.
        /// </summary>
        public static string SortableFieldName(CatalogSortOrder order)
        {
            switch (order)
            {
                case CatalogSortOrder.Default:
                    return "";
                case CatalogSortOrder.ByCode:
                    return "";
                case CatalogSortOrder.ByItem:
                    return "VER_Version";
            }

            return "";
        }

        #endregion
       

        public CatalogVersion(System.Data.DataRowBuilder builder) : base(builder) { }

        /// <summary>
        /// This hides object.GetType only when called through a CatalogVersion reference.
        /// </summary>
        public Type GetType()
        {
            return typeof(CatalogVersion);
        }
        #region Generic properties

        [ReadOnly(true)]
        public override Guid Key
        {
            get
            {
                try
                {
                    // A DBNull or malformed value makes the Guid constructor throw, which yields
                    // Guid.Empty.
                    return new Guid(this["VER_PK"].ToString());
                }
                catch
                {
                    return Guid.Empty;
                }
            }
        }
        #endregion

        [ReadOnly(true)]
        public string Version
        {
            get
            {
                // The cast throws on DBNull, so an empty field reads as null.
                try { return (String)this["VER_Version"]; }
                catch { return null; }
            }
        }

        [ReadOnly(true)]
        public DateTime Date
        {
            get
            {
                try
                {
                    string dt = this["VER_Date"].ToString();
                    // DateTime.Parse follows the current culture's format. A value that is empty
                    // or will not parse gives DateTime.MinValue.
                    return DateTime.Parse(dt);
                }
                catch
                {
                    return DateTime.MinValue;
                }
            }
        }

        [ReadOnly(true)]
        public string Type
        {
            get
            {
                try { return (String)this["VER_Type"]; }
                catch { return null; }
            }
        }

        [ReadOnly(true)]
        public string Creator
        {
            get
            {
                try { return (String)this["VER_Creator"]; }
                catch { return null; }
            }
        }
        [ReadOnly(true)]
        public string Memo
        {
            get
            {
                try { return (String)this["VER_Memo"]; }
                catch { return null; }
            }
        }

        #region Generic properties


        internal override long Control
        {
            // CatVerTable.ResetControl writes zero here for each current row.
            get { return Lib.ToLong(this["VER_Control"]); }
            set { this["VER_Control"] = value; }
        }
        #endregion
    }
}
