namespace DTS
{
	/// <summary>
	/// Enumerates different states pertaining to an instrument's status; also see DTSClient.AcquisitionStatus
	/// </summary>
	public enum DTS_STATE
	{
		DTS_STATE_GREEN,    //< operating normally
		DTS_STATE_YELLOW,   //< warnings
		DTS_STATE_RED,      //< severe errors that affect normal operation
		DTS_STATE_GRAY      //< not being used
	};
	
	/// <summary>
	/// Specifies the current state of the DTS Commander automated system
	/// </summary>
	public struct AcquisitionStatus
	{
		/// <summary>
		/// Upper bound on optical channels reported in BrokenProbeStatus.
		/// </summary>
		public const int max_channels = 50;

		/// <summary>
		/// Status of data acquisition module
		/// </summary>
		public DTS_STATE DAC;
		/// <summary>
		/// Status of reference coil
		/// </summary>
		public DTS_STATE RefCoil;
		/// <summary>
		/// Status of optics hardware
		/// </summary>
		public DTS_STATE OpticsCard;
		/// <summary>
		/// Status of laser -- indicates fiber select or instrument-end failure if in a warning state
		/// </summary>
		public DTS_STATE Laser;
		/// <summary>
		/// Status of probe -- green if within normal tolerance, yellow if it doesn't make sense for the probe end and red if the probe is broken or disconnected
		/// </summary>
		public DTS_STATE Probe;
		/// <summary>
		/// Indicates if DTS trace acquisition is ongoing
		/// </summary>
		public DTS_STATE CollectingDTS;
		/// <summary>
		/// Indicates if OTDR trace acquisition is ongoing
		/// </summary>
		public DTS_STATE CollectingOTDR;
		/// <summary>
		/// Indicates if no traces are being taken but shutdown isn't complete
		/// </summary>
		public DTS_STATE BetweenTraces;
		/// <summary>
		/// Indicates if a spot measurement is being retrieved
		/// </summary>
		public DTS_STATE SingleShot;
		/// <summary>
		/// If currently acquiring a trace, this indicates which probe is being monitored.  Useful when running a multiplexing setup
		/// </summary>
		public string ActiveProbe;
		/// <summary>
		/// Indicates if particular optical channels (number of channels set on instrument setup page) are broken. Useful when using optical switching
		/// </summary>
		public bool[] BrokenProbeStatus;
	}
}
