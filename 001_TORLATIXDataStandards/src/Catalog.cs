/*
 * Represents one catalog row and reaches rows in the other tables of the same DataSet by running
 * filter expressions on its own key. Those tables are CPX link rows (joined with CATPRO profiles),
 * code classes, base codes, CharExt rows, ratings, rating objects, overalls and parameters. The
 * table lookups catch failures and return an empty array or null instead of throwing. Column
 * exceptions registered on the catalog are turned into a CLX filter expression. That filter
 * narrows code arrays in Excluding and Including, and through NotifyKey it raises the
 * ColumnException event for linked keys when the catalog style allows it; m_notify keeps NotifyKey
 * silent while the filtering runs.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.Xml.Serialization;
using System.ComponentModel;


namespace TORLATIX.Data.Standards
{
    #region Catalog
    /// <summary>
    /// Exposed to COM with a fixed Guid and no generated class interface, so COM clients reach it
    /// only through the interfaces it implements.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), Guid("DC32469E-0B3A-4ee8-B5A3-2E7DD6C7A261"), ComVisible(true)]
    public class Catalog : CatalogRow, ICatalog, IComparable
    {
        /// <summary>
        /// Code strings grouped by kind; they are static fields rather than constants, so their
        /// values are read at run time and can be reassigned.
        /// </summary>
        public static class ObjectTypes
        {
            public static string SECTION = "SEC";
            public static string NODE = "NOD";
            public static string LATERAL = "LAT";
        }
        public static class BaseTypes
        {
            public static string EN = "EN13508";
            public static string DIN = "DIN31051";
            public static string DAS = "DAS";
            public static string WRC = "WRC";
            public static string NASSCO = "NASSCO";
            public static string WSA = "WSA";
        }
        public static class CustomTypes
        {
            public static string DWA = "DWA-M149";
            public static string ATV98 = "ATV-M98";
            public static string ATV143 = "ATV-M143";
            public static string ISY96 = "ISYBAU-96";
            public static string ISY01 = "ISYBAU-2001";
            public static string ISY06 = "ISYBAU-2006";
            public static string AUSTRIA = "AUSTRIA";
            public static string DAS4 = "DAS4";
            public static string DAS5 = "DAS5";
            public static string DAS5R = "DAS5-REHAB";
            public static string DANDAS = "DANDAS";
            public static string ITALY = "ITALY";
            public static string MSCC3 = "MSCC-3";
            public static string MSCC4 = "MSCC-4";
            public static string PACP4 = "PACP-4";
            public static string MACP4 = "MACP-4";
            public static string WSA05 = "05-2006";
            public static string VSA = "VSA";
          
        }

        #region Declarations

        public static string ITEM_PROPERTY = "Description";

        private static  Comparison<CatalogProfile> ProfileCompare;
        private static Comparison<CatalogProfile> OrderCompare;

        #endregion
        #region Catalog Constructions

        /// <summary>
        /// Kept only in this object and not in the data row, so it starts as Unknown for each new
        /// Catalog instance and is not saved with the row.
        /// </summary>
        private ConstructionType m_Construction = ConstructionType.Unknown;
        
        #endregion
        #region Constructors

        /// <summary>
        /// Notifications start switched on; Excluding and Including turn them off only while they
        /// run.
        /// </summary>
        public Catalog(DataRowBuilder builder) : base(builder) { m_notify = true; }
        
        #endregion


        #region Save, Select and Delete Profiles (Presets)

        /// <summary>
        /// ReadOnly(true) only marks the property as read-only for property-grid style editors; it
        /// adds no check of its own.
        /// </summary>
        [ReadOnly(true)]
        public int ProfileCount
        {
            get
            {
                // Counts the CPX link rows that carry this catalog's key; unlike Profiles it never
                // reads CATPRO, so a link to a missing profile still counts.
                return this.Table.DataSet.Tables["CPX"].Select("CPX_Catalog_FK = '" + this.Key.ToString() + "'").Length;
            }
        } 
        /// <summary>
        /// Returns this catalog's CPX link rows, each filled with Format, ExportType and SortOrder
        /// copied from the CATPRO row named by its CPX_Profile_FK, then sorted with the row type's
        /// own comparison.
        /// </summary>
        public CatalogProfile[] Profiles()
        {
            try
            {
                // The cast to CatalogProfile[] needs the CPX table to create CatalogProfile rows,
                // since Select builds its array from the table's row type.
                CatalogProfile[] all = (CatalogProfile[])this.Table.DataSet.Tables["CPX"].Select("CPX_Catalog_FK = '" + this.Key.ToString() + "'");

                for (int i = 0; i < all.Length; i++) 
                {
                    // Indexing [0] throws when no CATPRO row matches, and the catch below then
                    // turns the whole call into an empty array rather than a partial one.
                    CatalogProfile profile = (CatalogProfile)this.Table.DataSet.Tables["CATPRO"].Select("PRO_PK = '" + all[i]["CPX_Profile_FK"].ToString() + "'")[0];
                    // The copied fields are written inside an edit and then accepted when the link
                    // row had no pending changes, so reading does not show it as modified, and a
                    // pending insert or edit stays to be saved.
                    bool wasUnchanged = all[i].RowState == DataRowState.Unchanged;
                    all[i].BeginEdit();
                    all[i].Format = profile["PRO_Format"].ToString();
                    all[i].ExportType = profile["PRO_ExportType"].ToString();
                    all[i].SortOrder = Lib.ToInt(profile["PRO_SortOrder"]);
                    all[i].EndEdit();
                    if (wasUnchanged)
                        all[i].AcceptChanges();
                }

                Array.Sort(all);
                
                return all;
            }
            catch (Exception)
            {
                // Any failure, including a missing table, gives an empty array, so a caller cannot
                // tell an error from a catalog that has no profiles.
                return new CatalogProfile[0];
            }
		}
        /// <summary>
        /// Does the same lookup and copy as Profiles(), then sorts by the requested order.
        /// </summary>
        public CatalogProfile[] Profiles(CatalogSortOrder order)
        {
            try
            {
                CatalogProfile[] all = (CatalogProfile[])this.Table.DataSet.Tables["CPX"].Select("CPX_Catalog_FK = '" + this.Key.ToString() + "'");

                for (int i = 0; i < all.Length; i++)
                {
                    CatalogProfile profile = (CatalogProfile)this.Table.DataSet.Tables["CATPRO"].Select("PRO_PK = '" + all[i]["CPX_Profile_FK"].ToString() + "'")[0];
                    bool wasUnchanged = all[i].RowState == DataRowState.Unchanged;
                    all[i].BeginEdit();
                    all[i].Format = profile["PRO_Format"].ToString();
                    all[i].ExportType = profile["PRO_ExportType"].ToString();
                    all[i].SortOrder = Lib.ToInt(profile["PRO_SortOrder"]);
                    all[i].EndEdit();
                    if (wasUnchanged)
                        all[i].AcceptChanges();
                }

                // ByCode sorts on the ExportType text and ByItem on the Format text, both with
                // culture-aware string comparison; any other order falls back to the row type's
                // comparison.
                switch (order)
                {
                    case CatalogSortOrder.ByCode:
                        Array.Sort(all, delegate(CatalogProfile profile1, CatalogProfile profile2) { return profile1.ExportType.CompareTo(profile2.ExportType); });
                        break;
                    case CatalogSortOrder.ByItem:
                        Array.Sort(all, delegate(CatalogProfile profile1, CatalogProfile profile2) { return profile1.Format.CompareTo(profile2.Format); });
                        break;
                    default:
                        Array.Sort(all);
                        break;
                }

                return all;
            }
            catch (Exception)
            {
                return new CatalogProfile[0];
            }
        }
        /// <summary>
        /// Returns the first CPX row flagged CPX_IsStart for this catalog, filled from its profile;
        /// when none is flagged, the first row of Profiles() in default order is used.
        /// </summary>
        public CatalogProfile StartProfile()
        {
            try
            {
                CatalogProfile[] all = (CatalogProfile[])this.Table.DataSet.Tables["CPX"].Select("(CPX_Catalog_FK = '" + this.Key.ToString() + "') AND (CPX_IsStart = True)");
                if (all.Length > 0)
                {
                    CatalogProfile profile = (CatalogProfile)this.Table.DataSet.Tables["CATPRO"].Select("PRO_PK = '" + all[0]["CPX_Profile_FK"].ToString() + "'")[0];
                    bool wasUnchanged = all[0].RowState == DataRowState.Unchanged;
                    all[0].BeginEdit();
                    all[0].Format = profile["PRO_Format"].ToString();
                    all[0].ExportType = profile["PRO_ExportType"].ToString();
                    all[0].SortOrder = Lib.ToInt(profile["PRO_SortOrder"]);
                    all[0].EndEdit();
                    if (wasUnchanged)
                        all[0].AcceptChanges();
					return all[0];
                }
                else
					return Profiles()[0];
            }
            catch (Exception)
            {
				// Also reached when the catalog has no profiles at all: Profiles() then returns an
				// empty array, its [0] throws, and the result is null.
				return null;
            }
        }
        /// <summary>
        /// Works like StartProfile but picks the row flagged CPX_IsWinCan, with the same fallback
        /// to the first default-ordered profile and the same null when none exists.
        /// </summary>
        public CatalogProfile WinCanProfile()
        {
            try
            {
                CatalogProfile[] all = (CatalogProfile[])this.Table.DataSet.Tables["CPX"].Select("(CPX_Catalog_FK = '" + this.Key.ToString() + "') AND (CPX_IsWinCan = True)");
                if (all.Length > 0)
                {
                    CatalogProfile profile = (CatalogProfile)this.Table.DataSet.Tables["CATPRO"].Select("PRO_PK = '" + all[0]["CPX_Profile_FK"].ToString() + "'")[0];
                    bool wasUnchanged = all[0].RowState == DataRowState.Unchanged;
                    all[0].BeginEdit();
                    all[0].Format = profile["PRO_Format"].ToString();
                    all[0].ExportType = profile["PRO_ExportType"].ToString();
                    all[0].SortOrder = Lib.ToInt(profile["PRO_SortOrder"]);
                    all[0].EndEdit();
                    if (wasUnchanged)
                        all[0].AcceptChanges();
                    return all[0];
                }
                else
                    return Profiles()[0];
            }
            catch (Exception)
            {
                return null;
            }
        }

        #endregion

        #region Codes and Characterizations
         
        /// <summary>
        /// Returns the CLASS table shared by the whole DataSet; the methods below narrow it to this
        /// catalog through CLASS_Catalog_FK.
        /// </summary>
        [ReadOnly(true)]
        private DataTable CodeClassChilds
        {
            get
            {
                return this.Table.DataSet.Tables["CLASS"];
            }
        }
        public CodeClass[] CodeClasses()
		{
			try
			{
                // The second Select argument is the sort string from CodeClass.SortableFieldName,
                // so the rows come back already ordered.
                return (CodeClass[])(this.CodeClassChilds.Select("CLASS_Catalog_FK = '" + this.Key.ToString() + "'", CodeClass.SortableFieldName(CatalogSortOrder.Default)));
			}
			catch (Exception)
			{
				return new CodeClass[0];
			}
		}
        public CodeClass[] CodeClasses(bool nonVirtual)
		{
			try
			{
                // With nonVirtual set, rows whose CLASS_IsVirtual is True are left out.
                if (nonVirtual)
                    return (CodeClass[])(this.CodeClassChilds.Select("(CLASS_Catalog_FK = '" + this.Key.ToString() + "') AND (CLASS_IsVirtual <> True)", CodeClass.SortableFieldName(CatalogSortOrder.Default)));
                else
                    return (CodeClass[])(this.CodeClassChilds.Select("CLASS_Catalog_FK = '" + this.Key.ToString() + "'", CodeClass.SortableFieldName(CatalogSortOrder.Default)));
			}
			catch (Exception)
			{
				return new CodeClass[0];
			}
		}
        /// <summary>
        /// Adds a caller-chosen sort order to the same nonVirtual filter.
        /// </summary>
        public CodeClass[] CodeClasses(bool nonVirtual, CatalogSortOrder order)
		{
			try
			{
                if (nonVirtual)
                    return (CodeClass[])(this.CodeClassChilds.Select("(CLASS_Catalog_FK = '" + this.Key.ToString() + "') AND (CLASS_IsVirtual <> True)", CodeClass.SortableFieldName(order)));
                else
						return (CodeClass[])(this.CodeClassChilds.Select("CLASS_Catalog_FK = '" + this.Key.ToString() + "'", CodeClass.SortableFieldName(order)));
			}
			catch (Exception)
			{
				return new CodeClass[0];
			}
		}
        public CodeClass CodeClassByKey(Guid key)
		{
            try
            {
                // Matches on the primary key alone, without the catalog filter, so a class of any
                // catalog in the DataSet is found; no match makes [0] throw and yields null.
                return (CodeClass)this.CodeClassChilds.Select("CLASS_PK = '" + key.ToString() + "'")[0];
            }
			catch (Exception)
			{
				return null;
			}
		}

        #endregion
        #region Codes

        [ReadOnly(true)]
        private DataTable BaseCodeChilds
        {
            get
            {
                return this.Table.DataSet.Tables["BASECODE"];
            }
        }
		public BaseCode BaseCodeByKey(Guid key)
		{
            try
            {
                // Matches BC_PK across the whole BASECODE table, whichever catalog the row belongs
                // to; no match yields null.
                return (BaseCode)this.BaseCodeChilds.Select("BC_PK = '" + key.ToString() + "'")[0];
            }
            catch (Exception)
            {
                return null;
            }
		}
        public BaseCode BaseCodeByCode(string code)
        {
            try
            {
                // Returns the first row with this code in the whole BASECODE table, in the table's
                // own order, without regard to catalog.
                return (BaseCode)this.BaseCodeChilds.Select("BC_Code = '" + code + "'")[0];
            }
            catch (Exception)
            {
                return null;
            }
        }
        [ReadOnly(true)]
		private DataTable CharExtChilds
		{
			get
			{
				return this.Table.DataSet.Tables["CHAREXT"];
			}
		}
		public CharExt CharExtByKey(Guid key)
		{
            try
            {
                // Same lookup as BaseCodeByKey, run on the CHAREXT table with CE_PK.
                return (CharExt)this.CharExtChilds.Select("CE_PK = '" + key.ToString() + "'")[0];
            }
			catch (Exception)
			{
				return null;
			}
		}
        public CharExt CharExtByCode(string code)
        {
            try
            {
                // Same lookup as BaseCodeByCode, run on the CHAREXT table with CE_Code.
                return (CharExt)this.CharExtChilds.Select("CE_Code = '" + code + "'")[0];
            }
            catch (Exception)
            {
                return null;
            }
        }

        public BaseCode[] BaseCodes()
		{
			try
			{
                // Lists only this catalog's base codes, ordered by the default sort string of
                // BaseCode.
                return (BaseCode[])(this.BaseCodeChilds.Select("BC_Catalog_FK = '" + this.Key.ToString() + "'", BaseCode.SortableFieldName(CatalogSortOrder.Default)));
			}
			catch (Exception)
			{
				return new BaseCode[0];
			}
		}
        public BaseCode[] BaseCodes(bool nonVirtual)
		{
			try
			{
                // With nonVirtual set, rows whose BC_IsVirtual is True are left out.
                if (nonVirtual)
                    return (BaseCode[])(this.BaseCodeChilds.Select("(BC_Catalog_FK = '" + this.Key.ToString() + "') AND (BC_IsVirtual <> True)", BaseCode.SortableFieldName(CatalogSortOrder.Default)));
                else
                    return (BaseCode[])(this.BaseCodeChilds.Select("BC_Catalog_FK = '" + this.Key.ToString() + "'", BaseCode.SortableFieldName(CatalogSortOrder.Default)));
			}
			catch (Exception)
			{
				return new BaseCode[0];
			}
		}
        public BaseCode[] BaseCodes(bool nonVirtual, CatalogSortOrder order)
		{
			try
			{
                if (nonVirtual)
                    return (BaseCode[])(this.BaseCodeChilds.Select("(BC_Catalog_FK = '" + this.Key.ToString() + "') AND (BC_IsVirtual <> True)", BaseCode.SortableFieldName(order)));
                else
                    return (BaseCode[])(this.BaseCodeChilds.Select("BC_Catalog_FK = '" + this.Key.ToString() + "'", BaseCode.SortableFieldName(order)));
			}
			catch (Exception)
			{
				return new BaseCode[0];
			}
		}

        #endregion
        #region Ratings


        [ReadOnly(true)]
        private DataTable RatingChilds
        {
            get
            {
                return this.Table.DataSet.Tables["RATING"];
            }
        }
        public Rating[] Ratings()
		{
			try
			{
                // Ratings, rating objects, overalls and parameters all follow one pattern: filter
                // the shared table by this catalog's key and sort with the row type's
                // SortableFieldName string.
                return (Rating[])(this.RatingChilds.Select("RAT_Catalog_FK = '" + this.Key.ToString() + "'", Rating.SortableFieldName(CatalogSortOrder.Default)));
			}
			catch (Exception)
			{
				return new Rating[0];
			}
		}
        public Rating[] Ratings(CatalogSortOrder order)
		{
			try
			{
                return (Rating[])(this.RatingChilds.Select("RAT_Catalog_FK = '" + this.Key.ToString() + "'", Rating.SortableFieldName(order)));
			}
			catch (Exception)
			{
				return new Rating[0];
			}
		}

        #endregion
        #region RatingObjects

        [ReadOnly(true)]
        private DataTable RatingObjectChilds
        {
            get
            {
                return this.Table.DataSet.Tables["RATOBJ"];
            }
        }
        public RatingObject[] RatingObjects()
		{
			try
			{
                return (RatingObject[])(this.RatingObjectChilds.Select("RAO_Catalog_FK = '" + this.Key.ToString() + "'", RatingObject.SortableFieldName(CatalogSortOrder.Default)));
			}
			catch (Exception)
			{
				return new RatingObject[0];
			}
		}
        public RatingObject[] RatingObjects(CatalogSortOrder order)
		{
			try
			{
                return (RatingObject[])(this.RatingObjectChilds.Select("RAO_Catalog_FK = '" + this.Key.ToString() + "'", RatingObject.SortableFieldName(order)));
			}
			catch (Exception)
			{
				return new RatingObject[0];
			}
		}

        #endregion
        #region RatingOveralls

        [ReadOnly(true)]
        private DataTable RatingOverallChilds
        {
            get
            {
                return this.Table.DataSet.Tables["RATOVR"];
            }
        }
        public RatingOverall[] RatingOveralls()
        {
			try
			{
                return (RatingOverall[])(this.RatingOverallChilds.Select("RAV_Catalog_FK = '" + this.Key.ToString() + "'", RatingOverall.SortableFieldName(CatalogSortOrder.Default)));
			}
			catch (Exception)
			{
				return new RatingOverall[0];
			}
        }
        public RatingOverall[] RatingOveralls(CatalogSortOrder order)
		{
			try
			{
                return (RatingOverall[])(this.RatingOverallChilds.Select("RAV_Catalog_FK = '" + this.Key.ToString() + "'", RatingOverall.SortableFieldName(order)));
			}
			catch (Exception)
			{
				return new RatingOverall[0];
			}
        }

        #endregion
        #region RatingParams

        [ReadOnly(true)]
        private DataTable RatingParamChilds
        {
            get
            {
                return this.Table.DataSet.Tables["RATPARAM"];
            }
        }
        public RatingParam[] RatingParams()
		{
			try
			{
                return (RatingParam[])(this.RatingParamChilds.Select("RAP_Catalog_FK = '" + this.Key.ToString() + "'", RatingParam.SortableFieldName(CatalogSortOrder.Default)));
			}
			catch (Exception)
			{
				return new RatingParam[0];
			}
		}
        public RatingParam[] RatingParams(CatalogSortOrder order)
		{
			try
			{
                return (RatingParam[])(this.RatingParamChilds.Select("RAP_Catalog_FK = '" + this.Key.ToString() + "'", RatingParam.SortableFieldName(order)));
			}
			catch (Exception)
			{
				return new RatingParam[0];
			}
		}

        #endregion


        #region IComparable Interface

        /// <summary>
        /// Returns the difference of the sort orders, so 3 against 7 gives -4 and the lower
        /// SortOrder comes first; an argument that is not a Catalog makes the cast throw.
        /// </summary>
        public int CompareTo(object compareWith)
		{
			return this.SortOrder - ((Catalog)compareWith).SortOrder;
		}

		#endregion


		#region Static Functions

		/// <summary>
		/// Builds the sort string for DataTable.Select. ByCode sorts on five columns, starting with
		/// country; an unknown order gives an empty string, which means no sorting.
		/// </summary>
		public static string SortableFieldName(CatalogSortOrder order)
		{
			switch (order)
			{
				case CatalogSortOrder.Default:
					return "CAT_SortOrder";
				case CatalogSortOrder.ByCode:
                    return "CAT_Country, CAT_Language, CAT_BaseType, CAT_CustomType, CAT_ObjectType";
				case CatalogSortOrder.ByItem:
					return "CAT_Description";
				default:
					return "";
			}
		}
        /// <summary>
        /// Searches linearly and returns the first catalog with this key, or null when none
        /// matches; a null array throws.
        /// </summary>
        public static Catalog Find(Catalog[] all, Guid key)
		{
			foreach (Catalog catalog in all)
				if (catalog.Key.Equals(key))
					return catalog;

			return null;
		}

		#endregion


        #region Type

        public Type GetType()
        {
            return typeof(Catalog);
        }

        #endregion
        #region Properties, Table Data Fields

        [ReadOnly(true)]
        public override Guid Key
        {
            get
            {
                try
                {
                    // Parses CAT_PK from its text; DBNull or malformed text gives Guid.Empty
                    // instead of an exception.
                    return new Guid(this["CAT_PK"].ToString());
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
                return Lib.ToLong(this["CAT_Ordinal"]);
            }
        }
        [ReadOnly(true)]
        public string Country
        {
            get
            {
                try
                {
                    // A direct cast: DBNull cannot be cast to string, so an empty column reads as
                    // null. The other string properties below work the same way.
                    return (string)this["CAT_Country"];
                }
                catch
                {
                    return null;
                }
            }
        }
        [ReadOnly(true)]
        public string Language
        {
            get
            {
                try
                {
                    return (string)this["CAT_Language"];
                }
                catch
                {
                    return null;
                }
            }
        }
        [ReadOnly(true)]
        public string ObjecType
        {
            get
            {
                try
                {
                    return (string)this["CAT_ObjectType"];
                }
                catch
                {
                    return null;
                }
            }
        }
        [ReadOnly(true)]
        public string BaseType
        {
            get
            {
                try
                {
                    return (string)this["CAT_BaseType"];
                }
                catch
                {
                    return null;
                }
            }
        }
        [ReadOnly(true)]
        public string CustomType
        {
            get
            {
                try
                {
                    return (string)this["CAT_CustomType"];
                }
                catch
                {
                    return null;
                }
            }
        }
        [ReadOnly(true)]
        public string Version
        {
            get
            {
                try
                {
                    return (string)this["CAT_Version"];
                }
                catch
                {
                    return null;
                }
            }
        }
        [ReadOnly(true)]
        public DateTime Created
        {
            get
            {
                try
                {
                    // The value goes through text, so the parse follows the current culture; empty
                    // or unparsable text gives DateTime.MinValue.
                    string tmp = this["CAT_Created"].ToString();
                    return DateTime.Parse(tmp);
                }
                catch
                {
                    return DateTime.MinValue;
                }
            }
        }
        [ReadOnly(true)]
        public string Description
        {
            get
            {
                try
                {
                    return (string)this["CAT_Description"];
                }
                catch
                {
                    return null;
                }
            }
        }
        [ReadOnly(true)]
        public string Publisher
        {
            get
            {
                try
                {
                    return (string)this["CAT_Publisher"];
                }
                catch
                {
                    return null;
                }
            }
        }
        [ReadOnly(true)]
        public string Copyright
        {
            get
            {
                try
                {
                    return (string)this["CAT_Copyright"];
                }
                catch
                {
                    return null;
                }
            }
        }
        [ReadOnly(true)]
        public bool IsCustom
        {
            get
            {
                return Lib.ToBool(this["CAT_IsCustom"]);
            }
        }
        [ReadOnly(true)]
        public bool IsInstalled
        {
            get
            {
                return Lib.ToBool(this["CAT_IsInstalled"]);
            }
        }
        [ReadOnly(true)]
        public bool AllowEdit
        {
            get
            {
                return Lib.ToBool(this["CAT_AllowEdit"]);
            }
        }
        /// <summary>
        /// Bit flags; NotifyKey tests the CatalogStyle.ExceptionHandling bit of this value.
        /// </summary>
        [ReadOnly(true)]
        public long Style
        {
            get
            {
                return Lib.ToLong(this["CAT_Style"]);
            }
        }
        [ReadOnly(true)]
        public override int SortOrder
        {
            get
            {
                try
                {
                    // Falls back to 0 when conversion throws, and CompareTo uses the same value.
                    return Lib.ToInt(this["CAT_SortOrder"]);
                }
                catch
                {
                    return 0;
                }
            }
        }
        public override double SysData
        {
            get
            {
                try
                {
                    return Lib.ToDouble(this["CAT_SysData"]);
                }
                catch
                {
                    return 0.0;
                }
            }
            set
            {
                // The setter writes straight to the row, so it counts as a row edit like any
                // other.
                this["CAT_SysData"] = value;
            }
        }
        internal override long Control
        {
            get
            {
                return Lib.ToLong(this["CAT_Control"]);
            }
            set
            {
                this["CAT_Control"] = value;
            }
        }
        public ConstructionType Construction
        {
            get
            {
                return this.m_Construction;
            }
            set
            {
                this.m_Construction = value;
            }
        }

        #endregion


        #region Exception Handling

        /// <summary>
        /// Registered column exceptions; RegisterException keeps at most one entry per pair of
        /// column key and exception type.
        /// </summary>
        private List<ColumnException> m_exceptions = new List<ColumnException>();

        private event Catalog_ColumnException m_columnException;
        /// <summary>
        /// The setter replaces the whole delegate, dropping any handlers assigned before.
        /// </summary>
        public Catalog_ColumnException ColumnException
        {
            get
            {
                return this.m_columnException;
            }
            set
            {
                this.m_columnException = value;
            }
        }

        /// <summary>
        /// Adds an exception for a column and type, or updates the existing one and keeps its
        /// previous value in OldValue. Example: registering A and then B for the same column and
        /// type leaves one entry with Value B and OldValue A.
        /// </summary>
        public ColumnException RegisterException(Column column, ColumnExceptionType type,  object value, string message)
        {
            ColumnException colex;
            colex = this.m_exceptions.Find(delegate(ColumnException ce) { return (column.Key == ce._Column.Key && type == ce.Type); });
            if (colex == null)
            {
                colex = new ColumnException(column, type, value, message);
                this.m_exceptions.Add(colex);
            }
            else
            {
                colex.OldValue = colex.Value;
                colex.Value = value;
                colex.Message = message;
            }
            return colex;
        }
        /// <summary>
        /// Removes the entry for this column and type; does nothing when no such entry exists.
        /// </summary>
        public void RemoveException(Column column, ColumnExceptionType type)
        {
            ColumnException colex;
            colex = this.m_exceptions.Find(delegate(ColumnException ce) { return (column.Key == ce._Column.Key && type == ce.Type); });
            if (colex != null)
                this.m_exceptions.Remove(colex);
        }
        /// <summary>
        /// Returns the first registered exception whose value links to the given key through the
        /// CLX table. For each exception, the value is turned into a list item key through the
        /// column's list class, and the CLX rows for that column and list item are read. Only
        /// BaseCode and CharExt types compare their foreign key with the key.
        /// </summary>
        private ColumnException CheckException(Type type, Guid key)
        {
            Guid uid;
            string filter= "";
            CLX[] clxes = null;

            foreach (ColumnException col in this.m_exceptions)
            {
                try
                {
                    uid = col._Column.ListClass().ListItemByItem(col.Value).Key;
                    filter = "(CLX_Column_FK = '" + col._Column.Key + "') AND (CLX_List_FK = '" + uid + "')";
                    clxes = (CLX[])this.Table.DataSet.Tables["CLX"].Select(filter);
                    if (clxes.Length > 0)
                    {
                        if (type.Equals(typeof(CodeClass)))
                        {
                        }
                        else if (type.Equals(typeof(BaseCode)))
                        {
                            foreach (CLX clx in clxes)
                                if (clx.BaseCode_FK == key)
                                    return col;
                        }
                        else if (type.Equals(typeof(CharExt)))
                        {
                            foreach (CLX clx in clxes)
                                if (clx.CharExt_FK == key)
                                    return col;
                        }
                    }
                }
                catch (CatalogError err)
                {
                    CatalogError._throw(this, err, ErrorLevel.Low);
                }
            }
            return null;
        }
        /// <summary>
        /// Builds one clause per registered exception, joined with OR. Example: two exceptions give
        /// "(A) OR (B) OR ", and cutting the last four characters removes the trailing " OR ".
        /// </summary>
        private string InExCriteria()
        {
            Guid uid;
            string filter = "";

            foreach (ColumnException colex in this.m_exceptions)
            {
                try
                {
                    uid = colex._Column.ListClass().ListItemByItem(colex.Value).Key;
                    filter += "((CLX_Column_FK = '" + colex._Column.Key + "') AND (CLX_List_FK = '" + uid + "')) OR ";
                }
                catch (CatalogError err)
                {
                    CatalogError._throw(this, err, ErrorLevel.Low);
                }
            }
            // An empty string means no exception produced a clause, which the filter methods read
            // as nothing to filter.
            if (filter != "")
                return filter.Substring(0, filter.Length - 4);
            else
                return filter;
        }

        /// <summary>
        /// Keeps, in source order, the codes that at least one CLX row matching the exception
        /// criteria links through BaseCode_FK. Example: source [A, B, C] with matching rows linking
        /// B and C gives [B, C].
        /// </summary>
        public BaseCode[] Excluding(BaseCode[] source)
        {
            // NotifyKey stays silent while m_notify is false; the finally block turns it back on
            // at every exit.
            m_notify = false;
            try
            {
                string filter = InExCriteria();
                if (filter != "")
                {
                    CLX[] clxes = (CLX[])this.Table.DataSet.Tables["CLX"].Select(filter);
                    // Sized for the case where every code is kept, then trimmed after the loop to
                    // the number actually kept.
                    BaseCode[] target = new BaseCode[source.Length];
                    int cnt = 0;

                    for (int getidx = 0; getidx < source.Length; getidx++)
                    {
                        foreach (CLX clx in clxes)
                        {
                            if (clx.BaseCode_FK == source[getidx].Key)
                            {
                                Array.Copy(source, getidx, target, cnt++, 1);
                                // Stops at the first link, so a code linked by several rows is
                                // copied only once.
                                break;
                            }
                        }
                    }
                    Array.Resize(ref target, cnt);
                    return target;
                }
            }
            catch (CatalogError ex)
            {
                CatalogError._throw(this, ex, ErrorLevel.Low);
            }
            finally
            {
                m_notify = true;
            }
            // Reached when there are no criteria or a CatalogError was handled: the same array
            // comes back, not a copy.
            return source;
        }
        /// <summary>
        /// Keeps only the source codes that no CLX row matching the criteria links. When no
        /// criteria exist, the source array itself is returned unchanged.
        /// </summary>
        public BaseCode[] Including(BaseCode[] source)
        {
            m_notify = false;
            try
            {
                string filter = InExCriteria();
                if (filter != "")
                {
                    CLX[] clxes = (CLX[])this.Table.DataSet.Tables["CLX"].Select(filter);
                    BaseCode[] target = new BaseCode[source.Length];
                    int cnt = 0;

                    for (int getidx = 0; getidx < source.Length; getidx++)
                    {
                        // Example: source [A, B, C] with matching rows linking only B gives [A,
                        // C].
                        if (!Array.Exists(clxes, clx => clx.BaseCode_FK == source[getidx].Key))
                            Array.Copy(source, getidx, target, cnt++, 1);
                    }
                    Array.Resize(ref target, cnt);
                    return target;
                }
            }
            catch (CatalogError ex)
            {
                CatalogError._throw(this, ex, ErrorLevel.Low);
            }
            finally
            {
                m_notify = true;
            }
            return source;
        }

        /// <summary>
        /// Same as the BaseCode Excluding, but compares the CLX rows on CharExt_FK.
        /// </summary>
        public CharExt[] Excluding(CharExt[] source)
        {
            m_notify = false;
            try
            {
                string filter = InExCriteria();
                if (filter != "")
                {
                    CLX[] clxes = (CLX[])this.Table.DataSet.Tables["CLX"].Select(filter);
                    CharExt[] target = new CharExt[source.Length];
                    int cnt = 0;

                    for (int getidx = 0; getidx < source.Length; getidx++)
                    {
                        foreach (CLX clx in clxes)
                        {
                            if (clx.CharExt_FK == source[getidx].Key)
                            {
                                Array.Copy(source, getidx, target, cnt++, 1);
                                break;
                            }
                        }
                    }
                    Array.Resize(ref target, cnt);
                    return target;
                }
            }
            catch (CatalogError ex)
            {
                CatalogError._throw(this, ex, ErrorLevel.Low);
            }
            finally
            {
                m_notify = true;
            }
            return source;
        }
        /// <summary>
        /// Does the same as the BaseCode Including, but compares the rows on CharExt_FK.
        /// </summary>
        public CharExt[] Including(CharExt[] source)
        {
            m_notify = false;
            try
            {
                string filter = InExCriteria();
                if (filter != "")
                {
                    CLX[] clxes = (CLX[])this.Table.DataSet.Tables["CLX"].Select(filter);
                    CharExt[] target = new CharExt[source.Length];
                    int cnt = 0;

                    for (int getidx = 0; getidx < source.Length; getidx++)
                    {
                        if (!Array.Exists(clxes, clx => clx.CharExt_FK == source[getidx].Key))
                            Array.Copy(source, getidx, target, cnt++, 1);
                    }
                    Array.Resize(ref target, cnt);
                    return target;
                }
            }
            catch (CatalogError ex)
            {
                CatalogError._throw(this, ex, ErrorLevel.Low);
            }
            finally
            {
                m_notify = true;
            }
            return source;
        }

        /// <summary>
        /// Raises ColumnException when notifications are on, the ExceptionHandling style bit is
        /// set, and CheckException finds a registered exception linked to the key for the sender's
        /// runtime type.
        /// </summary>
        internal void NotifyKey(object sender, Guid key)
        {
            if (this.m_notify && (this.Style & (long)CatalogStyle.ExceptionHandling) > 0)
            {
                ColumnException colex = CheckException(sender.GetType(), key);
                if ((colex != null) && (this.m_columnException != null))
                    this.m_columnException(sender, key, colex);
            }
        }
        private bool m_notify;

        #endregion
    }
    #endregion
}
