using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.SqlClient;
using System.IO;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.Xml;
#if !NET_30_OR_GREATER
using System.Linq;
#endif

namespace TORLATIX.Data.Standards
{
	/// <summary>
	/// Das Objekt <b>CatalogBrowser</b> stellt die in Katalogverzeichnisdateien (CAT-Dateien)
	/// oder in Datenbanksystemen verwalteten Katalogverzeichnisse (TBChart) zur Verfügung.
	/// </summary>
	[ComVisible(false)]
	public class CatalogBrowser<T> where T : CatalogDirectory, ICatalogDirectory, new()
	{
		/// <summary>
		/// Referenz auf die aktuell zusammengestellte Liste von Katalogverzeichnissen
		/// (List&lt;T&gt;).
		/// </summary>
		protected List<T> m_directory = new List<T>();

		private SqlConnection m_connection = null;				// Verbindung zum SQL-Server

		// Construction and Destruction
		//
		/// <summary>
		/// Initialisiert eine neue Instanz von <b>CatalogBrowser</b>.
		/// </summary>
		public CatalogBrowser()
		{
		}
		/// <summary>
		/// Entfernt aktuelle Dateninhalte und gibt genutzte Systemressourcen frei.
		/// </summary>
		public virtual void Dispose()
		{
			Clear();

			if (m_connection != null) m_connection.Close();
			m_connection = null;
		}

		/// <summary>
		/// Entfernt die Inhalte der Datenreferenz auf die Katalogverzeichnisse.
		/// </summary>
		public virtual void Clear()
		{
			m_directory.Clear();
		}

		/// <summary>
		/// Lädt die Inhalte einer Katalogverzeichnis-Datei (CAT-Datei) in die Datenreferenz
		/// und gibt die Liste der Verzeichniselemente im aktuellen Verzeichnis als Array von
		/// <see cref="!:CatalogDirectory"/>-Objekten zurück.
		/// </summary>
		/// <param name="catalogName">Dateiname oder Pfadangabe der Katalogverzeichnis-Datei.</param>
		/// <returns>Array von <see cref="!:CatalogDirectory"/>-Objekten.</returns>
		public virtual T[] GetFromFile(string catalogName)
		{
			// Defaults
			//
			string cat_pk               = "";
			string cat_ordinal          = "";
			string cat_country          = "";
			string cat_language         = "";
			string cat_objecttype       = "";
			string cat_basetype         = "";
			string cat_customtype       = "";
			string cat_version          = "";
			string cat_created          = "";
			string cat_description      = "";
			string cat_publisher        = "";

			string filename = Lib.Combine("", catalogName, ".xml");
			if (File.Exists(filename) == true)
			{
				XmlTextReader xmlWork = null;
				try
				{
					xmlWork = new XmlTextReader(filename);
					xmlWork.XmlResolver = null;
					while (xmlWork.Read() == true)
					{
						if (xmlWork.Name != "")
						{
							if (xmlWork.Name.Equals("CAT_PK", StringComparison.OrdinalIgnoreCase) == true)
							{
								xmlWork.Read();
								cat_pk = xmlWork.Value;
								xmlWork.Read();
							}
							else if (xmlWork.Name.Equals("CAT_Ordinal", StringComparison.OrdinalIgnoreCase) == true)
							{
								xmlWork.Read();
								cat_ordinal = xmlWork.Value;
								xmlWork.Read();
							}
							else if (xmlWork.Name.Equals("CAT_Country", StringComparison.OrdinalIgnoreCase) == true)
							{
								xmlWork.Read();
								cat_country = xmlWork.Value;
								xmlWork.Read();
							}
							else if (xmlWork.Name.Equals("CAT_Language", StringComparison.OrdinalIgnoreCase) == true)
							{
								xmlWork.Read();
								cat_language = xmlWork.Value;
								xmlWork.Read();
							}
							else if (xmlWork.Name.Equals("CAT_ObjectType", StringComparison.OrdinalIgnoreCase) == true)
							{
								xmlWork.Read();
								cat_objecttype = xmlWork.Value;
								xmlWork.Read();
							}
							else if (xmlWork.Name.Equals("CAT_BaseType", StringComparison.OrdinalIgnoreCase) == true)
							{
								xmlWork.Read();
								cat_basetype = xmlWork.Value;
								xmlWork.Read();
							}
							else if (xmlWork.Name.Equals("CAT_CustomType", StringComparison.OrdinalIgnoreCase) == true)
							{
								xmlWork.Read();
								cat_customtype = xmlWork.Value;
								xmlWork.Read();
							}
							else if (xmlWork.Name.Equals("CAT_Version", StringComparison.OrdinalIgnoreCase) == true)
							{
								xmlWork.Read();
								cat_version = xmlWork.Value;
								xmlWork.Read();
							}
							else if (xmlWork.Name.Equals("CAT_Created", StringComparison.OrdinalIgnoreCase) == true)
							{
								xmlWork.Read();
								cat_created = xmlWork.Value;
								xmlWork.Read();
							}
							else if (xmlWork.Name.Equals("CAT_Description", StringComparison.OrdinalIgnoreCase) == true)
							{
								xmlWork.Read();
								cat_description = xmlWork.Value;
								xmlWork.Read();
							}
							else if (xmlWork.Name.Equals("CAT_Publisher", StringComparison.OrdinalIgnoreCase) == true)
							{
								xmlWork.Read();
								cat_publisher = xmlWork.Value;
								xmlWork.Read();
							}
							else if (xmlWork.Name.Equals("CAT_SysData", StringComparison.OrdinalIgnoreCase) == true)
							{
								xmlWork.Read();
								xmlWork.Read();

								if (cat_pk != "")
								{
									T dir = new T();
									dir.Initialize(cat_pk, cat_ordinal, cat_country, cat_language, cat_objecttype, cat_basetype,
										cat_customtype, cat_version, cat_created, cat_description, cat_publisher, 1L, filename);
									m_directory.Add(dir);
								}

								cat_pk = "";
								cat_ordinal = "";
								cat_country = "";
								cat_language = "";
								cat_objecttype = "";
								cat_basetype = "";
								cat_customtype = "";
								cat_version = "";
								cat_created = "";
								cat_description = "";
								cat_publisher = "";
							}
							else if (xmlWork.Name.Equals("PRO_PK", StringComparison.OrdinalIgnoreCase) == true)
								break;
						}
					}
				}
				catch (CatalogError xmlError)
				{
					CatalogError._throw(this, xmlError, ErrorLevel.Medium);
				}
				if (xmlWork != null) xmlWork.Close();
			}
			return m_directory.ToArray();
		}

