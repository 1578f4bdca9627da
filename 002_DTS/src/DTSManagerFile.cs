/*
 * Loads trace files from disk. One static helper reads only the header, and another reads the
 * header followed by two equal-length arrays of 32-bit values. IsValid screens a file by its
 * header fields alone. The constructor decodes the two arrays either as floats (distance and
 * temperature) or as unsigned integers (Stokes and anti-Stokes), depending on the survey type, and
 * only the matching pair of accessors has data.
 */
using System;
using System.Linq;
using System.IO;

namespace DTS
{
	public class DTSManagerFile
	{
		private const uint MAX_FIBER_NAME_LENGTH = 128;

		private string filename;
		private DTSFileHeader header;
		private float[] xFloatValues;
		private uint[] xUIntValues;
		private float[] yFloatValues;
		private uint[] yUIntValues;

		// simple static method to assess whether this is a valid file
		public static Boolean IsValid(String filename)
		{
			try {
				DTSFileHeader header = DTSManagerFile.ReadHeader(filename);
				if ((header.surveyType == SurveyType.RAW_TENSION ||
					    header.surveyType == SurveyType.FINAL_OTDR ||
					    header.surveyType == SurveyType.RAW_DTS ||
					    header.surveyType == SurveyType.RAW_OTDR) &&
					    header.numPoints < 100000 && // spurious check, but often a zero length or too big file is wrecked, or should be rejected
					    header.headerVersion <= HeaderVersion.VER_MAX)
					return true;
				return false;
			} catch (Exception) {
				return false;
			}
		}


		public static DTSManagerFile ReadContents(String filename)
		{
			// Locking on the type object serializes every ReadHeader and ReadContents call within
			// the process, so these reads never overlap.
			lock (typeof(DTSManagerFile)) {
				FileStream fileStream = null;
				BinaryReader reader = null;
				try {
					fileStream = new FileStream(filename, FileMode.Open, FileAccess.Read);
					reader = new BinaryReader(fileStream);

					DTSFileHeader header = new DTSFileHeader();
					header.Read(reader);

					// if present, read the file offset from the header and use it to seek the appropriate number of bytes from beginning
					if (header.hdrSize > 0)
						fileStream.Seek(header.hdrSize, SeekOrigin.Begin);

					// Each point takes four bytes, so 1000 points mean 4000 bytes for x followed
					// by 4000 bytes for y. Near the end of the file ReadBytes returns fewer bytes,
					// and the array entries left unfilled stay zero.
					byte[] xValues = reader.ReadBytes(header.numPoints * 4);
					byte[] yValues = reader.ReadBytes(header.numPoints * 4);

					return new DTSManagerFile(filename, header, xValues, yValues);
				} finally {
					if (reader != null)
						reader.Close();
					if (fileStream != null)
						fileStream.Close();
				}
			}
		}

		public static DTSFileHeader ReadHeader(String filename)
		{
			lock (typeof(DTSManagerFile)) {
				FileStream fileStream = null;
				BinaryReader reader = null;
				try {
					fileStream = new FileStream(filename, FileMode.Open, FileAccess.Read);
					reader = new BinaryReader(fileStream);

					DTSFileHeader header = new DTSFileHeader();
					header.Read(reader);
					return header;
				} finally {
					if (reader != null)
						reader.Close();
					if (fileStream != null)
						fileStream.Close();
				}
			}
		}

		public DTSManagerFile(String filename, DTSFileHeader header, byte[] xValues, byte[] yValues) {
			this.filename = filename;
			this.header = header;

			// only decode as floats if trace is absolute calibrated data, else unsigned dark subtracted (which can have ave band negative)
			if (header.surveyType == SurveyType.RAW_TENSION ||
				    header.surveyType == SurveyType.FINAL_OTDR) {
				this.xFloatValues = new float[header.numPoints];
				this.yFloatValues = new float[header.numPoints];
				// BlockCopy reinterprets the bytes in the machine's byte order without any numeric
				// conversion.
				System.Buffer.BlockCopy(xValues, 0, xFloatValues, 0, xValues.Length);
				System.Buffer.BlockCopy(yValues, 0, yFloatValues, 0, yValues.Length);
			} else {
				this.xUIntValues = new uint[header.numPoints];
				this.yUIntValues = new uint[header.numPoints];
				System.Buffer.BlockCopy(xValues, 0, xUIntValues, 0, xValues.Length);
				System.Buffer.BlockCopy(yValues, 0, yUIntValues, 0, yValues.Length);
			}
		}

		public String Filename { get { return filename; } }
		public DTSFileHeader Header { get { return header; } }

		/// <summary>
		/// The stored unit codes are cast directly, so a code outside the enum gives an unnamed
		/// enum value.
		/// </summary>
		public DTSManagerSettings.DistanceUnits DistanceUnits { get { return (DTSManagerSettings.DistanceUnits)header.xUnits; } }
		public DTSManagerSettings.TemperatureUnits TemperatureUnits { get { return (DTSManagerSettings.TemperatureUnits)header.yUnits; } }

		public SurveyType SurveyType { get { return header.surveyType; } }
		public String ProbeName { get { return header.probeName; } }
		public DateTime Timestamp { get { return header.date; } }
		public uint Points { get { return (uint)header.numPoints; } }

		public float DistanceAt(int index) { return xFloatValues[index]; }
		public float[] DistanceValues { get { return xFloatValues; } }

		public float TemperatureAt(int index) { return yFloatValues[index]; }
		public float[] TemperatureValues { get { return yFloatValues; } }

		public uint StokesAt(int index) { return xUIntValues[index]; }
		public uint[] StokesValues { get { return xUIntValues; } }

		public uint AntiStokesAt(int index) { return yUIntValues[index]; }
		public uint[] AntiStokesValues { get { return yUIntValues; } }
	}
}
