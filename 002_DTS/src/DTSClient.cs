/*
 * Keeps a TCP connection to a DTS server, reads its binary messages on a background thread and
 * turns them into status, progress and trace-file events. Start creates a thread that runs Run,
 * which either hands off to RunOldProtocol or loops over the newer packet format. The
 * parameterless constructor makes that choice from a registry value. Both loops share the socket,
 * fShutdown and connected fields with Shutdown and Restart. Those two close the socket so that a
 * blocked connect or read throws, and the loop then reconnects or exits. Events go through
 * SynchronizeInvoke when it is set, and otherwise run on the socket thread.
 */
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using System.Runtime.CompilerServices;
using System.ComponentModel;
using Microsoft.Win32;
using log4net;
using System.Text;
using System.Reflection;
using System.Diagnostics;

namespace DTS {
	public class DTSClient: IDisposable {
        private static readonly ILog _logger = LogManager.GetLogger(MethodInfo.GetCurrentMethod().DeclaringType);

        #region packet types
        /// <summary>
        /// Values of the first ushort in each newer-protocol header; the reader discards the body
        /// of any other value by its length.
        /// </summary>
        private const ushort DTS_PACKET_TRACE = 1;
		private const ushort DTS_PACKET_PROGRESS = 2;
		private const ushort DTS_PACKET_TRACE_ACQUIRED = 3;
		private const ushort DTS_PACKET_STATUS = 4;
        private const ushort DTS_PACKET_PROBE_STATUS = 5;

        #endregion		
        public const int DEFAULT_PORT = 8412;
        private static DTSClient instance = null;
        /// <summary>
        /// Builds a client with the parameterless constructor on first read and returns that same
        /// object afterwards; it does not call Start.
        /// </summary>
        public static DTSClient Instance {
            get {
                if(instance == null) {
                    instance = new DTSClient();
                }
                return instance;
            }
        }
        /// <summary>
        /// Replaced by the host part when the address constructor is used.
        /// </summary>
        private string address = DTSClients.Local;
        private int port = DEFAULT_PORT;
        /// <summary>
        /// Set only by Shutdown and never cleared; both read loops check it before each packet and
        /// before each reconnect.
        /// </summary>
        private bool fShutdown;
        /// <summary>
        /// Shared by the reader thread, Restart and Shutdown; closing it from another thread makes
        /// the reader's blocked Connect or read throw, which ends the current connection.
        /// </summary>
        private Socket socket;
        private ISynchronizeInvoke synchronizeInvoke;
        private float progress;
        private bool connected;
        private Thread dtsThread;
        private AcquisitionStatus acqStatus = new AcquisitionStatus();
        /// <summary>
        /// Set only by the parameterless constructor, so a client built from an address string
        /// always speaks the newer protocol.
        /// </summary>
        private bool useOldProtocol;

        /// <summary>
        /// Reads the registry version; if it starts with "03.02" the client switches to the old
        /// protocol and its port. Any exception, such as a missing or non-numeric port value, is
        /// logged, and the client keeps whatever was already set, for example the old protocol with
        /// port 291.
        /// </summary>
        public DTSClient() {
			try {
                // Fifty slots, indexed by probe ID minus one when probe-status packets arrive.
                acqStatus.BrokenProbeStatus = new bool[50];
                for(int i = 0; i < 50; i++) {
                    acqStatus.BrokenProbeStatus[i] = false;
                }
                InitStatus();
            
                string ver = Microsoft.Win32.Registry.GetValue(@"HKEY_LOCAL_MACHINE\SOFTWARE\SPEC\DTS33", "Registry Version", "") as string;
				if(ver != null && ver.StartsWith("03.02")) {
					useOldProtocol = true;
					port = 291;
					string p = Microsoft.Win32.Registry.GetValue(@"HKEY_LOCAL_MACHINE\SOFTWARE\SPEC\DTS33\Communications", "Dashboard Port", "").ToString();
					port = Int32.Parse(p);
				}
			} catch(Exception e) {
				_logger.Error(e);
			}
		}