		/// <summary>
		/// Lädt die Inhalte aller im angegebenen Ordner enthaltenen Katalogverzeichnis-Dateien
		/// (CAT-Dateien) in die Datenreferenz und gibt die Liste der Verzeichniselemente im
		/// aktuellen Verzeichnis als Array von <see cref="!:CatalogDirectory"/>-Objekten zurück. Der
		/// im Dateiverzeichnis enthaltene Dateiinhalt darf nicht verschlüsselt sein.
		/// </summary>
		/// <param name="catDirectory">Pfadangabe zum Ordner der Katalogverzeichnis-Dateien.</param>
		/// <returns>Array von <see cref="!:CatalogDirectory"/>-Objekten.</returns>
		public virtual T[] GetFromPath(string catDirectory)
		{
			if (Directory.Exists(catDirectory) == true)
			{
				DirectoryInfo dirInfo = new DirectoryInfo(catDirectory);
				FileInfo[] catInfo = dirInfo.GetFiles("*.xml", System.IO.SearchOption.AllDirectories);
				foreach (FileInfo catInfo_Item in catInfo)
				{
					GetFromFile(catInfo_Item.FullName);
				}
			}

			return m_directory.ToArray();
		}

		/// <summary>
		/// Lädt die Inhalte einer im Datenbankserver enthaltenen Katalogverzeichnis-Tabelle
		/// (TBChart) in die Datenreferenz und gibt die Liste der Verzeichniselemente im
		/// aktuellen Verzeichnis als Array von <see cref="!:CatalogDirectory"/>-Objekten zurück.
		/// </summary>
		/// <param name="catServer">Connection-String des verbundenen Datenbankservers.</param>
		/// <param name="holdConnection">True, um das verwendete SqlConnection-Objekt
		/// aufrechtzuerhalten. False, um die Datenbankverbindung am Ende automatisch zu schließen.</param>
		/// <returns>Array von <see cref="CatalogDirectory"/>-Objekten.</returns>
		public virtual T[] GetFromServer(string catServer, bool holdConnection)
		{
			SqlCommand sqlCommand = null;
			SqlDataReader sqlReader = null;

			string sqlText;
			T catDir;

			try
			{
				// Check connection
				//
				if (m_connection == null)
				{
					m_connection = new SqlConnection(catServer);
					m_connection.Open();
				}
				else if (m_connection.State != ConnectionState.Open)
				{
					m_connection.Open();
				}

				sqlText = "SELECT * FROM [CATALOG]";

				sqlCommand = new SqlCommand(sqlText, m_connection);
				sqlReader = sqlCommand.ExecuteReader(CommandBehavior.CloseConnection);

				while (sqlReader.Read() == true)
				{
					if (string.IsNullOrEmpty(sqlReader["CAT_PK"].ToString()) == false)
					{
						catDir = new T();
						catDir.Initialize((string)sqlReader["CAT_PK"].ToString(), sqlReader["CAT_Ordinal"].ToString(),
							sqlReader["CAT_Country"].ToString(), sqlReader["CAT_Language"].ToString(),
							sqlReader["CAT_ObjectType"].ToString(), sqlReader["CAT_BaseType"].ToString(),
							sqlReader["CAT_CustomType"].ToString(), sqlReader["CAT_Version"].ToString(),
							sqlReader["CAT_Created"].ToString(), sqlReader["CAT_Description"].ToString(),
							sqlReader["CAT_Publisher"].ToString(), 2L, catServer);

						m_directory.Add(catDir);
					}
				}
			}
			catch (CatalogError codeXCeption)
			{
				CatalogError._throw(this, codeXCeption, ErrorLevel.Low);
			}
			if (sqlReader != null) sqlReader.Close();
			if (holdConnection == false && m_connection != null) m_connection.Close();

			return m_directory.ToArray();
		}

