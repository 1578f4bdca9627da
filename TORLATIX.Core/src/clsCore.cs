using System;
using System.Diagnostics;
using System.IO;
using System.Reflection;

namespace TORLATIX.Core
{
    /// <summary>
    /// Basic facts about the running program, shared by all TORLATIX libraries.
    /// </summary>
    public static class clsCore
    {
        /// <summary>
        /// Class types a log line is filed under. One value per name callers use.
        /// </summary>
        public enum enmClassTypes
        {
            NOT_DEFINED = 0,
            Win = 1,
            CT_FORM = 6,
            frmMultimediaDevices = 2,
            clsData = 3,
            clsOSGCanvas = 4,
            clsStandard = 5,
            clsLaser = 10,
            clsSingleLaser = 11,
            clsFktThrough5Points = 12,
            RauschCam = 13,
            _LScan_PInspectionLaserScan = 14,
        }

        /// <summary>
        /// Name of the running program (the entry assembly without extension), e.g. "IxviTix"; without an
        /// entry assembly (a test runner's domain) the application domain's name.
        /// </summary>
        public static string RunningAppName
        {
            get
            {
                Assembly entry = Assembly.GetEntryAssembly();
                if (entry != null) return entry.GetName().Name;
                string name = AppDomain.CurrentDomain.FriendlyName;
                string ext = Path.GetExtension(name).ToLowerInvariant();
                return ext == ".dll" || ext == ".exe" ? Path.GetFileNameWithoutExtension(name) : name;
            }
        }

        /// <summary>
        /// Looks for a native library loaded into this process. Returns its full path, or null when it
        /// is not loaded. With writeLog the result (path and file version) goes to the log.
        /// </summary>
        public static string FindLoadedUnmanagedDll(string dllName, bool writeLog)
        {
            string found = null;
            string version = "";
            try
            {
                foreach (ProcessModule module in Process.GetCurrentProcess().Modules)
                {
                    if (string.Equals(module.ModuleName, dllName, StringComparison.OrdinalIgnoreCase) ||
                        string.Equals(Path.GetFileName(module.FileName), dllName, StringComparison.OrdinalIgnoreCase))
                    {
                        // Mono names every module's file after the runtime; then the module name is kept.
                        found = string.Equals(Path.GetFileName(module.FileName), module.ModuleName, StringComparison.OrdinalIgnoreCase) ? module.FileName : module.ModuleName;
                        if (module.FileVersionInfo != null) version = module.FileVersionInfo.FileVersion;
                        break;
                    }
                }
            }
            catch (Exception ex)
            {
                if (writeLog) clsLogging.WriteException(enmClassTypes.NOT_DEFINED, "clsCore", "FindLoadedUnmanagedDll", dllName, ex);
                return null;
            }
            if (writeLog)
            {
                if (found == null)
                    clsLogging.WriteForcedMsg(clsLogging.enmMsgTypes.monWarn, enmClassTypes.NOT_DEFINED, "clsCore", "FindLoadedUnmanagedDll", dllName + " is not loaded");
                else
                    clsLogging.WriteForcedMsg(clsLogging.enmMsgTypes.monInfo, enmClassTypes.NOT_DEFINED, "clsCore", "FindLoadedUnmanagedDll", dllName + " loaded from " + found + ", version " + version);
            }
            return found;
        }
    }
}
