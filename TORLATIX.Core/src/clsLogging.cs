using System;
using System.Diagnostics;
using System.IO;
using System.Runtime.CompilerServices;
using System.Text;

namespace TORLATIX.Core
{
    /// <summary>
    /// Writes the program's log file: &lt;AppData folder&gt;\Log\&lt;RunningAppName&gt;.log (see
    /// clsConfiguration.enmLocations.AppData). WriteForcedMsg, WriteException and WriteToErrorLog always
    /// write; WriteMsg writes only when its level reaches [Logging] MinLevel (Debug, Info, Warning,
    /// Error; default Info) of the program's configuration &lt;RunningAppName&gt;.ini.
    /// Logging never throws: a line that can't be written is dropped.
    /// </summary>
    public class clsLogging
    {
        /// <summary>
        /// Message types. The callers' names are aliases of four levels: Debug, Info, Warning, Error.
        /// </summary>
        public enum enmMsgTypes
        {
            Debug = 0,
            DebugDeviceOutput = Debug,
            DebugPath = Debug,
            MultiMediaDetails = Debug,
            CLASS = Debug,

            Info = 1,
            LOG_DEFAULT = Info,
            MSG = Info,
            MSG_INFO = Info,
            monInfo = Info,
            enmInformation = Info,
            Information2 = Info,

            Warning = 2,
            WARNING = Warning,
            MSG_WARNING = Warning,
            monWarn = Warning,
            enmWarning = Warning,
            LL_WARN = Warning,

            Error = 3,
            ERROR = Error,
            MSG_ERROR = Error,
            monErr = Error,
            enmError = Error,
        }

        private const string SECTION_LOGGING = "Logging";
        private const string KEY_MIN_LEVEL = "MinLevel";
        private static readonly string[] LevelNames = { "DEBUG", "INFO", "WARN", "ERROR" };
        private static readonly object m_Lock = new object();

        private static enmMsgTypes m_MinLevel = enmMsgTypes.Info;
        private static string m_MinLevelSource;
        private static string m_MinLevelStamp;

        /// <summary>
        /// Full name of the log file.
        /// </summary>
        public static string LogFileName
        {
            get
            {
                return Path.Combine(Path.Combine(clsConfiguration.GetLocationFolder(clsConfiguration.enmLocations.AppData), "Log"),
                                    clsCore.RunningAppName + ".log");
            }
        }

        /// <summary>
        /// Writes the message when its level reaches the configured minimum level.
        /// </summary>
        public static void WriteMsg(enmMsgTypes msgType, clsCore.enmClassTypes classType, string className, string method, string text)
        {
            if (!IsEnabled(msgType)) return;
            WriteForcedMsg(msgType, classType, className, method, text);
        }

        /// <summary>
        /// Writes the message whatever level is configured.
        /// </summary>
        public static void WriteForcedMsg(enmMsgTypes msgType, clsCore.enmClassTypes classType, string className, string method, string text)
        {
            WriteLine(msgType, classType + " " + Qualified(className, method) + ": " + text);
        }

        /// <summary>
        /// Writes an exception as an error: type, message and stack trace, with an optional extra text.
        /// </summary>
        public static void WriteException(clsCore.enmClassTypes classType, string className, string method, string extra, Exception ex)
        {
            StringBuilder sb = new StringBuilder();
            sb.Append(classType).Append(' ').Append(Qualified(className, method)).Append(": ");
            if (!string.IsNullOrEmpty(extra)) sb.Append(extra).Append(": ");
            if (ex == null)
            {
                sb.Append("(no exception)");
            }
            else
            {
                sb.Append(ex.GetType().FullName).Append(": ").Append(ex.Message);
                if (ex.StackTrace != null) sb.Append(Environment.NewLine).Append(ex.StackTrace);
                if (ex.InnerException != null)
                    sb.Append(Environment.NewLine).Append("Inner: ").Append(ex.InnerException.GetType().FullName).Append(": ").Append(ex.InnerException.Message);
            }
            WriteLine(enmMsgTypes.Error, sb.ToString());
        }

        /// <summary>
        /// Writes an error entry with its title, the place it came from and the message.
        /// </summary>
        public static void WriteToErrorLog(string msg, string caller, string title)
        {
            WriteLine(enmMsgTypes.Error, title + " | " + caller + " | " + msg);
        }

        /// <summary>
        /// Returns "Class.Method" of the method that calls WhoCalledMe.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string WhoCalledMe()
        {
            StackFrame frame = new StackFrame(1, false);
            System.Reflection.MethodBase method = frame.GetMethod();
            if (method == null) return "";
            return method.DeclaringType == null ? method.Name : method.DeclaringType.Name + "." + method.Name;
        }

        /// <summary>
        /// True when WriteMsg writes messages of this type.
        /// </summary>
        public static bool IsEnabled(enmMsgTypes msgType)
        {
            return msgType >= MinLevel();
        }

        private static string Qualified(string className, string method)
        {
            if (string.IsNullOrEmpty(className)) return method;
            return className + "." + method;
        }

        private static void WriteLine(enmMsgTypes msgType, string text)
        {
            int level = Math.Max(0, Math.Min(LevelNames.Length - 1, (int)msgType));
            string line = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff") + " " + LevelNames[level].PadRight(5) +
                          " [" + System.Threading.Thread.CurrentThread.ManagedThreadId + "] " + text + Environment.NewLine;
            lock (m_Lock)
            {
                try
                {
                    string file = LogFileName;
                    Directory.CreateDirectory(Path.GetDirectoryName(file));
                    File.AppendAllText(file, line, new UTF8Encoding(false));
                }
                catch (Exception ex)
                {
                    Trace.WriteLine("clsLogging: " + ex.Message + ": " + line);
                }
            }
        }

        /// <summary>
        /// Reads [Logging] MinLevel again whenever the configuration file has changed (time or size).
        /// </summary>
        private static enmMsgTypes MinLevel()
        {
            lock (m_Lock)
            {
                try
                {
                    clsConfiguration config = new clsConfiguration(clsCore.RunningAppName);
                    string file = config.DocumentFullName;
                    FileInfo info = new FileInfo(file);
                    string stamp = info.Exists ? info.LastWriteTimeUtc.Ticks + "/" + info.Length : "";
                    if (file != m_MinLevelSource || stamp != m_MinLevelStamp)
                    {
                        m_MinLevelSource = file;
                        m_MinLevelStamp = stamp;
                        string value = config.GetString(SECTION_LOGGING, KEY_MIN_LEVEL, "Info");
                        if (!Enum.TryParse(value, true, out m_MinLevel)) m_MinLevel = enmMsgTypes.Info;
                    }
                }
                catch (Exception ex)
                {
                    Trace.WriteLine("clsLogging: " + ex.Message);
                }
                return m_MinLevel;
            }
        }
    }
}