		/// <summary>
		/// Gibt das Katalogverzeichnis-Element in einem Suchergebnis-Array (T[]) zurück, das
		/// einer benutzerdefinierten Suchbedingung entspricht.
		/// </summary>
		/// <param name="key">Eindeutige ID (GUID) des gesuchten Katalogverzeichnis-Elements.</param>
		/// <returns>Ergebnis-Array von Katalogverzeichnis-Elementen (T[])</returns>
		public virtual T[] Find(Guid key)
		{
			try
			{
				return m_directory.FindAll((directory) => directory.Key == key).ToArray();
			}
			catch (Exception)
			{
				return new T[0];
			}
		}

		/// <summary>
		/// Gibt das Katalogverzeichnis-Element in einem Suchergebnis-Array (T[]) zurück, das
		/// einer benutzerdefinierten Suchbedingung entspricht.
		/// </summary>
		/// <param name="country">Landescode der gesuchten Katalogart nach aktueller ISO (DE, EN, DK).</param>
		/// <param name="language">Sprachcode der gesuchten Katalogart nach aktueller ISO (DE, EN, DK).</param>
		/// <param name="objType">Objekttypcode der gesuchten Katalogart (CD, IT, PS oder ZS).</param>
		/// <param name="baseType">Grundtypcode der gesuchten Katalogart (CD, IT, KP, SB, KG, ZS, TS, HA oder SH).</param>
		/// <param name="custType">Kundentypcode der gesuchten Katalogart (mind. ein Buchstabe und bis zu 3 Ziffern).</param>
		/// <returns>Ergebnis-Array von Katalogverzeichnis-Elementen (T[])</returns>
		public virtual T[] Find(string country, string language, string objType, string baseType, string custType)
		{
			try
			{
				return m_directory.FindAll((directory) => directory.Country == country &&
					directory.Language == language && directory.ObjectType == objType &&
					directory.BaseType == baseType && directory.CustomType == custType).ToArray();
			}
			catch (Exception)
			{
				return new T[0];
			}
		}

		//
		// Public Properties
		//

		/// <summary>
		/// Referenz auf die aktuelle Datenbankverbindung (SqlConnection).
		/// </summary>
		[Browsable(false)]
		public virtual SqlConnection Connection
		{
			get { return m_connection; }
			set { m_connection = value; }
		}

		/// <summary>
		/// Ergebnisreferenz auf die zuletzt geladenen Katalogverzeichnisse 
		/// (T[]).
		/// </summary>
		[Browsable(false), ReadOnly(true)]
		public virtual T[] DataSource
		{
			get { return m_directory.ToArray(); }
		}
	}
}
