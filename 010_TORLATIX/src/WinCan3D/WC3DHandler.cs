/*
 * Bridges an OLE DB project database and an external 3D pipe viewer reached through clsInterface.
 * It writes an inspection and its satellite branches as one nested XML file, optionally lists
 * several such files in an INI-format .w3d plan file, and opens or refreshes the viewer with the
 * result. After that it keeps the viewer's position and the host's selected inspection and
 * observation in step. Callers set Connection first and call Start3D, which loads the project name
 * and path, before Update3D, SetCurrentPosition or the ID setters can do useful work. Viewer
 * messages arrive in Handle_MsgFromWc3d, which turns them into database lookups or updates and
 * raises SectionChanged, ObservationChanged or Closed. Nearly every method catches its own
 * exceptions, reports them through Error, and returns an empty string, zero or false instead of
 * throwing.
 */
using System;
using System.Text;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.Data;
using System.Data.OleDb;
using System.IO;
//Für Dateizugriff
using System.Xml;
using System.Xml.Schema;

using System.Diagnostics;

namespace TORLATIX.WinCan3D
{
    public class WC3DHandler
    {



        /// <summary>
        /// The single connection that every query and update in this class uses. The Connection
        /// setter creates and opens it, and most lookups reopen it when they find it closed. While
        /// it is null, those lookups skip their queries and return their defaults.
        /// </summary>
        private System.Data.OleDb.OleDbConnection m_dbConnection = null;
        /// <summary>
        /// Target of WriteTagStart, WriteTagStartEnd and WriteTagEnd. CreateWinCan3dXML opens it
        /// for one XML file and closes it after the root element, and the recursive pipe export
        /// writes into it in between, so only one file can be written at a time.
        /// </summary>
        private FileStream m_oStream;
        /// <summary>
        /// Non-null while the viewer is open. InitAndLoadOrRefresh creates it and subscribes
        /// Handle_MsgFromWc3d; only the viewer's CLOSED message sets it back to null, so Stop3D
        /// alone does not clear it.
        /// </summary>
        private clsInterface m_oWinCan3d = null;
        /// <summary>
        /// Path of the file last loaded into the viewer; Stop3D empties it together with the map
        /// name and the IDs below.
        /// </summary>
        private string m_sCurrentFile;
        /// <summary>
        /// Map file name of a plan loaded through a .w3d file. It stays empty when a plain XML file
        /// was loaded, and then Update3D reloads instead of repositioning when the topmost
        /// inspection changes.
        /// </summary>
        private string m_sCurrentMapName;
        /// <summary>
        /// Topmost inspection of the loaded tree, as found by GetMain_SIID_From_SIID. Update3D
        /// compares the newly selected inspection's topmost ID with it to choose between
        /// repositioning and reloading, and does nothing while it is empty.
        /// </summary>
        private string m_sCurrentMainSIID;
        /// <summary>
        /// Inspection the viewer is positioned on; when it is taken from a POSCHANGE message, the
        /// braces are stripped.
        /// </summary>
        private string m_sCurrentSIID;
        private string m_sCurrentSOID;
        /// <summary>
        /// Comma-separated list of sections that lacked a usable diameter, a positive observed
        /// length or an inspection direction during the last export, for example "[12.A], [13.B]".
        /// CreateWinCan3dXML resets it before each file.
        /// </summary>
        private string m_sErrSect;
        /// <summary>
        /// Gates the POSCHANGE branch of Handle_MsgFromWc3d: while it is false, position messages
        /// are ignored, which Rebuild uses during a refresh.
        /// </summary>
        private bool m_bAllowSetPosition = false;
        /// <summary>
        /// Becomes the fourth field of the INIT parameter string when the viewer starts.
        /// </summary>
        private bool m_bStartWithAcceleration = false;

        /// <summary>
        /// Project name and path are read from P_T by GetProjectInfo. The path locates the WinCan3D
        /// and Inclination subfolders, so Start3D has to run before any export that looks for plan
        /// or inclination files.
        /// </summary>
        private string m_sProjectName = String.Empty;
        private string m_sProjectPath = String.Empty;
        /// <summary>
        /// With any value other than "m", the diameter export multiplies by 25.4, the millimetres
        /// per inch, before dividing by 1000. Positions, heights and manhole sizes are written
        /// without conversion.
        /// </summary>
        private string m_MeasureUnit = "m";
        public string MeasureUnit
        {
            get { return m_MeasureUnit; }
            set { m_MeasureUnit = value; }
        }

        /// <summary>
        /// Language code passed as the third field of the INIT parameter string.
        /// </summary>
        private string m_sCurrentLanguage = String.Empty;
        public bool StartWithAcceleration
        {
            get { return m_bStartWithAcceleration; }
            set { m_bStartWithAcceleration = value; }
        }

        public string Language
        {
            get { return m_sCurrentLanguage; }
            set { m_sCurrentLanguage = value; }
        }

        /// <summary>
        /// Win32 INI reader; this class uses it on .w3d plan files, which it treats as INI files.
        /// </summary>
        [DllImport("kernel32.dll", CharSet = System.Runtime.InteropServices.CharSet.Unicode)]
        private static extern uint GetPrivateProfileString(string lpAppName, string lpKeyName, string lpDefault, System.Text.StringBuilder lpReturnedString, uint nSize, string lpFileName);

        /// <summary>
        /// Returns the value of Key in Section, or Default when the key is absent. The
        /// 500-character buffer caps what can be read. The Win32 call drops surrounding quotes, so
        /// a value written with quotes by Set_PrivateItem reads back without them.
        /// </summary>
        private string Get_PrivateItem(string FileName, string Section, string Key, string Default)
        {
            string strRet = String.Empty;
            System.Text.StringBuilder LRetVal = new StringBuilder(500);
            GetPrivateProfileString(Section, Key, Default, LRetVal, (uint)LRetVal.Capacity, FileName);
            strRet = LRetVal.ToString();
            string myStandardPath = System.Environment.SpecialFolder.ProgramFiles.ToString() + "\\Wincan v8\\Wincan\\";
            int lenFilePath = myStandardPath.Length;
            return strRet;
        }

        //API-Deklaration (https://msdn.microsoft.com/en-us/library/windows/desktop/ms725501(v=vs.85).aspx)
        //Syntax BOOL WritePrivateProfileString(LPCTSTR lpAppName,LPCTSTR lpKeyName,LPCTSTR lpString,LPCTSTR lpFilename);
        [DllImport("KERNEL32.DLL", EntryPoint = "WritePrivateProfileStringW", ExactSpelling = true, CallingConvention = CallingConvention.StdCall, CharSet = CharSet.Unicode, SetLastError = true)]
        private static extern int WritePrivateProfileString(string lpAppName, string lpKeyName, string lpString, String lpFilename);

        /// <summary>
        /// Writes or replaces Key in Section of an INI-format file and gives callers no result
        /// back.
        /// </summary>
        private void Set_PrivateItem(string FileName, string Section, string Key, string Text)
        {
            WritePrivateProfileString(Section, Key, Text, FileName);
        }

        //Zum Erstellen des Objektes zuerst Handler.Connection = "Verbindungsstring" anweisen
        public string Connection
        {
            // Reuses one OleDbConnection: it is closed, given the new string and reopened, so
            // assigning again switches databases. If opening fails, Error is raised and the
            // connection stays closed; later lookups then try to reopen it with the same string.
            set
            {
                try
                {
                    if (m_dbConnection == null)
                        m_dbConnection = new System.Data.OleDb.OleDbConnection();
                    m_dbConnection.Close();
                    m_dbConnection.ConnectionString = value;
                    m_dbConnection.Open();
                }
                catch (Exception ex)
                {
                    On3dError(new WC3DEventArgs(ex));
                }
            }
        }

        //Neue Sektion im WC3D anzeigen lassen
        private string currentSecInspID = String.Empty;
        /// <summary>
        /// Setting it enables position handling and feeds "{ID};0" through the POSCHANGE branch, as
        /// if the viewer had reported distance 0 on that inspection. A new ID raises
        /// SectionChanged, the observation at the computed position is looked up, and the viewer is
        /// moved through SetCurrentPosition.
        /// </summary>
        public string SecInspID
        {
            get { return currentSecInspID; }
            set 
            {
                currentSecInspID = value;
                m_bAllowSetPosition = true;
                Handle_MsgFromWc3d("POSCHANGE", "{" + currentSecInspID.ToUpper().Trim() + "};0");
            }
        }

        private string currentSecObsID = String.Empty;
        /// <summary>
        /// Stores the observation ID and runs the same POSCHANGE path as SecInspID with distance 0.
        /// </summary>
        public string SecObsID
        {
            get { return currentSecObsID; }
            set
            {
                currentSecObsID = value;
                m_bAllowSetPosition = true;
                Handle_MsgFromWc3d("POSCHANGE", "{" + currentSecObsID.ToUpper().Trim() + "};0");
            }
        }

        /// <summary>
        /// True from viewer start until the viewer's CLOSED message arrives.
        /// </summary>
        public bool Is3DOpen
        {
            get { return (m_oWinCan3d != null); }
        }



        /// <summary>
        /// Loads the project name and path first, because CreateWinCan3dW3D needs the path to find
        /// plan files. ExportWinCan3D is a toggle, so calling this while the viewer is open closes
        /// it and returns an empty string.
        /// </summary>
        public string Start3D()
        {
            GetProjectInfo();
            return ExportWinCan3D(currentSecInspID);
        }

        private double currentObsPos = 0;
        public double ObsPos
        {
            get { return currentObsPos; }
            set { currentObsPos = value; }
        }

        /// <summary>
        /// Acts as a toggle. With no viewer, it builds the file for the inspection, starts the
        /// viewer and positions it. With a viewer open, it only asks the viewer to close. Returns
        /// the generated path, or empty when nothing was built or the viewer was being closed.
        /// </summary>
        private string ExportWinCan3D(string sInspID)
        {
            string sFile = String.Empty;

            try
            {
                if (m_oWinCan3d == null)
                {
                    /* Erstellen der XML Datei */
                    sFile = CreateWinCan3dW3D(sInspID);

                    /* Starten/aktualisieren des 3D-Control */
                    if (!string.IsNullOrEmpty(sFile))
                    {
                        // The position is sent after INIT so the viewer already has the model.
                        // Enabling m_bAllowSetPosition lets later POSCHANGE messages from the
                        // viewer through.
                        InitAndLoadOrRefresh(sFile, sInspID, false, m_bStartWithAcceleration);
                        m_bAllowSetPosition = true;
                        SetCurrentPosition(sInspID);
                        m_sCurrentFile = sFile;
                        m_sCurrentSIID = sInspID;
                    }


                }
                else
                {
                    Stop3D();
                }
            }
            catch (Exception ex)
            {
                On3dError(new WC3DEventArgs(ex));
            }

            return sFile;
        }

        /// <summary>
        /// True when S_T has a row with this S_ID; false when it has none or there is no
        /// connection. The branch export uses it to choose between a real satellite pipe and a
        /// dummy.
        /// </summary>
        private bool SatExists(string mpS_ID)
        {
            bool exists = false;

            if (m_dbConnection != null)
            {
                if (m_dbConnection.State == System.Data.ConnectionState.Closed)
                    m_dbConnection.Open();

                OleDbDataReader dbReader;
                string m_strSQL;
                m_strSQL = "SELECT top 1 S_ID FROM S_T WHERE S_ID = ?";
                OleDbCommand m_oleDbCommand = new OleDbCommand(m_strSQL, m_dbConnection);
                m_oleDbCommand.Parameters.AddWithValue("?", mpS_ID);
                dbReader = m_oleDbCommand.ExecuteReader();

                // The query returns at most one row because of top 1, so the loop only records
                // whether a row came back.
                while (dbReader.Read())
                {
                    exists = true;
                }

                //Vom DBReader zurückgegebene Ergebnisse aufwischen (=Connection wieder freigeben)
                dbReader.Close();
            }

            return exists;
        }

        /// <summary>
        /// Sends CLOSE to the viewer and forgets the loaded file, map and IDs. m_oWinCan3d itself
        /// is reset only when the viewer answers with CLOSED.
        /// </summary>
        public void Stop3D()
        {
            try
            {
                if (m_oWinCan3d != null)
                {
                    //Ohne Verbindung trennen -> das führt zur Programmbeendigung
                    m_oWinCan3d.MsgFromWinCan("CLOSE", "");
                    m_sCurrentFile = "";
                    m_sCurrentMapName = "";
                    m_sCurrentMainSIID = "";
                    m_sCurrentSIID = "";
                    m_sCurrentSOID = "";
                }
            }
            catch (Exception ex)
            {
                On3dError(new WC3DEventArgs(ex));
            }
        }

