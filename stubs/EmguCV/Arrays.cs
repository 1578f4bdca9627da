// Stand-in for Emgu CV (Emgu.CV, Emgu.CV.Bitmap): the array types 004's clsCameraCalibratorEmgu and
// IntrinsicCameraParameters use (Matrix<T>, Mat, Image<TColor,TDepth>, VectorOfPointF and the
// input/output array interfaces). Plain managed storage; no OpenCV underneath.
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Xml;
using System.Xml.Schema;
using System.Xml.Serialization;
using Emgu.CV.Structure;

namespace Emgu.CV
{
    public interface IInputArray { }
    public interface IOutputArray : IInputArray { }
    public interface IInputOutputArray : IOutputArray { }

    /// <summary>Dense matrix; serialized as rows, cols and the values in row order.</summary>
    [Serializable]
    public class Matrix<TDepth> : IInputOutputArray, IXmlSerializable, IDisposable where TDepth : struct
    {
        private TDepth[,] m_data;

        public Matrix() : this(1, 1) { }

        public Matrix(int rows, int cols)
        {
            m_data = new TDepth[rows, cols];
        }

        public int Rows { get { return m_data.GetLength(0); } }
        public int Cols { get { return m_data.GetLength(1); } }
        public TDepth[,] Data { get { return m_data; } }

        public TDepth this[int row, int col]
        {
            get { return m_data[row, col]; }
            set { m_data[row, col] = value; }
        }

        internal double Get(int row, int col)
        {
            return Convert.ToDouble(m_data[row, col]);
        }

        internal void Set(int row, int col, double value)
        {
            m_data[row, col] = (TDepth)Convert.ChangeType(value, typeof(TDepth));
        }

        /// <summary>
        /// Does nothing in this stub, as the values sit in a plain managed array; Emgu's Matrix
        /// releases its native resources here.
        /// </summary>
        public void Dispose() { }

        public XmlSchema GetSchema() { return null; }

        public void ReadXml(XmlReader reader)
        {
            int rows = int.Parse(reader.GetAttribute("Rows"));
            int cols = int.Parse(reader.GetAttribute("Cols"));
            m_data = new TDepth[rows, cols];
            string text = reader.ReadElementContentAsString();
            string[] parts = text.Split(new[] { ' ', '\t', '\r', '\n' }, StringSplitOptions.RemoveEmptyEntries);
            for (int i = 0; i < parts.Length && i < rows * cols; i++)
                Set(i / cols, i % cols, double.Parse(parts[i], System.Globalization.CultureInfo.InvariantCulture));
        }

        public void WriteXml(XmlWriter writer)
        {
            writer.WriteAttributeString("Rows", Rows.ToString());
            writer.WriteAttributeString("Cols", Cols.ToString());
            var sb = new System.Text.StringBuilder();
            for (int r = 0; r < Rows; r++)
                for (int c = 0; c < Cols; c++)
                    sb.Append(Get(r, c).ToString("R", System.Globalization.CultureInfo.InvariantCulture)).Append(' ');
            writer.WriteString(sb.ToString().Trim());
        }
    }

    /// <summary>Float matrix used for the undistortion maps.</summary>
    public class Mat : IInputOutputArray, IDisposable
    {
        /// <summary>
        /// In this stub a Mat holds only a managed float array, one value per cell; Emgu's Mat
        /// keeps its data in native OpenCV memory with a depth and channel count of its own.
        /// </summary>
        public float[,] Data;
        public void Dispose() { Data = null; }
    }

    public interface IColor { int Dimension { get; } }

    /// <summary>Image held as bytes [row, col, channel]; Bgr has 3 channels, Gray 1.</summary>
    public class Image<TColor, TDepth> : IInputOutputArray, IDisposable where TColor : struct, IColor where TDepth : new()
    {
        /// <summary>
        /// Pixels are stored as bytes whatever TDepth is, so TDepth is not used for storage here;
        /// in Emgu, TDepth sets the type of each stored value, such as float.
        /// </summary>
        internal byte[,,] Bytes;

        public Image(Size size)
        {
            Bytes = new byte[size.Height, size.Width, new TColor().Dimension];
        }

        public Image(string fileName)
        {
            using (var bm = new Bitmap(fileName))
            {
                Bytes = new byte[bm.Height, bm.Width, new TColor().Dimension];
                for (int y = 0; y < bm.Height; y++)
                    for (int x = 0; x < bm.Width; x++)
                        SetColor(y, x, bm.GetPixel(x, y));
            }
        }

        public int Width { get { return Bytes.GetLength(1); } }
        public int Height { get { return Bytes.GetLength(0); } }
        public Size Size { get { return new Size(Width, Height); } }
        internal int Channels { get { return Bytes.GetLength(2); } }

        internal void SetColor(int y, int x, Color c)
        {
            if (Channels == 1)
            {
                Bytes[y, x, 0] = (byte)Math.Round(0.299 * c.R + 0.587 * c.G + 0.114 * c.B);
            }
            else
            {
                Bytes[y, x, 0] = c.B; Bytes[y, x, 1] = c.G; Bytes[y, x, 2] = c.R;
            }
        }

        internal Color GetColor(int y, int x)
        {
            if (Channels == 1) return Color.FromArgb(Bytes[y, x, 0], Bytes[y, x, 0], Bytes[y, x, 0]);
            return Color.FromArgb(Bytes[y, x, 2], Bytes[y, x, 1], Bytes[y, x, 0]);
        }

        public Image<TOtherColor, TOtherDepth> Convert<TOtherColor, TOtherDepth>() where TOtherColor : struct, IColor where TOtherDepth : new()
        {
            var result = new Image<TOtherColor, TOtherDepth>(Size);
            for (int y = 0; y < Height; y++)
                for (int x = 0; x < Width; x++)
                    result.SetColor(y, x, GetColor(y, x));
            return result;
        }

        public Bitmap ToBitmapInternal()
        {
            var bm = new Bitmap(Width, Height, PixelFormat.Format24bppRgb);
            for (int y = 0; y < Height; y++)
                for (int x = 0; x < Width; x++)
                    bm.SetPixel(x, y, GetColor(y, x));
            return bm;
        }

        /// <summary>
        /// Empty in this stub; Emgu's Image releases its unmanaged image data when disposed.
        /// </summary>
        public void Dispose() { }
    }

    /// <summary>Emgu.CV.Bitmap's extension: a copy of the image as a System.Drawing bitmap.</summary>
    public static class BitmapExtension
    {
        public static Bitmap ToBitmap<TColor, TDepth>(this Image<TColor, TDepth> image) where TColor : struct, IColor where TDepth : new()
        {
            return image.ToBitmapInternal();
        }
    }
}

namespace Emgu.CV.Util
{
    public class VectorOfPointF : IInputOutputArray, IDisposable
    {
        internal System.Collections.Generic.List<PointF> Points = new System.Collections.Generic.List<PointF>();
        public int Size { get { return Points.Count; } }
        public PointF[] ToArray() { return Points.ToArray(); }
        /// <summary>
        /// Empty in this stub; Emgu's VectorOfPointF frees its native vector when disposed.
        /// </summary>
        public void Dispose() { }
    }
}

namespace Emgu.CV.Flann
{
    internal static class FlannNamespace { }
}
