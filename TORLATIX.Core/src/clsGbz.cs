using System.Globalization;

namespace TORLATIX.Core
{
    public static class clsGbz
    {
        /// <summary>
        /// Puts the current culture's decimal separator in place of '.' or ',' so that typed numbers
        /// parse whichever of the two the user used.
        /// </summary>
        public static string ReplaceDecSep(string text)
        {
            if (text == null) return null;
            string sep = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;
            return text.Replace(".", sep).Replace(",", sep);
        }
    }
}
