// Stand-in for the PririTor DAQ box, the serial device clsPririTor (009_TestLibrary) talks to.
// It opens a pseudo-terminal pair (libc openpty, Linux/Mono), links the terminal's device at a path
// the caller names (clsSerial looks for COM<n> there) and answers the box's telegrams from its own
// state: requests 01 04 <cmd> <xor>, replies STX 02, length (payload + 3), payload, BCC (XOR of STX,
// length and payload).
using System;
using System.Globalization;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;
using System.Threading;

namespace PririTorBox
{
    public class PririTorBox : IDisposable
    {
        #region libc

        [DllImport("libc", SetLastError = true)]
        static extern int openpty(out int master, out int slave, byte[] name, IntPtr termp, IntPtr winp);
        [DllImport("libc", SetLastError = true)]
        static extern int tcgetattr(int fd, byte[] termios);
        [DllImport("libc")]
        static extern void cfmakeraw(byte[] termios);
        [DllImport("libc", SetLastError = true)]
        static extern int tcsetattr(int fd, int optionalActions, byte[] termios);
        [DllImport("libc", SetLastError = true)]
        static extern IntPtr read(int fd, byte[] buf, IntPtr count);
        [DllImport("libc", SetLastError = true)]
        static extern IntPtr write(int fd, byte[] buf, IntPtr count);
        [DllImport("libc", SetLastError = true)]
        static extern int poll([In, Out] PollFd[] fds, UIntPtr nfds, int timeout);
        [DllImport("libc")]
        static extern int close(int fd);
        [DllImport("libc", SetLastError = true)]
        static extern int symlink(string target, string linkPath);
        [DllImport("libc")]
        static extern int unlink(string path);

        [StructLayout(LayoutKind.Sequential)]
        struct PollFd
        {
            public int fd;
            public short events;
            public short revents;
        }

        const short POLLIN = 1;
        const int TCSANOW = 0;
        // struct termios (Linux, glibc): four tcflag_t, c_line, c_cc[32], speeds
        const int CC_OFFSET = 17, VTIME = 5, VMIN = 6;

        #endregion

        const byte STX = 0x02;

        readonly int m_Master;
        readonly int m_Slave;
        readonly string m_Link;
        readonly Thread m_Thread;
        volatile bool m_Running = true;
        readonly object m_Lock = new object();
        readonly byte[] m_Request = new byte[4];
        int m_RequestIndex;

        int m_DistRel;      // hundredths of a metre
        int m_DistDay;

        #region State, set and read back by the caller

        /// <summary>Device name of the terminal side the program opens, e.g. /dev/pts/3.</summary>
        public string DeviceName { get; private set; }
        public string FirmwareVersion { get; set; } = "PririTor box stand-in";
        public short Pressure1 { get; set; }
        public short Pressure2 { get; set; }
        /// <summary>GPS position, NMEA ddmm.mmmm.</summary>
        public double Latitude { get; set; }
        public double Longitude { get; set; }
        public byte GPSFix { get; set; }
        public byte GPSSats { get; set; }
        /// <summary>Replies carry a wrong BCC while set.</summary>
        public bool CorruptChecksum { get; set; }
        /// <summary>No replies while set.</summary>
        public bool Mute { get; set; }
        /// <summary>Valid requests received so far.</summary>
        public int Requests { get; private set; }

        public double DistRel { get { lock (m_Lock) return m_DistRel / 100d; } }
        public double DistDay { get { lock (m_Lock) return m_DistDay / 100d; } }

        /// <summary>The crawler moved: both distance counters go on by meters.</summary>
        public void Move(double meters)
        {
            lock (m_Lock)
            {
                int step = (int)Math.Round(meters * 100);
                m_DistRel += step;
                m_DistDay += step;
            }
        }

        #endregion

