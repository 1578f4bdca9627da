using System;
using System.Data;
using System.ComponentModel;

namespace TORLATIX.Data.Standards
{
	/// <summary>
	/// Class Rating
	/// </summary>
	/// <remarks>
	/// This class represents rows in the RATING table
	/// </remarks>
	public class Rating : CatalogRow
	{
		/// <summary>
		/// Translates the sort order to a valid sort field name
		/// </summary>
		public static string SortableFieldName(CatalogSortOrder order)
		{
			switch(order)
			{
				case CatalogSortOrder.Default:
					// These values are column names for the RAT table. They are suitable as a
					// DataView sort or Select sort expression.
					return("RAT_SortOrder");
				case CatalogSortOrder.ByCode:
					return("RAT_CodeMask");
				case CatalogSortOrder.Special:
					// Rows are grouped by class first and then ordered within each class, for
					// example class "A" sorts before "B", and SortOrder 1 before 2 inside a class.
					return("RAT_CodeClass, RAT_SortOrder");
				case CatalogSortOrder.ByItem:
					return("RAT_Grade");
				default:
					// An unknown order gives an empty string, which means no sorting.
					return("");
			}
		}

		/// <summary>
		/// Finds a specific item in the catalog
		/// </summary>
		/// <param name="all">The enumerated catalog</param>
		/// <param name="key">The key of the item you're looking for</param>
		public static Rating Find(Rating[] all, Guid key)
		{
			// This is a linear scan that returns the first match. Rows whose key fails to parse
			// report Guid.Empty, so searching for Guid.Empty can match an unrelated row.
			foreach(Rating rating in all)
			{
				if(rating.Key.Equals(key))
					return(rating);
			}
			
			// Null means the key was not found, so callers must check for it.
			return(null);
		}

		/// <summary>
		/// Extended property ITEM_PROPERTY
		/// </summary>
		public static string ITEM_PROPERTY = "CodeMask";

		/// <summary>
		/// Constructor
		/// </summary>
		public Rating(DataRowBuilder builder) : base(builder)
		{
		}

		/// <summary>
		/// Returns type Rating
		/// </summary>
		new public Type GetType()
		{
			// Because this hides Object.GetType instead of overriding it, the result depends on
			// the static type the call is made through.
			return(typeof(Rating));
		}

		/// <summary>
		/// Unique database ID
		/// </summary>
		[ReadOnly(true)]
		override public System.Guid Key
		{
			get
			{
				try
				{
					// A null value formats as an empty string, which Guid cannot parse. The catch
					// turns that case, and any malformed text, into Guid.Empty.
					return(new Guid(this["RAT_PK"].ToString()));
				}
				catch(Exception)
				{
					return(Guid.Empty);
				}
			}
		}

		/// <summary>
		/// Pointer to the parent catalog
		/// </summary>
		[ReadOnly(true)]
		public Guid Catalog_FK
		{
			get
			{
				try
				{
					// An empty or invalid foreign key gives Guid.Empty, so "no catalog" and "bad
					// value" look the same to callers.
					return(new Guid(this["RAT_Catalog_FK"].ToString()));
				}
				catch(Exception)
				{
					return(Guid.Empty);
				}
			}
		}

		/// <summary>
		/// Pointer to (optionsal) base code
		/// </summary>
		[ReadOnly(true)]
		public Guid BaseCode_FK
		{
			get
			{
				try
				{
					return(new Guid(this["RAT_BaseCode_FK"].ToString()));
				}
				catch(Exception)
				{
					return(Guid.Empty);
				}
			}
		}

		/// <summary>
		/// Pointer to (optional) base code extension
		/// </summary>
		[ReadOnly(true)]
		public Guid CharExt_FK
		{
			get
			{
				try
				{
					return(new Guid(this["RAT_CharExt_FK"].ToString()));
				}
				catch(Exception)
				{
					return(Guid.Empty);
				}
			}
		}

