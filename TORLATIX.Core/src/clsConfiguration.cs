using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Text;

namespace TORLATIX.Core
{
    /// <summary>
    /// One INI file. Every read goes to the file and every Set writes it at once, so several instances
    /// of the same file see each other's changes. Section and key names ignore case.
    /// Locations: Resources = the "Resources" folder beside the program; AppData =
    /// LocalApplicationData\TORLATIX (Mono: ~/.local/share/TORLATIX); AppDataUser =
    /// ApplicationData\TORLATIX (Mono: ~/.config/TORLATIX). A configuration named without a location
    /// lives in AppDataUser.
    /// </summary>
    public class clsConfiguration
    {
        public enum enmLocations
        {
            Resources,
            AppData,
            AppDataUser,
        }

        private const string COMPANY_FOLDER = "TORLATIX";
        private const string GENERAL_SECTION = "General";

        private readonly string m_FullName;

        /// <summary>
        /// If the file is created by this instance, it is written in the ANSI code page instead of UTF-8.
        /// </summary>
        public bool CreateANSIFile { get; set; }

        /// <summary>
        /// If true, Set writes strings as they are, without surrounding quotation marks.
        /// </summary>
        public bool DontEmbedStringsInQuotationMarks { get; set; }

        #region Constructors

        /// <summary>
        /// The configuration of a program or module, e.g. "LaserScan" = AppDataUser\LaserScan.ini.
        /// </summary>
        public clsConfiguration(string name)
            : this(enmLocations.AppDataUser, name)
        {
        }

        public clsConfiguration(enmLocations location, string name)
            : this(GetLocationFolder(location), "", name)
        {
        }

        /// <summary>
        /// The file path\subPath\fileName; ".ini" is added when fileName does not end with it.
        /// </summary>
        public clsConfiguration(string path, string subPath, string fileName)
        {
            if (!fileName.EndsWith(".ini", StringComparison.OrdinalIgnoreCase)) fileName += ".ini";
            m_FullName = Path.Combine(Path.Combine(path ?? "", subPath ?? ""), fileName);
        }

        #endregion

        #region Document

        public string DocumentFullName
        {
            get { return m_FullName; }
        }

        public bool DocumentExists
        {
            get { return File.Exists(m_FullName); }
        }

        /// <summary>
        /// True when the file exists and can be opened for writing.
        /// </summary>
        public bool IsDocumentWriteable
        {
            get
            {
                if (!File.Exists(m_FullName)) return false;
                try
                {
                    using (new FileStream(m_FullName, FileMode.Open, FileAccess.Write, FileShare.ReadWrite)) { }
                    return true;
                }
                catch (Exception)
                {
                    return false;
                }
            }
        }