		public DTSClient(string address) {            
            // A new bool array starts all false, so this constructor needs no clearing loop.
            acqStatus.BrokenProbeStatus = new bool[50];
            InitStatus();
            if(address == null || address == string.Empty) {
				address = DTSClients.Local;
			}
			string[] s = address.Split(':');
			this.address = s[0];
			if(s.Length == 2) {
				try {
					port = Int32.Parse(s[1]);
				} catch(Exception) {
				}
			}
		}

        /// <summary>
        /// Puts every state at gray and clears the active probe name until the first status packet
        /// arrives; BrokenProbeStatus is left untouched.
        /// </summary>
        private void InitStatus() {
            acqStatus.ActiveProbe = string.Empty;
            acqStatus.SingleShot = DTS_STATE.DTS_STATE_GRAY;
            acqStatus.BetweenTraces = DTS_STATE.DTS_STATE_GRAY;
            acqStatus.CollectingDTS = DTS_STATE.DTS_STATE_GRAY;
            acqStatus.CollectingOTDR = DTS_STATE.DTS_STATE_GRAY;
            acqStatus.DAC = DTS_STATE.DTS_STATE_GRAY;
            acqStatus.Laser = DTS_STATE.DTS_STATE_GRAY;
            acqStatus.OpticsCard = DTS_STATE.DTS_STATE_GRAY;
            acqStatus.Probe = DTS_STATE.DTS_STATE_GRAY;
            acqStatus.RefCoil = DTS_STATE.DTS_STATE_GRAY;
        }

        public bool Connected => connected;
        public string Address => address;
		public int Port => port;
		/// <summary>
		/// Resolves the address to its DNS host name unless it starts with "localhost", which means
		/// a lookup on each read; if the lookup fails, the raw address is used.
		/// </summary>
		public string FullAddress {
			get {
				try {
					string hostName = Address;
					if(!hostName.StartsWith("localhost")) {
						hostName = Dns.GetHostEntry(Address).HostName;
					}
					return hostName + ":" + Port;
				} catch(Exception) {
					return Address + ":" + Port;
				}
			}
		}

		/// <summary>
		/// Fills in defaults before comparing: empty becomes "localhost:8412", and a bare host gets
		/// ":8412" appended. It then compares the DNS host names of both sides and the port as
		/// text. The argument must not be null, since only the DNS step sits inside the try.
		/// </summary>
		public bool IsMatchingAddress(string address) {
			if(address == string.Empty) {
				address = "localhost:" + DEFAULT_PORT;
			}
			string[] parts = address.Split(':');
			if(parts.Length == 1) {
				address += ":" + DEFAULT_PORT;
			}

			parts = address.Split(':');
			try {
				IPHostEntry he1 = Dns.GetHostEntry(parts[0].Trim());
				IPHostEntry he2 = Dns.GetHostEntry(Address);
				if(he1 == null || he2 == null) {
					return false;
				}
				if(he1.HostName != he2.HostName) {
					return false;
				}
			} catch(Exception) {
				return false;
			}
			// Compares as trimmed text, so "host: 8412" matches port 8412 but "host:08412" does
			// not.
			if(parts[1].Trim() != Port.ToString()) {
				return false;
			}
			return true;
		}

		/// <summary>
		/// Raises ConnectStatusChanged only on a real change; Invoke is synchronous, so the calling
		/// thread waits until the handlers finish.
		/// </summary>
		public void SetConnected(bool connected) {
			if(this.connected != connected) {
				this.connected = connected;
				if(synchronizeInvoke != null) {
					synchronizeInvoke.Invoke(new ConnectionChanged(FireConnectionChanged), new object[0]);
				} else {
					FireConnectionChanged();
				}
			}
		}

