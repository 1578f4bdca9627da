/*
 * Runs DTSClient against a loopback TCP peer. The test listens on a free port, the client
 * connects, and the test sends a status packet, a probe packet and a file-acquired packet. The
 * DTSFileAcquired handler stores its arguments and signals a wait, after which the decoded status
 * and file details are checked. A second test checks the marshalled size and a field offset of
 * COPYDATASTRUCT.
 */
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using DTS;
using Xunit;

public class ClientTests
{
	/// <summary>
	/// Frames a packet as a 16-bit type, a 16-bit zero and a 32-bit length that counts the 8-byte
	/// header plus the payload, all little-endian through BinaryWriter. For example, the 8-byte
	/// Ints(3, 1) gives a length of 16.
	/// </summary>
	static void Packet(Stream s, ushort type, byte[] payload)
	{
		var ms = new MemoryStream();
		var bw = new BinaryWriter(ms);
		bw.Write(type); bw.Write((ushort)0); bw.Write((uint)(8 + payload.Length)); bw.Write(payload);
		var d = ms.ToArray();
		s.Write(d, 0, d.Length);
	}

	/// <summary>
	/// Copies the ints in host byte order, four bytes each.
	/// </summary>
	static byte[] Ints(params int[] v) { var b = new byte[v.Length * 4]; Buffer.BlockCopy(v, 0, b, 0, b.Length); return b; }

	[Fact]
	public void ClientDecodesStatusProbeAndTracePackets()
	{
		var listener = new TcpListener(IPAddress.Loopback, 0);
		listener.Start();
		// Port 0 lets the system choose a free port, which is read back here to build the client's
		// address.
		int port = ((IPEndPoint)listener.LocalEndpoint).Port;
		var client = new DTSClient("127.0.0.1:" + port);
		DTSFileAcquiredEventArgs acquired = null;
		var done = new ManualResetEvent(false);
		client.DTSFileAcquired += (s, e) => { acquired = e; done.Set(); };
		client.Start();
		try
		{
			using (var peer = listener.AcceptTcpClient())
			{
				var ns = peer.GetStream();
				Packet(ns, 4, Ints(0, 0, 0, 2, 1, 0, 3, 3, 3));
				Packet(ns, 5, Ints(3, 1));
				var body = new MemoryStream();
				var bw = new BinaryWriter(body);
				// The three ints equal the character counts of the three UTF-16 strings written
				// next. 86400 seconds after the Unix epoch is the expected 1970-01-02 00:00 UTC.
				bw.Write(4); bw.Write(3); bw.Write(2); bw.Write((uint)86400);
				bw.Write(Encoding.Unicode.GetBytes("t.dt")); bw.Write(Encoding.Unicode.GetBytes("r.d")); bw.Write(Encoding.Unicode.GetBytes("P1"));
				Packet(ns, 3, body.ToArray());
				// Waits up to ten seconds for the handler to set the event, so acquired is filled
				// before the asserts below.
				Assert.True(done.WaitOne(10000));
			}
			Assert.Equal(DTS_STATE.DTS_STATE_RED, client.AcquisitionStatus.Laser);
			Assert.Equal(DTS_STATE.DTS_STATE_YELLOW, client.AcquisitionStatus.Probe);
			Assert.True(client.AcquisitionStatus.BrokenProbeStatus[2]);
			Assert.False(client.AcquisitionStatus.BrokenProbeStatus[0]);
			Assert.Equal("t.dt", acquired.TemperatureFilename);
			Assert.Equal("r.d", acquired.RawFilename);
			Assert.Equal("P1", acquired.ProbeName);
			Assert.Equal(new DateTime(1970, 1, 2, 0, 0, 0, DateTimeKind.Utc), acquired.DateTime);
		}
		finally
		{
			// Runs even when an assertion fails, so the client and the listener are always
			// stopped.
			client.Shutdown();
			listener.Stop();
		}
	}

	[Fact]
	public void CopyDataStructHasTheWindowsLayoutForWmCopyData()
	{
		// dwData and lpData are pointer-sized and cbData a DWORD, at natural alignment.
		Assert.Equal(3 * IntPtr.Size, System.Runtime.InteropServices.Marshal.SizeOf(typeof(COPYDATASTRUCT)));
		Assert.Equal(2 * IntPtr.Size, (int)System.Runtime.InteropServices.Marshal.OffsetOf(typeof(COPYDATASTRUCT), "lpData"));
	}
}
