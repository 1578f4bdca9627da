// Part of the stand-in for the TORLATIX.Tech.Multimedia video library: the "camera". There is no
// capture hardware, so every frame (live, recorded or grabbed) is a generated test picture:
// colour bars, a moving marker, the device name and time, and the overlay text on top.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.IO;

namespace TORLATIX.Tech.Multimedia
{
    /// <summary>One overlay text at column X, row Y of the OSD grid.</summary>
    internal sealed class clsOverlayText
    {
        public int X, Y;
        public string Text;
        public Color Fore, Back;
    }

    internal static class clsTestPicture
    {
        /// <summary>Rows of the overlay grid; row height is the picture height divided by this.</summary>
        public const int OverlayRows = 20;

        private static readonly Color[] Bars =
        {
            Color.FromArgb(192, 192, 192), Color.FromArgb(192, 192, 0), Color.FromArgb(0, 192, 192),
            Color.FromArgb(0, 192, 0), Color.FromArgb(192, 0, 192), Color.FromArgb(192, 0, 0), Color.FromArgb(0, 0, 192)
        };

        public static Bitmap Render(int width, int height, DateTime time, string caption, string status, IEnumerable<clsOverlayText> overlay)
        {
            width = Math.Max(width, 32); height = Math.Max(height, 24);
            var bmp = new Bitmap(width, height, PixelFormat.Format24bppRgb);
            using (Graphics g = Graphics.FromImage(bmp))
            {
                int barsHeight = height * 2 / 3;
                for (int i = 0; i < Bars.Length; i++)
                {
                    int x0 = i * width / Bars.Length, x1 = (i + 1) * width / Bars.Length;
                    using (var b = new SolidBrush(Bars[i])) g.FillRectangle(b, x0, 0, x1 - x0, barsHeight);
                }
                using (var ramp = new LinearGradientBrush(new Rectangle(0, barsHeight, width, height - barsHeight), Color.Black, Color.White, 0f))
                    g.FillRectangle(ramp, 0, barsHeight, width, height - barsHeight);

                // The marker runs across the picture once every 4 seconds, so consecutive frames differ.
                double phase = (time.TimeOfDay.TotalMilliseconds % 4000) / 4000.0;
                int d = Math.Max(height / 8, 4);
                int mx = (int)(phase * (width - d));
                g.SmoothingMode = SmoothingMode.AntiAlias;
                g.FillEllipse(Brushes.White, mx, barsHeight - d / 2, d, d);
                g.DrawEllipse(Pens.Black, mx, barsHeight - d / 2, d, d);

                float rowHeight = height / (float)OverlayRows;
                using (var font = new Font(FontFamily.GenericMonospace, Math.Max(rowHeight * 0.7f, 6f), FontStyle.Bold, GraphicsUnit.Pixel))
                {
                    string info = caption + "  " + time.ToString("yyyy-MM-dd HH:mm:ss.f") + (string.IsNullOrEmpty(status) ? "" : "  " + status);
                    g.DrawString(info, font, Brushes.Yellow, 4, height - rowHeight * 1.2f);

                    float colWidth = rowHeight * 0.6f;
                    if (overlay != null)
                        foreach (clsOverlayText t in overlay)
                        {
                            if (string.IsNullOrEmpty(t.Text)) continue;
                            var at = new PointF(t.X * colWidth, t.Y * rowHeight);
                            if (t.Back.A != 0)
                            {
                                SizeF size = g.MeasureString(t.Text, font);
                                using (var back = new SolidBrush(t.Back)) g.FillRectangle(back, at.X, at.Y, size.Width, rowHeight);
                            }
                            using (var fore = new SolidBrush(t.Fore)) g.DrawString(t.Text, font, fore, at);
                        }
                }
            }
            return bmp;
        }

        public static byte[] EncodeJpeg(Image image, int quality)
        {
            using (var ms = new MemoryStream())
            {
                SaveJpeg(image, ms, quality);
                return ms.ToArray();
            }
        }

        public static void SaveJpeg(Image image, Stream stream, int quality)
        {
            ImageCodecInfo codec = Array.Find(ImageCodecInfo.GetImageEncoders(), c => c.FormatID == ImageFormat.Jpeg.Guid);
            using (var p = new EncoderParameters(1))
            {
                p.Param[0] = new EncoderParameter(Encoder.Quality, (long)Math.Max(1, Math.Min(100, quality)));
                image.Save(stream, codec, p);
            }
        }
    }
}
