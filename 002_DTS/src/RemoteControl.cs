/*
 * Finds the running DTS Commander window by process name and drives it through Windows messages.
 * Most commands wrap a DTS_CMD_MSG in a COPYDATASTRUCT and send it as WM_COPYDATA on a
 * BackgroundWorker thread, so the caller does not wait while the target handles it. SilenceAlarms
 * instead posts a registered window message, so RegisterMessages has to run before it for the
 * message id to be set.
 */
using System;
using DTSNetworkInterop;
using DTS;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Diagnostics;
using System.IO;

namespace DTS
{
	public static class RemoteControl
	{
		/// <summary>
		/// Zero means not yet registered; RegisterMessages fills it on its first call, and later
		/// calls leave it unchanged.
		/// </summary>
		private static uint DTS_Command_Msg = 0;

		public static void RegisterMessages()
		{
			if (DTS_Command_Msg == 0)
				DTS_Command_Msg = DTSNetworkInterop.WinInterop.RegisterWindowMessage("ST_DTS_COMM_{9195ADE7-C4F0-46ed-8260-15F0EC43C519}");
		}
		
		public static IntPtr FindDTSManager()
		{
			// find handle to DTS Commander
			Process[] processes = Process.GetProcessesByName("DTS Commander");
			if (processes.Length > 0)
			{
				// If several processes share the name, only the first one returned is used; its
				// MainWindowHandle is IntPtr.Zero when that process has no main window.
				return processes[0].MainWindowHandle;
			}
			return IntPtr.Zero;
		}

		public static void SendDTSMessage(IntPtr hwndTarget, IntPtr hwndSrc, DTS_CMD_MSG msg)
		{
			// verify connection
			if (hwndTarget == IntPtr.Zero)
			{
				// Thrown on the caller's thread before any worker starts, so every command routed
				// here fails at once when FindDTSManager returned IntPtr.Zero.
				throw new IOException("Unable to complete command: DTS Commander is unavailable");
			}
			// No RunWorkerCompleted handler is attached, so an exception raised during the send
			// never reaches the caller.
			BackgroundWorker worker = new BackgroundWorker();
			worker.DoWork += new DoWorkEventHandler(SendDTSMessage_DoWork);
			worker.RunWorkerAsync(new ThreadParam(hwndTarget, hwndSrc, msg));
		}

		private static void SendDTSMessage_DoWork(object sender, DoWorkEventArgs e)
		{
			ThreadParam param = (ThreadParam)e.Argument;
			SendDTSMessageThread(param.hwndTarget, param.hwndSrc, param.msg);
		}

		/// <summary>
		/// Carries both handles and the message together, because RunWorkerAsync passes only a
		/// single argument to DoWork.
		/// </summary>
		private struct ThreadParam
		{
			public IntPtr hwndTarget;
			public IntPtr hwndSrc;
			public DTS_CMD_MSG msg;
			public ThreadParam(IntPtr hwndTarget, IntPtr hwndSrc, DTS_CMD_MSG msg)
			{
				this.hwndTarget = hwndTarget;
				this.hwndSrc = hwndSrc;
				this.msg = msg;
			}
		}

		/// <summary>
		/// Values are numbered in order, from SaveRegistry = 0 to ClearAlarm = 6.
		/// </summary>
		public enum DTSCommandMessage
		{
			SaveRegistry = 0,
			NoValidLogfile,
			InitiateDemoMode,
			DemoOver,
			BrokenProbe,
			SoundAudibleAlarm,
			ClearAlarm
		}

		private static void SendDTSMessageThread(IntPtr hwndTarget, IntPtr hwndSrc, DTS_CMD_MSG msg)
		{
			// send message to open up file
			COPYDATASTRUCT copyData = new COPYDATASTRUCT();
			copyData.dwData = IntPtr.Zero;
			// Tells the receiver how many bytes to read from lpData, which is the marshalled size
			// of DTS_CMD_MSG.
			copyData.cbData = Marshal.SizeOf(typeof(DTS_CMD_MSG));
			copyData.lpData = WinInterop.SafeStructToPtr(msg);
			// WM_COPYDATA carries the sender's handle as wParam and the structure by reference as
			// lParam; SendMessage returns only after the target window has handled it.
			WinInterop.SendMessage(hwndTarget, WinInterop.WM_COPYDATA, hwndSrc, ref copyData);
		}