		/// <summary>
		/// Displayable document reference declaring this item
		/// </summary>
		[ReadOnly(true)]
		public string Reference_ID
		{
			get
			{
				try
				{
					// A DBNull value fails the string cast, so the getter returns null instead of
					// throwing. The other string columns follow the same rule.
					return((string)this["RAT_Reference_ID"]);
				}
				catch(Exception)
				{
					return(null);
				}
			}
		}

		/// <summary>
		/// Classification for the item to provide sort order and display separators
		/// </summary>
		[ReadOnly(true)]
		public string CodeClass
		{
			get
			{
				try
				{
					return((string)this["RAT_CodeClass"]);
				}
				catch(Exception)
				{
					return(null);
				}
			}
		}

		/// <summary>
		/// Unique code within class of item (or just code for Grade item types)
		/// </summary>
		[ReadOnly(true)]
		public string CodeMask
		{
			get
			{
				try
				{
					return((string)this["RAT_CodeMask"]);
				}
				catch(Exception)
				{
					return(null);
				}
			}
		}

		/// <summary>
		/// Extension to base code (or null to omit)
		/// </summary>
		[ReadOnly(true)]
		public string CodeExtension
		{
			get
			{
				try
				{
					return((string)this["RAT_CodeExtension"]);
				}
				catch(Exception)
				{
					return(null);
				}
			}
		}

		/// <summary>
		/// Engineering part associated with item or null
		/// </summary>
		[ReadOnly(true)]
		public string Part
		{
			get
			{
				try
				{
					return((string)this["RAT_Part"]);
				}
				catch(Exception)
				{
					return(null);
				}
			}
		}

		/// <summary>
		/// Type of product
		/// </summary>
		[ReadOnly(true)]
		public long Construction
		{
			get
			{
				try
				{
					return(Lib.ToLong(this["RAT_Construction"]));
				}
				catch(Exception)
				{
					return(0);
				}
			}
		}

		/// <summary>
		/// Comparator operator (#=, etc.)
		/// </summary>
		[ReadOnly(true)]
		public string Operator
		{
			get
			{
				try
				{
					return((string)this["RAT_Operator"]);
				}
				catch(Exception)
				{
					return(null);
				}
			}
		}

		/// <summary>
		/// Mathmatic quantification, e.g., sizes, reductions, or descriptions
		/// </summary>
		[ReadOnly(true)]
		public string Quantification
		{
			get
			{
				try
				{
					return((string)this["RAT_Quantification"]);
				}
				catch(Exception)
				{
					return(null);
				}
			}
		}

		/// <summary>
		/// Grade mark
		/// </summary>
		[ReadOnly(true)]
		public string Grade
		{
			get
			{
				try
				{
					return((string)this["RAT_Grade"]);
				}
				catch(Exception)
				{
					return(null);
				}
			}
		}

		/// <summary>
		/// Blasting media/material level
		/// </summary>
		[ReadOnly(true)]
		public string Score
		{
			get
			{
				try
				{
					return((string)this["RAT_Score"]);
				}
				catch(Exception)
				{
					return(null);
				}
			}
		}

		/// <summary>
		/// Display order
		/// </summary>
		/// <remarks>
		/// Some or all lists will be displayed in ascending order by this value
		/// </remarks>
		[ReadOnly(true)]
		override public int SortOrder
		{
			get
			{
				// Unlike the other getters, this one and the ones below are not wrapped in try
				// blocks, so any failure from Lib conversions propagates to the caller.
				return(Lib.ToInt(this["RAT_SortOrder"]));
			}
		}

		/// <summary>
		/// General purpose double precision number for use by external systems
		/// </summary>
		override public double SysData
		{
			get
			{
				return(Lib.ToDouble(this["RAT_SysData"]));
			}
			set
			{
				this["RAT_SysData"] = value;
			}
		}

		/// <summary>
		/// Reserved for use by report processing, hides field
		/// </summary>
		override internal long Control
		{
			get
			{
				return(Lib.ToLong(this["RAT_Control"]));
			}
			set
			{
				// Writing to the column marks the row as modified in the DataSet.
				this["RAT_Control"] = value;
			}
		}
	} // Rating
} // namespace TORLATIX.Data.Standards
