// Stand-in for the DTS vendor's DTSNetworkInterop library (Windows window-message helpers).
// There are no Win32 windows on this machine: a message goes to no window, so the send/post calls
// report that no window received it; registration and marshalling do their real work.
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace DTSNetworkInterop
{
	public enum ShowWindowCommands
	{
		Hide = 0,
		Normal = 1,
		Minimize = 6,
		Restore = 9
	}

	public static class WinInterop
	{
		public const uint WM_COPYDATA = 0x004A;

		private static readonly Dictionary<string, uint> registered = new Dictionary<string, uint>();

		/// <summary>Same name, same id for the session; ids start where Windows starts them.</summary>
		public static uint RegisterWindowMessage(string name)
		{
			lock (registered)
			{
				uint id;
				if (!registered.TryGetValue(name, out id))
				{
					id = (uint)(0xC000 + registered.Count);
					registered.Add(name, id);
				}
				return id;
			}
		}

		public static IntPtr SafeStructToPtr(object structure)
		{
			IntPtr ptr = Marshal.AllocHGlobal(Marshal.SizeOf(structure));
			Marshal.StructureToPtr(structure, ptr, false);
			return ptr;
		}

		// No window exists behind any handle here, so nothing handles the message.
		public static IntPtr SendMessage<T>(IntPtr hWnd, uint msg, IntPtr wParam, ref T data) where T : struct
		{
			return IntPtr.Zero;
		}

		public static bool PostMessage(HandleRef hWnd, uint msg, IntPtr wParam, IntPtr lParam)
		{
			return false;
		}

		public static bool IsIconic(IntPtr hWnd)
		{
			return false;
		}

		public static bool ShowWindow(IntPtr hWnd, int nCmdShow)
		{
			return false;
		}

		public static bool BringWindowToTop(IntPtr hWnd)
		{
			return false;
		}
	}

	/// <summary>The command block the instrument program reads from WM_COPYDATA.</summary>
	[StructLayout(LayoutKind.Sequential)]
	public struct DTS_CMD_MSG
	{
		public enum DTS_CMD
		{
			SHUTDOWN,
			GTF_EDIT_PROGRAMS,
			GTF_CHANGE_PROGRAM,
			PV_ONESHOT,
			OTDR_ONESHOT,
			DTS_ONESHOT,
			DTS_RESUME,
			DTS_STOP,
			DTS_START_WITHOUT_OTDR,
			DTS_START_WITH_OTDR
		}

		public DTS_CMD cmd;

		public DTS_CMD_MSG(DTS_CMD cmd)
		{
			this.cmd = cmd;
		}
	}
}
