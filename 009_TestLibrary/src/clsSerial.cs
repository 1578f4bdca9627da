using System;
using System.IO;
using System.IO.Ports;
using System.Threading;

namespace TestLibrary
{
    /// <summary>
    /// Telegram link over a serial port. Every received byte is handed to evByteArrived (on the
    /// reader thread); the owner decodes the reply and sets ResponseFound, which ends the wait in
    /// SendTelegram.
    /// </summary>
    public class clsSerial
    {
        #region Events

        public delegate void ByteArrivedEvent(byte Data);
        public delegate void TelegramSentEvent(int TelegramID);
        public delegate void TimeoutEvent();

        /// <summary>A byte came in.</summary>
        public event ByteArrivedEvent evByteArrived;
        /// <summary>A telegram is going out; raised before its bytes are written, so the handler knows which reply comes.</summary>
        public event TelegramSentEvent evTelegramSent;
        /// <summary>No reply within the timeout of SendTelegram.</summary>
        public event TimeoutEvent evTimeout;

        #endregion

        #region Vars

        const string CLASS_NAME = "clsSerial";
        const int ReadPollMs = 50;

        SerialPort m_Port;
        Stream m_Stream;
        Thread m_Reader;
        volatile bool m_Running;
        readonly ManualResetEvent m_Response = new ManualResetEvent(false);
        readonly object m_SendLock = new object();

        #endregion

        #region Properties

        /// <summary>
        /// Set by the owner when a complete reply was received.
        /// </summary>
        public bool ResponseFound
        {
            get { return m_Response.WaitOne(0); }
            set
            {
                if (value) m_Response.Set();
                else m_Response.Reset();
            }
        }

        #endregion

        #region Public methods

        /// <summary>
        /// Name of serial port number Port: COM&lt;n&gt; on Windows. Elsewhere the device the link
        /// DeviceLinkName(Port) points to if it exists, else /dev/ttyS&lt;n-1&gt;.
        /// </summary>
        public static string PortName(int Port)
        {
            if (Environment.OSVersion.Platform != PlatformID.Unix) return "COM" + Port;
            string link = DeviceLinkName(Port);
            if (File.Exists(link)) return link;
            return "/dev/ttyS" + (Port - 1);
        }

        /// <summary>
        /// Where a link for COM&lt;n&gt; is looked for off Windows: &lt;AppData&gt;/dosdevices/com&lt;n&gt;.
        /// </summary>
        public static string DeviceLinkName(int Port)
        {
            string folder = TORLATIX.Core.clsConfiguration.GetLocationFolder(TORLATIX.Core.clsConfiguration.enmLocations.AppData);
            return Path.Combine(Path.Combine(folder, "dosdevices"), "com" + Port);
        }

        /// <summary>
        /// Opens the port and starts receiving. False when it can't be opened.
        /// </summary>
        public bool Init(int Port, int Baud, Parity parity, int DataBits, StopBits stopBits, Handshake handshake)
        {
            Close();
            string name = PortName(Port);
            try
            {
                m_Port = new SerialPort(name, Baud, parity, DataBits, stopBits);
                m_Port.Handshake = handshake;
                m_Port.ReadTimeout = ReadPollMs;
                try
                {
                    m_Port.Open();
                    m_Stream = m_Port.BaseStream;
                }
                catch (IOException ex) when (Environment.OSVersion.Platform == PlatformID.Unix && File.Exists(name))
                {
                    // Mono's SerialPort sets the DTR line while opening; a pseudo-terminal has no modem
                    // lines and refuses that ("Inappropriate ioctl for device"). Such a device is used as
                    // a plain tty file with the line settings it has.
                    TORLATIX.Core.clsLogging.WriteForcedMsg(TORLATIX.Core.clsLogging.enmMsgTypes.Warning, TORLATIX.Core.clsCore.enmClassTypes.clsData,
                        CLASS_NAME, "Init", name + ": " + ex.Message + "; opened as tty file");
                    m_Port = null;
                    m_Stream = new FileStream(name, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1);
                }
            }
            catch (Exception ex)
            {
                TORLATIX.Core.clsLogging.WriteException(TORLATIX.Core.clsCore.enmClassTypes.clsData, CLASS_NAME, "Init", name, ex);
                m_Port = null;
                m_Stream = null;
                return false;
            }

            m_Running = true;
            m_Reader = new Thread(ReadLoop);
            m_Reader.IsBackground = true;
            m_Reader.Name = CLASS_NAME + " " + name;
            m_Reader.Start();
            return true;
        }

        /// <summary>
        /// Sends Data from Offset on and waits until ResponseFound is set or Timeout ms have passed
        /// (then evTimeout is raised). True when a reply was found.
        /// </summary>
        public bool SendTelegram(byte[] Data, int Offset, int Timeout, int TelegramID)
        {
            lock (m_SendLock)
            {
                ResponseFound = false;
                evTelegramSent?.Invoke(TelegramID);
                try
                {
                    if (m_Stream == null) throw new InvalidOperationException("port not open");
                    m_Stream.Write(Data, Offset, Data.Length - Offset);
                    m_Stream.Flush();
                }
                catch (Exception ex)
                {
                    TORLATIX.Core.clsLogging.WriteException(TORLATIX.Core.clsCore.enmClassTypes.clsData, CLASS_NAME, "SendTelegram", "telegram " + TelegramID, ex);
                    evTimeout?.Invoke();
                    return false;
                }
                if (m_Response.WaitOne(Timeout)) return true;
                evTimeout?.Invoke();
                return false;
            }
        }

        /// <summary>
        /// Stops receiving and closes the port.
        /// </summary>
        public void Close()
        {
            m_Running = false;
            if (m_Reader != null && m_Reader != Thread.CurrentThread) m_Reader.Join(10 * ReadPollMs);
            m_Reader = null;
            try
            {
                if (m_Port != null) m_Port.Close();
                else if (m_Stream != null) m_Stream.Close();
            }
            catch (Exception ex)
            {
                TORLATIX.Core.clsLogging.WriteException(TORLATIX.Core.clsCore.enmClassTypes.clsData, CLASS_NAME, "Close", "", ex);
            }
            m_Port = null;
            m_Stream = null;
        }

        #endregion

        #region Private methods

        void ReadLoop()
        {
            Stream stream = m_Stream;
            byte[] buffer = new byte[64];
            while (m_Running)
            {
                int count;
                try
                {
                    count = stream.Read(buffer, 0, buffer.Length);
                }
                catch (TimeoutException)
                {
                    continue;
                }
                catch (Exception ex)
                {
                    if (!m_Running) break;
                    TORLATIX.Core.clsLogging.WriteMsg(TORLATIX.Core.clsLogging.enmMsgTypes.Debug, TORLATIX.Core.clsCore.enmClassTypes.clsData, CLASS_NAME, "ReadLoop", ex.Message);
                    Thread.Sleep(ReadPollMs);
                    continue;
                }
                if (count == 0)
                {
                    Thread.Sleep(1);
                    continue;
                }
                for (int i = 0; i < count && m_Running; i++)
                {
                    evByteArrived?.Invoke(buffer[i]);
                }
            }
        }

        #endregion
    }
}