        /// <summary>
        /// Opens the terminal pair, links linkPath to its device (replacing an older link) and starts
        /// answering.
        /// </summary>
        public PririTorBox(string linkPath)
        {
            byte[] name = new byte[256];
            if (openpty(out m_Master, out m_Slave, name, IntPtr.Zero, IntPtr.Zero) != 0)
                throw new IOException("openpty failed, errno " + Marshal.GetLastWin32Error());
            DeviceName = Encoding.ASCII.GetString(name, 0, Array.IndexOf(name, (byte)0));

            // raw bytes both ways; a read on the device side returns after 0.1 s without data
            byte[] termios = new byte[128];
            tcgetattr(m_Slave, termios);
            cfmakeraw(termios);
            termios[CC_OFFSET + VTIME] = 1;
            termios[CC_OFFSET + VMIN] = 0;
            if (tcsetattr(m_Slave, TCSANOW, termios) != 0)
                throw new IOException("tcsetattr failed, errno " + Marshal.GetLastWin32Error());

            if (linkPath != null)
            {
                Directory.CreateDirectory(Path.GetDirectoryName(linkPath));
                unlink(linkPath);
                if (symlink(DeviceName, linkPath) != 0)
                    throw new IOException("symlink " + linkPath + " failed, errno " + Marshal.GetLastWin32Error());
                m_Link = linkPath;
            }

            m_Thread = new Thread(Serve) { IsBackground = true, Name = "PririTorBox" };
            m_Thread.Start();
        }

        public void Dispose()
        {
            if (!m_Running) return;
            m_Running = false;
            m_Thread.Join(1000);
            if (m_Link != null) unlink(m_Link);
            close(m_Slave);
            close(m_Master);
        }

        void Serve()
        {
            PollFd[] fds = { new PollFd { fd = m_Master, events = POLLIN } };
            byte[] buffer = new byte[64];
            while (m_Running)
            {
                fds[0].revents = 0;
                if (poll(fds, (UIntPtr)1, 100) <= 0 || (fds[0].revents & POLLIN) == 0) continue;
                int count = (int)read(m_Master, buffer, (IntPtr)buffer.Length);
                for (int i = 0; i < count; i++) Receive(buffer[i]);
            }
        }

        /// <summary>
        /// Collects a request 01 04 cmd bcc; bytes before a 01 and requests with a wrong BCC are dropped.
        /// </summary>
        void Receive(byte b)
        {
            if (m_RequestIndex == 0 && b != 0x01) return;
            m_Request[m_RequestIndex++] = b;
            if (m_RequestIndex < m_Request.Length) return;
            m_RequestIndex = 0;
            if (m_Request[1] != 0x04 || (m_Request[0] ^ m_Request[1] ^ m_Request[2]) != m_Request[3]) return;
            Requests++;
            byte[] payload = Answer(m_Request[2]);
            if (payload != null && !Mute) Reply(payload);
        }

        byte[] Answer(byte cmd)
        {
            CultureInfo inv = CultureInfo.InvariantCulture;
            switch (cmd)
            {
                case 0x01:
                    return Encoding.GetEncoding(1250).GetBytes(FirmwareVersion);
                case 0x12:
                    return BitConverter.GetBytes(Pressure1);
                case 0x13:
                    return BitConverter.GetBytes(Pressure2);
                case 0x20:
                    return Encoding.ASCII.GetBytes(Latitude.ToString("0000.0000", inv) + ",N");
                case 0x21:
                    return Encoding.ASCII.GetBytes(Longitude.ToString("00000.0000", inv) + ",E");
                case 0x22:
                    return Encoding.ASCII.GetBytes(Longitude.ToString("0.0000", inv) + ";" + Latitude.ToString("0.0000", inv));
                case 0x23:
                    return new[] { GPSFix, GPSSats };
                case 0x30:
                    lock (m_Lock) return Int16Bytes(m_DistRel);
                case 0x31:
                    lock (m_Lock) return Int16Bytes(m_DistDay);
                case 0x32:
                    lock (m_Lock)
                    {
                        m_DistRel = 0;
                        return Int16Bytes(m_DistRel);
                    }
                default:
                    return null;
            }
        }

        static byte[] Int16Bytes(int value)
        {
            return BitConverter.GetBytes((short)Math.Max(short.MinValue, Math.Min(short.MaxValue, value)));
        }

        void Reply(byte[] payload)
        {
            byte[] frame = new byte[payload.Length + 3];
            frame[0] = STX;
            frame[1] = (byte)(payload.Length + 3);
            byte bcc = (byte)(frame[0] ^ frame[1]);
            for (int i = 0; i < payload.Length; i++)
            {
                frame[2 + i] = payload[i];
                bcc ^= payload[i];
            }
            frame[frame.Length - 1] = CorruptChecksum ? (byte)~bcc : bcc;
            write(m_Master, frame, (IntPtr)frame.Length);
        }
    }
}
