/*
 * Static helpers for trimming and slicing strings, for lenient conversion of objects to numbers
 * and booleans, for comparing versions and for building file paths. The conversions return 0 or
 * false instead of throwing, and Add and CompareVersion build on them.
 */
using System;
using System.Globalization;
using System.IO;

namespace TORLATIX.Data.Standards
{
    public static class Lib
    {
        public static string Left(string str, int len)
        {
            return Left(str, len, "");
        }
        /// <summary>
        /// Only a string longer than len is cut, and only then is app appended. For example,
        /// ("abcdef", 3, "...") gives "abc...", and a shorter string is returned unchanged.
        /// </summary>
        public static string Left(string str, int len, string app)
        {
            if (str.Length > len)
            {
                return str.Substring(0, len) + app;
            }
            else
                return str;
        }

        public static string Right(string str, int len, string app)
        {
            if (str.Length > len)
            {
                // Keeps the last len characters, so ("abcdef", 2, "") gives "ef".
                return str.Substring(str.Length - len, len) + app;
            }
            else
                return str;
        }

        public static string Mid(string str, int pos, int len, string app)
        {
            if (pos < str.Length)
            {
                // A slice that would run past the end is shortened, so ("abcdef", 4, 5, "") gives
                // "ef". A position at or past the end gives "".
                if (pos + len <= str.Length)
                    return str.Substring(pos, len) + app;
                else
                    return str.Substring(pos, str.Length - pos) + app;
            }
            else
                return "";
        }

        public static string Trim(object str)
        {
            // string.Concat turns null into "", so a null argument yields "".
            if (string.Concat(str) != "")
                return string.Concat(str).Trim();
            else
                return "";
        }

        public static int ToInt(object value)
        {
            try
            {
                // NumberStyles.Any with invariant formatting accepts separators such as "1,234".
                // Any failure, including a null value, is caught and gives 0.
                return int.Parse(value.ToString(), NumberStyles.Any, NumberFormatInfo.InvariantInfo);
            }
            catch
            {
                return 0;
            }
        }

        public static long ToLong(object value)
        {
            try
            {
                return long.Parse(value.ToString(), NumberStyles.Any, NumberFormatInfo.InvariantInfo);
            }
            catch
            {
                return 0;
            }
        }

        public static bool ToBool(object value)
        {
            string str = string.Concat(value);

            // The comparison is case-insensitive, so only "", "0", "no" and "false" count as
            // false. Any other text, such as "2" or "off", is true, and null becomes "" and is
            // false.
            if ((str == "") || (str == "0") || (str.ToUpper() == "NO") || (str.ToUpper() == "FALSE"))
                return false;
            else return true;
        }

        public static double ToDouble(object value)
        {
            try
            {
                return double.Parse(value.ToString(), NumberStyles.Any, NumberFormatInfo.InvariantInfo);
            }
            catch
            {
                return 0;
            }
        }

        public static double Add(object value1, object value2)
        {
            return ToDouble(value1) + ToDouble(value2);
        }

        public static bool IsNumeric(object value)
        {
            try
            {
                double.Parse(value.ToString(), NumberStyles.Any, NumberFormatInfo.InvariantInfo);
                return true;
            }
            catch (FormatException) { return false; }
            catch (Exception) { return false; }
        }

        public static int CompareVersion(string version1, string version2)
        {
            if (!String.IsNullOrEmpty(version1) && !String.IsNullOrEmpty(version2))
            {
                var parts1 = version1.Split('.');
                var parts2 = version2.Split('.');

                // Both versions need at least four dot-separated parts, or the result is 0. Only
                // the first four parts are compared, and any non-numeric part counts as 0.
                if (parts1.Length > 3 && parts2.Length > 3)
                {
                    for (int i = 0; i < 4; i++)
                    {
                        var vers1 = ToInt(parts1[i]);
                        var vers2 = ToInt(parts2[i]);

                        if (vers1 > vers2) return 1; else if (vers1 < vers2) return -1;
                    }
                }
            }
            return 0;
        }

        public static String Combine(String path, String file, String extension)
        {
            // An empty or null path uses the file name alone.
            String res = String.IsNullOrEmpty(path) ? file : Path.Combine(path, file);
            // If the extension is missing, it is added after a single dot, whether or not the
            // file ends with a dot or the extension starts with one. For example, "a." plus
            // ".txt" gives "a.txt". Dots elsewhere in the path are kept.
            if (!res.EndsWith(extension, StringComparison.OrdinalIgnoreCase))
            {
                res = res.TrimEnd('.') + "." + extension.TrimStart('.');
            }
            return res;
        }
    }
}
