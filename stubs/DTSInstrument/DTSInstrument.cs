// Stand-in for the DTS instrument's TCP record service (the one DTS.DTSClient connects to).
// It listens on 127.0.0.1, accepts one client at a time and sends the packets its caller asks for,
// framed as the service frames them: ushort type, ushort 0, uint length including the 8-byte header.
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace DTSInstrument
{
	public class DTSInstrument : IDisposable
	{
		public const ushort TRACE = 1, PROGRESS = 2, TRACE_ACQUIRED = 3, STATUS = 4, PROBE_STATUS = 5;

		private readonly TcpListener listener;
		private TcpClient client;
		private readonly ManualResetEvent connected = new ManualResetEvent(false);

		public DTSInstrument(int port)
		{
			listener = new TcpListener(IPAddress.Loopback, port);
			listener.Start();
			listener.BeginAcceptTcpClient(Accept, null);
		}

		public int Port { get { return ((IPEndPoint)listener.LocalEndpoint).Port; } }

		private void Accept(IAsyncResult ar)
		{
			try
			{
				client = listener.EndAcceptTcpClient(ar);
				connected.Set();
			}
			catch (ObjectDisposedException) { }
		}

		/// <summary>Waits until a client has connected.</summary>
		public bool WaitForClient(int timeoutMs)
		{
			return connected.WaitOne(timeoutMs);
		}

		private void Send(ushort type, byte[] payload)
		{
			var ms = new MemoryStream();
			var bw = new BinaryWriter(ms);
			bw.Write(type);
			bw.Write((ushort)0);
			bw.Write((uint)(8 + payload.Length));
			bw.Write(payload);
			bw.Flush();
			var data = ms.ToArray();
			client.GetStream().Write(data, 0, data.Length);
			client.GetStream().Flush();
		}

		/// <summary>Nine states: DAC, RefCoil, OpticsCard, Laser, Probe, CollectingDTS, CollectingOTDR, BetweenTraces, SingleShot.</summary>
		public void SendStatus(params int[] states)
		{
			var ms = new MemoryStream();
			var bw = new BinaryWriter(ms);
			for (int i = 0; i < 9; i++)
				bw.Write(i < states.Length ? states[i] : 3);
			Send(STATUS, ms.ToArray());
		}

		public void SendProgress(float progress)
		{
			Send(PROGRESS, BitConverter.GetBytes(progress));
		}

		public void SendProbeStatus(int probeId, bool broken)
		{
			var ms = new MemoryStream();
			var bw = new BinaryWriter(ms);
			bw.Write(probeId);
			bw.Write(broken ? 1 : 0);
			Send(PROBE_STATUS, ms.ToArray());
		}

		public void SendTraceAcquired(string temperatureFile, string rawFile, string probeName, DateTime utc)
		{
			var ms = new MemoryStream();
			var bw = new BinaryWriter(ms);
			bw.Write(temperatureFile.Length);
			bw.Write(rawFile.Length);
			bw.Write(probeName.Length);
			bw.Write((uint)(utc - new DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc)).TotalSeconds);
			bw.Write(Encoding.Unicode.GetBytes(temperatureFile));
			bw.Write(Encoding.Unicode.GetBytes(rawFile));
			bw.Write(Encoding.Unicode.GetBytes(probeName));
			Send(TRACE_ACQUIRED, ms.ToArray());
		}

		public void Dispose()
		{
			listener.Stop();
			if (client != null)
				client.Close();
		}
	}
}
