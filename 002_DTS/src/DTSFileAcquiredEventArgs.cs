/*
 * Carries the details of one acquired trace to event handlers: the temperature and raw file names,
 * the probe name and a timestamp, all fixed at construction and read-only afterwards.
 */
using System;


namespace DTS
{
	public class DTSFileAcquiredEventArgs : EventArgs
	{
		private String temperatureFilename;
		private String rawFilename;
		private String probeName;
		private DateTime dateTime;

		public DTSFileAcquiredEventArgs(String temperatureFilename, String rawFilename, String probeName, DateTime dateTime)
		{
			this.temperatureFilename = temperatureFilename;
			this.rawFilename = rawFilename;
			this.probeName = probeName;
			this.dateTime = dateTime;
		}

		public String TemperatureFilename { get { return temperatureFilename; } }
		public String RawFilename { get { return rawFilename; } }
		public String ProbeName { get { return probeName; } }
		public DateTime DateTime { get { return dateTime; } }
	}
}
