/*
 * Finds an external scanner program through the current user's registry, prepares its INI files
 * and runs it inside a modal dialog; a separate method launches a viewer. CheckScanCam must run
 * first: it loads the shared m_cfg and sets m_ScanCamPath and m_IsScanCamNew. StartScanCam refuses
 * to work while m_ScanCamPath is null. It writes the program's INI through CreateScanCamINI and,
 * for the newer install, points a registry value at the program folder and switches the working
 * directory. It then hands launch data to dlgRauschScanCam and, after a full scan, writes
 * scandata.ini into the section folder. StartScanCamViewer loads the configuration itself and
 * blocks until the viewer exits.
 */
using System;
using System.IO;
using System.Windows.Forms;
using System.Text;
using Microsoft.Win32;
using TORLATIX.WinCanCOMM_V4;
using TORLATIX.Core;

namespace TORLATIX.LaserScan
{
  /// <summary>
  /// All state is static, so the results of CheckScanCam are shared by every later call in the
  /// process until it runs again.
  /// </summary>
  public class clsRauschScanCam
  {
    private const string CLASS_NAME = "clsRauschScanCam";
    private const clsCore.enmClassTypes CLASS_TYPE = clsCore.enmClassTypes.clsLaser;
    private const clsLogging.enmMsgTypes MSG_INFO = clsLogging.enmMsgTypes.monInfo;
    private const clsLogging.enmMsgTypes MSG_WARN = clsLogging.enmMsgTypes.monWarn;
    private const clsLogging.enmMsgTypes MSG_ERR  = clsLogging.enmMsgTypes.monErr;
    #region private Konstanten
    private const string CONFIG_FILE = "LaserScan";
    private const string CONFIG_SECTION = "RauschScanCam";
    private const string cScanCamREG = @"Software\Winkanal32";
    private const string cScanCamREG_new = @"Software\PipeCommander";
    private const string cScanCamSubPath_new = @"tools\ScanCam\";
    private const string cWinkanalREG = @"Software\Wolfgang Rausch GmbH & Co KG\Winkanal32\2.0";
    private const string cWinkanalREGValue = "INIPfad";
    private const string cWinkanalINI = "WINKANAL.INI";
    private const string cCanCamREGValue = "InstPath";
    private const string cScanCamProg = "ScanCam.exe";
    private const string cScanCamViewer = "Run3D.exe";
    private const string cScanCamINI = "SCANCAM.ini";
    private const string cScanCamINISection = "Programm1";
    private const string cScanCamINIKeySavePfad = "SavePfad";    
    private const string cScanCamINIKeyFILM = "FILM";
    private const string cScanCamINIKeyVZM = "VZM";
    private const string cScanCamINIKeyCSV = "CSV";
    private const string cScanCamINIKeyDN = "DN";
    private const string cScanCamINIKeySaveName = "SaveName";
    private const string cScanCamINIKeyWinCan = "WinCan";
    #endregion
    #region variable declarations
    /// <summary>
    /// Loaded lazily by CheckScanCam or StartScanCamViewer. StartScanCam reads it without loading
    /// it, which works because m_ScanCamPath is only non-null after CheckScanCam has already
    /// assigned m_cfg.
    /// </summary>
    private static clsConfiguration m_cfg;
    private static bool m_Logging;

    /// <summary>
    /// True when the executable was found under the newer registry key; StartScanCam then does the
    /// extra working-directory and registry setup.
    /// </summary>
    private static bool m_IsScanCamNew;
    /// <summary>
    /// Folder that holds the executable, or null when no usable install was found; for the newer
    /// install it already includes cScanCamSubPath_new.
    /// </summary>
    private static string m_ScanCamPath;

