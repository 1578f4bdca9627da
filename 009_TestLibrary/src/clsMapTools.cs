using System;

namespace TestLibrary
{
    /// <summary>
    /// Useful functions for displaying positions in map-services
    /// </summary>
    public class clsMapTools
    {
        /// <summary>
        /// Convert the KOORD format to a string in the form of
        /// 46° 55' 22.46''
        /// </summary>
        public static string KoordToStringGoogle(double koord)
        {
            int grad;
            int min;
            double sec;
            string ret;

            // Grad
            grad = (int)(koord / 100d);
            koord = Math.Abs(koord - (grad * 100));

            min = (int)koord;
            koord = koord - min;
            sec = 60 * koord;
            // Sekunden
            ret = grad + "° " + min + "' " + String.Format("{0:##0.00}''", sec);
            // Cultures with a decimal comma would otherwise put commas into the seconds.
            return ret.Replace(',', '.');
        }

        public static void ShowPosInGoogleMaps(double lat, double lon)
        {
            string LonString;
            string LatString;
            LonString = KoordToStringGoogle(lon);
            LatString = KoordToStringGoogle(lat);

            // Latitude goes first, then longitude. The string is opened with the default handler
            // for http links.
            System.Diagnostics.Process.Start("http://maps.google.de/?q=" + LatString + ", " + LonString + " &t=h &z=17");

        }
    }
}
