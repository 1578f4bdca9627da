using System;
using System.Runtime.InteropServices;

namespace DTS
{
	/// <summary>
	/// Used to encapsulate data to be passed to another window
	/// </summary>
	[StructLayout(LayoutKind.Sequential, CharSet = CharSet.Ansi)]
	public struct COPYDATASTRUCT
	{
		/// <summary>
		/// Additional data identifier (like an extension)
		/// </summary>
		public IntPtr dwData;
		/// <summary>
		/// # of bytes starting with lpData
		/// </summary>
		public int cbData;
		/// <summary>
		/// Pointer to data sent (raw buffers only)
		/// </summary>
		public IntPtr lpData;
	}
}