        /// <summary>
        /// Moves the viewer to currentSecInspID with as little work as possible. If the new
        /// inspection has the same topmost inspection, only the position changes. If it belongs to
        /// another tree drawn from the same map plan, the loaded .w3d already contains it, so again
        /// only the position changes. Otherwise the viewer is closed and a new file is built and
        /// loaded. Nothing happens while no viewer is open or no tree is recorded as loaded.
        /// </summary>
        public void Update3D()
        {
            try
            { 
                if (m_oWinCan3d != null && !String.IsNullOrEmpty(m_sCurrentMainSIID))
                {
                    string strMain_SIID = GetMain_SIID_From_SIID(currentSecInspID);
                    if (m_sCurrentMainSIID == strMain_SIID)
                    {
                        SetCurrentPosition(currentSecInspID);
                        m_sCurrentSIID = currentSecInspID;
                        m_sCurrentSOID = currentSecObsID;
                    }
                    else
                    {
                        // An empty map name means a plain XML file is loaded, which holds only one
                        // tree, so this shortcut is skipped.
                        if (!String.IsNullOrEmpty(m_sCurrentMapName) && m_sCurrentMapName == GetInspMapName(strMain_SIID))
                        {
                            SetCurrentPosition(currentSecInspID);
                            m_sCurrentMainSIID = strMain_SIID;
                            m_sCurrentSIID = currentSecInspID;
                            m_sCurrentSOID = currentSecObsID;
                        }
                        else
                        {
                            Stop3D();

                            // This reload runs only if the viewer's CLOSED message has already
                            // reset m_oWinCan3d by the time Stop3D returns; otherwise nothing is
                            // reloaded here.
                            if (m_oWinCan3d == null)
                            {
                                string sFile = CreateWinCan3dW3D(currentSecInspID);
                                if (!string.IsNullOrEmpty(sFile))
                                {
                                    InitAndLoadOrRefresh(sFile, currentSecInspID, false, m_bStartWithAcceleration);
                                    SetCurrentPosition(currentSecInspID);
                                    m_sCurrentFile = sFile;
                                }
                            }                            
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                On3dError(new WC3DEventArgs(ex));
            }
        }

        /// <summary>
        /// Converts currentObsPos, which has to hold a stored SO_Position of the inspection, into
        /// the viewer's distance and sends SETPOSITION. When InspectionDownstream is true, the
        /// observation's SO_ToGoMeter is used. Otherwise the distance from the first observation is
        /// used: SO_Position 12.5 with a smallest position of 2.0 gives 10.5. When no observation
        /// matches exactly, currentObsPos is sent unchanged.
        /// </summary>
        public void SetCurrentPosition(string sInspectionID)
        {
            try
            {
                double min_SO_Position = GetMinObsPos(sInspectionID);
                double curretSO_ToGoM = 0.0;

                if (m_dbConnection != null)
                {
                    if (m_dbConnection.State == System.Data.ConnectionState.Closed)
                        m_dbConnection.Open();

                    OleDbDataReader dbReader;
                    string m_strSQL;

                    m_strSQL = String.Empty;
                    m_strSQL = "SELECT top 1 SO_ToGoMeter, SO_Position FROM SO_T where SO_Inspecs_ID = ? and SO_Position = ?";
                    OleDbCommand m_oleDbCommand = new OleDbCommand(m_strSQL, m_dbConnection);
                    m_oleDbCommand.Parameters.AddWithValue("?", sInspectionID);
                    m_oleDbCommand.Parameters.AddWithValue("?", currentObsPos);
                    dbReader = m_oleDbCommand.ExecuteReader();

                    while (dbReader.Read())
                    {
                        if (InspectionDownstream(sInspectionID))
                        {
                            curretSO_ToGoM = Convert.ToDouble(dbReader["SO_ToGoMeter"]);
                            // currentObsPos is overwritten with the viewer distance here and
                            // below, so it no longer holds an SO_Position; a second call would
                            // look up 10.5 instead of 12.5 in the example.
                            currentObsPos = curretSO_ToGoM;
                        }
                        else
                        {
                            curretSO_ToGoM = Convert.ToDouble(dbReader["SO_Position"]);
                            currentObsPos = (curretSO_ToGoM - min_SO_Position);
                        }

                    }

                    //Vom DBReader zurückgegebene Ergebnisse aufwischen (=Connection wieder freigeben)
                    dbReader.Close();
                }

                // The distance is appended using the current culture's number format, so under
                // German settings it carries a decimal comma.
                Wc3dSetInspAndDistM("{" + sInspectionID.ToUpper() + "}", currentObsPos);
            }
            catch (Exception ex)
            {
                On3dError(new WC3DEventArgs(ex));
            }
        }

        /// <summary>
        /// Regenerates the file for the current inspection and reloads it into the open viewer.
        /// POSCHANGE handling is switched off in the meantime, so position messages caused by the
        /// refresh do not change the selection.
        /// </summary>
        private void Rebuild()
        {
            try
            {
                if (m_oWinCan3d != null)
                {
                    string sFile = CreateWinCan3dW3D(currentSecInspID);
                    if (!string.IsNullOrEmpty(sFile))
                    {
                        m_bAllowSetPosition = false;
                        Refresh3D(sFile, currentSecInspID);
                        SetCurrentPosition(currentSecInspID);
                        m_sCurrentFile = sFile;
                        m_sCurrentSIID = currentSecInspID;
                        m_bAllowSetPosition = true;
                    }
                }
            }
            catch (Exception ex)
            {
                On3dError(new WC3DEventArgs(ex));
            }            
        }

        private void CreateAllWinCan3dXML()
        {
            CreateAllWinCan3dXML(null);
        }

        /// <summary>
        /// Writes one XML file, without showing errors, for every inspection whose section has no
        /// S_Sat_ID, that is, every top-level pipe. All queries run on m_dbConnection.
        /// </summary>
        private void CreateAllWinCan3dXML(System.Data.OleDb.OleDbConnection dbConnection)
        {
            try
            {
                if (m_dbConnection != null)
                {
                    if (m_dbConnection.State == System.Data.ConnectionState.Closed)
                        m_dbConnection.Open();

                    //Properties einlesen
                    OleDbDataReader dbReader;
                    string m_strSQL;

                    m_strSQL = String.Empty;

                    m_strSQL = "Select SI_ID from SI_T where SI_Section_ID in (Select S_ID from S_T where S_Sat_ID IS NULL)";
                    OleDbCommand m_oleDbCommand = new OleDbCommand(m_strSQL, m_dbConnection);

                    dbReader = m_oleDbCommand.ExecuteReader();

                    while (dbReader.Read())
                    {
                        // Each call opens and closes m_oStream for its own file while this reader
                        // stays open on the shared connection.
                        CreateWinCan3dXML(dbReader["SI_ID"].ToString(), false);
                    }

                    //Vom DBReader zurückgegebene Ergebnisse aufwischen (=Connection wieder freigeben)
                    dbReader.Close();
                }

            }
            catch (Exception ex)
            {
                On3dError(new WC3DEventArgs(ex));
            }            
        }

        private string CreateWinCan3dW3D(string sInspID)
        {
            // Shows errors by default.
            return CreateWinCan3dW3D(sInspID, true);
        }

        /// <summary>
        /// Chooses what the viewer loads for an inspection. The topmost inspection's SI_MapName
        /// names a plan file in the project's WinCan3D folder; if the name is empty or the file is
        /// missing, a single XML file for the tree is built and returned. Otherwise a .w3d file
        /// named after the plan and the inspection name is used: every top-level inspection with
        /// the same map and inspection name gets its own XML file and is listed under MainPipes. An
        /// empty result means nothing could be built.
        /// </summary>
        private string CreateWinCan3dW3D(string sInspID, bool showErrors)
        {
            string sFile = String.Empty;
            try
            {
                string sPlanName = string.Empty;
                string sMain_SIID = GetMain_SIID_From_SIID(sInspID);
                string sMapName = string.Empty;
                string sInspName = string.Empty;
                string sW3DFilepath = string.Empty;

                if (m_dbConnection != null)
                {
                    if (m_dbConnection.State == System.Data.ConnectionState.Closed)
                        m_dbConnection.Open();

                    OleDbDataReader dbReader;

                    //Erst MainInspName
                    string m_strSQL = string.Empty;
                    m_strSQL = "SELECT SI_InspName, SI_MapName FROM SI_T WHERE SI_ID = ?";
                    OleDbCommand m_oleDbCommand = new OleDbCommand(m_strSQL, m_dbConnection);
                    m_oleDbCommand.Parameters.AddWithValue("?", "{" + sMain_SIID.ToUpper() + "}");
                    dbReader = m_oleDbCommand.ExecuteReader();
                    while (dbReader.Read())
                    {
                        sMapName = dbReader["SI_MapName"].ToString();
                        sInspName = dbReader["SI_InspName"].ToString();
                    }
                    //Vom DBReader zurückgegebene Ergebnisse aufwischen (=Connection wieder freigeben)
                    dbReader.Close();


                    // Cleared here and set again only on the .w3d path, so Update3D treats a plain
                    // XML load as having no shared map.
                    m_sCurrentMapName = String.Empty;
                    string xmlFilename = m_sProjectPath + "\\WinCan3D\\" + sMapName;
                    if (String.IsNullOrEmpty(sMapName) || !File.Exists(xmlFilename))
                    {
                        sFile = CreateWinCan3dXML(sInspID, showErrors);
                    }
                    else
                    {
                        // Invalid file-name characters are removed, not replaced: map "Plan.xml"
                        // with inspection "A/1" gives Plan_A1.w3d.
                        string sW3DName = CleanFileName(System.IO.Path.GetFileNameWithoutExtension(xmlFilename) + "_" + sInspName,"");
                        string w3ddir = m_sProjectPath + "\\WinCan3D\\";
                        sW3DFilepath = w3ddir + sW3DName + ".w3d";
                        // Every line containing "Pipe0" is dropped, which covers the keys Pipe0000
                        // to Pipe0999 written below, so the MainPipes list is rebuilt from the
                        // current query rather than added to.
                        if (File.Exists(sW3DFilepath))
                        {
                            //Fix pipe0.xml error by removing from W3D files
                            DeleteLineFromFile(sW3DFilepath, "Pipe0");
                        }


                        m_strSQL = "SELECT SI_ID FROM SI_T WHERE SI_MapName = ?";
                        m_strSQL = m_strSQL + " AND SI_InspName = ?";
                        m_strSQL = m_strSQL + " AND SI_Section_ID in (Select S_ID from S_T where S_Sat_ID IS NULL)";
                        m_oleDbCommand = new OleDbCommand(m_strSQL, m_dbConnection);
                        m_oleDbCommand.Parameters.AddWithValue("?", sMapName);
                        m_oleDbCommand.Parameters.AddWithValue("?", sInspName);
                        dbReader = m_oleDbCommand.ExecuteReader();
                        // With rows, the .w3d path becomes the result. Without rows, sFile stays
                        // empty and the loop below has nothing to register.
                        if (dbReader.HasRows)
                        {
                            sFile = sW3DFilepath;

                            // The plan file name is written only when the key is missing, in
                            // quotes that GetPrivateProfileString removes again when reading.
                            if (String.IsNullOrEmpty(Get_PrivateItem(sW3DFilepath, "PlanInfo", "Filename", "")))
                            {
                                Set_PrivateItem(sW3DFilepath, "PlanInfo", "Filename", "\"" + sMapName + "\"");
                            }

                            m_sCurrentMainSIID = sMain_SIID;
                            m_sCurrentMapName = sMapName;
                        }

                        // i counts only pipes whose XML file exists, so the keys have no gaps: the
                        // eighth such pipe is stored as Pipe0007.
                        int i = 0;
                        while (dbReader.Read())
                        {
                            // Each call also rewrites m_oStream and reassigns m_sCurrentMainSIID,
                            // while this reader is still open.
                            string pipeXMLFilePath = CreateWinCan3dXML(dbReader["SI_ID"].ToString(), false);
                            if (File.Exists(pipeXMLFilePath))
                            {
                                Set_PrivateItem(sFile, "MainPipes", "Pipe" + i.ToString("0000"), "\"{" + dbReader["SI_ID"].ToString() + "}.xml\"");
                                i++;
                            }
                        }
                        //Vom DBReader zurückgegebene Ergebnisse aufwischen (=Connection wieder freigeben)
                        dbReader.Close();
                    }
                }
            }
            catch (Exception ex)
            {
                On3dError(new WC3DEventArgs(ex));
            }

            return sFile;
        }

        private string CreateWinCan3dXML(string sInspID)
        {
            // Shows errors by default.
            return CreateWinCan3dXML(sInspID, true);
        }

        /// <summary>
        /// Writes the XML file for the tree that contains sInspID. It reads project data, makes
        /// sure the WinCan3D subfolder exists, and writes {MAINID}.xml with a WinCanInfo header and
        /// a root element that ExportPipeAndItsChildrenToXML fills, starting at the topmost
        /// inspection. An existing file of that name is overwritten. Returns the path, or empty
        /// when there is no connection or no topmost inspection; after an exception the returned
        /// path can name a partly written file.
        /// </summary>
        private string CreateWinCan3dXML(string sInspID, bool showErrors)
        {
            string sFile = String.Empty;

            try
            {
                m_sErrSect = string.Empty;
                string m_strSQL = string.Empty;
                string strDate = string.Empty;
                string strDefCat = string.Empty;
                string strProjectLanguage = string.Empty;
                // Used only when P_T returns no row.
                string strProjectPath = Directory.GetCurrentDirectory().ToString();                

                if (m_dbConnection != null)
                {
                    if (m_dbConnection.State == System.Data.ConnectionState.Closed)
                        m_dbConnection.Open();

                    //Properties einlesen
                    OleDbDataReader dbReader;
                    m_strSQL = "Select P_Date, P_Path, P_DefCatalogSection, P_Language from P_T";
                    OleDbCommand m_oleDbCommand = new OleDbCommand(m_strSQL, m_dbConnection);

                    dbReader = m_oleDbCommand.ExecuteReader();

                    while (dbReader.Read())
                    {
                        // The project date is reformatted as yyyy-MM-dd; text that DateTime.Parse
                        // rejects throws and ends this export through the outer catch.
                        strDate = DateTime.Parse(dbReader["P_Date"].ToString()).ToString("yyyy-MM-dd");
                        strProjectPath = dbReader["P_Path"].ToString();
                        strDefCat = dbReader["P_DefCatalogSection"].ToString();
                        strProjectLanguage = dbReader["P_Language"].ToString().ToUpper();
                    }
                    //Vom DBReader zurückgegebene Ergebnisse aufwischen (=Connection wieder freigeben)
                    dbReader.Close();
                    // When the stored project path does not exist, its drive root is swapped for
                    // the database's: D:\Proj\A with a data source on E:\ becomes E:\Proj\A.
                    if (!Directory.Exists(strProjectPath))
                    {
                        string pathroot = Path.GetPathRoot(strProjectPath);
                        string newpathroot = Path.GetPathRoot(m_dbConnection.DataSource.ToString());
                        strProjectPath = strProjectPath.Replace(pathroot, newpathroot);
                    }
                    strProjectPath = strProjectPath + "\\WinCan3D";
                    if (!Directory.Exists(strProjectPath))
                    {
                        Directory.CreateDirectory(strProjectPath);
                    }

                    // The file is always built for the topmost inspection, so selecting any branch
                    // writes the whole tree, and the field records which tree that is.
                    m_sCurrentMainSIID = GetMain_SIID_From_SIID(sInspID);

                    if (!string.IsNullOrEmpty(m_sCurrentMainSIID))
                    {
                        string strFilePath = Path.Combine(strProjectPath, "{" + m_sCurrentMainSIID.ToUpper() + "}.xml");
                        sFile = strFilePath;
                        // FileMode.Create truncates an existing file of the same name.
                        m_oStream = File.Open(strFilePath, FileMode.Create, FileAccess.Write);

                        string strVersion = string.Empty;
                        // The host version is read from an executable in the working directory,
                        // with a fixed string when that file is absent. The library version below
                        // is read from this library's DLL in the same folder without a fallback,
                        // so a missing DLL throws there.
                        if (File.Exists(Path.Combine(Directory.GetCurrentDirectory(), "WinCan_8.exe")))
                        {
                            strVersion = FileVersionInfo.GetVersionInfo(Path.Combine(Directory.GetCurrentDirectory(), "WinCan_8.exe")).FileVersion;
                        }
                        else
                        {
                            strVersion = "8.24.0.1099";
                        }

                        // WriteTagStart wraps its argument in angle brackets, which is how the XML
                        // declaration is written. The root element names the schema wc3d.xsd and
                        // declares the xsi prefix that xsi:nil values rely on.
                        this.WriteTagStart("?xml version=\"1.0\" encoding=\"utf-8\"?");
                        this.WriteTagStart("WinCan3D xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\" xsi:noNamespaceSchemaLocation=\"wc3d.xsd\"");
                        this.WriteTagStart("WinCanInfo");
                        this.WriteTagStartEnd("project", this.m_sProjectName);
                        this.WriteTagStartEnd("language", strProjectLanguage);
                        this.WriteTagStartEnd("catalogue", strDefCat);
                        this.WriteTagStartEnd("versionwincan", strVersion);
                        this.WriteTagStartEnd("version3d", FileVersionInfo.GetVersionInfo(Path.Combine(Directory.GetCurrentDirectory().ToString(), "TORLATIX.WinCan3D.dll")).FileVersion.ToString());
                        this.WriteTagStartEnd("projectdate", strDate);
                        this.WriteTagStartEnd("created", DateTime.Now.ToString("yyyy-MM-dd"));
                        this.WriteTagStartEnd("unit", m_MeasureUnit);
                        this.WriteTagEnd("WinCanInfo");

                        // root holds a single pipe, the topmost inspection, and its branches nest
                        // inside it as children.
                        this.WriteTagStart("root");
                        ExportPipeAndItsChildrenToXML(m_sCurrentMainSIID);
                        this.WriteTagEnd("root");

                        this.WriteTagEnd("WinCan3D");
                        m_oStream.Close();
                    }
                }
            }
            catch (Exception ex)
            {
                On3dError(new WC3DEventArgs(ex));
            }

            return sFile;
        }
        /// <summary>
        /// Defaults for the topmost pipe: distance 0, angle 90 degrees and clock 9.
        /// </summary>
        private void ExportPipeAndItsChildrenToXML(string sInspID)
        {
            ExportPipeAndItsChildrenToXML(sInspID, 0.0);
        }
        private void ExportPipeAndItsChildrenToXML(string sInspID, double distM)
        {
            ExportPipeAndItsChildrenToXML(sInspID, distM, 90.0);
        }
        private void ExportPipeAndItsChildrenToXML(string sInspID, double distM, double angleDeg)
        {
            ExportPipeAndItsChildrenToXML(sInspID, distM, angleDeg, 9.0);
        }

        /// <summary>
        /// Writes one pipe's elements into m_oStream and recurses into each branch: geometry, both
        /// manholes, labels, bends and children. distM, angleDeg and clockH describe where this
        /// pipe leaves its parent. Each part catches its own exceptions, so a failing part leaves
        /// its elements out while the following parts are still written. When InspectionDownstream
        /// is true, rows are ordered by SO_ToGoMeter, distances count back from the largest
        /// SO_Position, and branch angles and clocks are mirrored.
        /// </summary>
        private void ExportPipeAndItsChildrenToXML(string sInspID, double distM, double angleDeg, double clockH)
        {
            double dblDiaM = 0.0;
            double minObsPosM = 0.0;
            double maxObsPosM = 0.0;

            bool _bInspectionDownstream = false;
            string strInpDir = string.Empty;
            string strUpstreamNode = string.Empty;
            string strDownstreamNode = string.Empty;
            string strSectionName = string.Empty;

            try
            {
                string m_strSQL = string.Empty;
                OleDbCommand m_oleDbCommand = new OleDbCommand(m_strSQL, m_dbConnection);

                #region set Clockpositions correct

                try
                {
                    // Rows that have a bend angle but no bend clock get a clock derived from their
                    // clock positions, and the changes are written back through the adapter. A
                    // failing row is rolled back and reported while the other rows continue.
                    m_strSQL = "SELECT * FROM SO_T WHERE SO_Inspecs_ID = ? AND NOT SO_BendAngleDeg IS NULL AND SO_BendClockH IS NULL";
                    OleDbDataAdapter a1 = new OleDbDataAdapter(m_strSQL, m_dbConnection);
                    a1.SelectCommand.Parameters.AddWithValue("?", sInspID);
                    DataTable t1 = new DataTable();
                    a1.Fill(t1);

                    foreach (DataRow r in t1.Rows)
                    {
                        try
                        {
                            r.BeginEdit();
                            double ct1 = 0.0;
                            double ct2 = 0.0;
                            double newCt = Double.NaN;
                            // The query selects only rows where SO_BendClockH IS NULL, so there
                            // is normally no value to take over.
                            if (!Convert.IsDBNull(r["SO_BendClockH"])) newCt = (double)r["SO_BendClockH"];

                            if (!String.IsNullOrEmpty(r["SO_ClockPosition1"].ToString().Trim() + r["SO_ClockPosition2"].ToString().Trim()))
                            {
                                Double.TryParse(r["SO_ClockPosition1"].ToString().Trim(), out ct1);
                                Double.TryParse(r["SO_ClockPosition2"].ToString().Trim(), out ct2);

                                // One clock, or two equal ones, gives that clock. Otherwise the
                                // result is the clockwise midpoint from the first, with Math.Round
                                // rounding halves to even: 2 and 7 give 2 + Round(2.5) = 4, and 11
                                // and 1 wrap to 11 + Round(1) = 12.
                                if (ct2 == 0.0 || ct1 == ct2)
                                {
                                    r["SO_BendClockH"] = r["SO_ClockPosition1"];
                                }
                                else
                                {
                                    if (ct1 > ct2)
                                        r["SO_BendClockH"] = ct1 + Math.Round((ct2 + 12 - ct1) / 2);
                                    else
                                        r["SO_BendClockH"] = ct1 + Math.Round((ct2 - ct1) / 2);
                                }
                            }

                            r.EndEdit();
                        }
                        catch (Exception ew)
                        {
                            r.CancelEdit();
                            On3dError(new WC3DEventArgs(ew));
                        }
                    }
                    // The command builder attaches to the adapter and generates the UPDATE command
                    // that Update uses for the changed rows.
                    new OleDbCommandBuilder(a1);
                    a1.Update(t1);
                }
                catch (Exception ex)
                {
                    On3dError(new WC3DEventArgs(ex));
                }
                #endregion

                #region get MinMaxObsPos_TotalLengthM

                try
                {
                    m_oleDbCommand.CommandText = "Select MIN(SO_Position) as minPosM, MAX(SO_Position) as maxPosM FROM SO_T WHERE SO_Inspecs_ID=?";
                    m_oleDbCommand.Parameters.Clear();
                    m_oleDbCommand.Parameters.AddWithValue("?", sInspID);
                    OleDbDataReader dbReader = m_oleDbCommand.ExecuteReader();
                    while (dbReader.Read())
                    {
                        minObsPosM = Convert.ToDouble(dbReader["minPosM"]);
                        maxObsPosM = Convert.ToDouble(dbReader["maxPosM"]);
                    }
                    dbReader.Close();
                }
                catch (Exception ex)
                {
                    On3dError(new WC3DEventArgs(ex));
                }
                #endregion

                #region get S_info

                OleDbDataReader dbReader2;

                try
                {
                    m_strSQL = "SELECT S_ID, S_Counter, S_Sectionname, S_StartNode, S_EndNode, S_SectionFlow, S_AverageIncPct, ";
                    m_strSQL += "S_Sectionlength, S_PipeDia, S_PipeWidth, S_PipeHeight, S_PipeStart_Y, S_Pipeend_Y, ";
                    m_strSQL += "SI_Counter, SI_InspName, SI_InclinationFileName, SI_InspectionDir, SI_ID ";
                    m_strSQL += "FROM   S_T INNER JOIN SI_T ON SI_T.SI_Section_ID = S_T.S_ID ";
                    m_strSQL = m_strSQL + "WHERE  SI_ID= ?";

                    m_oleDbCommand = new OleDbCommand(m_strSQL, m_dbConnection);
                    // SI_ID is matched with braces added around the ID, while the SO_Inspecs_ID
                    // queries use the ID as passed.
                    m_oleDbCommand.Parameters.AddWithValue("?", "{" + sInspID + "}");

                    dbReader2 = m_oleDbCommand.ExecuteReader();

                    if (dbReader2.HasRows)
                    {
                        while (dbReader2.Read())
                        {
                            strSectionName = dbReader2["SI_InspName"].ToString();

                            // The diameter falls back from S_PipeDia to S_PipeWidth and then
                            // S_PipeHeight, with -1 marking none. Values are treated as
                            // millimetres and become metres rounded to three places: 300 gives
                            // 0.3, and with a non-metre unit 12 gives 304.8 and then 0.305.
                            dblDiaM = System.DBNull.Value.Equals(dbReader2["S_PipeDia"]) ? -1 : Convert.ToDouble(dbReader2["S_PipeDia"]);
                            if (dblDiaM < 0) dblDiaM = System.DBNull.Value.Equals(dbReader2["S_PipeWidth"]) ? -1 : Convert.ToDouble(dbReader2["S_PipeWidth"]);
                            if (dblDiaM < 0) dblDiaM = System.DBNull.Value.Equals(dbReader2["S_PipeHeight"]) ? -1 : Convert.ToDouble(dbReader2["S_PipeHeight"]);

                            if (!m_MeasureUnit.Equals("m"))
                            {
                                dblDiaM *= 25.4;
                            }

                            dblDiaM = Math.Round(dblDiaM / 1000, 3);

                            double lengthM = maxObsPosM - minObsPosM;

                            // A missing diameter is still negative after scaling, so it is caught
                            // here; the pipe is written anyway, and only its name is added to the
                            // list.
                            if (dblDiaM < 0 || lengthM <= 0 || System.DBNull.Value.Equals(dbReader2["SI_InspectionDir"]))
                            {
                                if (!String.IsNullOrEmpty(m_sErrSect)) m_sErrSect += ", ";
                                m_sErrSect += "[" + dbReader2["S_Counter"].ToString() + "." + dbReader2["SI_InspName"].ToString() + "]";
                            }

                            // inspDir is 1 unless an inspection direction is stored and
                            // InspectionDownstream returns true; then it is -1.
                            int inspDir = 1;
                            if (!System.DBNull.Value.Equals(dbReader2["SI_InspectionDir"]))
                            {
                                _bInspectionDownstream = InspectionDownstream(sInspID);
                                if (_bInspectionDownstream)
                                    inspDir = -1;
                            }

                            // Flow "1" makes S_EndNode the downstream node; any other value makes
                            // S_StartNode the downstream node.
                            if (dbReader2["S_SectionFlow"].ToString().Trim().ToUpper() == "1")
                            {
                                strDownstreamNode = dbReader2["S_EndNode"].ToString().Trim();
                                strUpstreamNode = dbReader2["S_StartNode"].ToString().Trim();
                            }
                            else
                            {
                                strDownstreamNode = dbReader2["S_StartNode"].ToString().Trim();
                                strUpstreamNode = dbReader2["S_EndNode"].ToString().Trim();
                            }

                            this.WriteTagStartEnd("lengthM", DecStr(lengthM));
                            this.WriteTagStartEnd("distM", DecStr(distM));
                            // posM is where the pipe's observations start in stored positions. In
                            // the mirrored case the parent distance is added to the smallest
                            // position.
                            if (_bInspectionDownstream)
                            {
                                WriteTagStartEnd("posM", DecStr(distM + minObsPosM));
                            }
                            else
                            {
                                WriteTagStartEnd("posM", DecStr(minObsPosM));
                            }
                            this.WriteTagStartEnd("angleDEG", DecStr(angleDeg, "."));
                            this.WriteTagStartEnd("clockH", DecStr(clockH));
                            this.WriteTagStartEnd("diameterM", DecStr(dblDiaM));
                            this.WriteTagStartEnd("id", "{" + sInspID.ToUpper() + "}");
                            this.WriteTagStartEnd("inspDir", inspDir.ToString());
                            this.WriteTagStartEnd("sectCntr", dbReader2["S_Counter"].ToString().Trim());
                            this.WriteTagStartEnd("sectName", dbReader2["S_SectionName"].ToString().Trim());
                            this.WriteTagStartEnd("inspCntr", dbReader2["SI_Counter"].ToString().Trim());
                            this.WriteTagStartEnd("inspName", dbReader2["SI_InspName"].ToString().Trim());


                            // Heights are written only when both ends are stored; otherwise both
                            // are written as 0.
                            if (!System.DBNull.Value.Equals(dbReader2["S_PipeStart_Y"]) && !System.DBNull.Value.Equals(dbReader2["S_PipeEnd_Y"]))
                            {
                                this.WriteTagStartEnd("hightStartM", DecStr(Convert.ToDouble(dbReader2["S_PipeStart_Y"])));
                                this.WriteTagStartEnd("hightEndM", DecStr(Convert.ToDouble(dbReader2["S_PipeEnd_Y"])));
                            }
                            else
                            {
                                this.WriteTagStartEnd("hightStartM", "0");
                                this.WriteTagStartEnd("hightEndM", "0");
                            }                      

                            string inlconfilepath = string.Empty;
                            if (!String.IsNullOrEmpty(dbReader2["SI_InclinationFileName"].ToString()))
                            {
                                inlconfilepath = m_sProjectPath + "\\Inclination\\" + dbReader2["SI_InclinationFileName"].ToString();
                            }
                            if (!File.Exists(inlconfilepath))
                            { 
                                inlconfilepath = String.Empty;
                            }

                            // Only the bare inclination file name goes into the file.
                            WriteTagStartEnd("incfile", dbReader2["SI_InclinationFileName"].ToString());

                            // Average inclination in percent from the height difference over the
                            // observed length: ends at 1.2 and 1.5 over 30 give |0.3 / 30| × 100 =
                            // 1.0. Without both heights the stored S_AverageIncPct is used, and
                            // without that the element is written as xsi:nil.
                            if (!System.DBNull.Value.Equals(dbReader2["S_PipeStart_Y"]) && !System.DBNull.Value.Equals(dbReader2["S_PipeEnd_Y"]))
                            {
                                double dblIncH = Convert.ToDouble(dbReader2["S_PipeEnd_Y"]) - Convert.ToDouble(dbReader2["S_PipeStart_Y"]);
                                double dblIncPC = 0.0;
                                if (lengthM > 0)
                                {
                                    dblIncPC = Math.Abs((dblIncH / lengthM) * 100);
                                }
                                WriteTagStartEnd("incavPC", DecStr(dblIncPC));
                            }
                            else
                            {
                                if (!System.DBNull.Value.Equals(dbReader2["S_AverageIncPct"]))
                                {
                                    WriteTagStartEnd("incavPC", DecStr(Convert.ToDouble(dbReader2["S_AverageIncPct"])));
                                }
                                else
                                {
                                    WriteTagStartEnd("incavPC", "", true);
                                }
                            }
                            
                            // The upstream manhole gets no section ID, so only the downstream one
                            // can receive a dropHeightM element.
                            this.WriteMHInfo(strUpstreamNode, false, "");
                            this.WriteMHInfo(strDownstreamNode, true, "{" + dbReader2["S_ID"].ToString().ToUpper() + "}");
                        }
                        //Vom DBReader zurückgegebene Ergebnisse aufwischen (=Connection wieder freigeben)
                        dbReader2.Close();
                    }
                    else
                    {
                        // No section row for this inspection: an error is reported, and the label,
                        // bend and child parts below still run.
                        Exception e= new Exception("No section found", new Exception(sInspID));
                        On3dError(new WC3DEventArgs(e));
                    }
                }
                catch (Exception ex)
                {
                    On3dError(new WC3DEventArgs(ex));
                }

                #endregion

                #region label

                try
                {
                    // Every observation becomes a label. distM counts from the far end in the
                    // mirrored case and from the first observation otherwise: with positions 2.0
                    // to 30.0, an observation at 12.5 gets 17.5 or 10.5 respectively.
                    if (_bInspectionDownstream)
                    {
                        this.WriteTagStart("labels");
                        m_oleDbCommand.CommandText = "SELECT SO_OpCode, SO_Text, SO_Position, SO_ToGoMeter, SO_PhotoFilename1, SO_PhotoFilename2 ";
                        m_oleDbCommand.CommandText = m_oleDbCommand.CommandText + "FROM SO_T WHERE SO_Inspecs_ID=? ";
                        m_oleDbCommand.CommandText += "ORDER BY SO_ToGoMeter";
                        m_oleDbCommand.Parameters.Clear();
                        m_oleDbCommand.Parameters.AddWithValue("?", sInspID);
                        dbReader2 = m_oleDbCommand.ExecuteReader();
                        while (dbReader2.Read())
                        {
                            this.WriteTagStart("label");
                            this.WriteTagStartEnd("distM", DecStr(maxObsPosM - Convert.ToDouble(dbReader2["SO_Position"])));
                            this.WriteTagStartEnd("posM", DecStr(Convert.ToDouble(dbReader2["SO_Position"])));
                            this.WriteTagStartEnd("text", dbReader2["SO_OpCode"].ToString());
                            this.WriteTagStartEnd("obsText", dbReader2["SO_Text"].ToString());
                            // Every label gets the same colour: the hex text parses to the signed
                            // Int32 -16777216 because its top bit is set.
                            this.WriteTagStartEnd("color", Int32.Parse("FF000000", System.Globalization.NumberStyles.HexNumber).ToString());
                            this.WriteTagStartEnd("photo1", dbReader2["SO_PhotoFilename1"].ToString());
                            this.WriteTagStartEnd("photo2", dbReader2["SO_PhotoFilename2"].ToString());
                            this.WriteTagEnd("label");
                        }
                        //Vom DBReader zurückgegebene Ergebnisse aufwischen (=Connection wieder freigeben)
                        dbReader2.Close();
                        this.WriteTagEnd("labels");
                    }
                    else
                    {
                        this.WriteTagStart("labels");;
                        m_oleDbCommand.CommandText = "SELECT SO_OpCode, SO_Text, SO_Position, SO_PhotoFilename1, SO_PhotoFilename2 ";
                        m_oleDbCommand.CommandText = m_oleDbCommand.CommandText + "FROM SO_T WHERE SO_Inspecs_ID=? ";
                        m_oleDbCommand.CommandText += "ORDER BY SO_Position";
                        m_oleDbCommand.Parameters.Clear();
                        m_oleDbCommand.Parameters.AddWithValue("?", sInspID);
                        dbReader2 = m_oleDbCommand.ExecuteReader();
                        while (dbReader2.Read())
                        {
                            this.WriteTagStart("label");
                            this.WriteTagStartEnd("distM", DecStr(Convert.ToDouble(dbReader2["SO_Position"]) - minObsPosM));
                            this.WriteTagStartEnd("posM", DecStr(Convert.ToDouble(dbReader2["SO_Position"])));
                            this.WriteTagStartEnd("text", dbReader2["SO_OpCode"].ToString());
                            this.WriteTagStartEnd("obsText", dbReader2["SO_Text"].ToString());
                            this.WriteTagStartEnd("color", Int32.Parse("FF000000", System.Globalization.NumberStyles.HexNumber).ToString());
                            this.WriteTagStartEnd("photo1", dbReader2["SO_PhotoFilename1"].ToString());
                            this.WriteTagStartEnd("photo2", dbReader2["SO_PhotoFilename2"].ToString());
                            this.WriteTagEnd("label");
                        }
                        //Vom DBReader zurückgegebene Ergebnisse aufwischen (=Connection wieder freigeben)
                        dbReader2.Close();
                        this.WriteTagEnd("labels");
                    }
                    
                }
                catch (Exception ex)
                {
                    On3dError(new WC3DEventArgs(ex));
                }

                #endregion


                #region alle Krümmungen

                try
                {
                    // Only observations whose type flags are neither 8 nor 16 and whose bend angle
                    // is positive become bends; an empty bend clock is written as an empty clockH.
                    if (_bInspectionDownstream)
                    {   
                        this.WriteTagStart("bends");
                        m_oleDbCommand.CommandText = "Select SO_Position, SO_ToGoMeter, SO_BendAngleDeg, SO_BendClockH FROM SO_T ";
                        m_oleDbCommand.CommandText = m_oleDbCommand.CommandText + "WHERE SO_Inspecs_ID=? ";
                        m_oleDbCommand.CommandText += "AND NOT (SO_OpCode_TypeFlags=8 OR SO_OpCode_TypeFlags=16) ";
                        m_oleDbCommand.CommandText += "ORDER BY SO_ToGoMeter";
                        m_oleDbCommand.Parameters.Clear();
                        m_oleDbCommand.Parameters.AddWithValue("?", sInspID);
                        dbReader2 = m_oleDbCommand.ExecuteReader();

                        while (dbReader2.Read())
                        {
                            if (!System.DBNull.Value.Equals(dbReader2["SO_BendAngleDeg"]) && Convert.ToDouble(dbReader2["SO_BendAngleDeg"]) > 0)
                            {
                                this.WriteTagStart("bend");
                                this.WriteTagStartEnd("distM", DecStr(maxObsPosM - Convert.ToDouble(dbReader2["SO_Position"])));
                                this.WriteTagStartEnd("posM", DecStr(Convert.ToDouble(dbReader2["SO_Position"])));
                                this.WriteTagStartEnd("angleDEG", DecStr(Convert.ToDouble(dbReader2["SO_BendAngleDeg"])));
                                if (String.IsNullOrEmpty(dbReader2["SO_BendClockH"].ToString()))
                                {
                                    this.WriteTagStartEnd("clockH", "");
                                }
                                else
                                {
                                    this.WriteTagStartEnd("clockH", DecStr(Convert.ToDouble(dbReader2["SO_BendClockH"])));
                                }

                                this.WriteTagEnd("bend");
                            }
                        }
                        //Vom DBReader zurückgegebene Ergebnisse aufwischen (=Connection wieder freigeben)
                        dbReader2.Close();
                        this.WriteTagEnd("bends");
                    }
                    else
                    {
                        // Same selection as above, ordered by SO_Position, with distM measured
                        // from the first observation.
                        this.WriteTagStart("bends");
                        m_oleDbCommand.CommandText = "Select SO_Position, SO_ToGoMeter, SO_BendAngleDeg, SO_BendClockH FROM SO_T ";
                        m_oleDbCommand.CommandText = m_oleDbCommand.CommandText + "WHERE SO_Inspecs_ID=? ";
                        m_oleDbCommand.CommandText += "AND NOT (SO_OpCode_TypeFlags=8 OR SO_OpCode_TypeFlags=16) ";
                        m_oleDbCommand.CommandText += "ORDER BY SO_Position";
                        m_oleDbCommand.Parameters.Clear();
                        m_oleDbCommand.Parameters.AddWithValue("?", sInspID);
                        dbReader2 = m_oleDbCommand.ExecuteReader();

                        while (dbReader2.Read())
                        {
                            if (!System.DBNull.Value.Equals(dbReader2["SO_BendAngleDeg"]) && Convert.ToDouble(dbReader2["SO_BendAngleDeg"]) > 0)
                            {
                                this.WriteTagStart("bend");
                                this.WriteTagStartEnd("distM", DecStr(Convert.ToDouble(dbReader2["SO_Position"]) - minObsPosM));
                                this.WriteTagStartEnd("posM", DecStr(Convert.ToDouble(dbReader2["SO_Position"])));
                                this.WriteTagStartEnd("angleDEG", DecStr(Convert.ToDouble(dbReader2["SO_BendAngleDeg"])));

                                if (String.IsNullOrEmpty(dbReader2["SO_BendClockH"].ToString()))
                                {
                                    this.WriteTagStartEnd("clockH", "");
                                }
                                else
                                {
                                    this.WriteTagStartEnd("clockH", DecStr(Convert.ToDouble(dbReader2["SO_BendClockH"])));
                                }

                                this.WriteTagEnd("bend");
                            }
                        }
                        //Vom DBReader zurückgegebene Ergebnisse aufwischen (=Connection wieder freigeben)
                        dbReader2.Close();
                        this.WriteTagEnd("bends");
                    }

                }
                catch (Exception ex)
                {
                    On3dError(new WC3DEventArgs(ex));
                }

                #endregion

                #region alle Abzweigungen
                try
                {
                    // Observations with type flags 8 or 16 are branches. A branch is written only
                    // with a positive angle and a positive clock; rows without either are skipped.
                    if (_bInspectionDownstream)
                    {
                        this.WriteTagStart("children");
                        m_oleDbCommand.CommandText = "Select SO_Position, SO_ToGoMeter, SO_BendAngleDeg, SO_BendClockH, SO_Sat_ID ";
                        m_oleDbCommand.CommandText += "FROM SO_T ";
                        m_oleDbCommand.CommandText = m_oleDbCommand.CommandText + "WHERE SO_Inspecs_ID=? ";
                        m_oleDbCommand.CommandText += "AND (SO_OpCode_TypeFlags=8 OR SO_OpCode_TypeFlags=16) ";
                        m_oleDbCommand.CommandText += "ORDER BY SO_ToGoMeter";
                        m_oleDbCommand.Parameters.Clear();
                        m_oleDbCommand.Parameters.AddWithValue("?", sInspID);
                        dbReader2 = m_oleDbCommand.ExecuteReader();

                        while (dbReader2.Read())
                        {
                            if (!(System.DBNull.Value.Equals(dbReader2["SO_BendAngleDeg"]) ||
                                Convert.ToDouble(dbReader2["SO_BendAngleDeg"]) <= 0 ||
                                System.DBNull.Value.Equals(dbReader2["SO_BendClockH"]) ||
                                Convert.ToDouble(dbReader2["SO_BendClockH"]) <= 0)
                            )
                            {
                            
                                this.WriteTagStart("child");
                                // If S_Sat_ID names an existing section, that section's inspection
                                // with this pipe's inspection name is exported recursively inside
                                // child. Otherwise a dummy pipe of this pipe's diameter is
                                // written.
                                if (SatExists(dbReader2["SO_Sat_ID"].ToString()))
                                {
                                    // In the mirrored case the branch is placed from the far end
                                    // with 180 minus the stored angle and a mirrored clock: 60
                                    // degrees at clock 3 becomes 120 degrees at clock 9.
                                    this.ExportPipeAndItsChildrenToXML(this.GetInspByName(dbReader2["SO_Sat_ID"].ToString(), strSectionName),
                                        maxObsPosM - Convert.ToDouble(dbReader2["SO_Position"]),
                                        180 - Convert.ToDouble(dbReader2["SO_BendAngleDeg"]),
                                        MirrorClockH(Convert.ToDouble(dbReader2["SO_BendClockH"])));
                                }
                                else
                                {
                                    this.ExportDummyChild(dblDiaM,
                                        maxObsPosM - Convert.ToDouble(dbReader2["SO_Position"]),
                                        180 - Convert.ToDouble(dbReader2["SO_BendAngleDeg"]),
                                        MirrorClockH(Convert.ToDouble(dbReader2["SO_BendClockH"])));
                                }
                                this.WriteTagEnd("child");
                            }
                        }
                        //Vom DBReader zurückgegebene Ergebnisse aufwischen (=Connection wieder freigeben)
                        dbReader2.Close();
                        this.WriteTagEnd("children");
                    }
                    else
                    {
                        this.WriteTagStart("children");
                        m_oleDbCommand.CommandText = "Select SO_Position, SO_BendAngleDeg, SO_BendClockH, SO_Sat_ID ";
                        m_oleDbCommand.CommandText += "FROM SO_T ";
                        m_oleDbCommand.CommandText = m_oleDbCommand.CommandText + "WHERE SO_Inspecs_ID=? ";
                        m_oleDbCommand.CommandText += "AND (SO_OpCode_TypeFlags=8 OR SO_OpCode_TypeFlags=16) ";
                        m_oleDbCommand.CommandText += "ORDER BY SO_Position";
                        m_oleDbCommand.Parameters.Clear();
                        m_oleDbCommand.Parameters.AddWithValue("?", sInspID);
                        dbReader2 = m_oleDbCommand.ExecuteReader();
                        while (dbReader2.Read())
                        {
                            if (!(System.DBNull.Value.Equals(dbReader2["SO_BendAngleDeg"]) ||
                                Convert.ToDouble(dbReader2["SO_BendAngleDeg"]) <= 0 ||
                                System.DBNull.Value.Equals(dbReader2["SO_BendClockH"]) ||
                                Convert.ToDouble(dbReader2["SO_BendClockH"]) <= 0)
                            )
                            {
                                this.WriteTagStart("child");
                                if (SatExists(dbReader2["SO_Sat_ID"].ToString()))
                                {
                                    // Here the stored angle and clock are passed unchanged, and
                                    // the distance is measured from the first observation.
                                    this.ExportPipeAndItsChildrenToXML(this.GetInspByName(dbReader2["SO_Sat_ID"].ToString(), strSectionName),
                                        Convert.ToDouble(dbReader2["SO_Position"]) - minObsPosM,
                                        Convert.ToDouble(dbReader2["SO_BendAngleDeg"]),
                                        Convert.ToDouble(dbReader2["SO_BendClockH"]));
                                }
                                else
                                {
                                    this.ExportDummyChild(dblDiaM,
                                        Convert.ToDouble(dbReader2["SO_Position"]) - minObsPosM,
                                        Convert.ToDouble(dbReader2["SO_BendAngleDeg"]),
                                        Convert.ToDouble(dbReader2["SO_BendClockH"]));
                                }
                                this.WriteTagEnd("child");
                            }
                        }
                        //Vom DBReader zurückgegebene Ergebnisse aufwischen (=Connection wieder freigeben)
                        dbReader2.Close();
                        this.WriteTagEnd("children");
                    }

                }
                catch (Exception ex)
                {
                    On3dError(new WC3DEventArgs(ex));
                }
                #endregion
            }
            catch (Exception ex)
            {
                On3dError(new WC3DEventArgs(ex));
            }
                

        }

        /// <summary>
        /// Writes the manhole elements, prefixed uMH or dMH, for the node named NodeName: depth,
        /// shaft and chamber shapes and sizes, and, for a downstream node with a section ID, the
        /// drop height from NE_T. Sizes are normalised first so shaft and chamber fit together.
        /// With an empty name nothing is written. With a name but no N_T match only the name
        /// element is written, and each matching row writes its own set.
        /// </summary>
        private void WriteMHInfo(string NodeName, bool isDownstreamMH, string SectID)
        {
            try
            {
                string e = String.Empty;
                string nodeID = String.Empty;
                string ShaftShape = String.Empty;
                string ChamberShape = String.Empty;
                string catalogue = String.Empty;
                double DepthToInvert = 0;
                double ShaftHeight = 0;
                double ShaftWidth = 0;
                double ShaftLength = 0;
                double ShaftDia = 0;
                double ChamberHeight = 0;
                double ChamberWidth = 0;
                double ChamberLength = 0;
                double ChamberDia = 0;
                double Drop = 0;
                bool isDropFavor = false; //DropHeight according to inspdef. true=downstreamNode_Depth

                //Config Drop-Favor
                //true = Use Depth of MH
                //false = Use Dropvalue of Inspection
                isDropFavor = false;

                OleDbCommand foxProOleDbCommand = null;

                OleDbDataReader dbReader;
                string m_strSQL = string.Empty;
                foxProOleDbCommand = new OleDbCommand(m_strSQL, m_dbConnection);

                // The project's catalogue decides which shape code is allowed through below.
                foxProOleDbCommand.CommandText = "Select P_Date, P_Path, P_DefCatalogSection, P_Language from P_T";
                dbReader = foxProOleDbCommand.ExecuteReader();
                while (dbReader.Read())
                {
                    catalogue = dbReader["P_DefCatalogSection"].ToString();
                }
                //Vom DBReader zurückgegebene Ergebnisse aufwischen (=Connection wieder freigeben)
                dbReader.Close();

                // e is the element prefix, so the depth appears as dMHDepthM or uMHDepthM.
                e = isDownstreamMH == true ? "dMH" : "uMH";

                if (!string.IsNullOrEmpty(NodeName))
                {
                    this.WriteTagStartEnd(e + "Name", NodeName);

                    foxProOleDbCommand.CommandText = "SELECT * FROM N_T WHERE N_NodeName = ?";
                    foxProOleDbCommand.Parameters.Clear();
                    foxProOleDbCommand.Parameters.AddWithValue("?", NodeName);
                    dbReader = foxProOleDbCommand.ExecuteReader();
                    while (dbReader.Read())
                    {
                        nodeID = dbReader["N_ID"].ToString();
                        nodeID = "{" + nodeID.ToUpper() + "}";

                        DepthToInvert = System.DBNull.Value.Equals(dbReader["N_DepthToInvert"]) ? 0 : Convert.ToDouble(dbReader["N_DepthToInvert"]);        //wie tief, Angabe ab OK Boden (Dimension auf A.D. in m)
                        ShaftShape = dbReader["N_ShaftShape"].ToString().ToUpper();
                        ShaftHeight = System.DBNull.Value.Equals(dbReader["N_ShaftHeigth"]) ? 0 : Convert.ToDouble(dbReader["N_ShaftHeigth"]);     //ovale Höhe des AS
                        ShaftWidth = System.DBNull.Value.Equals(dbReader["N_ShaftWidth"]) ? 0 : Convert.ToDouble(dbReader["N_ShaftWidth"]);         //ovale Breite des AS
                        ShaftLength = System.DBNull.Value.Equals(dbReader["N_ShaftLength"]) ? 0 : Convert.ToDouble(dbReader["N_ShaftLength"]);        //ovale Länge des AS
                        ShaftDia = System.DBNull.Value.Equals(dbReader["N_ShaftDia"]) ? 0 : Convert.ToDouble(dbReader["N_ShaftDia"]);            //runde Durchmesser des AS (alle Teile)
                        ChamberShape = dbReader["N_ChamberShape"].ToString().ToUpper();
                        ChamberHeight = System.DBNull.Value.Equals(dbReader["N_ChamberHeigth"]) ? 0 : Convert.ToDouble(dbReader["N_ChamberHeigth"]);   //ovale Höhe Schacht
                        ChamberWidth = System.DBNull.Value.Equals(dbReader["N_ChamberWidth"]) ? 0 : Convert.ToDouble(dbReader["N_ChamberWidth"]);   //ovale Breite Schacht
                        ChamberLength = System.DBNull.Value.Equals(dbReader["N_ChamberLength"]) ? 0 : Convert.ToDouble(dbReader["N_ChamberLength"]);   //ovale Länge Schacht
                        ChamberDia = System.DBNull.Value.Equals(dbReader["N_ChamberDia"]) ? 0 : Convert.ToDouble(dbReader["N_ChamberDia"]);      //runde Durchmesser Schacht

                        // For this catalogue both shapes become C unless both are set and neither
                        // is C. For any other catalogue the same rule applies to R: shaft "R" with
                        // an empty chamber shape becomes C and C.
                        if (catalogue == "obs_WRC_MSCC_3.mdb")
                        {
                            // Zur Vereinfachung bei WRC-Schächten immer default Shaftshape für den Downstreamschacht
                            if (!(ShaftShape != "C" && ChamberShape != "C" && ChamberShape != "" && ShaftShape != ""))
                            {
                                ShaftShape = "C";
                                ChamberShape = "C";
                            }
                        }
                        else
                        {
                            // Zur Vereinfachung bei rechteckigen Schächten immer default Shaftshape für den Downstreamschacht
                            if (!((ShaftShape != "R") && (ChamberShape != "R") && ChamberShape != "" && ShaftShape != ""))
                            {
                                ShaftShape = "C";
                                ChamberShape = "C";
                            }
                        }

                            // Chamber and shaft heights are made to add up to DepthToInvert. A
                            // chamber height is capped at the depth; otherwise the chamber takes
                            // the depth minus the shaft height, floored at 0, and the shaft gets
                            // the rest. Depth 3.0 with no chamber height and shaft 1.2 gives
                            // chamber 1.8 and shaft 1.2; a chamber height of 4.0 gives chamber 3.0
                            // and shaft 0.
                            if (ChamberHeight > 0)
                            {
                                ChamberHeight = ChamberHeight < DepthToInvert ? ChamberHeight : DepthToInvert;
                            }
                            else
                            {
                                if (ShaftHeight <= 0) ShaftHeight = 0;
                                ChamberHeight = DepthToInvert - ShaftHeight < 0 ? 0 : DepthToInvert - ShaftHeight;
                            }
                            ShaftHeight = DepthToInvert - ChamberHeight;

                            // A round diameter sets both plan sizes; otherwise a missing width or
                            // length copies the other one.
                            if (ShaftDia > 0)
                            {
                                ShaftWidth = ShaftDia;
                                ShaftLength = ShaftDia;
                            }
                            else
                            {
                                if (ShaftWidth <= 0) ShaftWidth = ShaftLength > 0 ? ShaftLength : 0;
                                if (ShaftLength <= 0) ShaftLength = ShaftWidth > 0 ? ShaftWidth : 0;
                            }
                
                            if (ChamberDia > 0)
                            {
                                ChamberWidth = ChamberDia;
                                ChamberLength = ChamberDia;
                            }
                            else
                            {
                                if (ChamberWidth <= 0) ChamberWidth = ChamberLength > 0 ? ChamberLength : 0;
                                if (ChamberLength <= 0) ChamberLength = ChamberWidth > 0 ? ChamberWidth : 0;
                            }

                            // A shaft without sizes takes the chamber width for both sizes, and
                            // neither shaft size may exceed the matching chamber size: chamber 1.0
                            // × 1.5 with shaft 1.2 × 1.2 gives shaft 1.0 × 1.2.
                            if (ShaftWidth == 0) ShaftWidth = ChamberWidth;
                            if (ShaftLength == 0) ShaftLength = ChamberWidth;

                            // ShaftWith/ShaftLength cannot be bigger than ChamberWidth/ChamberLength
                            if (ShaftWidth > ChamberWidth) ShaftWidth = ChamberWidth;
                            if (ShaftLength > ChamberLength) ShaftLength = ChamberLength;
                            
                            //Ausgabe
                            this.WriteTagStartEnd(e + "DepthM", DecStr(DepthToInvert));

                            //Eigentlich kalkulierter Wert
                            this.WriteTagStartEnd(e + "CoverWidthM", DecStr(0.5));
                            this.WriteTagStartEnd(e + "ShaftShape", ShaftShape);
                            this.WriteTagStartEnd(e + "ShaftWidthM", DecStr(ShaftWidth));
                            this.WriteTagStartEnd(e + "ShaftLengthM", DecStr(ShaftLength));
                            this.WriteTagStartEnd(e + "ChambShape", ChamberShape);
                            this.WriteTagStartEnd(e + "ChambDepthM", DecStr(ChamberHeight));
                            this.WriteTagStartEnd(e + "ChambWidthM", DecStr(ChamberWidth));
                            this.WriteTagStartEnd(e + "ChambLengthM", DecStr(ChamberLength));
                            // The cone elements, like the cover width above, are fixed values for
                            // every manhole.
                            this.WriteTagStartEnd(e + "ChambDepthConeM", DecStr(0));
                            this.WriteTagStartEnd(e + "ChambConeCentric", "false");
                            this.WriteTagStartEnd(e + "ChambConeRotH", DecStr(3));
                    }
                    //Vom DBReader zurückgegebene Ergebnisse aufwischen (=Connection wieder freigeben)
                    dbReader.Close();

                    //Get Drop-Height of section
                    if (isDownstreamMH && SectID != "")
                    {
                        // The drop is capped at the depth and, with isDropFavor false, written as
                        // depth minus drop: depth 3.0 and NE_Drop 0.5 give dropHeightM 2.5, while
                        // a drop of 4.0 gives 0.
                        foxProOleDbCommand.CommandText = "SELECT top 1 NE_Drop FROM NE_T WHERE NE_NODE_ID = ? AND NE_SECTION_ID = ?";
                        foxProOleDbCommand.Parameters.Clear();
                        foxProOleDbCommand.Parameters.AddWithValue("?", nodeID);
                        foxProOleDbCommand.Parameters.AddWithValue("?", SectID);
                        dbReader = foxProOleDbCommand.ExecuteReader();
                        while (dbReader.Read())
                        {
                            Drop = System.DBNull.Value.Equals(dbReader["NE_Drop"]) ? 0 : Convert.ToDouble(dbReader["NE_Drop"]);
                            if (Drop > DepthToInvert) { Drop = DepthToInvert; }
                            if (!isDropFavor)
                            {
                                Drop = DepthToInvert - Drop;
                            }

                            this.WriteTagStartEnd("dropHeightM", DecStr(Drop));
                        }
                        //Vom DBReader zurückgegebene Ergebnisse aufwischen (=Connection wieder freigeben)
                        dbReader.Close();
                    }
                }
            }
            catch (Exception ex)
            {
                On3dError(new WC3DEventArgs(ex));
            }
        }

        /// <summary>
        /// Same defaults as the pipe export: distance 0, angle 90 and clock 9.
        /// </summary>
        private void ExportDummyChild(double pipeDiaM)
        {
            ExportDummyChild(pipeDiaM, 0.0);
        }
        private void ExportDummyChild(double pipeDiaM, double distM)
        {
            ExportDummyChild(pipeDiaM, distM, 90.0);
        }
        private void ExportDummyChild(double pipeDiaM, double distM, double angleDeg)
        {
            ExportDummyChild(pipeDiaM, distM, angleDeg, 9.0);
        }
        /// <summary>
        /// Writes a placeholder pipe for a branch whose satellite section does not exist. It is
        /// twice the parent diameter long (0.3 gives 0.6) and starts at position 0. It has a nil
        /// id, an inclination written as nil, and empty labels, bends and children, and carries no
        /// manhole elements.
        /// </summary>
        private void ExportDummyChild(double pipeDiaM, double distM, double angleDeg, double clockH)
        {
            try
            {
                this.WriteTagStartEnd("lengthM", DecStr(pipeDiaM * 2));
                this.WriteTagStartEnd("distM", DecStr(distM));
                this.WriteTagStartEnd("posM", "0");
                this.WriteTagStartEnd("angleDEG", DecStr(angleDeg, "."));
                this.WriteTagStartEnd("clockH", DecStr(clockH));
                this.WriteTagStartEnd("diameterM", DecStr(pipeDiaM));
                this.WriteTagStartEnd("id", "", true);
                this.WriteTagStartEnd("inspDir", "1");
                this.WriteTagStartEnd("sectCntr", "");
                this.WriteTagStartEnd("sectName", "");
                this.WriteTagStartEnd("inspCntr", "");
                this.WriteTagStartEnd("inspName", "");
                this.WriteTagStartEnd("hightStartM", "0");
                this.WriteTagStartEnd("hightEndM", "0");

                this.WriteTagStartEnd("incfile", "");

                this.WriteTagStartEnd("incavPC", "", true);

                this.WriteTagStartEnd("labels", "");

                this.WriteTagStartEnd("bends", "");
                this.WriteTagStartEnd("children", "");
            }
            catch (Exception ex)
            {
                On3dError(new WC3DEventArgs(ex));
            }
        }

        /// <summary>
        /// Reflects a clock position across the 12–6 axis: 3 becomes 9, 6 stays 6, and 12 gives 0,
        /// which is mapped back to 12.
        /// </summary>
        private double MirrorClockH(double clockH)
        {
            double dMirrorClockH = 12.0 - clockH;
            if (dMirrorClockH == 0.0)
            {
                dMirrorClockH = 12.0;
            }
            return dMirrorClockH;
        }
        /// <summary>
        /// Returns the SI_ID of an inspection in the given section that has the given name, or
        /// empty when none exists or the lookup fails. The branch export uses it to find the
        /// satellite pipe inspected under the parent's inspection name.
        /// </summary>
        private string GetInspByName(string sSectionID, string sInspName)
        {
            string strRet = String.Empty;

            try
            {
                if (m_dbConnection != null)
                {
                    if (m_dbConnection.State == System.Data.ConnectionState.Closed)
                        m_dbConnection.Open();

                    OleDbDataReader dbReader;
                    string m_strSQL = string.Empty;
                    m_strSQL = "Select top 1 SI_ID from SI_T where SI_Section_ID=? AND SI_InspName = ?";

                    OleDbCommand m_oleDbCommand = new OleDbCommand(m_strSQL, m_dbConnection);
                    m_oleDbCommand.Parameters.AddWithValue("?", sSectionID);
                    m_oleDbCommand.Parameters.AddWithValue("?", sInspName);
                    dbReader = m_oleDbCommand.ExecuteReader();
                    while (dbReader.Read())
                    {
                        strRet = dbReader["SI_ID"].ToString();
                    }
                    //Vom DBReader zurückgegebene Ergebnisse aufwischen (=Connection wieder freigeben)
                    dbReader.Close();
                }

            }
            catch (Exception ex)
            {
                On3dError(new WC3DEventArgs(ex));
            }            

            return strRet;
        }

        /// <summary>
        /// Returns the section's inspection with the smallest SI_AutoNumber, or empty when there is
        /// none, no connection or an error.
        /// </summary>
        private string GetFirstInspection(string sSectionID)
        {
            string strRet = String.Empty;
            try
            {
                if (m_dbConnection != null)
                {
                    if (m_dbConnection.State == System.Data.ConnectionState.Closed)
                        m_dbConnection.Open();

                    OleDbDataReader dbReader;
                    string m_strSQL = string.Empty;
                    m_strSQL = "Select top 1 SI_ID from SI_T where SI_Section_ID=?" +
                        " ORDER by SI_AutoNumber";

                    OleDbCommand m_oleDbCommand = new OleDbCommand(m_strSQL, m_dbConnection);
                    m_oleDbCommand.Parameters.AddWithValue("?", sSectionID);
                    dbReader = m_oleDbCommand.ExecuteReader();
                    while (dbReader.Read())
                    {
                        strRet = dbReader["SI_ID"].ToString();
                    }
                    //Vom DBReader zurückgegebene Ergebnisse aufwischen (=Connection wieder freigeben)
                    dbReader.Close();
                }
                
            }
            catch (Exception ex)
            {
                On3dError(new WC3DEventArgs(ex));
            }
            return strRet;
        }

        /// <summary>
        /// Smallest SO_Position of the inspection, or 0 without a connection. With no observations
        /// the null minimum formats as empty text, so double.Parse throws, Error is raised and 0 is
        /// returned.
        /// </summary>
        private double GetMinObsPos(string sInspID)
        {
            double dblRet = 0.0;

            try
            {
                if (m_dbConnection != null)
                {
                    if (m_dbConnection.State == System.Data.ConnectionState.Closed)
                        m_dbConnection.Open();

                    OleDbDataReader dbReader;
                    string m_strSQL = string.Empty;
                    m_strSQL = "Select MIN(SO_Position) as minPosM from SO_T WHERE SO_Inspecs_ID=?";

                    OleDbCommand m_oleDbCommand = new OleDbCommand(m_strSQL, m_dbConnection);
                    m_oleDbCommand.Parameters.AddWithValue("?", sInspID);
                    dbReader = m_oleDbCommand.ExecuteReader();
                    while (dbReader.Read())
                    {
                        dblRet = double.Parse(dbReader["minPosM"].ToString());
                    }
                    //Vom DBReader zurückgegebene Ergebnisse aufwischen (=Connection wieder freigeben)
                    dbReader.Close();
                }
            }
            catch (Exception ex)
            {
                On3dError(new WC3DEventArgs(ex));
            }            

            return dblRet;
        }

        /// <summary>
        /// Map file name of an inspection, matched with braces around the ID; empty when unset or
        /// not found.
        /// </summary>
        private string GetInspMapName(string sInspID)
        {
            string strRet = String.Empty;

            try
            {
                if (m_dbConnection != null)
                {
                    if (m_dbConnection.State == System.Data.ConnectionState.Closed)
                        m_dbConnection.Open();

                    OleDbDataReader dbReader;
                    string m_strSQL = string.Empty;
                    m_strSQL = "SELECT top 1 SI_MapName FROM SI_T WHERE SI_ID = ?";

                    OleDbCommand m_oleDbCommand = new OleDbCommand(m_strSQL, m_dbConnection);
                    m_oleDbCommand.Parameters.AddWithValue("?", "{" + sInspID + "}");
                    dbReader = m_oleDbCommand.ExecuteReader();
                    while (dbReader.Read())
                    {
                        strRet = dbReader["SI_MapName"].ToString();
                    }
                    //Vom DBReader zurückgegebene Ergebnisse aufwischen (=Connection wieder freigeben)
                    dbReader.Close();
                }

            }
            catch (Exception ex)
            {
                On3dError(new WC3DEventArgs(ex));
            }            

            return strRet;
        }

        /// <summary>
        /// Walks up satellite links to the topmost inspection. Each step finds the section of the
        /// current inspection, follows its S_Sat_ID to the parent section, and takes the inspection
        /// there with the same SI_InspName. The walk stops when a step finds nothing, so the chain
        /// of S_Sat_ID links must end. The result is the last ID found, the input itself for a
        /// top-level inspection, or empty without a connection.
        /// </summary>
        private string GetMain_SIID_From_SIID(string sInspID)
        {
            string strRet = String.Empty;

            try
            {
                if (m_dbConnection != null)
                {
                    if (m_dbConnection.State == System.Data.ConnectionState.Closed)
                        m_dbConnection.Open();

                    string strInspID2 = sInspID;
                    strRet = strInspID2;
                    OleDbDataReader dbReader;

                    string m_strSQL = string.Empty;
                    m_strSQL = "SELECT top 1 SI2.SI_ID AS SI2_ID ";
                    m_strSQL += "FROM  S_T, SI_T AS SI1, SI_T AS SI2 ";
                    m_strSQL += "Where S_T.S_ID = SI1.SI_Section_ID ";
                    m_strSQL += "AND S_T.S_Sat_ID = SI2.SI_Section_ID ";
                    m_strSQL += "AND SI1.SI_InspName = SI2.SI_InspName ";
                    m_strSQL += "AND SI1.SI_ID=?";
                    do
                    {
                        OleDbCommand m_oleDbCommand = new OleDbCommand(m_strSQL, m_dbConnection);
                        m_oleDbCommand.Parameters.AddWithValue("?", "{" + strInspID2.ToUpper() + "}");
                        dbReader = m_oleDbCommand.ExecuteReader();
                        // Cleared before reading, so a step without rows ends the loop.
                        strInspID2 = string.Empty;
                        if (dbReader.HasRows)
                        {

                            while (dbReader.Read())
                            {
                                strInspID2 = dbReader["SI2_ID"].ToString();
                                strRet = strInspID2;
                            }

                            //Vom DBReader zurückgegebene Ergebnisse aufwischen (=Connection wieder freigeben)
                            dbReader.Close();
                        }
                    } while (!String.IsNullOrEmpty(strInspID2));
                }
            }
            catch (Exception ex)
            {
                On3dError(new WC3DEventArgs(ex));
            }                   

            return strRet;
        }

        /// <summary>
        /// Handles viewer messages and the simulated ones from the ID setters. POSCHANGE selects
        /// the inspection and the observation at the reported distance, ANGLECHANGE changes stored
        /// bend angles, and CLOSED releases the viewer. Any other message is ignored.
        /// </summary>
        private void Handle_MsgFromWc3d(string msg, string Params)
        {
            try
            {
                switch (msg.ToUpper())
                {
                    case "POSCHANGE":
                        if (m_bAllowSetPosition)
                        {
                            // Params is "{inspection ID};distance". The distance is parsed with
                            // the current culture and divided by 1000, so 2500 gives 2.5. A
                            // missing semicolon throws, and the outer catch reports it.
                            string[] _strParams = Params.Split(';');

                            double _dblDistM = Convert.ToDouble(_strParams[1]) / 1000;

                            // While no observation is selected, SectionChanged fires for the
                            // inspection that is already current, before any switch below.
                            if (String.IsNullOrEmpty(currentSecObsID) && !String.IsNullOrEmpty(m_sCurrentSIID))
                            {
                                OnSectionChanged(new WC3DEventArgs(m_sCurrentSIID));
                            }

                            // A different inspection, compared without braces, resets the
                            // observation position and is announced as the new section.
                            if (m_sCurrentSIID != _strParams[0].Replace("{", "").Replace("}", ""))
                            {
                                currentObsPos = 0;
                                m_sCurrentSIID = _strParams[0].Replace("{", "").Replace("}", "");
                                OnSectionChanged(new WC3DEventArgs(m_sCurrentSIID));
                            }

                            #region InspectionUpstream
                            try
                            {
                                if (m_dbConnection != null)
                                {
                                    if (m_dbConnection.State == System.Data.ConnectionState.Closed)
                                        m_dbConnection.Open();

                                    OleDbDataReader dbReader;
                                    string m_strSQL;

                                    m_strSQL = String.Empty;
                                    OleDbCommand m_oleDbCommand = new OleDbCommand(m_strSQL, m_dbConnection);

                                    double minPosM = 0;
                                    double maxPosM = 0;
                                    double sectionLengthM = 0;
                                    double selPosM = 0;

                                    m_oleDbCommand.CommandText = "Select MIN(SO_Position) as minPosM, MAX(SO_Position) as maxPosM FROM SO_T WHERE SO_Inspecs_ID=?";
                                    m_oleDbCommand.Parameters.AddWithValue("?", m_sCurrentSIID);
                                    dbReader = m_oleDbCommand.ExecuteReader();
                                    while (dbReader.Read())
                                    {
                                        minPosM = Convert.ToDouble(dbReader["minPosM"]);
                                        maxPosM = Convert.ToDouble(dbReader["maxPosM"]);
                                    }
                                    dbReader.Close();

                                    if (InspectionDownstream(m_sCurrentSIID))
                                    {
                                        sectionLengthM = maxPosM - minPosM;
                                        // The viewer distance is converted back to a stored
                                        // SO_Position (rounded to two decimals, as positions are
                                        // stored). The lookup then needs an exact equality
                                        // match, so an arbitrary position usually finds no
                                        // observation and the previous one stays selected.
                                        selPosM = sectionLengthM - _dblDistM;
                                        m_oleDbCommand.CommandText = "Select top 1 SO_ID, SO_Position FROM SO_T WHERE SO_Inspecs_ID=?" +
                                            " and SO_Position = ? order by SO_Position asc";
                                    }
                                    else
                                    {
                                        // In this case the distance counts back from the largest
                                        // position: maximum 30.0 with 2500 reported asks for
                                        // SO_Position 27.5. In the branch above, with minimum 2.0,
                                        // the same report asks for 28.0 - 2.5 = 25.5.
                                        selPosM = maxPosM - _dblDistM;
                                        m_oleDbCommand.CommandText = "Select top 1 SO_ID, SO_Position FROM SO_T WHERE SO_Inspecs_ID=?" +
                                            " and SO_Position = ? order by SO_Position desc";
                                    }
                                    m_oleDbCommand.Parameters.Clear();
                                    m_oleDbCommand.Parameters.AddWithValue("?", m_sCurrentSIID);
                                    m_oleDbCommand.Parameters.AddWithValue("?", Math.Round(selPosM, 2));
                                    dbReader = m_oleDbCommand.ExecuteReader();
                                    while (dbReader.Read())
                                    {
                                        currentObsPos = Convert.ToDouble(dbReader["SO_Position"]);
                                        currentSecObsID = dbReader["SO_ID"].ToString();
                                    }
                                    dbReader.Close();

                                    // SetCurrentPosition sends the position back to the viewer.
                                    // ObservationChanged fires even when no observation matched,
                                    // carrying the ID that was already current.
                                    SetCurrentPosition(m_sCurrentSIID);
                                    OnObservationChanged(new WC3DEventArgs(currentSecObsID.ToUpper()));
                                }
                            }
                            catch (Exception ex)
                            {
                                On3dError(new WC3DEventArgs(ex));
                            }
                            #endregion

                        }
                        break;
                    case "ANGLECHANGE":
                        
                        // Params is an angle delta in degrees, parsed with the current culture.
                        // Each bend of currentSecInspID with a positive angle is updated row by
                        // row: delta 10 turns 45 at clock 3 into 35 and 45 at clock 9 into 55.
                        double newAngleDeg = 0;

                        double mult = InspectionDownstream(currentSecInspID) == true ? -1 : 1;
                        
                        if (m_dbConnection != null)
                        {
                            if (m_dbConnection.State == System.Data.ConnectionState.Closed)
                                m_dbConnection.Open();

                            OleDbDataReader dbReader;
                            string m_strSQL;

                            m_strSQL = @"SELECT * FROM SO_T WHERE SO_Inspecs_ID = ? and SO_BendAngleDeg >0";
                            OleDbCommand m_oleDbCommand = new OleDbCommand(m_strSQL, m_dbConnection);
                            m_oleDbCommand.Parameters.AddWithValue("?", "{" + currentSecInspID + "}");

                            dbReader = m_oleDbCommand.ExecuteReader();

                            while (dbReader.Read())
                            {
                                newAngleDeg = Convert.ToDouble(dbReader["SO_BendAngleDeg"]);

                                // Bends on the right half (clock < 6) shrink and the others grow
                                // by the delta, clamped to 0..180.
                                if (Convert.ToDouble(dbReader["SO_BendClockH"]) < 6)
                                {
                                    newAngleDeg = newAngleDeg - Convert.ToDouble(Params);
                                }
                                else
                                {
                                    newAngleDeg = newAngleDeg + Convert.ToDouble(Params);
                                }
                                
                                if (newAngleDeg < 0)
                                {
                                    newAngleDeg = 0;
                                }

                                if (newAngleDeg > 180)
                                {
                                    newAngleDeg = 180;
                                }

                                m_strSQL = "UPDATE SO_T SET SO_BendAngleDeg = ?";
                                m_strSQL = m_strSQL + " WHERE SO_ID = ?";

                                m_oleDbCommand = new OleDbCommand(m_strSQL, m_dbConnection);
                                m_oleDbCommand.Parameters.AddWithValue("?", newAngleDeg);
                                m_oleDbCommand.Parameters.AddWithValue("?", dbReader["SO_ID"]);
                                // Each UPDATE runs on the shared connection while the reader over
                                // SO_T is still open.
                                m_oleDbCommand.ExecuteNonQuery();
                            }

                            //Vom DBReader zurückgegebene Ergebnisse aufwischen (=Connection wieder freigeben)
                            dbReader.Close();
                        }
                        
                        // Update3D then repositions or reloads the viewer, depending on the
                        // current inspection.
                        Update3D();
                        break;
                    // The handler is detached and the reference dropped before Closed fires, so
                    // Is3DOpen is already false for subscribers.
                    case "CLOSED":
                        m_oWinCan3d.MsgFrom3D -= new clsInterface.MsgEvent(Handle_MsgFromWc3d);
                        m_oWinCan3d = null;
                        On3dClosed(new WC3DEventArgs(null));
                        break;
                }
            }
            catch (Exception ex)
            {
                On3dError(new WC3DEventArgs(ex));
            }
        }

        /// <summary>
        /// Sends a message when a viewer is open and returns the viewer's answer; returns false
        /// when none is open or the call throws.
        /// </summary>
        private bool MsgTo3d(string msg, string Params)
        {
            bool ret = false;
            try
            {
                if (m_oWinCan3d != null)
                {
                    ret = m_oWinCan3d.MsgFromWinCan(msg, Params);
                }
            }
            catch (Exception ex)
            {
                On3dError(new WC3DEventArgs(ex));
            }
            return ret;
        }

        public delegate void WC3DEventHandler(object sender, WC3DEventArgs e);

        /// <summary>
        /// SectionChanged and ObservationChanged are raised with an inspection or observation ID,
        /// Closed with null, and Error with the caught exception.
        /// </summary>
        public event WC3DEventHandler SectionChanged;
        public event WC3DEventHandler ObservationChanged;
        public event WC3DEventHandler Closed;
        public event WC3DEventHandler Error;

        /// <summary>
        /// The raisers are protected virtual so a subclass can intercept notifications; each checks
        /// for subscribers before invoking.
        /// </summary>
        virtual protected void OnSectionChanged(WC3DEventArgs e)
        {
            if (SectionChanged != null)
                SectionChanged(this, e);
        }

        virtual protected void OnObservationChanged(WC3DEventArgs e)
        {
            if (ObservationChanged != null)
                ObservationChanged(this, e);
        }

        virtual protected void On3dClosed(WC3DEventArgs e)
        {
            if (Closed != null)
                Closed(this, e);
        }

        /// <summary>
        /// Every exception caught in this class ends up here; without a subscriber, nothing reports
        /// it.
        /// </summary>
        virtual protected void On3dError(WC3DEventArgs e)
        {
            if (Error != null)
                Error(this, e);
        }

        /// <summary>
        /// Returns null.
        /// </summary>
        public object SelectSectionAsSatellite()
        {
            return null;
        }

        private string DecStr(double value)
        {
            return DecStr(value, ".");
        }

        /// <summary>
        /// Formats with at least one decimal and up to nine, and swaps the current culture's
        /// separator for DecSep. With the default this gives "2.5" even under German settings.
        /// </summary>
        private string DecStr(double dec, string DecSep)
        {
            string strRet = String.Empty;

            try
            {
                string ds = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;
                // The pattern has no group separator, so swapping the culture's separator touches
                // only the decimal point: 2 gives "2.0", and 1/3 gives "0.333333333".
                strRet = dec.ToString("########0.0########");
                strRet = strRet.Replace(ds, DecSep);
            }
            catch (Exception ex)
            {
                On3dError(new WC3DEventArgs(ex));
            }            

            return strRet;
        }

        /// <summary>
        /// Defaults the fourth argument to true.
        /// </summary>
        private bool InitAndLoadOrRefresh(string sWc3dFilePath, string sInspectionID, bool viewerMode)
        {
            return InitAndLoadOrRefresh(sWc3dFilePath, sInspectionID, viewerMode, true);

        }

        /// <summary>
        /// Without a viewer, it builds the INIT string "path;viewerMode;language;acceleration", for
        /// example "x.w3d;False;DE;True", creates the interface, subscribes Handle_MsgFromWc3d so
        /// messages raised during INIT reach the handler, and sends INIT. The acceleration field
        /// comes from m_bStartWithAcceleration. With a viewer already open, it sends REFRESH for
        /// the new file. The result is true unless an exception occurred.
        /// </summary>
        private bool InitAndLoadOrRefresh(string sWc3dFilePath, string sInspectionID, bool viewerMode, bool startWithAcceleration)
        {
            bool ret = false;

            try
            {
                if (m_oWinCan3d == null)
                {
                    string strParams = string.Empty;
                    strParams = sWc3dFilePath + ";";

                    if (viewerMode)
                    {
                        strParams += "True;";
                    }
                    else
                    {
                        strParams += "False;";
                    }
                    strParams += this.m_sCurrentLanguage + ";";

                    if (m_bStartWithAcceleration)
                    {
                        strParams += "True";
                    }
                    else
                    {
                        strParams += "False";
                    }



                    m_oWinCan3d = new clsInterface();
                    m_oWinCan3d.MsgFrom3D += (Handle_MsgFromWc3d);
                    ret = m_oWinCan3d.MsgFromWinCan("INIT", strParams);
                    ret = true;
                }
                else
                {
                    Refresh3D(sWc3dFilePath, sInspectionID);
                    ret = true;
                }
            }
            catch (Exception ex)
            {
                On3dError(new WC3DEventArgs(ex));
            }            

            return ret;
        }

        /// <summary>
        /// Asks the open viewer to reload the file at the given path; does nothing without a
        /// viewer.
        /// </summary>
        public void Refresh3D(string sWc3dFilePath, string sInspectionID)
        {
            if (m_oWinCan3d != null)
            {
                m_oWinCan3d.MsgFromWinCan("REFRESH", sWc3dFilePath);
            }
        }

        /// <summary>
        /// Sends SETPOSITION as "{ID};distance"; does nothing without a viewer.
        /// </summary>
        private void Wc3dSetInspAndDistM(string sInspectionID, double upstreamDistM)
        {
            if (m_oWinCan3d != null)
            {
                m_oWinCan3d.MsgFromWinCan("SETPOSITION", sInspectionID + ";" + upstreamDistM);
            }
        }

        /// <summary>
        /// Writes "&lt;TagName&gt;" and a newline as UTF-8 to m_oStream. TagName goes in verbatim,
        /// which is how attributes and the XML declaration are written through it.
        /// </summary>
        private void WriteTagStart(string TagName)
        {
            try
            {
                string strTmp = "<" + TagName + ">\n";
                m_oStream.Write(System.Text.UTF8Encoding.UTF8.GetBytes(strTmp), 0, System.Text.UTF8Encoding.UTF8.GetByteCount(strTmp));
            }
            catch(Exception ex)
            {
                On3dError(new WC3DEventArgs(ex));
            }
        }

        private void WriteTagStartEnd(string TagName, string Value)
        {
            WriteTagStartEnd(TagName, Value, false);
        }
        /// <summary>
        /// Writes a complete element on one line. With isNull it adds xsi:nil="true", which relies
        /// on the xsi prefix declared on the root element. Value is inserted as given.
        /// </summary>
        private void WriteTagStartEnd(string TagName, string Value, bool isNull)
        {
            try
            {
                string xsinil = String.Empty;
                if (isNull)
                {
                    xsinil = " xsi:nil=\"true\"";
                }

                string strTmp = String.Empty;
                strTmp = "<" + TagName + xsinil + ">";
                strTmp = strTmp + Value + "</" + TagName + ">\n";

                m_oStream.Write(System.Text.UTF8Encoding.UTF8.GetBytes(strTmp), 0, System.Text.UTF8Encoding.UTF8.GetByteCount(strTmp));
            }
            catch (Exception ex)
            {
                On3dError(new WC3DEventArgs(ex));
            }
        }

        /// <summary>
        /// Closing counterpart of WriteTagStart; callers keep start and end tags balanced
        /// themselves.
        /// </summary>
        private void WriteTagEnd(string TagName)
        {
            try
            {
                string strTmp = "</" + TagName + ">\n";
                m_oStream.Write(System.Text.UTF8Encoding.UTF8.GetBytes(strTmp), 0, System.Text.UTF8Encoding.UTF8.GetByteCount(strTmp));
            }
            catch (Exception ex)
            {
                On3dError(new WC3DEventArgs(ex));
            }
        }

        /// <summary>
        /// Clears, then reloads, the project name and path from P_T. With several rows the last one
        /// wins; with no rows or no connection both stay empty.
        /// </summary>
        private void GetProjectInfo()
        {
            try
            {
                m_sProjectName = string.Empty;
                m_sProjectPath = string.Empty;

                if (m_dbConnection != null)
                {
                    if (m_dbConnection.State == System.Data.ConnectionState.Closed)
                        m_dbConnection.Open();

                    OleDbDataReader dbReader;
                    string m_strSQL = string.Empty;
                    m_strSQL = "SELECT * FROM P_T";

                    OleDbCommand m_oleDbCommand = new OleDbCommand(m_strSQL, m_dbConnection);
                    dbReader = m_oleDbCommand.ExecuteReader();
                    while (dbReader.Read())
                    {
                        m_sProjectName = dbReader["P_Name"].ToString();
                        m_sProjectPath = dbReader["P_Path"].ToString();
                    }
                    //Vom DBReader zurückgegebene Ergebnisse aufwischen (=Connection wieder freigeben)
                    dbReader.Close();
                }

                
            }
            catch (Exception ex)
            {
                On3dError(new WC3DEventArgs(ex));
            }            
        }

        /// <summary>
        /// Replaces every character that Path.GetInvalidFileNameChars lists with Replacement;
        /// returns empty if anything throws.
        /// </summary>
        private string CleanFileName(string FileName, string Replacement)
        {
            string strFile = string.Empty;

            try
            {
                string strInvalideChars = new string(Path.GetInvalidFileNameChars());
                foreach (char invalideChar in strInvalideChars)
                {
                    FileName = FileName.Replace(invalideChar.ToString(), Replacement);
                }

                strFile = FileName;
            }
            catch (Exception ex)
            {
                On3dError(new WC3DEventArgs(ex));
            }
            return strFile;
        }

        /// <summary>
        /// Rewrites the file without the lines that contain Pattern, matched case-sensitively. It
        /// reads and writes with Encoding.Default; line endings become Environment.NewLine, and the
        /// file ends with one.
        /// </summary>
        private void DeleteLineFromFile(string SourceFile, string Pattern)
        {            
            try
            {
                StringBuilder sb = new StringBuilder();

                string Line;
                string[] lines = System.IO.File.ReadAllLines(SourceFile, Encoding.Default);
                for (int i = 0; i < lines.Length; i++)
                {
                    Line = lines[i];
                    if (!Line.Contains(Pattern))
                    {
                        sb.AppendLine(Line);
                    }
                }

                System.IO.File.WriteAllText(SourceFile, sb.ToString(), Encoding.Default);

            }
            catch (Exception ex)
            {
                On3dError(new WC3DEventArgs(ex));
            }
        }

        /// <summary>
        /// Returns true when the section flow and the inspection direction normalise to the same
        /// code, and false when they differ or no row is found. Flow "2" stays 2 and anything else
        /// counts as 1. An empty direction, 1, A, D or J counts as 1, and anything else as 2. Flow
        /// 1 with direction A gives "11" and true; flow 1 with direction B gives "12" and false.
        /// </summary>
        private bool InspectionDownstream(string StartSectionSIID)
        {
            bool ret = false;
            
            try
            {
                if (m_dbConnection != null)
                {
                    if (m_dbConnection.State == System.Data.ConnectionState.Closed)
                        m_dbConnection.Open();

                    string _SectionFlow = "1";

                    OleDbDataReader dbReader;
                    string m_strSQL = "SELECT S_SectionFlow, SI_InspectionDir FROM S_T INNER JOIN SI_T ON S_T.S_ID = SI_T.SI_Section_ID WHERE SI_ID = ?";
                    OleDbCommand m_oleDbCommand = new OleDbCommand(m_strSQL, m_dbConnection);
                    m_oleDbCommand.Parameters.AddWithValue("?", "{" + StartSectionSIID + "}");

                    dbReader = m_oleDbCommand.ExecuteReader();
                    while (dbReader.Read())
                    {
                        string _strSectionFlow = dbReader["S_SectionFlow"].ToString().Trim();
                        if (_strSectionFlow != "2")
                        {
                            _strSectionFlow = "1";
                        }

                        string _strInspectionDir = dbReader["SI_InspectionDir"].ToString().Trim().ToUpper();
                        if (String.IsNullOrEmpty(_strInspectionDir))
                        {
                            _strInspectionDir = "1";
                        }
                        switch (_strInspectionDir)
                        {
                            case "1":
                            case "A":
                            case "D":
                            case "J":
                                _strInspectionDir = "1";
                                break;
                            default:
                                _strInspectionDir = "2";
                                break;
                        }

                        ret = true;

                        if (String.Equals(_strSectionFlow + _strInspectionDir, "12")
                            || String.Equals(_strSectionFlow + _strInspectionDir, "21")
                            )
                        {
                            _SectionFlow = "2";

                            ret = false;
                        }
                    }
                    //Vom DBReader zurückgegebene Ergebnisse aufwischen (=Connection wieder freigeben)
                    dbReader.Close();
                }
            }
            catch (Exception ex)
            {
                On3dError(new WC3DEventArgs(ex));
            }

            return ret;
        }

        // Check XML-Datei gegen W3D Schema
        private string m_xMLValidationErrors = string.Empty;
         
        /// <summary>
        /// Validates an XML file against an XSD and returns the collected messages, which are empty
        /// when the file is valid. The schema is read without an XML resolver, and reading the
        /// whole document drives the validation. If anything throws, the exception message replaces
        /// the collected text.
        /// </summary>
        private string checkXML(string schemaFileName, String xmlFileName)
        {
            m_xMLValidationErrors = string.Empty;
            try
            {
                // Set a validation event handler.
                XmlTextReader tx = new XmlTextReader(schemaFileName);
                tx.XmlResolver = null;
                XmlSchema myschema = XmlSchema.Read(tx, new ValidationEventHandler(ValidationEventHandler));

                if (tx != null) { tx.Close(); }
                if (myschema != null)
                {
                    XmlReaderSettings settings = new XmlReaderSettings();
                    settings.Schemas.Add(myschema);
                    settings.ValidationType = ValidationType.Schema;
                    settings.ValidationEventHandler += new ValidationEventHandler(ValidationEventHandler);
                    

                    XmlReader reader = XmlReader.Create(xmlFileName, settings);

                    // The empty loop body is enough, because each Read advances and validates.
                    do { } while (reader.Read());
                    if (reader != null) { reader.Close(); }
                }
            }
            catch (Exception ex)
            {
                m_xMLValidationErrors = ex.Message;
            }
            return m_xMLValidationErrors;
        }

        /// <summary>
        /// Appends one line per message: the severity padded to nine characters, the reported
        /// position padded to six and three characters, then the message text.
        /// </summary>
        private void ValidationEventHandler(object sender, ValidationEventArgs e)
        {
            switch (e.Severity)
            {
                case XmlSeverityType.Error:
                    m_xMLValidationErrors = m_xMLValidationErrors + "Error".PadRight(9, ' ') + "Line " + e.Exception.LineNumber.ToString().PadLeft(6, ' ') + " Col " + e.Exception.LinePosition.ToString().PadLeft(3, ' ') + ":  " + e.Message + System.Environment.NewLine;
                    break;
                case XmlSeverityType.Warning:
                    m_xMLValidationErrors = m_xMLValidationErrors + "Warning".PadRight(9, ' ') + "Line " + e.Exception.LineNumber.ToString().PadLeft(6, ' ') + " Col " + e.Exception.LinePosition.ToString().PadLeft(3, ' ') + ":  " + e.Message + System.Environment.NewLine;
                    break;
            }
        }

    }
}