    #endregion variable declarations
    #region private static methods
    /// <summary>
    /// check registry entries for ScanCam version and
    /// path to executable
    /// </summary>
    /// <returns>
    /// true if ScanCam executable exists at the path configured in the registry,
    /// false if it doesn't
    /// </returns>
    public static bool CheckScanCam()
    {
      // Any exception, for example from registry access or from loading the configuration, is
      // logged and reported as false with the path cleared.
      try
      {
        // load config file, if necessary
        if (m_cfg == null)
        {
          m_cfg = new clsConfiguration(CONFIG_FILE);
        }
        // The Logging flag is re-read on every check, so a configuration change takes effect on
        // the next call; warnings and errors are written regardless of it.
        m_Logging = m_cfg.GetBool(CONFIG_SECTION, "Logging", false);
        // check registry key for ScanCam version 5
        // check entry in HKEY_CURRENT_USER first
        if (m_Logging) clsLogging.WriteForcedMsg(MSG_INFO, CLASS_TYPE, CLASS_NAME, "CheckScanCam", 
          $@"Checking registry key HKCU: {cScanCamREG_new}");
        // OpenSubKey opens the key read-only and returns null when it does not exist, which sends
        // control on to the older key below.
        RegistryKey rKey = Registry.CurrentUser.OpenSubKey(cScanCamREG_new);
        if (rKey != null)
        {
          m_ScanCamPath = (string)rKey.GetValue(cCanCamREGValue);
          rKey.Close();
          // A key without the InstPath value leaves m_ScanCamPath null and also falls through to
          // the older key.
          if (!(m_ScanCamPath is null))
          {
            if (m_Logging) clsLogging.WriteForcedMsg(MSG_INFO, CLASS_TYPE, CLASS_NAME, 
              "CheckScanCam", "InstPath = " + m_ScanCamPath);
            // The newer install keeps the program in a subfolder: an InstPath of D:\Inst gives
            // D:\Inst\tools\ScanCam\ and the checked file D:\Inst\tools\ScanCam\ScanCam.exe.
            m_ScanCamPath = Path.Combine(m_ScanCamPath, cScanCamSubPath_new);
            string scanCamPath = Path.Combine(m_ScanCamPath, cScanCamProg);
            if (File.Exists(scanCamPath))
            {
              if (m_Logging) clsLogging.WriteForcedMsg(MSG_INFO, CLASS_TYPE, CLASS_NAME, "CheckScanCam",
                "File exists: " + scanCamPath);
              m_IsScanCamNew = true;
              return true;
            }
            else
            {
              clsLogging.WriteForcedMsg(MSG_WARN, CLASS_TYPE, CLASS_NAME, "CheckScanCam",
                "File not found: " + scanCamPath);
              // A key that exists but points to a missing file ends the search here; the older key
              // is not tried.
              m_ScanCamPath = null;
              return false;
            }
          }
        }
        else if (m_Logging) clsLogging.WriteForcedMsg(MSG_INFO, CLASS_TYPE, CLASS_NAME,
          "CheckScanCam", "Registry key not found HKCU: " + cScanCamREG_new);
        // second try HKEY_CURRENT_USER (old ScanCam)        
        if (m_Logging) clsLogging.WriteForcedMsg(MSG_INFO, CLASS_TYPE, CLASS_NAME, "CheckScanCam",
          $@"Checking registry key HKCU: {cScanCamREG}");

        rKey = Registry.CurrentUser.OpenSubKey(cScanCamREG);
        if (rKey != null)
        {
          m_ScanCamPath = (string)rKey.GetValue(cCanCamREGValue);
          rKey.Close();
          if (!(m_ScanCamPath is null))
          {
            if (m_Logging) clsLogging.WriteForcedMsg(MSG_INFO, CLASS_TYPE, CLASS_NAME,
              "CheckScanCam", "InstPath = " + m_ScanCamPath);
            // The older install keeps the executable directly in InstPath, with no subfolder.
            string scanCamPath = Path.Combine(m_ScanCamPath, cScanCamProg);
            if (File.Exists(scanCamPath))
            {
              if (m_Logging) clsLogging.WriteForcedMsg(MSG_INFO, CLASS_TYPE, CLASS_NAME,
                "CheckScanCam", "File exists: " + scanCamPath);
              // Cleared so that StartScanCam skips the setup used only for the newer install.
              m_IsScanCamNew = false;
              return true;
            }
            else
            {
              clsLogging.WriteForcedMsg(MSG_WARN, CLASS_TYPE, CLASS_NAME, "CheckScanCam",
                "File not found: " + scanCamPath);
              m_ScanCamPath = null;
              return false;
            }
          }
        }
        else if (m_Logging) clsLogging.WriteForcedMsg(MSG_INFO, CLASS_TYPE, CLASS_NAME,
          "CheckScanCam", "Registry key not found HKCU: " + cScanCamREG);

        // Reached only when neither key holds an InstPath value.
        clsLogging.WriteForcedMsg(MSG_WARN, CLASS_TYPE, CLASS_NAME, "CheckScanCam",
          "Path for ScanCam.exe NOT found in registry");
        m_ScanCamPath = null;
        return false;
      }
      catch (Exception exc)
      {
        clsLogging.WriteException(CLASS_TYPE, CLASS_NAME, "CheckScanCam", "", exc);
        m_ScanCamPath = null;
        return false;
      }
    }  // CheckScanCam
    /// <summary>
    /// starts ScanCam
    /// </summary>
    /// <param name="wincanCOMM">
    /// handle to WinCanCOMM object with the VideoInterface
    /// </param>
    /// <param name="fullScan">
    /// true: full scan, false: single scan
    /// </param>
    /// <param name="projectPath">
    /// Pfad zum Projekt-Ordner
    /// </param>
    /// <param name="subPath">
    /// Unterordner (derzeit 'ScanCam')
    /// </param>
    /// <param name="sectionName">
    /// Unterordner zu Projektordner, der aktuellen Inspektionslase
    /// </param>
    /// <param name="usMH">upstream manhole</param>
    /// <param name="dsMH">downstream manhole</param>
    /// <param name="diameter">
    /// Rohrdurchmesser
    /// </param>
    /// <param name="inspDate">
    /// Datum der Rohaufnahme bzw. Inspektionsdatum
    /// </param>
    /// <param name="city">
    /// city
    /// </param>
    /// <param name="street">
    /// street
    /// </param>
    /// <returns>
    /// <para>true : success/ok</para> 
    /// <para>false : error</para>
    /// </returns>
    public static bool StartScanCam(WinCanCOMM wincanCOMM, bool fullScan, string projectPath, 
      string subPath, string sectionName, string usMH, string dsMH, double diameter, DateTime inspDate, 
      string city, string street)
    {
      // Stays null unless the working directory is changed, so the finally block restores it only
      // in that case.
      string strCurDir = null;
      try
      {
        // CheckScanCam must have succeeded first; this also guarantees that m_cfg is loaded for
        // the reads below.
        if (m_ScanCamPath is null)
        {
          clsLogging.WriteForcedMsg(MSG_ERR, CLASS_TYPE, CLASS_NAME,
                "StartScanCam", "Path for ScanCam.exe not set");
          return false;
        }
        // Without a project path, the project path, sectionName and fullScan all come from the
        // configuration section; subPath, diameter and the other arguments are still taken from
        // the call.
        if(projectPath is null || (projectPath.Length == 0))
        {
          projectPath = m_cfg.GetString(CONFIG_SECTION, "ProjectPath", "");
          if (projectPath.Length == 0)
          {
            clsLogging.WriteForcedMsg(MSG_ERR, CLASS_TYPE, CLASS_NAME,
              "StartScanCam", "No project path");
            return false;
          }
          // A missing SectionName entry yields the folder name xxx.
          sectionName = m_cfg.GetString(CONFIG_SECTION, "SectionName", "xxx");
          fullScan = !m_cfg.GetBool(CONFIG_SECTION, "singleScan", false);
        }
        // The program's INI is written before launch; a failure there aborts without showing the
        // dialog.
        if (!CreateScanCamINI(projectPath, subPath, sectionName, diameter))
        {
          return false;
        }

        if (m_IsScanCamNew)
        {
          strCurDir = Directory.GetCurrentDirectory();
          // The working directory points at the program folder for the whole dialog run and is put
          // back in finally, including after an exception.
          Directory.SetCurrentDirectory(m_ScanCamPath);
          if(m_Logging) clsLogging.WriteForcedMsg(MSG_INFO, CLASS_TYPE, CLASS_NAME,
              "StartScanCam", "Current directory set to: " + m_ScanCamPath);

          if (m_Logging) clsLogging.WriteForcedMsg(MSG_INFO, CLASS_TYPE, CLASS_NAME,
            "StartScanCam", $@"Checking registry key: HKCU: {cWinkanalREG}");

          // Opened writable because SetValue below writes to it; when the key is missing, the
          // launch still goes ahead without this setup.
          RegistryKey rKey = Registry.CurrentUser.OpenSubKey(cWinkanalREG, true);
          if (rKey != null)
          {
            string winkanalPath = Path.Combine(m_ScanCamPath, cWinkanalINI);
            if (m_Logging) clsLogging.WriteForcedMsg(MSG_INFO, CLASS_TYPE, CLASS_NAME,
              "StartScanCam", "Checking file: " + winkanalPath);

            // With the key present, a missing INI in the program folder aborts before the registry
            // is changed.
            if (!File.Exists(winkanalPath))
            {
              clsLogging.WriteForcedMsg(MSG_ERR, CLASS_TYPE, CLASS_NAME,
                "StartScanCam", "File not found: " + winkanalPath);
              return false;
            }
                                                
            // Replaces whatever the registry value held with the program folder; the old value is
            // not restored afterwards.
            rKey.SetValue(cWinkanalREGValue, m_ScanCamPath);
            if (m_Logging) clsLogging.WriteForcedMsg(MSG_INFO, CLASS_TYPE, CLASS_NAME,
              "StartScanCam", "Set registry key: HKCU: " + cWinkanalREG + ", " 
              + cWinkanalREGValue + " = " + m_ScanCamPath);
            clsConfiguration winkanalINI = new clsConfiguration(m_ScanCamPath, "", cWinkanalINI);
            // Only logged here; the dialog reads the same flag again when it loads and acts on it.
            bool isRunning = winkanalINI.GetInt("MACRO", "Handle", 0) != 0;
            if (m_Logging) clsLogging.WriteForcedMsg(MSG_INFO, CLASS_TYPE, CLASS_NAME,
              "StartScanCam", "macro control is running: " + (isRunning ? "yes" : "no"));
          }
          else
          {
            clsLogging.WriteForcedMsg(MSG_INFO, CLASS_TYPE, CLASS_NAME,
              "StartScanCam", $@"Registry key not found: HKCU: {cWinkanalREG}");
          }
        }

        string scanCamProg = Path.Combine(m_ScanCamPath, cScanCamProg);
        // /E is passed only for a single scan; a full scan runs with no arguments.
        string args = (fullScan ? "" : "/E");
        // These fields must be set before ShowDialog, because the dialog's Load handler opens the
        // INI from WINKANALiniPath and WINKANALiniName and its button uses prog and args.
        // WINKANALiniPath is m_ScanCamPath for both install kinds.
        dlgRauschScanCam dlg = new dlgRauschScanCam();
        dlg.m_WinCanCOMM = wincanCOMM;
        dlg.prog = scanCamProg;
        dlg.args = args;
        dlg.WINKANALiniPath = m_ScanCamPath;
        dlg.WINKANALiniName = cWinkanalINI;
        dlg.m_Logging = m_Logging;
        // Blocks until the user closes the dialog; the program itself is started from the dialog's
        // button.
        dlg.ShowDialog();
        // scandata.ini is written only for a full scan, and its outcome does not change the true
        // returned below.
        if (fullScan)
        {
          CreateScanDataINI(projectPath, subPath, sectionName, usMH, dsMH, diameter, inspDate, city, street);
        }
        return true;
      }
      catch (Exception exc)
      {
        clsLogging.WriteException(CLASS_TYPE, CLASS_NAME, "StartScanCam", "", exc);
        return false;
      }
      finally
      {
        if (strCurDir != null) Directory.SetCurrentDirectory(strCurDir);
      }

    }  // StartScanCam