		/// <summary>
		/// Handler exceptions are logged and not passed on, and a handler that takes longer than
		/// one second is logged.
		/// </summary>
		public void FireConnectionChanged() {
			try {
                Stopwatch sw = Stopwatch.StartNew();
                ConnectStatusChanged?.Invoke(this, EventArgs.Empty);
                sw.Stop();
                if(sw.Elapsed.TotalSeconds > 1) {
                    _logger.DebugFormat("FireConnectionChanged elapsed = " + sw.Elapsed.TotalSeconds + " seconds");
                }
			} catch(Exception e) {
				_logger.Error(e);
			}
		}

		public void FireDataAcquired(int probeID, float[] xValues, float[] yValues) {
		}

		public void FireStatusUpdated() {
			try {
                Stopwatch sw = Stopwatch.StartNew();
                StatusChanged?.Invoke(this, EventArgs.Empty);
                sw.Stop();
                if(sw.Elapsed.TotalSeconds > 1) {
                    _logger.DebugFormat("FireConnectionChanged elapsed = " + sw.Elapsed.TotalSeconds + " seconds");
                }
            } catch(Exception e) {
				_logger.Error(e);
			}
		}

        /// <summary>
        /// Ignored once Shutdown has run; otherwise the Progress setter raises ProgressChanged.
        /// </summary>
        public void FireProgressUpdated(float fProgress) {
			try {
				if(fShutdown) {
					return;
				}
				Progress = fProgress;
            } catch(Exception e) {
				_logger.Error(e);
			}
		}

		/// <summary>
		/// Called by both protocols once a trace file is complete, with file names, probe name and
		/// file time.
		/// </summary>
		public void FireTraceInfoReceived(string strTemperatureFilename, string strRawFilename, string strProbeName, DateTime dtFileTime) {
            try {
                Stopwatch sw = Stopwatch.StartNew();
                DTSFileAcquired?.Invoke(this, new DTSFileAcquiredEventArgs(strTemperatureFilename, strRawFilename, strProbeName, dtFileTime));
                sw.Stop();
                if(sw.Elapsed.TotalSeconds > 1) {
                    _logger.DebugFormat("FireConnectionChanged elapsed = " + sw.Elapsed.TotalSeconds + " seconds");
                }
            } catch(System.Exception e) {
                _logger.Error(e);
            }
        }

        /// <summary>
        /// Becomes true when the thread is created and stays true after the thread ends, so Start
        /// never creates a second thread.
        /// </summary>
        public bool Started => dtsThread != null;
        public void Start() {
			// The same lock guards socket creation in the read loops and the close in Restart.
			lock(this) {
				if(Started) {
					return;
				}
				ThreadStart ts = new ThreadStart(Run);
				dtsThread = new Thread(ts);
				// A background thread does not keep the process running.
				dtsThread.IsBackground = true;
				dtsThread.Start();
			}
		}

		/// <summary>
		/// Does not wait for the thread; the loop exits after its blocked call throws and it sees
		/// fShutdown, though a socket error first costs a five-second sleep.
		/// </summary>
		public void Shutdown() {
			try {
				fShutdown = true;
				if(socket != null) {
					socket.Close();
				}
				socket = null;
				SetConnected(false);
			} catch(Exception e) {
				_logger.Error(e);
			}
		}

		/// <summary>
		/// Closes the socket but leaves fShutdown false, so the read loop hits an error and
		/// reconnects with a fresh socket.
		/// </summary>
		public void Restart() {
			try {
				lock(this) {
					if(socket != null) {
						socket.Close();
						socket = null;
						SetConnected(false);
					}
				}
			} catch(Exception e) {
				_logger.Error(e);
			}
		}

