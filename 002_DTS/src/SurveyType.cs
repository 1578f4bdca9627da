namespace DTS
{
	/// <summary>
	/// Describes type of data acquired; see EAFileHeaderBase.version and DTSClient.LoadHeader
	/// </summary>
	public enum SurveyType : short
	{
		/// <summary>
		/// DTS measurement (temperature)
		/// </summary>
		FINAL_DTS = 0,
		RAW_TENSION = FINAL_DTS,
		/// <summary>
		/// OTDR measurement (dB loss)
		/// </summary>
		FINAL_OTDR = 1,
		/// <summary>
		/// Raw DTS measurement -- see DTSClient.GetRawTrace
		/// </summary>
		RAW_DTS = 2,
		/// <summary>
		/// Raw OTDR measurement -- see DTSClient.GetRawTrace
		/// </summary>
		RAW_OTDR = 16
	};
	
#if DTS_HEADER_VERSION_V3
	/// <summary>
	/// Header version -- indicates what reading mechanism should be used to derive trace data
	/// </summary>
	public enum HeaderVersion : short
	{
		/// <summary>
		/// Specifies old-style ASCII headers; contains trace data inline
		/// </summary>
		ASCII = 0,
		/// <summary>
		/// Specifies Unicode headers; contains trace data inline
		/// </summary>
		UNICODE = 1,
		/// <summary>
		/// Unicode headers describing each configuration used; keeps available DTS, OTDR and "double ended" data in a single file
		/// </summary>
		VER_3_4 = 2,
		/// <summary>
		/// Header version that allows for double-ended fusion data; this includes DTS & OTDR data both ways, with front and back calcs
		/// (this can result in up to 8 files which appear appended together)
		/// </summary>
		VER_DBL_ENDED = 7,
		/// <summary>
		/// Extension of VER_DBL_ENDED which contains 3-D fusion data (not to be confused with coordinates in 3-D space -- data collected with same probe
		/// but different sensor ordering patterns; this can allow for an additional 16 files in a single file appended to existing header data)
		/// </summary>
		VER_ADDING_CAP = 8,
		/// <summary>
		/// Same as VER_ADDING_CAP, but includes board temperature in the setup page
		/// </summary>
		VER_ADDING_BOARDTEMP = 9,
		/// <summary>
		/// Same as VER_ADDING_CAP, but tracks probe GUID in addition to string name
		/// </summary>
		VER_PROBE_GUID = 10,
		/// <summary>
		/// Same as VER_PROBE_GUID, but tracks break probe channels; channels (break index) are bit-wise encoded into 'cap_temp_offset' (32-brokenprobe_max to 31)
		/// </summary>
		VER_PROBE_BREAK = 11,
		/// <summary>
		/// Sentinel above all real versions rather than a format of its own; the versions listed
		/// are not consecutive, so a range check is not a membership check.
		/// </summary>
		MAX_VERSION = 10000
	}
#endif
}
