using System;
using System.Globalization;
using System.IO;

namespace TORLATIX.Core
{
    /// <summary>
    /// Texts of the user interface in the current UI language: Resources\Language_&lt;xx&gt;.ini, one section
    /// per class, key = text id (xx = two-letter language code). Without a translation the default text
    /// is used.
    /// </summary>
    public static class IFaceVXTranslation
    {
        /// <summary>
        /// The translated text, formatted with args when given.
        /// </summary>
        public static string Txt(string className, string key, string defaultText, params object[] args)
        {
            string text = Lookup(className, key, defaultText);
            if (args == null || args.Length == 0) return text;
            try
            {
                return string.Format(text, args);
            }
            catch (FormatException)
            {
                return string.Format(defaultText, args);
            }
        }

        /// <summary>
        /// A translated message text; "\n" in the file stands for a line break.
        /// </summary>
        public static string Msg(string className, string key, string defaultText)
        {
            return Lookup(className, key, defaultText).Replace("\\n", Environment.NewLine);
        }

        private static string Lookup(string className, string key, string defaultText)
        {
            string lang = CultureInfo.CurrentUICulture.TwoLetterISOLanguageName;
            clsConfiguration language = new clsConfiguration(clsConfiguration.enmLocations.Resources, "Language_" + lang);
            if (!language.DocumentExists) return defaultText;
            string text = language.GetString(className, key, "");
            return text.Length > 0 ? text : defaultText;
        }
    }
}