		public void Run() {			
			try {
                Thread.CurrentThread.Name = $"DTSClient socket thread {address}:{port}";
                if(useOldProtocol)
				{
					RunOldProtocol();
					return;
				}

				while(!fShutdown) {
					try {
						Socket localSocket = null;
						// The lock coordinates creation with Restart, and localSocket keeps the
						// reference usable even if another thread clears the field.
						lock(this) {
							if(socket == null) {
								socket = new Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp);
								socket.Blocking = true;
								socket.NoDelay = true;
							}
							localSocket = socket;
						}
						_logger.DebugFormat("connecting to " + address + " : " + port);
						localSocket.Connect(address, port);
						SetConnected(true);
						_logger.DebugFormat("connected to DTS");
						NetworkStream ns = new NetworkStream(localSocket);
						BinaryReader br = new BinaryReader(ns);
						// Each header is 8 bytes: ushort type, an ignored ushort and a uint total
						// length that includes the header, so the body is length minus 8.
						while(!fShutdown) {
							ushort type = br.ReadUInt16();
							br.ReadUInt16();
							uint length;
							length = br.ReadUInt32();
							// Unknown bodies are read and dropped to keep the stream aligned; a
							// length below 8 makes ReadBlock throw, and the connection is reset.
							if(type != DTS_PACKET_PROGRESS && type != DTS_PACKET_TRACE && type != DTS_PACKET_TRACE_ACQUIRED && type != DTS_PACKET_STATUS && type != DTS_PACKET_PROBE_STATUS) {
								_logger.DebugFormat("unknown packet");
								byte[] data = ReadBlock(br, (long)length - 8);
							} else if(type == DTS_PACKET_STATUS) {
								// The body is nine int32 states in the order below; extra bytes
								// are ignored, and a short body throws EndOfStreamException, which
								// resets the connection.
								byte[] data = ReadBlock(br, (long)length - 8);
								MemoryStream ms = new MemoryStream(data);
								BinaryReader br2 = new BinaryReader(ms);
								acqStatus.DAC = (DTS_STATE)br2.ReadInt32();
								acqStatus.RefCoil = (DTS_STATE)br2.ReadInt32();
								acqStatus.OpticsCard = (DTS_STATE)br2.ReadInt32();
								acqStatus.Laser = (DTS_STATE)br2.ReadInt32();
								acqStatus.Probe = (DTS_STATE)br2.ReadInt32();
								acqStatus.CollectingDTS = (DTS_STATE)br2.ReadInt32();
								acqStatus.CollectingOTDR = (DTS_STATE)br2.ReadInt32();
								acqStatus.BetweenTraces = (DTS_STATE)br2.ReadInt32();
								acqStatus.SingleShot = (DTS_STATE)br2.ReadInt32();
								ms.Dispose();
								if(synchronizeInvoke != null) {
									synchronizeInvoke.Invoke(new StatusUpdated(FireStatusUpdated), new object[0]);
								} else {
									FireStatusUpdated();
								}
							} else if(type == DTS_PACKET_TRACE) {
								// Trace bodies are parsed by field rather than by length: an int
								// passed on as the probe argument, an ignored int, a point count,
								// then that many x floats and that many y floats. A count of 3
								// means 12 bytes for each array.
								int size = br.ReadInt32();
								br.ReadInt32();
								int id = br.ReadInt32();
								byte[] xbytes = ReadBlock(br, 4L * id);
								byte[] ybytes = ReadBlock(br, 4L * id);
								// ReadBlock returns fewer bytes at end of stream, so a short array
								// is turned into an error here.
								if(xbytes.Length != 4L * id || ybytes.Length != 4L * id) {
									throw new EndOfStreamException();
								}
								float[] xx = new float[id];
								float[] yy = new float[id];
								for(int i = 0; i < id; i++) {
									// BitConverter uses this machine's byte order.
									xx[i] = BitConverter.ToSingle(xbytes, i * 4);
									yy[i] = BitConverter.ToSingle(ybytes, i * 4);
								}
								if(synchronizeInvoke != null) {
									synchronizeInvoke.Invoke(new DataAcquired(FireDataAcquired), new object[]{size, xx, yy});
								} else {
									FireDataAcquired(size, xx, yy);
								}
							} else if(type == DTS_PACKET_PROGRESS) {
								// Only a single float is read, so a progress body is expected to
								// be exactly 4 bytes.
								float fProgress = br.ReadSingle();
								if(synchronizeInvoke != null) {
									synchronizeInvoke.Invoke(new ProgressUpdated(FireProgressUpdated), new object[]{fProgress});
								} else {
									FireProgressUpdated(fProgress);
								}
							} else if(type == DTS_PACKET_TRACE_ACQUIRED) {
								// Three UTF-16 character counts and a Unix time in seconds; each
								// string takes its count times two bytes, so a count of 10 reads
								// 20 bytes. A negative count makes ReadBlock throw.
								int tempLen = br.ReadInt32();
								int rawLen = br.ReadInt32();
								int nameLen = br.ReadInt32();
								uint fileTime = br.ReadUInt32();
								// A fileTime of 86400, for example, gives midnight UTC on 2
								// January 1970.
								DateTime dt = new DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc).AddSeconds(fileTime);
								byte[] temp = ReadBlock(br, tempLen * 2L);
								byte[] raw = ReadBlock(br, rawLen * 2L);
								byte[] name = ReadBlock(br, nameLen * 2L);
								string tempString = Encoding.Unicode.GetString(temp);
								string rawString = Encoding.Unicode.GetString(raw);
								string nameString = Encoding.Unicode.GetString(name);
								if(synchronizeInvoke != null) {
									synchronizeInvoke.Invoke(new TraceInfoReceived(FireTraceInfoReceived), new object[]{tempString, rawString, nameString, dt});
								} else {
									FireTraceInfoReceived(tempString, rawString, nameString, dt);
								}
							} else if(type == DTS_PACKET_PROBE_STATUS) {
                                // Probe IDs 1 to 50 map to slots 0 to 49; state 1 marks a probe
                                // broken and any other state clears it. StatusChanged is not
                                // raised for these packets.
                                int probeID = br.ReadInt32();
                                int state = br.ReadInt32();
                                if((probeID - 1) < 50 && (probeID - 1 >= 0))
                                {
                                    acqStatus.BrokenProbeStatus[probeID - 1] = (state == 1) ? true : false;
                                }else
                                {
                                    // Caught by the general handler below, which resets the
                                    // connection.
                                    throw new Exception("probe out of range - "+probeID);
                                }
                            }
						}
					} catch(SocketException) {
						// Socket errors such as a refused connect wait five seconds, then drop the
						// socket so the next pass creates a new one; if the field is already null,
						// Close throws and that is ignored.
						Thread.Sleep(5000);
						try {
							socket.Close();
							socket = null;
						} catch(Exception) {
							// ignore
						}
					} catch(Exception e) {
						// Other errors, such as end of stream or bad lengths, are logged and the
						// client reconnects without waiting.
						_logger.Error(e);
						try
						{
							if(socket != null) {
								socket.Close();
								socket = null;
							}
						} catch(Exception) {
                            // ignore
                        }                        
					}
					// Reports a disconnect only when this pass dropped the socket.
					if(socket == null) {
						SetConnected(false);
					}
				}
			} catch(Exception e) {
                _logger.Error(e);
            }
            _logger.DebugFormat("shutting down DTSClient");
        }

		public float Progress {
			get {
				return progress;
			}
			// Raises ProgressChanged on every set, even when the value is unchanged.
			set {
				progress = value;
				if(ProgressChanged != null) {
					ProgressChanged(this, new EventArgs());
				}
			}
		}

		/// <summary>
		/// Returns the live object, which the reader thread updates field by field.
		/// </summary>
		public AcquisitionStatus AcquisitionStatus {
			get {
				return acqStatus;
			}
		}

        /// <summary>
        /// Should be set before Start so that early connection events are marshaled too.
        /// </summary>
        public ISynchronizeInvoke SynchronizeInvoke {
            get {
                return synchronizeInvoke;
            }
            set {
                synchronizeInvoke = value;
            }
        }

        public void Dispose() {
            Shutdown();
        }

        /// <summary>
        /// Copies up to count bytes through a buffer of at most 81920 bytes. At end of stream it
        /// stops and returns what it has, so callers that need exact lengths must check. A count of
        /// 0 returns an empty array.
        /// </summary>
        private static byte[] ReadBlock(BinaryReader reader, long count) {
            if(count < 0 || count > int.MaxValue) {
                throw new InvalidDataException("invalid block length " + count);
            }
            using(MemoryStream ms = new MemoryStream()) {
                byte[] buffer = new byte[Math.Min(count, 81920L)];
                long remaining = count;
                while(remaining > 0) {
                    int read = reader.Read(buffer, 0, (int)Math.Min(remaining, buffer.Length));
                    if(read <= 0) {
                        break;
                    }
                    ms.Write(buffer, 0, read);
                    remaining -= read;
                }
                return ms.ToArray();
            }
        }

        #region old client support

        /// <summary>
        /// Numeric message types for the old protocol: 1 to 12 in order, then 128 to 130.
        /// </summary>
        enum OldProtocol
		{
			DASHBOARD_MSG_PROBE_COUNT = 1,
			DASHBOARD_MSG_PROBE_NAME,
			DASHBOARD_MSG_ALARM_ZONE,
			DASHBOARD_MSG_TRACE_PROGRESS,
			DASHBOARD_MSG_ALARM_MSG,
			DASHBOARD_MSG_SYSTEM_STATE,
			DASHBOARD_MSG_TRACE_COMPLETE,
			DASHBOARD_MSG_DATA_DIR_ROOT,
			DASHBOARD_MSG_ZONE_COUNT,
			DASHBOARD_MSG_SETUP_COMPLETE,
			DASHBOARD_MSG_VERSION,
			DASHBOARD_MSG_UNITS,
			DASHBOARD_MSG_PROGRAM_STOP = 128,
			DASHBOARD_MSG_HEARTBEAT,
			DASHBOARD_MSG_INFO_REQUEST
		};

		/// <summary>
		/// Old headers are a uint type and a uint body length that excludes the header; only
		/// trace-complete and heartbeat messages act, and the bodies of all other types are read
		/// and dropped. There is no delay before reconnecting after non-socket errors.
		/// </summary>
		private void RunOldProtocol()
		{
			_logger.Debug("running old DTSClient protocol");
			while(!fShutdown)
			{
				try
				{
					Socket localSocket = null;
					lock(this)
					{
						if(socket == null)
						{
							socket = new Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp);
							socket.Blocking = true;
							socket.NoDelay = true;
						}
						localSocket = socket;
					}
					_logger.DebugFormat("connecting to " + address + " : " + port);
					localSocket.Connect(address, port);
					SetConnected(true);
					_logger.Debug("connected to DTS Manager");
					_logger.DebugFormat("connected to DTS");
					NetworkStream ns = new NetworkStream(localSocket);
					BinaryReader br = new BinaryReader(ns);
					BinaryWriter bw = new BinaryWriter(ns);
					while(!fShutdown)
					{
						uint type = br.ReadUInt32();
						uint length = br.ReadUInt32();
						byte[] data = ReadBlock(br, length);
						MemoryStream ms = new MemoryStream(data);
						BinaryReader br2 = new BinaryReader(ms);
						_logger.Debug("read msg id " + (OldProtocol)type);
						switch((OldProtocol)type)		
						{
							case OldProtocol.DASHBOARD_MSG_TRACE_COMPLETE:
							{
								// The leading int is skipped; the rest is an ASCII path, padded
								// with NULs, to the temperature file.
								int tempLen = br2.ReadInt32();
								DateTime dt = DateTime.Now;
								string s = System.Text.Encoding.ASCII.GetString(data, 4, data.Length - 4);
								s = s.Replace("\0", "");
								string[] ssplit = s.Split('\\');
								_logger.Debug("filename=" + s);
								try
								{
									// Takes the date from the file header if the file can be read;
									// otherwise the local time at receipt is kept.
									DTSFileHeader dtsManagerFile = DTSManagerFile.ReadHeader(s);
									dt = dtsManagerFile.date;
								}
								catch(Exception){}

								// The probe name is the folder holding the file:
								// "data\Probe1\12_30_05_temp" gives "Probe1". A path without a
								// backslash throws and resets the connection.
								string name = ssplit[ssplit.Length - 2];
								_logger.DebugFormat("trace complete: {0}", s);
								// Throws if the file name does not start with numeric hh_mm_ss
								// parts, which also resets the connection.
								string rawFile = FindRawFile(s);
								_logger.DebugFormat("raw file = " + rawFile);
								if(synchronizeInvoke != null) {
									synchronizeInvoke.Invoke(new TraceInfoReceived(FireTraceInfoReceived), new object[] {s, rawFile, name, dt});
								} else
								{
									FireTraceInfoReceived(s, rawFile, name, dt);
								}
								break;
							}
							case OldProtocol.DASHBOARD_MSG_HEARTBEAT:
							{
								// Replies with an 8-byte heartbeat: type 129 and a length of zero.
								MemoryStream ms2 = new MemoryStream();
								BinaryWriter bw2 = new BinaryWriter(ms2);
								bw2.Write((int)OldProtocol.DASHBOARD_MSG_HEARTBEAT);
								bw2.Write(0);
								bw2.Flush();
								ns.Write(ms2.GetBuffer(), 0, (int)ms2.Length);
								ns.Flush();
								bw2.Close();
								ms2.Close();
								break;
							}
						}
					}
				}
				catch(SocketException)
				{
					Thread.Sleep(5000);
					try
					{
						socket.Close();
						socket = null;
					}
					catch(Exception)
					{ 
						// ignore
					}
				}
				catch(Exception e)
				{
					_logger.Error(e);
					try
					{
						if(socket != null)
						{
							socket.Close();
							socket = null;
						}
					}
					catch(Exception)
					{ 
						// ignore
					}
				}
				if(socket == null)
				{
					SetConnected(false);
				}
			}

			_logger.DebugFormat("shutting down DTSClient");
		}

		/// <summary>
		/// Searches the folder of the temperature file for "hh_mm_ss_BinaryRaw", starting at the
		/// time in its name and stepping back one second for five tries. "12_00_01_x" tries
		/// 12_00_01, 12_00_00, 11_59_59, 11_59_58 and 11_59_57. It returns null if none match.
		/// </summary>
		private string FindRawFile(string tempFile)
		{
			string dir = Path.GetDirectoryName(tempFile);
			string[] files = Directory.GetFiles(dir);
			string[] fileSplit = Path.GetFileName(tempFile).Split('_');
			int hour = int.Parse(fileSplit[0]);
			int min = int.Parse(fileSplit[1]);
			int sec = int.Parse(fileSplit[2]);
			for(int j = 0; j < 5; j += 1)
			{
				string rawTestFile = string.Format("{0:D2}_{1:D2}_{2:D2}_BinaryRaw", hour, min, sec);
				foreach(string f in files)
				{
					// Matches the pattern anywhere in the full path, and the first match in the
					// directory listing wins.
					if(f.Contains(rawTestFile))
					{
						return f;
					}
				}
				sec--;
				if(sec < 0)
				{
					sec = 59;
					min--;
					if(min < 0) {
						min = 59;
						hour--;
					}
				}
			}
			return null;
		}
		#endregion

        /// <summary>
        /// Handlers run on the SynchronizeInvoke thread when one is set, otherwise on the socket
        /// thread, which waits for them either way.
        /// </summary>
        public event EventHandler<EventArgs> ConnectStatusChanged = Delegates<EventArgs>.Empty;
        public event EventHandler<EventArgs> ProgressChanged = Delegates<EventArgs>.Empty;
        public event EventHandler<EventArgs> StatusChanged = Delegates<EventArgs>.Empty;
        public event EventHandler<DTSFileAcquiredEventArgs> DTSFileAcquired = Delegates<DTSFileAcquiredEventArgs>.Empty;
    }
}