    /// <summary>
    /// Runs the viewer on one section folder and waits for it to exit, loading the configuration on
    /// its own so it does not depend on CheckScanCam. An empty projectPath is replaced from the
    /// configuration together with sectionName; only a null viewerPath, not an empty one, falls
    /// back to the configured ViewerPath.
    /// </summary>
    public static bool StartScanCamViewer(string viewerPath, string projectPath, string subPath, string sectionName)
    {
      try
      {
        // load config file, if necessary
        if (m_cfg == null)
        {
          m_cfg = new clsConfiguration(CONFIG_FILE);
        }
        m_Logging = m_cfg.GetBool(CONFIG_SECTION, "Logging", false);
        if (projectPath == null || projectPath.Length == 0)
        {
          projectPath = m_cfg.GetString(CONFIG_SECTION, "ProjectPath", "");
          if (projectPath.Length == 0)
          {
            clsLogging.WriteForcedMsg(MSG_ERR, CLASS_TYPE, CLASS_NAME,
              "StartScanCam", "No project path");
            return false;
          }
          sectionName = m_cfg.GetString(CONFIG_SECTION, "SectionName", "xxx");
        }
        if (viewerPath == null)
        {
          viewerPath = m_cfg.GetString(CONFIG_SECTION, "ViewerPath", "");          
        }
        // An empty configured ViewerPath leaves just the file name, which File.Exists resolves
        // against the current working directory.
        viewerPath = Path.Combine(viewerPath, cScanCamViewer);

        if (!File.Exists(viewerPath))
        {
          clsLogging.WriteForcedMsg(MSG_ERR, CLASS_TYPE, CLASS_NAME,
            "StartScanCam", "File does not exist: " + viewerPath);
          return false;
        }

        // The folder is passed as one quoted argument so spaces survive: C:\P, Sub and S1 give
        // "C:\P\Sub\S1".
        string args = $@"""{Path.Combine(projectPath, subPath, sectionName)}""";

        if (m_Logging) clsLogging.WriteForcedMsg(MSG_INFO, CLASS_TYPE, CLASS_NAME,
          "StartScanCam", $@"starting: {viewerPath} {args}");
        System.Diagnostics.ProcessStartInfo psInfo = 
          new System.Diagnostics.ProcessStartInfo(viewerPath);
        psInfo.Arguments = args;
        System.Diagnostics.Process proc = System.Diagnostics.Process.Start(psInfo);
        // Blocks the calling thread, a UI thread included, until the viewer exits.
        proc.WaitForExit();
        if (m_Logging) clsLogging.WriteForcedMsg(MSG_INFO, CLASS_TYPE, CLASS_NAME,
          "StartScanCam", "Process ended");
      }
      catch (Exception exc)
      {
        clsLogging.WriteException(CLASS_TYPE, CLASS_NAME, "StartScanCam", "", exc);
        return false;
      }
      return true;

    }  // StartScanCamViewer