        /// <summary>
        /// Creates the folder and an empty file. True when the file exists afterwards.
        /// </summary>
        public bool CreateDocument()
        {
            try
            {
                if (!File.Exists(m_FullName)) WriteLines(new List<string>(), NewFileEncoding());
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// The folder a location stands for (see the class comment).
        /// </summary>
        public static string GetLocationFolder(enmLocations location)
        {
            switch (location)
            {
                case enmLocations.Resources:
                    return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Resources");
                case enmLocations.AppData:
                    return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), COMPANY_FOLDER);
                default:
                    return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), COMPANY_FOLDER);
            }
        }

        #endregion

        #region Getters

        public string GetString(string section, string key, string defaultValue)
        {
            string value = ReadValue(section, key);
            return value ?? defaultValue;
        }

        public int GetInt(string section, string key, int defaultValue)
        {
            int result;
            string value = ReadValue(section, key);
            if (value != null && int.TryParse(value, NumberStyles.Integer, CultureInfo.InvariantCulture, out result)) return result;
            return defaultValue;
        }

        /// <summary>
        /// True for "true", "yes", "on" and any number but 0; false for "false", "no", "off" and 0.
        /// </summary>
        public bool GetBool(string section, string key, bool defaultValue)
        {
            string value = ReadValue(section, key);
            if (value == null) return defaultValue;
            switch (value.ToLowerInvariant())
            {
                case "true":
                case "yes":
                case "on":
                    return true;
                case "false":
                case "no":
                case "off":
                    return false;
            }
            double number;
            if (double.TryParse(value, NumberStyles.Float, CultureInfo.InvariantCulture, out number)) return number != 0;
            return defaultValue;
        }

        /// <summary>
        /// Reads "1.5"; a decimal comma ("1,5") is read too.
        /// </summary>
        public double GetDouble(string section, string key, double defaultValue)
        {
            string value = ReadValue(section, key);
            if (value == null) return defaultValue;
            if (value.IndexOf('.') < 0) value = value.Replace(',', '.');
            double result;
            if (double.TryParse(value, NumberStyles.Float, CultureInfo.InvariantCulture, out result)) return result;
            return defaultValue;
        }

        public float GetFloat(string section, string key, float defaultValue)
        {
            return (float)GetDouble(section, key, defaultValue);
        }

        /// <summary>
        /// The value split at separator; a missing key gives defaultValue split the same way.
        /// </summary>
        public string[] GetStrings(string section, string key, string defaultValue, char separator)
        {
            string value = GetString(section, key, defaultValue) ?? "";
            return value.Split(separator);
        }

        /// <summary>
        /// True when the key is missing or its value is empty.
        /// </summary>
        public bool IsMissingOrEmpty(string section, string key)
        {
            return string.IsNullOrEmpty(ReadValue(section, key));
        }

        /// <summary>
        /// Names of all sections in file order; with withoutGeneral the [General] section is left out.
        /// An empty array when the file does not exist.
        /// </summary>
        public string[] GetSectionNames(bool withoutGeneral)
        {
            List<string> names = new List<string>();
            foreach (string line in ReadLines())
            {
                string name = SectionName(line);
                if (name == null) continue;
                if (withoutGeneral && string.Equals(name, GENERAL_SECTION, StringComparison.OrdinalIgnoreCase)) continue;
                if (!names.Exists(n => string.Equals(n, name, StringComparison.OrdinalIgnoreCase))) names.Add(name);
            }
            return names.ToArray();
        }

        #endregion

        #region Writers

        /// <summary>
        /// Writes the value (numbers in invariant culture); the file and the section are created when
        /// missing. Strings are put in quotation marks unless DontEmbedStringsInQuotationMarks is set.
        /// </summary>
        public void Set(string section, string key, object value)
        {
            string text;
            if (value is string && !DontEmbedStringsInQuotationMarks)
                text = "\"" + value + "\"";
            else
                text = Convert.ToString(value, CultureInfo.InvariantCulture) ?? "";

            Encoding encoding;
            List<string> lines = ReadLines(out encoding);
            int sectionStart = FindSection(lines, section);
            if (sectionStart < 0)
            {
                if (lines.Count > 0 && lines[lines.Count - 1].Trim().Length > 0) lines.Add("");
                lines.Add("[" + section + "]");
                lines.Add(key + "=" + text);
            }
            else
            {
                int end = SectionEnd(lines, sectionStart);
                int keyLine = FindKey(lines, sectionStart, end, key);
                if (keyLine >= 0)
                {
                    lines[keyLine] = key + "=" + text;
                }
                else
                {
                    // after the section's last non-empty line
                    int insert = end;
                    while (insert > sectionStart + 1 && lines[insert - 1].Trim().Length == 0) insert--;
                    lines.Insert(insert, key + "=" + text);
                }
            }
            WriteLines(lines, encoding);
        }

        /// <summary>
        /// Removes the section with all its keys. Nothing happens when it does not exist.
        /// </summary>
        public void DeleteSection(string section)
        {
            Encoding encoding;
            List<string> lines = ReadLines(out encoding);
            int sectionStart = FindSection(lines, section);
            if (sectionStart < 0) return;
            lines.RemoveRange(sectionStart, SectionEnd(lines, sectionStart) - sectionStart);
            WriteLines(lines, encoding);
        }

        #endregion

        #region File access

        private static Encoding AnsiEncoding()
        {
            try
            {
                return Encoding.GetEncoding(1252);
            }
            catch (Exception)
            {
                return Encoding.GetEncoding(28591);
            }
        }

        private Encoding NewFileEncoding()
        {
            return CreateANSIFile ? AnsiEncoding() : new UTF8Encoding(true);
        }

        private List<string> ReadLines()
        {
            Encoding encoding;
            return ReadLines(out encoding);
        }

        /// <summary>
        /// The file's lines and the encoding to write it back in: a file with a byte order mark keeps
        /// it, one without is ANSI, a missing one gets NewFileEncoding.
        /// </summary>
        private List<string> ReadLines(out Encoding encoding)
        {
            List<string> lines = new List<string>();
            if (!File.Exists(m_FullName))
            {
                encoding = NewFileEncoding();
                return lines;
            }
            using (FileStream fs = new FileStream(m_FullName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            using (StreamReader reader = new StreamReader(fs, AnsiEncoding(), true))
            {
                string line;
                while ((line = reader.ReadLine()) != null) lines.Add(line);
                encoding = reader.CurrentEncoding;
            }
            return lines;
        }

        private void WriteLines(List<string> lines, Encoding encoding)
        {
            string folder = Path.GetDirectoryName(m_FullName);
            if (!string.IsNullOrEmpty(folder)) Directory.CreateDirectory(folder);
            StringBuilder sb = new StringBuilder();
            foreach (string line in lines) sb.Append(line).Append("\r\n");
            File.WriteAllText(m_FullName, sb.ToString(), encoding);
        }

        private string ReadValue(string section, string key)
        {
            List<string> lines = ReadLines();
            int sectionStart = FindSection(lines, section);
            if (sectionStart < 0) return null;
            int keyLine = FindKey(lines, sectionStart, SectionEnd(lines, sectionStart), key);
            if (keyLine < 0) return null;
            string line = lines[keyLine];
            string value = line.Substring(line.IndexOf('=') + 1).Trim();
            if (value.Length >= 2 && value[0] == '"' && value[value.Length - 1] == '"')
                value = value.Substring(1, value.Length - 2);
            return value;
        }

        private static string SectionName(string line)
        {
            string t = line.Trim();
            if (t.Length >= 2 && t[0] == '[' && t[t.Length - 1] == ']') return t.Substring(1, t.Length - 2).Trim();
            return null;
        }

        private static int FindSection(List<string> lines, string section)
        {
            for (int i = 0; i < lines.Count; i++)
            {
                if (string.Equals(SectionName(lines[i]), section, StringComparison.OrdinalIgnoreCase)) return i;
            }
            return -1;
        }

        /// <summary>
        /// Index of the next section header after sectionStart, or the line count.
        /// </summary>
        private static int SectionEnd(List<string> lines, int sectionStart)
        {
            int i = sectionStart + 1;
            while (i < lines.Count && SectionName(lines[i]) == null) i++;
            return i;
        }

        private static int FindKey(List<string> lines, int sectionStart, int end, string key)
        {
            for (int i = sectionStart + 1; i < end; i++)
            {
                string t = lines[i].TrimStart();
                if (t.StartsWith(";") || t.StartsWith("#")) continue;
                int eq = t.IndexOf('=');
                if (eq > 0 && string.Equals(t.Substring(0, eq).Trim(), key, StringComparison.OrdinalIgnoreCase)) return i;
            }
            return -1;
        }

        #endregion
    }
}
