// Part of the stand-in for the TORLATIX.Tech.Multimedia video library: the clip file format.
// Clips are Motion-JPEG AVI files (RIFF 'AVI ', one video stream of JPEG frames), written by
// clsVCR while recording and read by clsVideoPlayback; other players can open them too.
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace TORLATIX.Tech.Multimedia
{
    internal static class clsPaths
    {
        /// <summary>The callers write Windows paths; on Unix the separators are turned around.</summary>
        public static string Local(string path)
        {
            if (path == null || Path.DirectorySeparatorChar == '\\') return path;
            return path.Replace('\\', Path.DirectorySeparatorChar);
        }
    }

    /// <summary>Writes a Motion-JPEG AVI file frame by frame; Close writes the index and sizes.</summary>
    internal sealed class clsAviWriter
    {
        private readonly FileStream m_fs;
        private readonly BinaryWriter m_w;
        private readonly List<KeyValuePair<int, int>> m_index = new List<KeyValuePair<int, int>>();
        private readonly int m_width, m_height, m_fps;
        private long m_moviListPos, m_avihPos, m_strhPos;
        private int m_maxFrame;

        public clsAviWriter(string path, int width, int height, int fps)
        {
            m_width = width; m_height = height; m_fps = fps;
            m_fs = new FileStream(clsPaths.Local(path), FileMode.Create, FileAccess.Write, FileShare.Read);
            m_w = new BinaryWriter(m_fs, Encoding.ASCII);
            WriteHeaders();
        }

        public int FrameCount { get { return m_index.Count; } }
        public long Length { get { return m_fs.Length; } }

        private void FourCC(string s) { m_w.Write(Encoding.ASCII.GetBytes(s)); }

        private void WriteHeaders()
        {
            FourCC("RIFF"); m_w.Write(0); FourCC("AVI ");
            FourCC("LIST"); m_w.Write(4 + 8 + 56 + 8 + 4 + 8 + 56 + 8 + 40); FourCC("hdrl");
            FourCC("avih"); m_w.Write(56);
            m_avihPos = m_fs.Position;
            m_w.Write(1000000 / m_fps);     // microseconds per frame
            m_w.Write(0);                   // max bytes per second
            m_w.Write(0);                   // padding granularity
            m_w.Write(0x10);                // AVIF_HASINDEX
            m_w.Write(0);                   // total frames (patched)
            m_w.Write(0);                   // initial frames
            m_w.Write(1);                   // streams
            m_w.Write(0);                   // suggested buffer size (patched)
            m_w.Write(m_width); m_w.Write(m_height);
            m_w.Write(0); m_w.Write(0); m_w.Write(0); m_w.Write(0);
            FourCC("LIST"); m_w.Write(4 + 8 + 56 + 8 + 40); FourCC("strl");
            FourCC("strh"); m_w.Write(56);
            m_strhPos = m_fs.Position;
            FourCC("vids"); FourCC("MJPG");
            m_w.Write(0);                   // flags
            m_w.Write((short)0); m_w.Write((short)0);
            m_w.Write(0);                   // initial frames
            m_w.Write(1); m_w.Write(m_fps); // scale, rate
            m_w.Write(0);                   // start
            m_w.Write(0);                   // length (patched)
            m_w.Write(0);                   // suggested buffer size (patched)
            m_w.Write(-1);                  // quality
            m_w.Write(0);                   // sample size
            m_w.Write((short)0); m_w.Write((short)0); m_w.Write((short)m_width); m_w.Write((short)m_height);
            FourCC("strf"); m_w.Write(40);
            m_w.Write(40); m_w.Write(m_width); m_w.Write(m_height);
            m_w.Write((short)1); m_w.Write((short)24); FourCC("MJPG");
            m_w.Write(m_width * m_height * 3);
            m_w.Write(0); m_w.Write(0); m_w.Write(0); m_w.Write(0);
            FourCC("LIST"); m_moviListPos = m_fs.Position; m_w.Write(0); FourCC("movi");
            m_w.Flush();
        }

        public void AddFrame(byte[] jpeg)
        {
            int offset = (int)(m_fs.Position - (m_moviListPos + 4));
            FourCC("00dc"); m_w.Write(jpeg.Length); m_w.Write(jpeg);
            if ((jpeg.Length & 1) == 1) m_w.Write((byte)0);
            m_index.Add(new KeyValuePair<int, int>(offset, jpeg.Length));
            if (jpeg.Length > m_maxFrame) m_maxFrame = jpeg.Length;
            m_w.Flush();
        }

        public void Close()
        {
            long moviEnd = m_fs.Position;
            FourCC("idx1"); m_w.Write(m_index.Count * 16);
            foreach (var e in m_index)
            {
                FourCC("00dc"); m_w.Write(0x10); m_w.Write(e.Key); m_w.Write(e.Value);
            }
            long end = m_fs.Position;
            Patch(4, (int)(end - 8));
            Patch(m_moviListPos, (int)(moviEnd - m_moviListPos - 4));
            Patch(m_avihPos + 16, m_index.Count);
            Patch(m_avihPos + 28, m_maxFrame);
            Patch(m_strhPos + 32, m_index.Count);
            Patch(m_strhPos + 36, m_maxFrame);
            m_w.Flush();
            m_fs.Dispose();
        }

        private void Patch(long pos, int value)
        {
            m_fs.Position = pos; m_w.Write(value); m_fs.Position = m_fs.Length;
        }
    }

    /// <summary>Reads the frames of a Motion-JPEG AVI file (as written by clsAviWriter).</summary>
    internal sealed class clsAviReader
    {
        private readonly string m_path;
        private readonly List<KeyValuePair<long, int>> m_frames = new List<KeyValuePair<long, int>>();

        public double FramesPerSecond { get; private set; }
        public int Width { get; private set; }
        public int Height { get; private set; }
        public int FrameCount { get { return m_frames.Count; } }
        public double Duration { get { return FrameCount / FramesPerSecond; } }

        public clsAviReader(string path)
        {
            m_path = clsPaths.Local(path);
            using (var fs = new FileStream(m_path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            using (var r = new BinaryReader(fs, Encoding.ASCII))
            {
                if (Id(r) != "RIFF") throw new InvalidDataException("not a RIFF file: " + path);
                r.ReadInt32();
                if (Id(r) != "AVI ") throw new InvalidDataException("not an AVI file: " + path);
                FramesPerSecond = 25;
                Scan(r, fs.Length);
            }
            if (FramesPerSecond <= 0) FramesPerSecond = 25;
        }

        private static string Id(BinaryReader r) { return Encoding.ASCII.GetString(r.ReadBytes(4)); }

        private void Scan(BinaryReader r, long end)
        {
            Stream s = r.BaseStream;
            while (s.Position + 8 <= end)
            {
                string id = Id(r);
                long size = (uint)r.ReadInt32();
                long next = s.Position + size + (size & 1);
                if (id == "LIST")
                {
                    Id(r);
                    Scan(r, Math.Min(next, end));
                }
                else if (id == "avih" && size >= 40)
                {
                    int usPerFrame = r.ReadInt32();
                    if (usPerFrame > 0) FramesPerSecond = 1000000.0 / usPerFrame;
                    s.Position += 28;
                    Width = r.ReadInt32(); Height = r.ReadInt32();
                }
                else if (id.Length == 4 && id.Substring(2) == "dc" && size > 0)
                {
                    m_frames.Add(new KeyValuePair<long, int>(s.Position, (int)size));
                }
                s.Position = next;
            }
        }

        public byte[] ReadFrame(int index)
        {
            var f = m_frames[index];
            using (var fs = new FileStream(m_path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            {
                fs.Position = f.Key;
                byte[] data = new byte[f.Value];
                int read = 0;
                while (read < data.Length)
                {
                    int n = fs.Read(data, read, data.Length - read);
                    if (n <= 0) break;
                    read += n;
                }
                return data;
            }
        }
    }
}
