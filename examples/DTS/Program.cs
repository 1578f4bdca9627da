// Example for 002_DTS: reads trace files, talks to the instrument's record service (the stand-in
// in stubs/DTSInstrument), reads the instrument settings from the registry, and tries the remote
// control of the instrument program.
using System;
using System.IO;
using System.Text;
using System.Threading;
using DTS;
using Microsoft.Win32;

static class Program
{
	// Writes a trace file as DTSFileHeader.Read expects it: VER_INIT (ASCII name, data right after
	// the header) or VER_ADDING_BOARDTEMP (Unicode name, GUID, data at hdrSize).
	static void WriteTrace(string path, SurveyType type, HeaderVersion version, string probe, int points, byte[] xBytes, byte[] yBytes)
	{
		// BinaryWriter writes little-endian, and the order of the writes is the file layout, so
		// adding or removing one write shifts every later field.
		using (var bw = new BinaryWriter(File.Create(path)))
		{
			bw.Write((short)type); bw.Write((short)version);
			bw.Write(0); bw.Write(1); bw.Write(points); bw.Write(1000); bw.Write(1); bw.Write(1); bw.Write(0);
			bw.Write(22.5f);
			bw.Write((uint)1700000000);
			// The encoded name must fit the fixed 128-byte field, i.e. 128 ASCII characters or 64
			// Unicode ones. The rest stays zero.
			var name = new byte[128];
			// ASCII takes one byte per character and Unicode (UTF-16) two, so "Probe1" fills 6 or
			// 12 bytes.
			var enc = version == HeaderVersion.VER_INIT ? Encoding.ASCII.GetBytes(probe) : Encoding.Unicode.GetBytes(probe);
			Array.Copy(enc, name, enc.Length);
			bw.Write(name);
			if (version == HeaderVersion.VER_ADDING_BOARDTEMP)
			{
				bw.Write(294 - 8); bw.Write(0u);            // hdrSize as stored (the reader adds 8 for this version), hwConfig
				bw.Write(-1f); bw.Write(5); bw.Write(0);    // fiber break, laser power, double ended
				bw.Write(0);                                // acquisition parameters
				for (int i = 0; i < 7; i++) bw.Write(0f);   // RC start/end/signal, ENV C0..C2, board temperature
				var guid = new byte[74];
				var g = Encoding.Unicode.GetBytes("0f8fad5b-d9cb-469f-a165-70867728950e");
				Array.Copy(g, guid, g.Length);
				bw.Write(guid);
			}
			// All x values come first, then all y values, each taking points*4 bytes: 12 bytes
			// each for three points.
			bw.Write(xBytes);
			bw.Write(yBytes);
		}
	}

	/// <summary>
	/// Copies the array's raw memory, 4 bytes per element, so floats and uints reach the file in
	/// their binary form.
	/// </summary>
	static byte[] Bytes(float[] v) { var b = new byte[v.Length * 4]; Buffer.BlockCopy(v, 0, b, 0, b.Length); return b; }
	static byte[] Bytes(uint[] v) { var b = new byte[v.Length * 4]; Buffer.BlockCopy(v, 0, b, 0, b.Length); return b; }

	static void ShowFile(string path)
	{
		Console.WriteLine("{0}: IsValid={1}", Path.GetFileName(path), DTSManagerFile.IsValid(path));
		try
		{
			var h = DTSManagerFile.ReadHeader(path);
			Console.WriteLine("  header: survey {0}, version {1}, probe '{2}', {3} points, {4:u}", h.surveyType, h.headerVersion, h.probeName, h.numPoints, h.date);
			var f = DTSManagerFile.ReadContents(path);
			for (int i = 0; i < f.Points; i++)
			{
				// A file with distance values is printed as distance and temperature. Otherwise it
				// is printed as raw Stokes and anti-Stokes counts.
				if (f.DistanceValues != null)
					Console.WriteLine("  {0,6:0.00} m  {1,6:0.00} deg", f.DistanceAt(i), f.TemperatureAt(i));
				else
					Console.WriteLine("  Stokes {0,6}  anti-Stokes {1,6}", f.StokesAt(i), f.AntiStokesAt(i));
			}
		}
		catch (Exception e)
		{
			// Any exception from reading, such as for the text file, is printed and the next file
			// is still shown.
			Console.WriteLine("  not a trace file: {0}", e.Message);
		}
	}

