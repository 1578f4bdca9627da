/*
 * Holds a catalog of typed tables in one DataSet and fills it from an XML file, from SQL Server,
 * or from whichever of the two has the newer version. The constructor creates each table as its
 * typed subclass with an Int64 Control column. The first successful load merges an XSD schema that
 * supplies the remaining columns; m_schemaLoaded keeps that schema for every later load. File
 * loads can run a decrypt pass that uses the Control column to skip rows it has already handled,
 * and m_loadedFiles and StandardKey stop the same catalog from being loaded twice. The lookup
 * methods run DataTable.Select filters and return an empty array or null instead of throwing.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using System.Data;
using System.Data.SqlClient;
using System.IO;
using System.Runtime.InteropServices;

namespace TORLATIX.Data.Standards
{
  /// <summary>
  /// Class for manipulating Infrastructure Standards Catalogs.
  /// </summary>
  [ClassInterface(ClassInterfaceType.None)]
  [ComVisible(true)]
  [Guid("CDDF513E-D19C-48a8-A032-91CF698B6C1D")]
  public sealed class CatalogBase : DataSet, ICatalogBase, IDisposable
  {
    #region Fields
    /// <summary>
    /// Set once LoadSchema has merged a schema. Nothing in this class clears it, so every later
    /// LoadSchema call returns at once and the first schema read applies to all following loads.
    /// </summary>
    private bool m_schemaLoaded = false;
    /// <summary>
    /// Records each file that LoadFromFile registers, keyed by file name without extension.
    /// LoadFromServer adds nothing here, so a catalog merged from the server is recognised as
    /// loaded only through StandardKey.
    /// </summary>
    private List<LoadedFile> m_loadedFiles = new List<LoadedFile>();
    /// <summary>
    /// Stays empty until it is set through SchemaDirectory or defaulted by LoadFromFile or
    /// LoadFromPriority to the catalog file's folder. Once filled, that value is kept for later
    /// loads.
    /// </summary>
    private string m_schemaDirectory = "";
    /// <summary>
    /// Combined with the catalog name by Lib.Combine to form the .xml path. LoadFromPriority always
    /// requires it; LoadFromFile requires it only when the name carries no folder of its own.
    /// </summary>
    private string m_catDirectory = "";
    /// <summary>
    /// Server location handed to the catalog browser. LoadFromServer and LoadFromPriority both
    /// refuse to run while it is empty.
    /// </summary>
    private string m_catServer = "";
    private string m_memoDirectory = "";

    /// <summary>
    /// Schema file name looked up in m_schemaDirectory before any per-catalog schema is tried.
    /// </summary>
    private const string DEFAULT_SCHEMA = "VX_Catalog.xsd";
    #endregion

    #region Constructor
    /// <summary>Constructs an Infrastructure Standards Catalog.</summary>
    public CatalogBase()
    {
      // Every table is created between BeginInit and EndInit as its typed subclass, with one Int64
      // column named from its prefix plus _Control. These Control columns exist before any schema
      // is merged, and EncryptCatalog relies on a null Control to find the rows it has not
      // processed yet.
      BeginInit();
      this.DataSetName = "WinCanCatalog";
      this.Prefix = "";
      this.Namespace = "http://tempuri.org/WinCanCatalog.xsd";

      //Define tables
      DataTable table;
      table = new CatVerTable("CATVER");
      table.Columns.Add(new DataColumn("VER_Control", typeof(Int64)));
      Tables.Add(table);

      table = new CatalogTable("CATALOG");
      table.Columns.Add(new DataColumn("CAT_Control", typeof(Int64)));
      Tables.Add(table);

      table = new CatProTable("CATPRO");
      table.Columns.Add(new DataColumn("PRO_Control", typeof(Int64)));
      Tables.Add(table);

      table = new CPXTable("CPX");

      table.Columns.Add(new DataColumn("CPX_Control", typeof(Int64)));
      Tables.Add(table);

      table = new CodeTypeTable("CT");
      table.Columns.Add(new DataColumn("CT_Control", typeof(Int64)));
      Tables.Add(table);

      table = new DataArrayTypeTable("DAT");
      table.Columns.Add(new DataColumn("DAT_Control", typeof(Int64)));
      Tables.Add(table);

      table = new ParamTypeTable("PT");
      table.Columns.Add(new DataColumn("PT_Control", typeof(Int64)));
      Tables.Add(table);

      table = new CodeClassTable("CLASS");
      table.Columns.Add(new DataColumn("CLASS_Control", typeof(Int64)));
      Tables.Add(table);

      table = new BaseCodeTable("BASECODE");
      table.Columns.Add(new DataColumn("BC_Control", typeof(Int64)));
      this.Tables.Add(table);

      table = new CharExtTable("CHAREXT");
      table.Columns.Add(new DataColumn("CE_Control", typeof(Int64)));
      this.Tables.Add(table);

      table = new CLXTable("CLX");
      table.Columns.Add(new DataColumn("CLX_Control", typeof(Int64)));
      this.Tables.Add(table);

      table = new ParamTable("PARAM");
      table.Columns.Add(new DataColumn("PARAM_Control", typeof(Int64)));
      this.Tables.Add(table);

      table = new ParamXTable("PARAMX");
      table.Columns.Add(new DataColumn("PX_Control", typeof(Int64)));
      this.Tables.Add(table);

      table = new ListClassTable("LC");
      table.Columns.Add(new DataColumn("LC_Control", typeof(Int64)));
      this.Tables.Add(table);

      table = new ListItemTable("LIST");
      table.Columns.Add(new DataColumn("LIST_Control", typeof(Int64)));
      this.Tables.Add(table);

      table = new ColumnTable("COL");
      table.Columns.Add(new DataColumn("COL_Control", typeof(Int64)));
      this.Tables.Add(table);

      table = new ColumnTypeTable("COLT");
      table.Columns.Add(new DataColumn("COLT_Control", typeof(Int64)));
      this.Tables.Add(table);

      table = new RatingTable("RATING");
      table.Columns.Add(new DataColumn("RAT_Control", typeof(Int64)));
      this.Tables.Add(table);

      table = new RatingObjectTable("RATOBJ");
      table.Columns.Add(new DataColumn("RAO_Control", typeof(Int64)));
      this.Tables.Add(table);

      table = new RatingOverallTable("RATOVR");
      table.Columns.Add(new DataColumn("RAV_Control", typeof(Int64)));
      this.Tables.Add(table);

      table = new RatingParamTable("RATPARAM");
      table.Columns.Add(new DataColumn("RAP_Control", typeof(Int64)));
      this.Tables.Add(table);

      table = new ExportDefTable("EXPDEF");
      table.Columns.Add(new DataColumn("ED_Control", typeof(Int64)));
      this.Tables.Add(table);

      this.AcceptChanges();
      EndInit();
    }
    #endregion

    #region Catalog Fill and Merge Routines
    /// <summary>
    /// Runs after an encrypted file has been read. For each listed table it selects the rows whose
    /// Control is still null, replaces the listed text columns with CatalogCrypto.DeCrypt applied
    /// to their string form, and sets Control to 0. Because of that marker, rows from an earlier
    /// file are skipped when a second file is read into the same set, so no value goes through
    /// DeCrypt twice. Each table has its own try block, so a CatalogError in one table goes to
    /// CatalogError._throw and, if that returns, the remaining tables are still processed.
    /// </summary>
    private void EncryptCatalog()
    {
      DataRow dr;
      CatalogError err;

      try
      {
        // Only rows added since the last pass still have a null Control, so rows from earlier
        // loads drop out of this filter.
        DataRow[] drArray = Tables["CLASS"].Select("CLASS_Control Is Null");
        for (int i = 0; i < drArray.Length; i++)
        {
          dr = drArray[i];
          dr["CLASS_Item"] = CatalogCrypto.DeCrypt(dr["CLASS_Item"].ToString());
          // Marking the row only after its columns are rewritten keeps a later pass from selecting
          // it again.
          dr["CLASS_Control"] = 0;
        }
      }
      catch (CatalogError e)
      {
        err = e;
        CatalogError._throw(this, err, ErrorLevel.Medium);
      }

      try
      {
        DataRow[] drArray = Tables["BASECODE"].Select("BC_Control Is Null");
        for (int i = 0; i < drArray.Length; i++)
        {
          dr = drArray[i];
          dr["BC_Item"] = CatalogCrypto.DeCrypt(dr["BC_Item"].ToString());
          dr["BC_Code"] = CatalogCrypto.DeCrypt(dr["BC_Code"].ToString());
          dr["BC_ObsText"] = CatalogCrypto.DeCrypt(dr["BC_ObsText"].ToString());
          dr["BC_Control"] = 0;
        }
      }
      catch (CatalogError e)
      {
        err = e;
        CatalogError._throw(this, err, ErrorLevel.Medium);
      }

      try
      {
        DataRow[] drArray = Tables["CHAREXT"].Select("CE_Control Is Null");
        for (int i = 0; i < drArray.Length; i++)
        {
          // These blocks catch only CatalogError. Any other exception, such as a failed cast to
          // the typed row class, leaves EncryptCatalog and reaches the caller.
          CharExt cDr = (CharExt)drArray[i];
          cDr["CE_Item"] = CatalogCrypto.DeCrypt(cDr["CE_Item"].ToString());
          cDr["CE_Code"] = CatalogCrypto.DeCrypt(cDr["CE_Code"].ToString());
          cDr["CE_ObsText"] = CatalogCrypto.DeCrypt(cDr["CE_ObsText"].ToString());
          cDr["CE_Control"] = 0;
        }
      }
      catch (CatalogError e)
      {
        err = e;
        CatalogError._throw(this, err, ErrorLevel.Medium);
      }

      try
      {
        DataRow[] drArray = Tables["COL"].Select("COL_Control Is Null");
        for (int i = 0; i < drArray.Length; i++)
        {
          Column cDr = (Column)drArray[i];
          cDr["COL_Column_ID"] = CatalogCrypto.DeCrypt(cDr["COL_Column_ID"].ToString());
          cDr["COL_Caption"] = CatalogCrypto.DeCrypt(cDr["COL_Caption"].ToString());
          cDr["COL_Control"] = 0;
        }
      }
      catch (CatalogError e)
      {
        err = e;
        CatalogError._throw(this, err, ErrorLevel.Medium);
      }

      try
      {
        DataRow[] drArray = Tables["LC"].Select("LC_Control Is Null");
        for (int i = 0; i < drArray.Length; i++)
        {
          ListClass lcDr = (ListClass)drArray[i];
          lcDr["LC_Class_ID"] = CatalogCrypto.DeCrypt(lcDr["LC_Class_ID"].ToString());
          lcDr["LC_Caption"] = CatalogCrypto.DeCrypt(lcDr["LC_Caption"].ToString());
          lcDr["LC_Control"] = 0;
        }
      }
      catch (CatalogError e)
      {
        err = e;
        CatalogError._throw(this, err, ErrorLevel.Medium);
      }

      try
      {
        DataRow[] drArray = Tables["LIST"].Select("LIST_Control Is Null");
        for (int i = 0; i < drArray.Length; i++)
        {
          ListItem liDr = (ListItem)drArray[i];
          liDr["LIST_Caption"] = CatalogCrypto.DeCrypt(liDr["LIST_Caption"].ToString());
          liDr["LIST_Control"] = 0;
        }
      }
      catch (CatalogError e)
      {
        err = e;
        CatalogError._throw(this, err, ErrorLevel.Medium);
      }

      try
      {
        DataRow[] drArray = Tables["PARAM"].Select("PARAM_Control Is Null");
        for (int i = 0; i < drArray.Length; i++)
        {
          Param pDr = (Param)drArray[i];
          pDr["PARAM_Caption"] = CatalogCrypto.DeCrypt(pDr["PARAM_Caption"].ToString());
          pDr["PARAM_Prefix"] = CatalogCrypto.DeCrypt(pDr["PARAM_Prefix"].ToString());
          pDr["PARAM_Suffix"] = CatalogCrypto.DeCrypt(pDr["PARAM_Suffix"].ToString());
          pDr["PARAM_Control"] = 0;
        }
      }
      catch (CatalogError e)
      {
        err = e;
        CatalogError._throw(this, err, ErrorLevel.Medium);
      }

      try
      {
        DataRow[] drArray = Tables["RATING"].Select("RAT_Control Is Null");
        for (int i = 0; i < drArray.Length; i++)
        {
          Rating rDr = (Rating)drArray[i];
          rDr["RAT_Grade"] = CatalogCrypto.DeCrypt(rDr["RAT_Grade"].ToString());
          rDr["RAT_Score"] = CatalogCrypto.DeCrypt(rDr["RAT_Score"].ToString());
          rDr["RAT_Control"] = 0;
        }
      }
      catch (CatalogError e)
      {
        err = e;
        CatalogError._throw(this, err, ErrorLevel.Medium);
      }

      try
      {
        DataRow[] drArray = Tables["RATOBJ"].Select("RAO_Control Is Null");
        for (int i = 0; i < drArray.Length; i++)
        {
          RatingObject roDr = (RatingObject)drArray[i];
          roDr["RAO_Formula"] = CatalogCrypto.DeCrypt(roDr["RAO_Formula"].ToString());
          roDr["RAO_Control"] = 0;
        }
      }
      catch (CatalogError e)
      {
        err = e;
        CatalogError._throw(this, err, ErrorLevel.Medium);
      }

      try
      {
        DataRow[] drArray = Tables["RATOVR"].Select("RAV_Control Is Null");
        for (int i = 0; i < drArray.Length; i++)
        {
          RatingOverall rvDr = (RatingOverall)drArray[i];
          rvDr["RAV_Formula"] = CatalogCrypto.DeCrypt(rvDr["RAV_Formula"].ToString());
          rvDr["RAV_Control"] = 0;
        }
      }
      catch (CatalogError e)
      {
        err = e;
        CatalogError._throw(this, err, ErrorLevel.Medium);
      }

      try
      {
        DataRow[] drArray = Tables["RATPARAM"].Select("RAP_Control Is Null");
        for (int i = 0; i < drArray.Length; i++)
        {
          RatingParam rpDr = (RatingParam)drArray[i];
          rpDr["RAP_Formula"] = CatalogCrypto.DeCrypt(rpDr["RAP_Formula"].ToString());
          rpDr["RAP_Control"] = 0;
        }
      }
      catch (CatalogError e)
      {
        err = e;
        CatalogError._throw(this, err, ErrorLevel.Medium);
      }
    }

    //Loads the schema from an xml schema.
    private void LoadSchema(string schemaFilePath)
    {
      // Merges only table and column definitions, since the temporary DataSet holds no rows. Merge
      // adds the missing tables and columns next to the Control columns from the constructor. A
      // missing file is ignored and leaves m_schemaLoaded false, so the caller can try another
      // schema path.
      if (!m_schemaLoaded)
      {
        if (File.Exists(schemaFilePath))
        {
          DataSet ds = new DataSet();
          ds.ReadXmlSchema(schemaFilePath);
          this.Merge(ds);
          // The set takes over the namespace declared in the schema, replacing the one set in the
          // constructor.
          this.Namespace = ds.Namespace;
          this.AcceptChanges();
          m_schemaLoaded = true;
        }
      }
    }

    /// <summary>Loads the catalog from an xml file</summary>
    /// <returns>True if successful, False if otherwise.</returns>
    public bool LoadFromFile(string catalogName, bool isEncrypted)
    {
      // Reads one catalog XML file into the set, using the path built by Lib.Combine from
      // CatalogDirectory, the name and .xml. A name that carries its own folder may be loaded with
      // no CatalogDirectory set. A bare name with none set is passed to CatalogError._throw at Low
      // level.
      string filePath;
      if (string.IsNullOrEmpty(Path.GetDirectoryName(catalogName)) && string.IsNullOrEmpty(m_catDirectory)) CatalogError._throw(this, "Catalog directory not set!", ErrorLevel.Low);

      // Matching is by file name without extension. Once either "CH_de" or "sub\CH_de.xml" has
      // been loaded, both count as the file CH_de, and a repeated call returns true without
      // reading anything.
      if (m_loadedFiles.Find(lf => Path.GetFileNameWithoutExtension(catalogName) == lf.m_name) != null) return true; //File is already loaded.

      filePath = Lib.Combine(m_catDirectory, catalogName, ".xml");
      if (File.Exists(filePath))
      {
        // The file is registered before anything is read. Nothing below removes the entry when
        // reading fails or no schema is found, so a second call with the same name then returns
        // true at the check above.
        m_loadedFiles.Add(new LoadedFile(Path.GetFileNameWithoutExtension(filePath), Path.GetDirectoryName(filePath)));
        try
        {
          // Defaults the schema folder to the catalog's own folder, and the value is kept for
          // later loads.
          if (string.IsNullOrEmpty(m_schemaDirectory)) m_schemaDirectory = Path.GetDirectoryName(filePath);
          LoadSchema(Path.Combine(m_schemaDirectory, DEFAULT_SCHEMA));
          // The fallback schema sits next to the catalog, with .xsd appended to the full file
          // name, e.g. dir\CH_de.xml.xsd. It is tried only while no schema has been loaded.
          if (!m_schemaLoaded && File.Exists(filePath + ".xsd"))
            LoadSchema(filePath + ".xsd"); //Only if schema file for custom catalogs exists.

          ((ListItemTable)Tables["LIST"]).AddEmptyRow();

          // This commit covers the merged schema and the empty LIST row. RejectChanges in the
          // catch block therefore rolls back only the rows read from the file.
          this.AcceptChanges();
          // Without a loaded schema the file is not read at all and the method returns false.
          if (!m_schemaLoaded) return false;
          // IgnoreSchema reads data into the tables and columns already defined and discards
          // elements that do not match them. That is why a schema has to be merged before this
          // call.
          this.ReadXml(filePath, XmlReadMode.IgnoreSchema);
          // Only rows read in this call still have a null Control, so the decrypt pass touches
          // just this file's rows.
          if (isEncrypted) EncryptCatalog();
          this.AcceptChanges();

          return true;
        }
        catch (CatalogError e)
        {
          // Undoes the rows added since the commit above. If CatalogError._throw returns, control
          // falls through to the final return false.
          this.RejectChanges();
          CatalogError._throw(this, e, ErrorLevel.Medium);
        }
      }
      else CatalogError._throw(this, "Catalog file not found: " + filePath, ErrorLevel.Medium);
      return false;
    }

    /// <summary>Loads the Catalog from the server.</summary>
    /// <returns>True if successful, False if otherwise.</returns>
    public bool LoadFromServer(
      string catalogName)
    {
      // Unlike LoadFromFile, missing settings here raise a plain Exception instead of going
      // through CatalogError.
      if (string.IsNullOrEmpty(m_catServer)) throw new Exception("Server url not set!");
      if (string.IsNullOrEmpty(m_schemaDirectory)) throw new Exception("Schema directory not set!");


      // This check only finds names recorded by LoadFromFile. Catalogs merged from the server are
      // caught by the StandardKey check below instead.
      if (m_loadedFiles.Find(lf => Path.GetFileNameWithoutExtension(catalogName) == lf.m_name) != null) return true; //File is already loaded.

      // The name is split on underscores into up to five parts. For "CH_de_A_B_C" the country is
      // CH, the language de, the base type A, the custom type B and the object type C. Missing
      // parts become empty strings, which StandardKey then has to match exactly.
      string[] stringArray = catalogName.Split(new char[] { '_' });
      string country = stringArray.Length > 0 ? stringArray[0] : "";
      string language = stringArray.Length > 1 ? stringArray[1] : "";
      string baseType = stringArray.Length > 2 ? stringArray[2] : "";
      string custType = stringArray.Length > 3 ? stringArray[3] : "";
      string objType = stringArray.Length > 4 ? stringArray[4] : "";

      // StandardKey returns Guid.Empty when no CATALOG row matches all five values. It also
      // returns Guid.Empty when the filter fails, for instance before a schema has added the CAT_
      // columns, so a first load proceeds.
      Guid key = this.StandardKey(country, language, baseType, custType, objType);
      if (key != Guid.Empty) return true; //File is already loaded.

      // Only the default schema is tried on this path. If that file is missing, the set keeps
      // whatever structure it already has.
      LoadSchema(Path.Combine(m_schemaDirectory, DEFAULT_SCHEMA));

      ((ListItemTable)Tables["LIST"]).AddEmptyRow();

      this.AcceptChanges();

      bool result = false;

      // The browser is disposed in the finally block, after MergeFromServer has used its
      // Connection.
      CatalogBrowser<CatalogDirectory> browser = new CatalogBrowser<CatalogDirectory>();
      try
      {
        browser.Clear();
        browser.GetFromServer(m_catServer, true);
        // Find takes the object type before the base and custom types, which differs from the
        // order of the parts in the name.
        CatalogDirectory[] dirs = browser.Find(country, language, objType, baseType, custType);
        if (dirs.Length > 0)
        {
          // Only the first matching directory entry is merged. With no match the method returns
          // false and merges nothing.
          MergeFromServer(browser.Connection, dirs[0].Key);
          this.AcceptChanges();
          result = true;
        }
      }
      catch (CatalogError e)
      {
        this.RejectChanges();
        CatalogError._throw(this, e, ErrorLevel.Medium);
      }
      finally
      {
        browser.Dispose();
      }

      return result;
    }


    /// <summary>Loads the Catalog from the local version or from the server, whichever is newer.</summary>
    /// <returns>True if successful, False if otherwise.</returns>
    public bool LoadFromPriority(string catalogName)
    {
      // Both a catalog folder and a server are required, because the method compares a local
      // listing with the server listing.
      if (string.IsNullOrEmpty(m_catDirectory)) throw new Exception("Catalog directory not set!");
      if (string.IsNullOrEmpty(m_catServer)) throw new Exception("Server url not set!");

      if (m_loadedFiles.Find(lf => Path.GetFileNameWithoutExtension(catalogName) == lf.m_name) != null) return true; //File is already loaded.

      // This is the same path LoadFromFile builds; here it is first handed to the browser through
      // GetFromFile.
      string filePath = Lib.Combine(m_catDirectory, catalogName, ".xml");

      string[] stringArray = catalogName.Split(new char[] { '_' });
      string country = stringArray.Length > 0 ? stringArray[0] : "";
      string language = stringArray.Length > 1 ? stringArray[1] : "";
      string baseType = stringArray.Length > 2 ? stringArray[2] : "";
      string custType = stringArray.Length > 3 ? stringArray[3] : "";
      string objType = stringArray.Length > 4 ? stringArray[4] : "";

      Guid key = this.StandardKey(country, language, baseType, custType, objType);
      if (key != Guid.Empty) return true; //File is already loaded.

      if (string.IsNullOrEmpty(m_schemaDirectory)) m_schemaDirectory = Path.GetDirectoryName(filePath);
      LoadSchema(Path.Combine(m_schemaDirectory, DEFAULT_SCHEMA));

      ((ListItemTable)Tables["LIST"]).AddEmptyRow();

      this.AcceptChanges();

      bool result = false;

      CatalogBrowser<CatalogDirectory> browser = new CatalogBrowser<CatalogDirectory>();
      try
      {
        browser.Clear();
        browser.GetFromFile(filePath);
        CatalogDirectory[] dirs = browser.Find(country, language, objType, baseType, custType);

        // Clearing the browser leaves dirs intact, since the local matches are already held in
        // their own array. The server read comes last, so the browser.Connection handed to
        // MergeFromServer below is taken after that read.
        browser.Clear();
        browser.GetFromServer(m_catServer, true);
        CatalogDirectory[] serverDirs = browser.Find(country, language, objType, baseType, custType);

        // When only one side has a match, that side is loaded; with no match on either side
        // nothing is loaded. The local file wins over a server match only when CompareVersion
        // returns 1; equal versions load from the server.
        if (dirs.Length > 0 && (serverDirs.Length == 0 || Lib.CompareVersion(dirs[0].Version, serverDirs[0].Version) == 1))
        {
          // The local copy goes through LoadFromFile with isEncrypted true, so it gets the decrypt
          // pass and is recorded in m_loadedFiles.
          result = LoadFromFile(catalogName, true);
        }
        else if (serverDirs.Length > 0)
        {
          MergeFromServer(browser.Connection, serverDirs[0].Key);
          this.AcceptChanges();
          result = true;
        }
      }
      catch (CatalogError e)
      {
        this.RejectChanges();
        CatalogError._throw(this, e, ErrorLevel.Medium);
      }
      finally
      {
        browser.Dispose();
      }

      return result;
    }

    //Merge the catalog data with the latest version from an sql server.
    private void MergeFromServer(SqlConnection conn, Guid key)
    {
      // Fills each table from the server table of the same name with the rows that belong to the
      // catalog key. Fill opens the connection if it is closed and returns it to its earlier state
      // afterwards. Where the schema gives a table a primary key, rows whose key is already
      // present are refreshed rather than added again. COLT, EXPDEF and the RATING tables are not
      // read here, and rows filled this way do not go through EncryptCatalog.
      SqlDataAdapter adapter;
      string select;

      // CATVER is read in full, without a catalog filter, so it holds every version row on the
      // server.
      select = "SELECT * FROM [CATVER]";
      adapter = new SqlDataAdapter(select, conn);
      adapter.Fill(this, "CATVER");

      select = "SELECT * FROM [CATALOG] WHERE (CAT_PK = @key)";
      adapter = new SqlDataAdapter(select, conn);
      adapter.SelectCommand.Parameters.AddWithValue("@key", key);
      adapter.Fill(this, "CATALOG");

      select = "SELECT * FROM [CLASS] WHERE (CLASS_Catalog_FK = @key)";
      adapter = new SqlDataAdapter(select, conn);
      adapter.SelectCommand.Parameters.AddWithValue("@key", key);
      adapter.Fill(this, "CLASS");

      select = "SELECT * FROM [BASECODE] WHERE (BC_Catalog_FK = @key)";
      adapter = new SqlDataAdapter(select, conn);
      adapter.SelectCommand.Parameters.AddWithValue("@key", key);
      adapter.Fill(this, "BASECODE");

      // CHAREXT is read in two passes, first the rows with a null CE_CharExt_REF, so rows that
      // carry no reference are in the table before the rows that do.
      select = "SELECT * FROM [CHAREXT] WHERE ((CE_Catalog_FK = @key) AND (CE_CharExt_REF Is Null))";
      adapter = new SqlDataAdapter(select, conn);
      adapter.SelectCommand.Parameters.AddWithValue("@key", key);
      adapter.Fill(this, "CHAREXT");
      select = "SELECT * FROM [CHAREXT] WHERE ((CE_Catalog_FK = @key) AND (CE_CharExt_REF Is Not Null))";
      adapter = new SqlDataAdapter(select, conn);
      adapter.SelectCommand.Parameters.AddWithValue("@key", key);
      adapter.Fill(this, "CHAREXT");

      select = "SELECT * FROM [CT] WHERE (CT_Catalog_FK = @key)";
      adapter = new SqlDataAdapter(select, conn);
      adapter.SelectCommand.Parameters.AddWithValue("@key", key);
      adapter.Fill(this, "CT");

      select = "SELECT * FROM [PARAM] WHERE (PARAM_Catalog_FK = @key)";
      adapter = new SqlDataAdapter(select, conn);
      adapter.SelectCommand.Parameters.AddWithValue("@key", key);
      adapter.Fill(this, "PARAM");

      // PT, like DAT further down, is read in full with no catalog filter.
      select = "SELECT * FROM [PT]";
      adapter = new SqlDataAdapter(select, conn);
      adapter.Fill(this, "PT");

      // PARAMX has no catalog column of its own, so its rows are reached through this catalog's
      // PARAM rows.
      select = "SELECT * FROM [PARAMX] WHERE (PX_Param_FK In (SELECT PARAM_PK FROM [PARAM] WHERE (PARAM_Catalog_FK = @key)))";
      adapter = new SqlDataAdapter(select, conn);
      adapter.SelectCommand.Parameters.AddWithValue("@key", key);
      adapter.Fill(this, "PARAMX");

      // Profiles are reached through CPX, whose rows pair a catalog with a profile. CATPRO is
      // filled before CPX, and only profiles linked to this catalog are read.
      select = "SELECT * FROM [CATPRO] WHERE (PRO_PK In (SELECT CPX_Profile_FK FROM [CPX] WHERE (CPX_Catalog_FK = @key)))";
      adapter = new SqlDataAdapter(select, conn);
      adapter.SelectCommand.Parameters.AddWithValue("@key", key);
      adapter.Fill(this, "CATPRO");
      select = "SELECT * FROM [CPX] WHERE (CPX_Catalog_FK = @key)";
      adapter = new SqlDataAdapter(select, conn);
      adapter.SelectCommand.Parameters.AddWithValue("@key", key);
      adapter.Fill(this, "CPX");

      // COL and LC are tied to profiles rather than to catalogs, so both go through the CPX
      // subquery. LIST and CLX go one level further, through LC and COL.
      select = "SELECT * FROM [COL] WHERE (COL_Profile_FK In (SELECT CPX_Profile_FK FROM [CPX] WHERE (CPX_Catalog_FK = @key)))";
      adapter = new SqlDataAdapter(select, conn);
      adapter.SelectCommand.Parameters.AddWithValue("@key", key);
      adapter.Fill(this, "COL");

      select = "SELECT * FROM [LC] WHERE (LC_Profile_FK In (SELECT CPX_Profile_FK FROM [CPX] WHERE (CPX_Catalog_FK = @key)))";
      adapter = new SqlDataAdapter(select, conn);
      adapter.SelectCommand.Parameters.AddWithValue("@key", key);
      adapter.Fill(this, "LC");
      select = "SELECT * FROM [LIST] WHERE (LIST_Class_FK In (SELECT LC_PK FROM [LC] WHERE (LC_Profile_FK In (SELECT CPX_Profile_FK FROM [CPX] WHERE (CPX_Catalog_FK = @key)))))";
      adapter = new SqlDataAdapter(select, conn);
      adapter.SelectCommand.Parameters.AddWithValue("@key", key);
      adapter.Fill(this, "LIST");

      select = "SELECT * FROM [DAT]";
      adapter = new SqlDataAdapter(select, conn);
      adapter.Fill(this, "DAT");

      select = "SELECT * FROM [CLX] WHERE (CLX_Column_FK In (SELECT COL_PK FROM [COL] WHERE (COL_Profile_FK In (SELECT CPX_Profile_FK FROM [CPX] WHERE (CPX_Catalog_FK = @key)))))";
      adapter = new SqlDataAdapter(select, conn);
      adapter.SelectCommand.Parameters.AddWithValue("@key", key);
      adapter.Fill(this, "CLX");
    }
    #endregion

    #region Properties

    /// <summary>Gets the number of catalogs in the dataset.</summary>
    /// <value>Integer value representing the number of catalogs in dataset.</value>
    [ReadOnly(true)]
    public int CatalogCount
    {
      get
      {
        // Every CATALOG row counts, so each catalog read from a file or merged from the server
        // adds one.
        return this.Tables["CATALOG"].Rows.Count;
      }
    }

    /// <summary>Gets the number of profiles in the dataset.</summary>
    /// <value>Integer value representing the number of profiles in dataset.</value>
    [ReadOnly(true)]
    public int ProfileCount
    {
      get
      {
        // Counts CATPRO rows, not the CPX rows that link profiles to catalogs.
        return this.Tables["CATPRO"].Rows.Count;
      }
    }

    #endregion

    #region Overriden Methods
    public void Dispose()
    {
      // Clear removes the rows of every table before the DataSet is disposed. m_loadedFiles and
      // the folder and server settings are left as they are.
      this.Clear();
      base.Dispose();
    }

    #endregion

    #region Method
    /// <summary>Gets the Catalog Standard Key.</summary>
    /// <param name="country">Country String.</param>
    /// <param name="language">Language String.</param>
    /// <param name="baseType">Base Type.</param>
    /// <param name="custType">Object Category.</param>
    /// <param name="objType">Object Type.</param>
    /// <returns>Catalog Standard Key.</returns>
    public Guid StandardKey(
    string country,
    string language,
    string baseType,
    string custType,
    string objType)
    {
      // All five parts enter the filter, so an empty argument must match an empty column value.
      // The CAT_PK of the first match is parsed back into a Guid. Any exception, such as a filter
      // the expression parser rejects or missing CAT_ columns before a schema is loaded, is
      // swallowed and Guid.Empty is returned.
      try
      {
        DataRow[] dr = Tables["CATALOG"].Select("(CAT_Country = '" + country + "') AND (CAT_Language = '" + language +
                                                "') AND (CAT_BaseType = '" + baseType + "') AND (CAT_CustomType = '" + custType +
                                                "') AND (CAT_ObjectType = '" + objType + "')");

        if (dr.Length > 0) return new Guid(dr[0]["CAT_PK"].ToString());
      }
      catch (Exception)
      { }

      return Guid.Empty;
    }

    /// <summary>Gets the Catalog Standard Key</summary>
    /// <param name="name"></param>
    /// <returns>Catalog Standard Key.</returns>
    public Guid StandardKey(string name)
    {
      try
      {
        // Split always yields at least one part, so the country condition always comes first and
        // no expression starts with AND. Only the parts present become conditions: "CH_de" builds
        // a country-and-language filter that matches the first catalog with those values, whatever
        // its types. A null name throws inside the try and yields Guid.Empty.
        string[] arr = name.Split(new char[] { '_' });
        string select = "";
        if (arr.Length > 0) select = select + "(CAT_Country = '" + arr[0] + "')";
        if (arr.Length > 1) select = select + " AND (CAT_Language = '" + arr[1] + "')";
        if (arr.Length > 2) select = select + " AND (CAT_BaseType = '" + arr[2] + "')";
        if (arr.Length > 3) select = select + " AND (CAT_CustomType = '" + arr[3] + "')";
        if (arr.Length > 4) select = select + " AND (CAT_ObjectType = '" + arr[4] + "')";

        DataRow[] dr = Tables["CATALOG"].Select(select);

        if (dr.Length > 0) return new Guid(dr[0]["CAT_PK"].ToString());
      }
      catch (Exception)
      { }

      return Guid.Empty;
    }

    /// <summary>Returns a new Catalog Array.</summary>
    /// <returns>Catalog Array.</returns>
    public Catalog[] Catalogs()
    {
      try
      {
        // An empty filter selects every row, sorted by the expression from
        // Catalog.SortableFieldName. Any failure, including the cast to Catalog[], gives an empty
        // array instead of an exception.
        return (Catalog[])Tables["CATALOG"].Select("", Catalog.SortableFieldName(CatalogSortOrder.Default));
      }
      catch (Exception)
      {
        return new Catalog[0];
      }
    }

    /// <summary>Returns a new Catalog Array.</summary>
    /// <param name="order">Sorting Order (By Standard Key).</param>
    /// <returns>Catalog Array.</returns>
    public Catalog[] Catalogs(CatalogSortOrder order)
    {
      try
      {
        return (Catalog[])Tables["CATALOG"].Select("", Catalog.SortableFieldName(order));
      }
      catch (Exception)
      {
        return new Catalog[0];
      }
    }

    /// <summary>Returns a Catalog by it's Guid.</summary>
    /// <param name="key">Guid key code.</param>
    /// <returns>Catalog.</returns>
    public Catalog CatalogByKey(Guid key)
    {
      try
      {
        // Guid.ToString gives the hyphenated form that is compared with CAT_PK. When nothing
        // matches, indexing [0] throws and the catch turns that into null. The other ByKey methods
        // below follow the same pattern.
        return (Catalog)Tables["CATALOG"].Select("CAT_PK = '" + key.ToString() + "'")[0];
      }
      catch (Exception)
      {
        return null;
      }
    }

    /// <summary>Returns a Catalog by it's index.</summary>
    /// <param name="index">Int32 file index.</param>
    /// <returns>Catalog.</returns>
    public Catalog CatalogByIndex(int index)
    {
      // Only the upper bound is checked. A negative index reaches the array access and throws
      // there, because nothing here catches it.
      Catalog[] cats = Catalogs();
      if (index < cats.Length) return Catalogs()[index];
      return null;
    }

    /// <summary>Returns a new Catalog Version Array.</summary>
    /// <returns>Catalog Version Array.</returns>
    public CatalogVersion[] Version()
    {
      try
      {
        // Returns every CATVER row, since MergeFromServer reads that table whole.
        return (CatalogVersion[])Tables["CATVER"].Select();
      }
      catch (Exception)
      {
        return new CatalogVersion[0];
      }
    }

    /// <summary>Returns a new Profile Array.</summary>
    /// <returns>Profile Array.</returns>
    public CatalogProfile[] Profiles()
    {
      // Rebuilds profile data on every call. Each CPX row looks up its CATPRO row through
      // CPX_Profile_FK. The first CPX row to reach a CATPRO row whose Control is 0 copies Format,
      // ExportType and SortOrder from it, gets SysData -1, and sets Control to 1; later CPX rows
      // for the same profile get SysData 0. With CPX rows A and B both pointing at profile P, A
      // becomes the master and only A is returned. A CPX row whose profile is missing makes the
      // [0] lookup throw, and the whole call then returns an empty array.
      try
      {
        //Propagate profile properties
        CatalogProfile[] profiles = (CatalogProfile[])Tables["CPX"].Select();
        ((CatProTable)Tables["CATPRO"]).ResetControl();
        CatalogProfile pRow;
        for (int i = 0; i < profiles.Length; i++)
        {
          bool wasUnchanged = profiles[i].RowState == DataRowState.Unchanged;
          profiles[i].BeginEdit();
          // The foreign key value is put into the filter as it stands, and the first matching
          // CATPRO row is taken.
          pRow = (CatalogProfile)Tables["CATPRO"].Select("PRO_PK = '" + profiles[i]["CPX_Profile_FK"] + "'")[0];
          if (pRow.Control == 0)
          {
            profiles[i].Format = pRow["PRO_Format"].ToString();
            profiles[i].ExportType = pRow["PRO_ExportType"].ToString();
            profiles[i].SortOrder = Lib.ToInt(pRow["PRO_SortOrder"]);
            profiles[i].SysData = -1; //Special value -1 marks the master profile.
            pRow.Control = 1;
          }
          else profiles[i].SysData = 0; //Special value 0 marks a duplicate.
          profiles[i].EndEdit();
          // Accepting each row that had no pending changes keeps the copied profile fields from
          // showing as pending changes in the dataset.
          if (wasUnchanged)
            profiles[i].AcceptChanges();
        }

        // Only the master rows are returned, sorted by the comparison CatalogProfile supplies to
        // Array.Sort.
        profiles = (CatalogProfile[])Tables["CPX"].Select("CPX_SysData = -1");
        System.Array.Sort(profiles);

        return profiles;
      }
      catch (Exception)
      {
        return new CatalogProfile[0];
      }
    }

    /// <summary>Returns a new Profile Array.</summary>
    /// <param name="order">Sorting Order.</param>
    /// <returns>Profile Array.</returns>
    public CatalogProfile[] Profiles(CatalogSortOrder order)
    {
      // Runs the same propagation as Profiles() and differs only in how the master rows are
      // sorted.
      try
      {
        //Propagate profile properties
        CatalogProfile[] profiles = (CatalogProfile[])Tables["CPX"].Select();
        ((CatProTable)Tables["CATPRO"]).ResetControl();
        CatalogProfile pRow;
        for (int i = 0; i < profiles.Length; i++)
        {
          bool wasUnchanged = profiles[i].RowState == DataRowState.Unchanged;
          profiles[i].BeginEdit();
          pRow = (CatalogProfile)Tables["CATPRO"].Select("PRO_PK = '" + profiles[i]["CPX_Profile_FK"] + "'")[0];
          if (pRow.Control == 0)
          {
            profiles[i].Format = pRow["PRO_Format"].ToString();
            profiles[i].ExportType = pRow["PRO_ExportType"].ToString();
            profiles[i].SortOrder = Lib.ToInt(pRow["PRO_SortOrder"]);
            profiles[i].SysData = -1; //Special value -1 marks the master profile.
            pRow.Control = 1;
          }
          else profiles[i].SysData = 0; //Special value 0 marks a duplicate.
          profiles[i].EndEdit();
          if (wasUnchanged)
            profiles[i].AcceptChanges();
        }

        profiles = (CatalogProfile[])Tables["CPX"].Select("CPX_SysData = -1");
        switch (order)
        {
          case CatalogSortOrder.ByCode:
            // ByCode orders by ExportType and ByItem by Format, both with culture-sensitive string
            // CompareTo. Any other value falls back to the default comparison.
            Array.Sort(profiles, (profile1, profile2) => profile1.ExportType.CompareTo(profile2.ExportType));
            break;
          case CatalogSortOrder.ByItem:
            Array.Sort(profiles, (profile1, profile2) => profile1.Format.CompareTo(profile2.Format));
            break;
          default:
            Array.Sort(profiles);
            break;
        }
        return profiles;
      }
      catch (Exception)
      {
        return new CatalogProfile[0];
      }
    }

    /// <summary>Returns a Profile by it's index.</summary>
    /// <param name="index">Int32 file index.</param>
    /// <returns>Profile.</returns>
    public CatalogProfile ProfileByIndex(int index)
    {
      // Each call rebuilds the profile list, and the propagation it runs can rewrite SysData on
      // CPX rows. As in CatalogByIndex, only the upper bound of the index is checked.
      CatalogProfile[] cpxs = Profiles();
      if (index < cpxs.Length) return Profiles()[index];
      return null;
    }


    /// <summary>Returns a new Code Array.</summary>
    /// <param name="catalogKey">Key of the catalog the class is Catalog to.</param>
    /// <returns>Code Array.</returns>
    public CodeClass[] CodeClasses(Guid catalogKey)
    {
      try
      {
        // Returns the CLASS rows whose CLASS_Catalog_FK equals the key, sorted by the field
        // CodeClass.SortableFieldName gives for the default order. An unknown key matches nothing
        // and gives an empty array.
        return (CodeClass[])Tables["CLASS"].Select("CLASS_Catalog_FK = '" + catalogKey.ToString() + "'", CodeClass.SortableFieldName(CatalogSortOrder.Default));
      }
      catch (Exception)
      {
        return new CodeClass[0];
      }
    }

    /// <summary>Returns a new Code Array.</summary>
    /// <param name="catalogKey">Key of the catalog the class is Catalog to.</param>
    /// <param name="order">Sorting order.</param>
    /// <returns>Code Array.</returns>
    public CodeClass[] CodeClasses(Guid catalogKey, CatalogSortOrder order)
    {
      try
      {
        // Same filter as the overload above, with the sort field taken from the requested order.
        return (CodeClass[])Tables["CLASS"].Select("CLASS_Catalog_FK = '" + catalogKey.ToString() + "'", CodeClass.SortableFieldName(order));
      }
      catch (Exception)
      {
        return new CodeClass[0];
      }
    }

    /// <summary>Returns a Code by it's Guid.</summary>
    /// <param name="key">Guid key code.</param>
    /// <returns>Code.</returns>
    public CodeClass CodeClassByKey(Guid key)
    {
      try
      {
        // Same lookup as CatalogByKey: no match, or a row that cannot be cast to CodeClass, yields
        // null.
        return (CodeClass)Tables["CLASS"].Select("CLASS_PK = '" + key.ToString() + "'")[0];
      }
      catch (Exception)
      {
        return null;
      }
    }

    /// <summary>Returns a Code by it's Guid.</summary>
    /// <param name="key">Guid key code.</param>
    /// <returns>Code.</returns>
    public BaseCode BaseCodeByKey(Guid key)
    {
      try
      {
        return (BaseCode)Tables["BASECODE"].Select("BC_PK = '" + key.ToString() + "'")[0];
      }
      catch (Exception)
      {
        return null;
      }
    }

    /// <summary>Returns a Code by it's Guid.</summary>
    /// <param name="key">Guid key code.</param>
    /// <returns>Code.</returns>
    public CharExt CharExtByKey(Guid key)
    {
      try
      {
        return (CharExt)Tables["CHAREXT"].Select("CE_PK = '" + key.ToString() + "'")[0];
      }
      catch (Exception)
      {
        return null;
      }
    }

    /// <summary>Returns a Code by it's Guid.</summary>
    /// <param name="key">Guid key code.</param>
    /// <returns>Code.</returns>
    public Column ColumnByKey(Guid key)
    {
      try
      {
        ColumnTable t = (ColumnTable)Tables["COL"];
        // Goes through ColumnTable.SelectEx with an empty sort instead of Select. A missing key
        // still ends in null through the catch.
        return (Column)t.SelectEx("COL_PK = '" + key.ToString() + "'", "")[0];
      }
      catch (Exception)
      {
        return null;
      }
    }

    /// <summary>Returns a Code by it's Guid.</summary>
    /// <param name="key">Guid key code.</param>
    /// <returns>Code.</returns>
    public ListClass ListClassByKey(Guid key)
    {
      try
      {
        return (ListClass)Tables["LC"].Select("LC_PK = '" + key.ToString() + "'")[0];
      }
      catch (Exception)
      {
        return null;
      }
    }

    /// <summary>Returns a Code by it's Guid.</summary>
    /// <param name="key">Guid key code.</param>
    /// <returns>Code.</returns>
    public ListItem ListItemByKey(Guid key)
    {
      try
      {
        return (ListItem)Tables["LIST"].Select("LIST_PK = '" + key.ToString() + "'")[0];
      }
      catch (Exception)
      {
        return null;
      }
    }

    /// <summary>Returns a Param by it's Guid.</summary>
    /// <param name="key">Guid key code.</param>
    /// <returns>Code.</returns>
    public Param ParamByKey(Guid key)
    {
      try
      {
        return (Param)Tables["PARAM"].Select("PARAM_PK = '" + key.ToString() + "'")[0];
      }
      catch (Exception)
      {
        return null;
      }
    }

    /// <summary>Return Type of parent class.</summary> 
    /// <returns>Type of this class.</returns>          
    public Type GetType()
    {
      // Hides object.GetType instead of overriding it, so only calls made through a CatalogBase
      // reference land here. Because the class is sealed, both methods report the same Type.
      return typeof(CatalogBase);
    }

    #endregion

    #region Interface Methods and Properties

    /// <summary>
    /// Setting this before the first load makes LoadFromFile and LoadFromPriority keep it instead
    /// of defaulting to the catalog's folder. LoadFromServer requires it to be set.
    /// </summary>
    public string SchemaDirectory
    {
      get { return m_schemaDirectory; }
      set { m_schemaDirectory = value; }
    }

    /// <summary>
    /// Changing this affects only later loads; files already recorded keep the folder they were
    /// read from.
    /// </summary>
    public string CatalogDirectory
    {
      get { return m_catDirectory; }
      set { m_catDirectory = value; }
    }

    /// <summary>
    /// Handed to the browser's GetFromServer by both server-based load methods.
    /// </summary>
    public string CatalogServer
    {
      get { return m_catServer; }
      set { m_catServer = value; }
    }

    public string MemoDirectory
    {
      get { return m_memoDirectory; }
      set { m_memoDirectory = value; }
    }

    /// <summary>
    /// Gets the loaded files in the environment, separated by semicolons.
    /// </summary>
    [ReadOnly(true)]
    public string FilePath
    {
      get 
      {
        // Each entry is its folder joined with the name without extension, followed by a
        // semicolon. Files A and B in dir give "dir\A;dir\B;" with a trailing semicolon, and with
        // nothing loaded the result is empty.
        string loadedFiles = "";
        foreach (LoadedFile f in m_loadedFiles) loadedFiles += f.FilePath + ";";
        return loadedFiles;
      }
    }

    /// <summary>
    /// Pairs a loaded catalog's file name without extension, which the duplicate checks compare
    /// against, with the folder it was read from.
    /// </summary>
    private class LoadedFile
    {
      public string m_name = null;
      public string m_path = null;

      public LoadedFile(string name, string path)
      {
        m_name = name;
        m_path = path;
      }
      public string FilePath
      {
        get
        {
          // The extension was dropped when the entry was created, so the path returned has none.
          return Path.Combine(m_path, m_name);
        }
      }
    }
    #endregion
  }
}
