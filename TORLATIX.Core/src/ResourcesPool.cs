/*
 * Loads a 32x32 button icon from the Resources folder, or, when the file is missing, draws the
 * name centred on a new transparent 32x32 bitmap so a button still shows something.
 */
using System.Drawing;
using System.IO;

namespace TORLATIX.Core
{
    public static class ResourcesPool
    {
        public static class ImageResources
        {
            /// <summary>
            /// The button icon Resources\ButtonIcons\32x32\&lt;name&gt;.png; a blank 32x32 image with the
            /// name written on it when the file is missing.
            /// </summary>
            public static Image ButtonIcon32x32(string name)
            {
                string file = Path.Combine(Path.Combine(Path.Combine(clsConfiguration.GetLocationFolder(clsConfiguration.enmLocations.Resources), "ButtonIcons"), "32x32"), name + ".png");
                if (File.Exists(file))
                {
                    // Image.FromFile keeps the file locked while the image lives, so a Bitmap copy
                    // is returned and the loaded image is disposed at once; the caller owns the
                    // copy.
                    using (Image img = Image.FromFile(file)) return new Bitmap(img);
                }
                Bitmap bmp = new Bitmap(32, 32);
                using (Graphics g = Graphics.FromImage(bmp))
                using (Font font = new Font(FontFamily.GenericSansSerif, 7f))
                {
                    g.Clear(Color.Transparent);
                    StringFormat sf = new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center };
                    // The rectangle covers the whole bitmap and both alignments are centred, so a
                    // long name wraps inside the 32 pixels.
                    g.DrawString(name, font, Brushes.Black, new RectangleF(0, 0, 32, 32), sf);
                }
                return bmp;
            }
        }
    }
}
