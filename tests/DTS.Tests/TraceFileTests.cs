/*
 * Builds small binary trace files byte by byte and checks that DTSManagerFile validates and parses
 * them. Write lays out a header in the form its version needs, then writes the two data arrays
 * directly after it. B turns float or uint arrays into the raw bytes that Write expects. The cases
 * cover an extended header, a header that carries a probe GUID, a first-version raw file with
 * Stokes counts, and a plain text file that must be rejected.
 */
using System;
using System.IO;
using System.Text;
using DTS;
using Xunit;

public class TraceFileTests
{
	// Header as DTSFileHeader.Read reads it for the version given; data follows at the stored
	// hdrSize (plus the reader's correction for versions 9 and 11), or right after the header.
	static string Write(SurveyType type, HeaderVersion version, byte[] x, byte[] y, int points, string guid = "")
	{
		string path = Path.GetTempFileName();
		using (var bw = new BinaryWriter(File.Create(path)))
		{
			bw.Write((short)type); bw.Write((short)version);
			// The third int is the point count; each of x and y must hold that many 4-byte values.
			bw.Write(0); bw.Write(1); bw.Write(points); bw.Write(1000); bw.Write(1); bw.Write(1); bw.Write(0);
			// 86400 seconds after the Unix epoch is one day, which the first test expects back as
			// 1970-01-02 00:00 UTC.
			bw.Write(20f); bw.Write((uint)86400);
			var name = new byte[128];
			// The probe name is UTF-16 from VER_ADDING_PROBENAME on and ASCII before that,
			// zero-padded into a fixed 128-byte field either way.
			var n = version >= HeaderVersion.VER_ADDING_PROBENAME ? Encoding.Unicode.GetBytes("Tunnel A") : Encoding.ASCII.GetBytes("Tunnel A");
			Array.Copy(n, name, n.Length);
			bw.Write(name);
			if (version >= HeaderVersion.VER_ADDING_CAP)
			{
				// 168 + 8 + 12 + 4 + 24 bytes, then the probe GUID from version 10; the reader adds
				// 4 to the stored size of version 9.
				bw.Write(version == HeaderVersion.VER_ADDING_CAP ? 216 - 4 : 216 + 74); bw.Write(0u);
				bw.Write(0); bw.Write(3); bw.Write(1);
				bw.Write(0);
				for (int i = 0; i < 6; i++) bw.Write(1f);
				// The GUID plus its terminating null is 37 UTF-16 characters, or 74 bytes, which
				// is where the +74 in the stored size comes from.
				if (version >= HeaderVersion.VER_ADDING_PIXEL_NAME) bw.Write(Encoding.Unicode.GetBytes(guid + "\0"));
			}
			// The samples follow the header directly, x first and then y.
			bw.Write(x); bw.Write(y);
		}
		return path;
	}

	/// <summary>
	/// Copies the values' bytes in machine order, so two floats become 8 bytes.
	/// </summary>
	static byte[] B(float[] v) { var b = new byte[v.Length * 4]; Buffer.BlockCopy(v, 0, b, 0, b.Length); return b; }
	static byte[] B(uint[] v) { var b = new byte[v.Length * 4]; Buffer.BlockCopy(v, 0, b, 0, b.Length); return b; }

	[Fact]
	public void TemperatureFileWithExtendedHeaderGivesDistancesAndTemperatures()
	{
		string p = Write(SurveyType.RAW_TENSION, HeaderVersion.VER_ADDING_CAP, B(new[] { 0f, 1.5f }), B(new[] { 18f, 19.5f }), 2);
		Assert.True(DTSManagerFile.IsValid(p));
		var f = DTSManagerFile.ReadContents(p);
		Assert.Equal("Tunnel A", f.ProbeName);
		Assert.Equal(new[] { 0f, 1.5f }, f.DistanceValues);
		Assert.Equal(new[] { 18f, 19.5f }, f.TemperatureValues);
		Assert.True(f.Header.isDoubleEnded);
		Assert.Equal(-1f, f.Header.fiberBreak);
		Assert.Equal(new DateTime(1970, 1, 2, 0, 0, 0, DateTimeKind.Utc), f.Timestamp);
	}

	[Fact]
	public void TemperatureFileWithPixelNameHeaderGivesTheProbeGuid()
	{
		const string guid = "6f1c2a4e-0b7d-4c55-9a10-3e2f5d8b7c61";
		string p = Write(SurveyType.RAW_TENSION, HeaderVersion.VER_ADDING_PIXEL_NAME, B(new[] { 0f, 1.5f }), B(new[] { 18f, 19.5f }), 2, guid);
		var f = DTSManagerFile.ReadContents(p);
		Assert.Equal(guid, f.Header.probeGuid);
		Assert.Equal(new[] { 18f, 19.5f }, f.TemperatureValues);
	}

	[Fact]
	public void RawFileWithFirstHeaderVersionGivesStokesCounts()
	{
		// A VER_INIT header ends after the name field; for RAW_DTS, x and y come back as Stokes
		// and anti-Stokes counts and no distances are produced.
		string p = Write(SurveyType.RAW_DTS, HeaderVersion.VER_INIT, B(new uint[] { 5200, 5100 }), B(new uint[] { 4000, 3900 }), 2);
		var f = DTSManagerFile.ReadContents(p);
		Assert.Equal("Tunnel A", f.ProbeName);
		Assert.Null(f.DistanceValues);
		Assert.Equal(new uint[] { 5200, 5100 }, f.StokesValues);
		Assert.Equal(new uint[] { 4000, 3900 }, f.AntiStokesValues);
	}

	[Fact]
	public void FileThatIsNoTraceIsRejected()
	{
		string p = Path.GetTempFileName();
		// Plain text must make IsValid return false and make ReadContents throw
		// InvalidDataException.
		File.WriteAllText(p, "this is not a trace file at all, just some text");
		Assert.False(DTSManagerFile.IsValid(p));
		Assert.Throws<InvalidDataException>(() => DTSManagerFile.ReadContents(p));
	}
}