		public static void CloseDTSManager(IntPtr srcHandle)
		{
			IntPtr hwndDTS = FindDTSManager();
			SendDTSMessage(hwndDTS, srcHandle, new DTS_CMD_MSG( DTS_CMD_MSG.DTS_CMD.SHUTDOWN ));
		}

		public static void BringDTSManagerToFront(IntPtr srcHandle)
		{
			// bring window to front
			IntPtr hwndDTS = FindDTSManager();
			if (hwndDTS != IntPtr.Zero)
			{
				// A minimized window is restored first, because raising it alone would leave it
				// iconic.
				if (WinInterop.IsIconic(hwndDTS))
				{
					WinInterop.ShowWindow(hwndDTS, (int)ShowWindowCommands.Restore);
				}
				WinInterop.BringWindowToTop(hwndDTS);
			}
		}

		public static void EditProgramDefinition(IntPtr srcHandle)
		{
			// bring program list to front if necessary
			IntPtr hwndDTS = FindDTSManager();
			if (hwndDTS != IntPtr.Zero)
			{
				WinInterop.BringWindowToTop(hwndDTS);
			}
			// FindDTSManager is called again here instead of reusing hwndDTS; if it now returns
			// IntPtr.Zero, SendDTSMessage throws IOException.
			SendDTSMessage(FindDTSManager(), srcHandle, new DTS_CMD_MSG(DTS_CMD_MSG.DTS_CMD.GTF_EDIT_PROGRAMS));
		}
		
		public static void SelectProgram(IntPtr srcHandle)
		{
			// bring program list to front if necessary
			IntPtr hwndDTS = FindDTSManager();
			if (hwndDTS != IntPtr.Zero)
			{
				WinInterop.BringWindowToTop(hwndDTS);
			}
			SendDTSMessage(FindDTSManager(), srcHandle, new DTS_CMD_MSG( DTS_CMD_MSG.DTS_CMD.GTF_CHANGE_PROGRAM ));
		}

		public static void QuickPerfectVision(IntPtr srcHandle)
		{
			SendDTSMessage(FindDTSManager(), srcHandle, new DTS_CMD_MSG( DTS_CMD_MSG.DTS_CMD.PV_ONESHOT ));
		}

		public static void ManualOTDR(IntPtr srcHandle)
		{
			SendDTSMessage(FindDTSManager(), srcHandle, new DTS_CMD_MSG( DTS_CMD_MSG.DTS_CMD.OTDR_ONESHOT ));
		}

		public static void ManualDTS(IntPtr srcHandle)
		{
			SendDTSMessage(FindDTSManager(), srcHandle, new DTS_CMD_MSG( DTS_CMD_MSG.DTS_CMD.DTS_ONESHOT ));
		}

		public static void ResumeCollecting(IntPtr srcHandle)
		{
			SendDTSMessage(FindDTSManager(), srcHandle, new DTS_CMD_MSG( DTS_CMD_MSG.DTS_CMD.DTS_RESUME ));
		}

		public static void StopCollecting(IntPtr srcHandle)
		{
			SendDTSMessage(FindDTSManager(), srcHandle, new DTS_CMD_MSG( DTS_CMD_MSG.DTS_CMD.DTS_STOP ));
		}

		public static void StartDTSNoOTDR(IntPtr srcHandle)
		{
			SendDTSMessage(FindDTSManager(), srcHandle, new DTS_CMD_MSG( DTS_CMD_MSG.DTS_CMD.DTS_START_WITHOUT_OTDR ));
		}

		public static void StartDTSWithOTDR(IntPtr srcHandle)
		{
			SendDTSMessage(FindDTSManager(), srcHandle, new DTS_CMD_MSG( DTS_CMD_MSG.DTS_CMD.DTS_START_WITH_OTDR ));
		}

		public static void SilenceAlarms(IntPtr srcHandle)
		{
			IntPtr hwndDTS = FindDTSManager();
			if (hwndDTS != IntPtr.Zero)
			{
				// The message is posted, so the call returns without waiting for the target, and
				// nothing is sent when no window was found.
				WinInterop.PostMessage(new HandleRef(IntPtr.Zero, hwndDTS), DTS_Command_Msg, new IntPtr(5), new IntPtr(0));
			}
		}
	}
}
