using System;
using System.Data;
using System.ComponentModel;

namespace TORLATIX.Data.Standards
{
	/// <summary>
	/// Class CatalogRow
	/// </summary>
	/// <remarks>
	/// This class is used as a typesafe base class for all classes
	/// that can represent rows in a Standards database
	/// </remarks>
	public abstract class CatalogRow : DataRow
	{
		/// <summary>
		/// Extended property KEY_PROPERTY
		/// </summary>
		public static string KEY_PROPERTY = "Key";
		/// <summary>
		/// Extended property ITEM_PROPERTY
		/// </summary>
		public static string ITEM_PROPERTY = "Item";

		/// <summary>
		/// Returns the translated sort order
		/// </summary>
		public static string SortableFieldName(CatalogSortOrder order)
		{
			// Base rows have no sort field. Rating declares its own static method with the same
			// name, which hides this one rather than overriding it.
			return("");
		}

		/// <summary>
		/// Constructor
		/// </summary>
		public CatalogRow(DataRowBuilder builder): base(builder)
		{
		}

		/// <summary>
		/// Key
		/// </summary>
		[ReadOnly(true)]
		virtual public System.Guid Key
		{
			get
			{
				// Base rows have no key. Subclasses override this to read their own primary-key
				// column.
				return(System.Guid.Empty);
			}
		}

		/// <summary>
		/// Display order
		/// </summary>
		/// <remarks>
		/// Some or all lists will be displayed in ascending order by this value
		/// </remarks>
		[ReadOnly(true)]
		virtual public int SortOrder
		{
			get
			{
				return(0);
			}
		}

		/// <summary>
		/// General purpose double precision number for use by external systems
		/// </summary>
		[ReadOnly(true)]
		virtual public double SysData
		{
			get
			{
				return(0.0);
			}
			// The setter does nothing on purpose, so rows without a storage column accept writes
			// but always read back 0.0.
			set
			{
				{}
			}
		}

		/// <summary>
		/// Reserved for use by report processing, hides field
		/// </summary>
		[ReadOnly(true)]
		virtual internal long Control
		{
			get
			{
				return(0);
			}
			// The setter does nothing here, so clearing Control only has an effect on subclasses
			// that store it in a column.
			set
			{
				{}
			}
		}

		/// <summary>
		/// To be overriden
		/// </summary>
		[ReadOnly(true)]
		virtual public DataTable Child
		{
			get
			{
				return(null);
			}
		}

		/// <summary>
		/// To be overriden
		/// </summary>
		[ReadOnly(true)]
		virtual public int ChildCount
		{
			get
			{
				return(0);
			}
		}

		/// <summary>
		/// Returns the Catalog that this row belongs to
		/// </summary>
		protected virtual Catalog ParentCatalog(Guid fk)
		{
			// The Guid is written into the filter in its hyphenated form inside quotes, for
			// example CAT_PK = 'xxxxxxxx-xxxx-...'. When several rows match, the first one wins.
			Catalog[] ctlg = (Catalog[])this.Table.DataSet.Tables["CATALOG"].Select("CAT_PK = '" + fk + "'");
			if(ctlg.Length > 0)
				return(ctlg[0]);
			else
				return(null);
		}

		/// <summary>
		/// Called to notify the parent table for this row of its availability.<br/>
		/// Used to populate object catalogs (and charts).
		/// </summary>
		protected virtual void OnReadData(System.Guid fk, string forField)
		{
			// This is not wrapped in a try block, so the value in forField must parse as a Guid. A
			// null or malformed value throws here, before the parent catalog is looked up.
			System.Guid key = new System.Guid(this[forField].ToString());
			Catalog ctlg = ParentCatalog(fk);
			
			// If no catalog matches fk, the notification is dropped without any error.
			if(ctlg != null)
				ctlg.NotifyKey(this,key);
		}
	} // CatalogRow
} // namespace TORLATIX.Data.Standards
