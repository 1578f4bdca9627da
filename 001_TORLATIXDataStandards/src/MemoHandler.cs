/*
 * Keeps a list of distinct texts, each with a rising number, in a two-column DataTable inside a
 * private DataSet, saved as XML named after the table. The directory is a static field shared by
 * every instance, so the constructor with a path changes it for all of them. Only that constructor
 * calls Load, which sets the file path; without it, Save does nothing. Update adds unseen text
 * under the next number and saves, and Dispose writes the file once more before disposing the
 * table and the DataSet.
 */
using System;
using System.Data;
using System.IO;

namespace TORLATIX.Data.Standards
{
	/// <summary>
	/// Parent Class for MemoHandler
	/// </summary>
	public class MemoHandler : IDisposable
	{
		#region Constructors
		
		/// <summary>
		/// Create an instance of this class
		/// </summary>
		public MemoHandler(string name)
		{
			m_table = new DataTable(name);
            // Update filters on the literal names "Number" and "Text", so these column names have
            // to keep matching KEY_PROPERTY and ITEM_PROPERTY.
            DataColumn numCol = new DataColumn(KEY_PROPERTY, typeof(int));
            m_table.Columns.Add(numCol);
            DataColumn textCol = new DataColumn(ITEM_PROPERTY, typeof(string));
            m_table.Columns.Add(textCol);

            // Add tables to dataset
            m_dataset.Tables.Add(m_table);
		}

        /// <summary>
        /// Create an instance of this class
        /// </summary>
        public MemoHandler(string name, string filePath)
        {
            m_table = new DataTable(name);
            DataColumn numCol = new DataColumn(KEY_PROPERTY, typeof(int));
            m_table.Columns.Add(numCol);
            DataColumn textCol = new DataColumn(ITEM_PROPERTY, typeof(string));
            m_table.Columns.Add(textCol);

            // Add tables to dataset
            m_dataset.Tables.Add(m_table);
            // The field is static, so this assignment also changes Directory and the path that
            // later Load calls on every instance build.
            m_memoDirectory = filePath;

            this.Load();
        }

        #endregion

        #region Locals

        private DataSet m_dataset = new DataSet("MemoHandler");

		private DataTable m_table = null;

		private static string m_memoDirectory = "";

		private string m_filePath = null;


        #endregion

        #region Methods

        /// <summary>
        /// 
        /// </summary>
        public virtual void Load()
        {
            this.m_filePath = System.IO.Path.Combine(m_memoDirectory,
                this.m_table.TableName + ".xml");

            if (File.Exists(this.m_filePath))
            {
                // IgnoreSchema reads the data into the existing tables and drops anything that
                // doesn't fit them. Only CatalogError is caught, so other exceptions reach the
                // caller.
                try { m_dataset.ReadXml(this.m_filePath, XmlReadMode.IgnoreSchema); }
                catch (CatalogError e) { CatalogError._throw(this, e, ErrorLevel.Medium); }
            }
        }

        /// <summary>
        /// 
        /// </summary>
        /// <param name="text"></param>
        public virtual void Update(string text)
		{
			// Text already present, including a repeat, leaves the table and file untouched. For
			// new text the highest Number is taken: if it is 7 the new row gets 8, and an empty
			// table gives 1.
			if (this.m_table.Select("Text = '" + (text ?? "").Replace("'", "''") + "'").Length <= 0)
			{
				DataRow[] rows = this.m_table.Select("", "Number Desc");
				int number = rows.Length > 0 ? (int)rows[0]["Number"] : 0;
				DataRow row = this.m_table.NewRow();
				row["Number"] = ++number;
				row["Text"] = text;
				this.m_table.Rows.Add(row);
				// AcceptChanges marks the new row as unchanged before the whole DataSet is written
				// out.
				this.m_table.AcceptChanges();

                this.Save();
			}
		}

        /// <summary>
        /// 
        /// </summary>
        public virtual void Save()
        {
            // Stays null until Load has run, so instances made with the name-only constructor
            // never write a file here.
            if (this.m_filePath != null)
            {
                try { m_dataset.WriteXml(this.m_filePath); }

                catch (CatalogError e)
                { CatalogError._throw(this, e, ErrorLevel.Medium); }
            }
        }

		/// <summary>
		/// 
		/// </summary>
		public virtual void Dispose()
		{
            // The write here is not wrapped in a catch, so a failure stops Dispose before the
            // table and DataSet are disposed.
            if (!string.IsNullOrEmpty(this.m_filePath))
                {
                    this.m_dataset.WriteXml(this.m_filePath); 
                }
			
            this.m_table.Dispose();
			this.m_dataset.Dispose();
		}

        #endregion

        #region Properties
        
        /// <summary>
 		/// 
		/// </summary>
		public static string KEY_PROPERTY = "Number";

		/// <summary>
 		/// 
		/// </summary>
		public static string ITEM_PROPERTY = "Text";

		/// <summary>
 		/// 
		/// </summary>
		public DataTable DataSource
		{
			// The setter replaces the table that Update and Load use, but the DataSet written to
			// XML keeps holding the table added in the constructor.
			get { return m_table; }
			set { m_table = value; }
		}

		/// <summary>
 		/// 
		/// </summary>
		public static string Directory
		{
			get { return m_memoDirectory; }
			set { m_memoDirectory = value; }
		}

        #endregion
    }
}
