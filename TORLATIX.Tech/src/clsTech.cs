using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using TORLATIX.Core;

namespace TORLATIX.Tech
{
    /// <summary>
    /// General technical helpers shared by the programs: the common return codes, the version of
    /// the calling assembly and a log entry describing the running environment.
    /// </summary>
    public class clsTech
    {
        /// <summary>
        /// Return codes of the device and video classes. RC_OK and Success are the same code.
        /// </summary>
        public enum enmRetCodes
        {
            RC_OK = 0,
            Success = 0,
            RC_ERROR = 1,
            RC_NOT_INITIALIZED = 2,
            RC_INVALID_STATE = 3,
            RC_INVALID_PARAMETER = 4,
            RC_FILE_ERROR = 5
        }

        /// <summary>
        /// Writes lines describing the program, the machine and the loaded TORLATIX assemblies to
        /// the program's log, so that a log file shows what was running.
        /// </summary>
        public static void LogInfo()
        {
            Assembly entry = Assembly.GetEntryAssembly();
            Log("Program: " + (entry == null ? clsCore.RunningAppName : entry.GetName().Name + " " + GetFileVersion(entry)));
            Log("OS: " + Environment.OSVersion + (Environment.Is64BitProcess ? " (64 bit)" : " (32 bit)"));
            Log("CLR: " + Environment.Version + (Type.GetType("Mono.Runtime") != null ? " (Mono)" : ""));
            Log("Machine: " + Environment.MachineName + ", User: " + Environment.UserName);
            Log("Directory: " + AppDomain.CurrentDomain.BaseDirectory);
            foreach (Assembly a in AppDomain.CurrentDomain.GetAssemblies())
            {
                string name = a.GetName().Name;
                if (name.StartsWith("TORLATIX", StringComparison.OrdinalIgnoreCase) || a == entry)
                    Log("Assembly: " + name + " " + GetFileVersion(a));
            }
        }

        private static void Log(string text)
        {
            clsLogging.WriteForcedMsg(clsLogging.enmMsgTypes.Info, clsCore.enmClassTypes.NOT_DEFINED, "clsTech", "LogInfo", text);
        }

        /// <summary>
        /// Returns the four parts of the file version of the assembly that calls this method.
        /// Without a file version attribute the assembly version is used.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void GetAssFileVersionC(out int major, out int minor, out int build, out int revision)
        {
            Version v = new Version(GetFileVersion(Assembly.GetCallingAssembly()));
            major = v.Major;
            minor = v.Minor;
            build = Math.Max(v.Build, 0);
            revision = Math.Max(v.Revision, 0);
        }

        private static string GetFileVersion(Assembly a)
        {
            var attr = (AssemblyFileVersionAttribute)Attribute.GetCustomAttribute(a, typeof(AssemblyFileVersionAttribute));
            Version v;
            if (attr != null && Version.TryParse(attr.Version, out v))
                return v.ToString();
            return a.GetName().Version.ToString();
        }
    }
}