    /// <summary>
    /// Writes the launch settings into the program's own INI, which lives in m_ScanCamPath rather
    /// than in the project, and creates the section folder so the paths written below exist.
    /// </summary>
    private static bool CreateScanCamINI(string projectPath, string subPath, string sectionName,
       double diameter)
    {
      try
      {
        // Three-part combine: C:\P, Sub and S1 give C:\P\Sub\S1; a null part throws and ends in
        // the catch as false.
        string fullPath = Path.Combine(projectPath, subPath, sectionName);
        Directory.CreateDirectory(fullPath);
        clsConfiguration scanCamINI = new clsConfiguration(m_ScanCamPath, "", cScanCamINI);
        // ANSI encoding and unquoted strings are set before any write, so every value below is
        // stored in that form.
        scanCamINI.CreateANSIFile = true;
        scanCamINI.DontEmbedStringsInQuotationMarks = true;
        // check whether file exists 
        if (!scanCamINI.DocumentExists)
        {
          // The file is created only when it is missing; a failed create or a read-only file stops
          // the launch.
          if (!scanCamINI.CreateDocument())
          {
            clsLogging.WriteForcedMsg(MSG_ERR, CLASS_TYPE, CLASS_NAME,
              "CreateScanCamINI", "Can't create file: " + scanCamINI.DocumentFullName);
            return false;
          }
        }
        // check whether file is writeable
        if (!scanCamINI.IsDocumentWriteable)
        {
          clsLogging.WriteForcedMsg(MSG_ERR, CLASS_TYPE, CLASS_NAME,
            "CreateScanCamINI", "File is not writable: " + scanCamINI.DocumentFullName);
          return false;
        }

        if (m_Logging)
        {
          clsLogging.WriteForcedMsg(MSG_INFO, CLASS_TYPE, CLASS_NAME,
            "CreateScanCamINI", "writing ini file: " + scanCamINI.DocumentFullName);
          clsLogging.WriteForcedMsg(MSG_INFO, CLASS_TYPE, CLASS_NAME,
            "CreateScanCamINI", "full path: " + fullPath);
          clsLogging.WriteForcedMsg(MSG_INFO, CLASS_TYPE, CLASS_NAME,
            "CreateScanCamINI", "section name: " + sectionName);
        }

        scanCamINI.Set(cScanCamINISection, cScanCamINIKeySavePfad, fullPath);
        // Output file names are fixed, so every run targets SC_00001.* in the section folder, for
        // example C:\P\Sub\S1\SC_00001.mpg.
        scanCamINI.Set(cScanCamINISection, cScanCamINIKeyFILM,
          Path.Combine(fullPath, "SC_00001.mpg"));
        scanCamINI.Set(cScanCamINISection, cScanCamINIKeyVZM,
          Path.Combine(fullPath, "SC_00001.vzm"));
        scanCamINI.Set(cScanCamINISection, cScanCamINIKeyCSV,
          Path.Combine(fullPath, "SC_00001.csv"));
        scanCamINI.Set(cScanCamINISection, cScanCamINIKeyDN, diameter);
        string saveName = "zzzz.jpg";
        scanCamINI.Set(cScanCamINISection, cScanCamINIKeySaveName, Path.Combine(fullPath, saveName));
        scanCamINI.Set(cScanCamINISection, cScanCamINIKeyWinCan, "TRUE");
        return true;

      }
      catch (Exception exc)
      {
        clsLogging.WriteException(CLASS_TYPE, CLASS_NAME,
          "CreateScanCamINI", "", exc);
        return false;
      }
    }  // CreateScanCamINI