	static void Main()
	{
		string dir = Path.Combine(Path.GetTempPath(), "dts-example");
		Directory.CreateDirectory(dir);

		Console.WriteLine("== 1. trace files");
		string temp = Path.Combine(dir, "12_00_00_Temperature.dat");
		string raw = Path.Combine(dir, "12_00_00_BinaryRaw.dat");
		string bad = Path.Combine(dir, "notes.txt");
		// The temperature trace uses the newer header with a Unicode name and float values. The
		// raw trace uses VER_INIT with an ASCII name and uint values.
		WriteTrace(temp, SurveyType.RAW_TENSION, HeaderVersion.VER_ADDING_BOARDTEMP, "Probe1", 3, Bytes(new[] { 0f, 1.02f, 2.04f }), Bytes(new[] { 18.5f, 19.25f, 21f }));
		WriteTrace(raw, SurveyType.RAW_DTS, HeaderVersion.VER_INIT, "Probe1", 2, Bytes(new uint[] { 5200, 5100 }), Bytes(new uint[] { 4000, 3900 }));
		File.WriteAllText(bad, "this is not a trace file");
		ShowFile(temp);
		ShowFile(raw);
		ShowFile(bad);

		Console.WriteLine("== 2. instrument record service");
		using (var instrument = new DTSInstrument.DTSInstrument(0))
		{
			var client = DTSClients.GetConnection("127.0.0.1:" + instrument.Port);
			// After each sent message, Main waits until a handler sets this event. Each WaitOne
			// gives up after 5 seconds, so a missing reply only delays the example.
			var got = new AutoResetEvent(false);
			client.ConnectStatusChanged += (s, e) => Console.WriteLine("  connected: {0}", client.Connected);
			client.StatusChanged += (s, e) => { Console.WriteLine("  status: laser {0}, probe {1}, collecting DTS {2}", client.AcquisitionStatus.Laser, client.AcquisitionStatus.Probe, client.AcquisitionStatus.CollectingDTS); got.Set(); };
			client.ProgressChanged += (s, e) => { Console.WriteLine("  progress: {0}", client.Progress); got.Set(); };
			client.DTSFileAcquired += (s, e) => { Console.WriteLine("  trace acquired: {0}, {1}, probe {2}, {3:u}", e.TemperatureFilename, e.RawFilename, e.ProbeName, e.DateTime); got.Set(); };
			// If no client connects within 10 seconds, Main returns early and the using block
			// disposes the instrument.
			if (!instrument.WaitForClient(10000)) { Console.WriteLine("  the client did not connect"); return; }
			instrument.SendStatus(0, 0, 0, 0, 1, 0, 3, 3, 3); got.WaitOne(5000);
			instrument.SendProgress(50f); got.WaitOne(5000);
			// No WaitOne follows this message; its result is read below from BrokenProbeStatus.
			instrument.SendProbeStatus(2, true);
			instrument.SendTraceAcquired(temp, raw, "Probe1", new DateTime(2026, 12, 15, 12, 0, 0, DateTimeKind.Utc)); got.WaitOne(5000);
			Console.WriteLine("  broken probes: 1={0} 2={1}", client.AcquisitionStatus.BrokenProbeStatus[0], client.AcquisitionStatus.BrokenProbeStatus[1]);
			DTSClients.Shutdown();
		}

		Console.WriteLine("== 3. instrument settings (registry)");
		// The host's part: the instrument program's setup writes these keys.
		using (var probe = Registry.LocalMachine.CreateSubKey(@"SOFTWARE\SPEC\DTS33\Probe\Probe1"))
		{
			probe.SetValue("Fiber Length (pts)", 2000);
			probe.SetValue("Probe Dead Zone (pts)", 10);
			using (var s0 = probe.CreateSubKey("Section #0"))
			{
				s0.SetValue("End Point (pts)", 1000);
				// The registry has no float value kind, so the float's 32-bit pattern is stored as
				// an int DWORD and must be converted back the same way.
				s0.SetValue("Refractive Index 1", BitConverter.ToInt32(BitConverter.GetBytes(1.4682f), 0));
				s0.SetValue("Refractive Index 2", BitConverter.ToInt32(BitConverter.GetBytes(1.4672f), 0));
			}
		}
		using (var prog = Registry.LocalMachine.CreateSubKey(@"SOFTWARE\SPEC\DTS33\Program\Daily\Probe1"))
			prog.SetValue("Output Folder", "Tunnel");
		// Current Program selects the program subkey, here Daily, whose channel list and output
		// folder are read below.
		Registry.SetValue(@"HKEY_LOCAL_MACHINE\SOFTWARE\SPEC\DTS33", "Current Program", "Daily");
		Console.WriteLine("  current program: {0}", DTSManagerSettings.CurrentProgram);
		foreach (var ch in DTSManagerSettings.GetProgramChannels("Daily"))
			Console.WriteLine("  channel {0} -> {1}", ch.ProbeName, ch.OutputName);
		var info = new DTSManagerSettings().GetProbe("Probe1");
		Console.WriteLine("  probe: fiber {0} pts, dead zone {1}, {2} section(s)", info.FiberLength, info.DeadZone, info.Sections.Count);
		// Converts index 500 to meters and then that distance back to an index, so the output
		// shows whether the two conversions agree.
		double m = info.IdxToMeters(500, 20, 1064f, 100);
		Console.WriteLine("  index 500 -> {0:0.000} m; {0:0.000} m -> index {1}", m, info.MetersToIdx(m, 20, 1064f, 100));

		Console.WriteLine("== 4. remote control of the instrument program");
		// IntPtr.Zero is passed as the handle. Only IOException is caught, so any other exception
		// ends the example.
		try { DTS.RemoteControl.ManualDTS(IntPtr.Zero); }
		catch (IOException e) { Console.WriteLine("  ManualDTS: {0}", e.Message); }
	}
}
