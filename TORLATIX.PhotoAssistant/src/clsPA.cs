using System;
using System.Drawing;
using System.Globalization;
using System.IO;
using Nini.Config;

namespace TORLATIX.PhotoAssistant
{
    /// <summary>The standalone start and the photo and result files.</summary>
    public class clsPA
    {
        internal const string ResultSection = "General";

        /// <summary>
        /// Command line: SHOWDIALOG "&lt;nine fields&gt;", or the nine fields alone, or a photo path.
        /// Returns 0 after a measurement, 1 when closed without one, 2 when the photo can't be opened,
        /// 3 when the command line is not understood.
        /// </summary>
        public static int Main(string[] args)
        {
            string message;
            if (args == null || args.Length == 0)
            {
                Console.Error.WriteLine("Usage: SHOWDIALOG \"product;country;parameter;photo;diameter;M;divisions;direction;resource file\" | <photo>");
                return (int)clsInterface.enmResult.BadMessage;
            }
            if (string.Equals(args[0], "SHOWDIALOG", StringComparison.OrdinalIgnoreCase))
                message = args.Length > 1 ? args[1] : "";
            else if (args[0].IndexOf(';') >= 0)
                message = args[0];
            else
                message = ";;;" + args[0] + ";;;;;";

            clsInterface pa = clsInterface.LastCreated ?? new clsInterface();
            clsInterface.enmResult result = pa.ShowDialog("SHOWDIALOG", message);
            if (result == clsInterface.enmResult.NoPhoto)
                Console.Error.WriteLine("The photo can not be opened: " + args[args.Length - 1]);
            else if (result == clsInterface.enmResult.BadMessage)
                Console.Error.WriteLine("The message needs " + clsShowDialogMessage.FieldCount + " fields separated by ';'.");
            return (int)result;
        }

        /// <summary>A copy of the photo, or null when the file is missing or no picture.</summary>
        internal static Image LoadPhoto(string file)
        {
            if (string.IsNullOrEmpty(file) || !File.Exists(file))
                return null;
            try
            {
                using (MemoryStream ms = new MemoryStream(File.ReadAllBytes(file)))
                using (Image img = Image.FromStream(ms))
                {
                    return new Bitmap(img);
                }
            }
            catch (Exception)
            {
                return null;
            }
        }

        /// <summary>&lt;program folder&gt;\TEMP\PA_TEMP.ini, where the host reads the angle.</summary>
        internal static string ResultFile
        {
            get { return Path.Combine(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "TEMP"), "PA_TEMP.ini"); }
        }

        internal static void WriteResult(string key, int angleDeg)
        {
            string file = ResultFile;
            Directory.CreateDirectory(Path.GetDirectoryName(file));

            IniConfigSource source;
            if (File.Exists(file))
            {
                source = new IniConfigSource(file);
            }
            else
            {
                source = new IniConfigSource();
                source.Save(file);
            }
            IConfig config = source.Configs[ResultSection] ?? source.AddConfig(ResultSection);
            config.Set(key, angleDeg.ToString(CultureInfo.InvariantCulture));
            source.Save();
        }
    }
}