    /// <summary>
    /// Writes descriptive data for a full scan into scandata.ini inside the section folder,
    /// creating the folder if needed.
    /// </summary>
    private static bool CreateScanDataINI(string projectPath, string subPath, string sectionName, 
      string usMH, string dsMH, double diameter, DateTime inspDate, string city, string street)
    {
      // These local constants hide the class constants of the same names, so this method writes
      // section Data of scandata.ini, not the class configuration.
      const string CONFIG_SECTION = "Data";
      const string CONFIG_FILE = "scandata.ini";

      try
      {
        // complete path to scandata.ini = project path + subPath (single inspection lines) +
        //    sectionName (Ordner for particular InspLine)
        string fullPath = Path.Combine(projectPath, subPath, sectionName);
        Directory.CreateDirectory(fullPath);
        clsConfiguration scanDataCfg = new clsConfiguration(fullPath, "", CONFIG_FILE);
        scanDataCfg.CreateANSIFile = true;
        scanDataCfg.DontEmbedStringsInQuotationMarks = true;
        if (m_Logging)
        {
           clsLogging.WriteForcedMsg(MSG_INFO, CLASS_TYPE, CLASS_NAME,
            "CreateScanDataINI", "writing ini file: " + scanDataCfg.DocumentFullName);
        }

        scanDataCfg.Set(CONFIG_SECTION, "reachno", sectionName);
        scanDataCfg.Set(CONFIG_SECTION, "startMH", usMH);
        scanDataCfg.Set(CONFIG_SECTION, "endMH", dsMH);
        scanDataCfg.Set(CONFIG_SECTION, "Inspector", "");
        // ToShortDateString follows the current culture, so the stored date format depends on the
        // machine's regional settings.
        scanDataCfg.Set(CONFIG_SECTION, "Date", inspDate.ToShortDateString());
        scanDataCfg.Set(CONFIG_SECTION, "Street", street);
        scanDataCfg.Set(CONFIG_SECTION, "City", city);
        // Keys without data from the caller are still written, with empty values.
        scanDataCfg.Set(CONFIG_SECTION, "Reachlength", "");
        // The diameter is stored under the key Height.
        scanDataCfg.Set(CONFIG_SECTION, "Height", diameter);
        scanDataCfg.Set(CONFIG_SECTION, "Abbr-Material", "");
        scanDataCfg.Set(CONFIG_SECTION, "Abbr-tos", "");
        scanDataCfg.Set(CONFIG_SECTION, "Material", "");
        scanDataCfg.Set(CONFIG_SECTION, "TypeOfSewer", "");
        scanDataCfg.Set(CONFIG_SECTION, "ZipCode", "");
        scanDataCfg.Set(CONFIG_SECTION, "Media", "");
        return true;
      }
      catch (Exception exc)
      {
        clsLogging.WriteException(CLASS_TYPE, CLASS_NAME, "CreateScanDataINI", "", exc);
        return false;
      }
    }  // CreateScanDataINI
    #endregion
  }
}
