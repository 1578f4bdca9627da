/*
 * Parses the binary header at the start of each trace file, reading its fields in a fixed order
 * from a BinaryReader. The version stored near the start decides which later blocks exist, so each
 * block is read only when the version is high enough. Fields that a version lacks keep their
 * earlier values, which are zero for a new struct. DTSManagerFile reads this header before the
 * trace data and, when hdrSize is non-zero, uses it as the offset where that data begins.
 */
using System;
using System.Linq;
using System.Text;
using System.IO;

namespace DTS
{
	/// <summary>
	/// Read compares versions with &gt;=, so the numeric order of these values decides which fields
	/// are read and must follow the order in which the file layout grew.
	/// </summary>
	public enum HeaderVersion : short
	{
		VER_INIT = 0,
		VER_ADDING_PROBENAME = 1,
		VER_ADDING_HDRSIZE = 2,
		VER_ADDING_SUBTRACES = 3,
		VER_ADDING_SKIPPED = 4,
		VER_ADDING_ENVTEMP = 5,
		VER_FIXED_SUBTRACES = 6,
		VER_SPLIT_QC = 7,
		VER_CALC_LASER = 8,
		VER_ADDING_CAP = 9,
		VER_ADDING_PIXEL_NAME = 10,		// this version writes the pixel name on the end of the header
		VER_ADDING_BOARDTEMP = 11,
		/// <summary>
		/// Upper bound checked by DTSManagerFile.IsValid, which rejects headers with a higher
		/// version.
		/// </summary>
		VER_MAX = 10000
	}

	public struct DTSFileHeader
	{

		// values read from file
		public SurveyType surveyType;
		public HeaderVersion headerVersion;
		public int xUnits;
		public int yUnits;
		public int numPoints;
		public int numPulses;
		public int channelID;
		public int numSubTraces;
		public int numSkipped;
		public float rcTemp;

		public DateTime date;
		public String probeName;
		public String probeGuid;

		public int hdrSize;		// not in <= 1
		public UInt32 hwConfig;	// not in <= 1

		// not in <= 6
		public bool isDoubleEnded;
		public float laserPower;
		public float fiberBreak;

		public float RCStart;
		public float RCEnd;
		public float RCSignal;
		public float ENVC0;
		public float ENVC1;
		public float ENVC2;
		public int acquisitionParameters;

		public bool doubleEnded;
		public float boardTemp;

		public const UInt32 MAX_FIBER_NAME_LENGTH = 128;
		public const uint MAX_PROBE_GUID_LENGTH = 74;
		public const uint MAX_POINTS = 1000000;


		public void Read(BinaryReader reader)
		{
			surveyType = (SurveyType)reader.ReadInt16();
			headerVersion = (HeaderVersion)reader.ReadInt16();
			xUnits = reader.ReadInt32();
			yUnits = reader.ReadInt32();

			numPoints = reader.ReadInt32();
			if (numPoints > MAX_POINTS)		// this is > 10e5, so it must be invalid
				throw new InvalidDataException(string.Format("invalid number of points in file header: {0}", numPoints));
			
			numPulses = reader.ReadInt32();
			channelID = reader.ReadInt32();
			numSubTraces = reader.ReadInt32();

			numSkipped = reader.ReadInt32();

			rcTemp = reader.ReadSingle();

			// The stamp is an unsigned count of seconds since midnight on 1 January 1970 UTC, so a
			// stored 86400 gives 2 January 1970.
			date = new DateTime(year: 1970, month: 1, day: 1, hour: 0, minute: 0, second: 0, kind: DateTimeKind.Utc);
			date = date.AddSeconds(reader.ReadUInt32());

			// The name field is always 128 bytes wide and is always consumed here, but it is
			// decoded only at the end, once the version shows whether it holds UTF-16 or ASCII.
			byte[] probeNameBytes = reader.ReadBytes((int)MAX_FIBER_NAME_LENGTH);

			if (headerVersion >= HeaderVersion.VER_ADDING_HDRSIZE)
			{
				hdrSize = reader.ReadInt32();
				hwConfig = reader.ReadUInt32();
			}

			if (headerVersion >= HeaderVersion.VER_SPLIT_QC) {
				// Before version 11 this four-byte slot holds no fiber-break value, so it is
				// skipped and fiberBreak is set to -1.
				if (headerVersion >= HeaderVersion.VER_ADDING_BOARDTEMP)
					fiberBreak = reader.ReadSingle();
				else {
					reader.ReadInt32();           // dummy read
					fiberBreak = -1;
				}

				laserPower = reader.ReadInt32();
				isDoubleEnded = reader.ReadInt32() == 0 ? false : true;
			} else
				fiberBreak = -1;

			if (headerVersion >= HeaderVersion.VER_CALC_LASER) {
				// For version 9 exactly, hdrSize grows by four bytes, which moves the data offset
				// that DTSManagerFile.ReadContents seeks to.
				if (headerVersion == HeaderVersion.VER_ADDING_CAP)
					hdrSize += sizeof(int);
				acquisitionParameters = reader.ReadInt32();
			}

			if (headerVersion >= HeaderVersion.VER_ADDING_CAP) {
				// For version 11 exactly, hdrSize grows by eight bytes, which moves the same data
				// offset.
				if (headerVersion == HeaderVersion.VER_ADDING_BOARDTEMP)
					hdrSize += 2 * sizeof(float);
				RCStart = reader.ReadSingle();
				RCEnd = reader.ReadSingle();
				RCSignal = reader.ReadSingle();
				ENVC0 = reader.ReadSingle();
				ENVC1 = reader.ReadSingle();
				ENVC2 = reader.ReadSingle();
				if (headerVersion >= HeaderVersion.VER_ADDING_BOARDTEMP)
					boardTemp = reader.ReadSingle();
			}

			if (headerVersion >= HeaderVersion.VER_ADDING_PIXEL_NAME) {
				byte[] guidBytes = reader.ReadBytes((int)MAX_PROBE_GUID_LENGTH);
				// Only the first 72 of the 74 GUID bytes are decoded as UTF-16, which gives 36
				// characters.
				probeGuid = UnicodeEncoding.Unicode.GetString(guidBytes, 0, (int)MAX_PROBE_GUID_LENGTH - 2);
				probeName = UnicodeEncoding.Unicode.GetString(probeNameBytes);
			}
			else if (headerVersion >= HeaderVersion.VER_ADDING_PROBENAME) {
				probeGuid = "00000000-0000-0000-0000-000000000000"; // Add a dummy GUID that should be never mistaken for a real probe GUID.
				probeName = UnicodeEncoding.Unicode.GetString(probeNameBytes); // in the new header we use 16 bit encoding, because the probe names may contain unicode characters
			}
			else
			{
				probeGuid = "00000000-0000-0000-0000-000000000000";
				probeName = ASCIIEncoding.ASCII.GetString(probeNameBytes); // in the old header we use 8 bit ASCII encoding to store the probe name
			}


			// The fixed-width field is zero-padded, so the name is cut at its first NUL; without
			// this, a short name would keep trailing null characters.
			if (probeName.Contains("\0"))
				probeName = probeName.Substring(0, probeName.IndexOf('\0'));
		}
	}
}
