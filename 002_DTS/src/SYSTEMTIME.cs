using System.Runtime.InteropServices;

namespace DTS
{
	/// <summary>
	/// Extended system time specifying precise information.
	/// </summary>
	[StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi, Pack = 1)]
	public struct SYSTEMTIME
	{
		/// <summary>
		/// Extended dates are allowed here
		/// </summary>
		public ushort wYear;
		/// <summary>
		/// Values: 1-12
		/// </summary>
		public ushort wMonth;
		/// <summary>
		/// Values: 0-6 (Sunday=0)
		/// </summary>
		public ushort wDayOfWeek;
		/// <summary>
		/// Values: 1-31
		/// </summary>
		public ushort wDay;
		/// <summary>
		/// Values: 0-23
		/// </summary>
		public ushort wHour;
		/// <summary>
		/// Values: 0-59
		/// </summary>
		public ushort wMinute;
		/// <summary>
		/// Values: 0-59
		/// </summary>
		public ushort wSecond;
		/// <summary>
		/// Values: 0-999
		/// </summary>
		public ushort wMilliseconds;
	}
}
