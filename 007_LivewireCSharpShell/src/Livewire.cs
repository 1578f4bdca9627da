/*
 * Wraps a LiveWireLib assembly container in a COM-visible shell that exposes media control through
 * plain string and integer calls. The constructor creates the container and an event log
 * container. initialize then registers this object for the container's remote event log
 * notifications and loads the configuration file. Most methods forward to the container, either as
 * parameter reads and writes on a named component or as batches of LW_CONTROL_COMMAND posted to
 * named branches. Notify receives the container's remote events and sets a shared wait handle,
 * which update_osd_sync waits on. Many calls swallow exceptions and return fallback values such as
 * -1, 0, an empty string or null.
 */
using System;
using System.Runtime.InteropServices;
using LiveWireLib;
using System.Threading;

namespace LivewireCSharpShell
{
	/// <summary>
	/// ClassInterfaceType.None stops COM from generating a class interface, so COM clients reach
	/// the object only through the interfaces it implements. The fixed Guid keeps its CLSID stable
	/// across builds.
	/// </summary>
	[ClassInterface(ClassInterfaceType.None), Guid("1BBD0DD3-76C3-4421-B636-71CFDEF10978")]
	public class Livewire : ILivewire, IEventLogNotifyRemote
	{
		/// <summary>
		/// Every operation goes through this container. It is created in the constructor and
		/// cleared only by the finalizer, so the null checks in some getters guard only that late
		/// state.
		/// </summary>
		volatile AssemblyContainerS m_assemblyContainer;
		/// <summary>
		/// Serves createEventLog and destroyEventLog, which cast it to IEventLogContainer.
		/// </summary>
		EventLogContainer m_eventLogContainer;
		/// <summary>
		/// Becomes true only after the container's Initialize succeeds, and false again only after
		/// UnInitialize succeeds. stop does nothing while it is false.
		/// </summary>
		bool m_isInitialized;

		/// <summary>
		/// Declares the OLE call that opens a property sheet frame for the given objects and page
		/// CLSIDs. show_debugPropertyPage uses it.
		/// </summary>
		[DllImport("olepro32.dll", EntryPoint = "OleCreatePropertyFrame", ExactSpelling = true, CharSet = CharSet.Unicode)]
		private static extern int OleCreatePropertyFrame(IntPtr hwndOwner, int x, int y, string lpszCaption, int cObjects,
			[In, MarshalAs(UnmanagedType.Interface)] ref object ppUnk, int cPages,
			[MarshalAs(UnmanagedType.LPArray, ArraySubType = UnmanagedType.Struct)] Guid[] lpPageClsID,
			int lcid, int dwReserved, IntPtr pvReserved);

		/// <summary>
		/// Starts unsignaled. Notify sets it on a pre-OSD remote event, and update_osd_sync resets
		/// it and then waits on it.
		/// </summary>
		ManualResetEvent m_OSDManualEvent = new ManualResetEvent(false);

		/// <summary>
		/// Both containers are created here, so callers can use the object before initialize.
		/// Branch and parameter calls still depend on what the container accepts in that state.
		/// </summary>
		public Livewire()
		{
			m_assemblyContainer = new AssemblyContainerSClass();
			m_eventLogContainer = new EventLogContainer();
		}

		/// <summary>
		/// Drops both container references, clears the initialized flag and forces a collection.
		/// Every exception is discarded.
		/// </summary>
		~Livewire()
		{
			try
			{
				m_assemblyContainer = null;
				m_isInitialized = false;
				m_eventLogContainer = null;
				GC.Collect();
				GC.WaitForPendingFinalizers();
			}

			catch (Exception e)
			{
			}
		}

		/// <summary>
		/// Initialize LiveWire object
		/// </summary>
		/// <param name="sConfigurationFilename">Name of the file with configuration</param>
		public bool initialize(string sConfigurationFilename)
		{
			// Registers this object for remote event log notifications on every call, including
			// repeat calls. A failure here is ignored and does not stop initialization.
			if (m_assemblyContainer != null)
			{
				try
				{
					advise(this);
				}
				catch (Exception e)
				{
				}
			}
			// This cast assumes the container is always the concrete class created in the
			// constructor. StorageFileName is set on every call, but Initialize runs only while
			// the object is not initialized.
			AssemblyContainerSClass temp_AssemblyContainer = (AssemblyContainerSClass)m_assemblyContainer;
			temp_AssemblyContainer.StorageFileName = sConfigurationFilename;
			// A second call after success skips Initialize and returns true. Only the storage file
			// name changes then.
			if (!m_isInitialized)
			{
				try
				{
					temp_AssemblyContainer.Initialize(null);
					m_isInitialized = true;
				}
				catch (Exception e)
				{
					// m_isInitialized stays false, so a later call will try Initialize again.
					return false;
				}
			}
			return true;
		}

		/// <summary>
		/// uninizialize Livewire object
		/// </summary>
		/// <param name="sConfigurationFilename">Name of the file with configuration, if you give a name, configuration will be saved before uninitializing LiveWire</param>
		public void uninitialize(string sConfigurationFilename)
		{
			// A null name keeps the container's current storage file name. Any other name is set
			// before UnInitialize.
			if(sConfigurationFilename != null)
			{
				m_assemblyContainer.StorageFileName = sConfigurationFilename;
			}
			try 
			{
				// If UnInitialize throws, the exception is swallowed and m_isInitialized stays
				// true. The unadvise step below still runs.
				m_assemblyContainer.UnInitialize(null);
				m_isInitialized = false;
			}
			catch(Exception e) 
			{
			}
			 
			try 
			{
				// Undoes the advise made in initialize, so Notify stops receiving events.
				unadvise(this);
			}
			catch(Exception e) 
			{
			}
		}

		/// <summary>
		/// Check is LiveWire server is initialized
		/// </summary>
		public bool isInitialized()
		{
			return m_isInitialized;
		}

		/// <summary>
		/// Set preview window for component
		/// </summary>
		/// <param name="sComponentName">Name of the decoder to connect (p.e.. "CLIVESS_FT_DECODE")</param>
		/// <param name="hwndPreviewWindow">Window handle where video will be shown</param>
		public void set_previewWindow(string sComponentName, IntPtr hwndPreviewWindow) 
		{
			try 
			{
				// Only InvalidCastException is caught, so a component that is not an IVideoRender
				// is silently ignored. Other failures, such as an unknown name, reach the caller.
				IVideoRender operFTDecpnet = (IVideoRender)m_assemblyContainer.get_SubComponentByName(sComponentName);
				operFTDecpnet.VideoWindow = (int)hwndPreviewWindow;
				operFTDecpnet = null;
			}
			catch(InvalidCastException ) 
			{
			}
		}

		/// <summary>
		/// Set peview window for audio  for component
		/// </summary>
		/// <param name="sComponentName">name of the decoder to connect (p.e.. "CCC_AUDIO")</param>
		/// <param name="hwndWindow">Window handle where video will be shown</param>
		public void set_windowHandleForAudioRender(string sComponentName, IntPtr hwndWindow) 
		{
			try 
			{
				// This works like set_previewWindow, but it casts to IAudioRender and passes the
				// handle through put_WindowHandle.
				IAudioRender operFTDecpnet = (IAudioRender)m_assemblyContainer.get_SubComponentByName(sComponentName);
				operFTDecpnet.put_WindowHandle((int)hwndWindow);
				operFTDecpnet = null;
			}
			catch(InvalidCastException ) 
			{
			}
		}

		/// <summary>
		/// Set path to file to play
		/// </summary>
		/// <param name="sComponentName">name of the file reader component to use</param>
		/// <param name="sFilename">Path to the file to play</param>
		/// <returns>true if success</returns>
		public bool set_path(string sComponentName, string sFilename) 
		{
			try 
			{
				// Returns false only for InvalidCastException. Any other exception from the
				// container reaches the caller.
				m_assemblyContainer.set_ComponentParameterText(sComponentName, "Path", sFilename);
			}
			catch(InvalidCastException) 
			{
				return false;
			}
			return true;
		}

		/// <summary>
		/// Get path of setted for file player
		/// </summary>
		/// <param name="sComponentName">name of the file reader component to use</param>
		/// <returns>Path to file</returns>
		public string get_path(string sComponentName) 
		{
			try 
			{
				// An InvalidCastException yields an empty string. Other exceptions are not caught.
				return m_assemblyContainer.get_ComponentParameterText(sComponentName, "Path");
			}
			catch(InvalidCastException) 
			{

			}
			return "";
		}

		/// <summary>
		/// Casts the container to IEventLog and registers the given callback. initialize passes
		/// this object, so its Notify method receives the events.
		/// </summary>
		public void advise(IEventLogNotifyRemote obj)
		{
			IEventLog temp_this = (IEventLog)m_assemblyContainer; 
			temp_this.AdviseRemote(obj);	
			temp_this = null;	
		}

		public void unadvise(IEventLogNotifyRemote obj)
		{
			// Must receive the same object that was passed to advise so the container can remove
			// that registration.
			IEventLog temp_this = (IEventLog)m_assemblyContainer; 				
			temp_this.UnAdviseRemote(obj);
			temp_this = null;				
		}

		/// <summary>
		/// Get length of played file. 
		/// 1. you have to initialize LiveWire server,
		/// 2. set file name for the player,
		/// 3. Set preview window if you need (or set peview window for audio), 
		/// 4. start player
		/// <returns>actual length of played file of -1 if information is not avialible</returns>
		/// <param name="sComponentName">Name of the component (file player) to get information on</param>
		/// </summary>
		public long get_length(string sComponentName) 
		{
			// There are three outcomes: the parameter value, -1 if the read throws, or 0 when the
			// container reference is null.
			if (m_assemblyContainer != null)
			{
				long lLength = 0;
				try 
				{
					lLength = m_assemblyContainer.get_ComponentParameter(sComponentName, "Length");
				}
				catch(Exception ) 
				{
					lLength = -1;
				}
				return lLength;
			}
			else 
			{
				return 0;
			}
		}

		/// <summary>
		/// Get actual playing position of a player.
		/// 1. you have to initialize LiveWire server,
		/// 2. set file name for the player,
		/// 3. Set preview window if you need (or set peview window for audio), 
		/// 4. start player
		/// </summary>
		/// <param name="sComponentName">Name of the player</param>
		/// <returns>actual position for the player or -1 if information is not avialible</returns>
		public long get_position(string sComponentName) 
		{
			if (m_assemblyContainer != null)
			{
				// This works like get_length, but it reads the "Position" parameter.
				long lPosition = -1;
				try 
				{
					lPosition = m_assemblyContainer.get_ComponentParameter(sComponentName, "Position");
				}
				catch(Exception ) 
				{
					lPosition = -1;
				}
				return lPosition;
			}
			else 
			{
				return 0;
			}
		}

		/// <summary>
		/// Get actual playing time code of a player
		/// </summary>
		public long get_timeCode(string sComponentName) 
		{
			try 
			{
				if(m_assemblyContainer != null) 
				{
					// Throws if the component does not implement IAuxTime, and the catch turns
					// that into -1. The final return 0 is reached only when the container is null.
					return ((IAuxTime)m_assemblyContainer.get_SubComponentByName(sComponentName)).TimeCode;
				}
			}
			catch(Exception ) 
			{
				return -1;
			}
			return 0;
		}

		public long get_milliseconds(string sComponentName) 
		{
			try 
			{
				if(m_assemblyContainer != null) 
				{
					// This follows the same pattern as get_timeCode, reading Milliseconds instead
					// of TimeCode.
					return ((IAuxTime)m_assemblyContainer.get_SubComponentByName(sComponentName)).Milliseconds;
				}
			}
			catch(Exception ) 
			{
				return -1;
			}
			return 0;
		}

		public long get_frameNumber(string sComponentName) 
		{
			// This follows the same pattern with FrameNumber, written as an if/else instead of a
			// fallthrough return.
			IBaseComponent component;
			long lFrameNumber;
			if (m_assemblyContainer != null)
			{
				try 
				{
					component = m_assemblyContainer.get_SubComponentByName(sComponentName);
					lFrameNumber = ((IAuxTime)component).FrameNumber;
					component = null;
					return lFrameNumber;
				}
				catch(Exception ) 
				{
					return -1;
				}
			}
			else 
			{
				return 0;
			}
		}

		/// <summary>
		/// With 1 segment and 0 duration, the array overload takes its untimed path.
		/// </summary>
		public void start(string sBranch) 
		{
			start(sBranch, 1, 0, 0, 0);
		}

		public void start(string sBranch, int iSegments, int iDuration) 
		{
			start(sBranch, iSegments, iDuration, 0, 0);
		}

		public void start(string sBranch, int iSegments, int iDuration, int iCallbackToken, int iCallbackParameter) 
		{
			// Wraps the single branch so every start overload ends in the array version.
			string[] lsBranch = {sBranch};
			start((Array)lsBranch, iSegments, iDuration, iCallbackToken, iCallbackParameter);
		}


		public void start(Array lsBranch, int iSegments, int iDuration, int iCallbackToken, int iCallbackParameter) 
		{
			// An empty array posts nothing. Segments below 1 become 1, and negative durations
			// become 0, which selects the untimed path.
			if(lsBranch.Length == 0) return;
			if(iSegments <= 0)
				iSegments = 1;
			if(iDuration <= 0)
				iDuration = 0;
			if(iDuration > 0)
			{
				// Converts the duration from seconds to milliseconds. For example, 5 seconds
				// becomes 5000.
				iDuration = iDuration * 1000;
				//start frame notification
				LW_CONTROL_COMMAND command = new LW_CONTROL_COMMAND();
				// The timed sequence has four steps. First a "Notify" branch command with code 0.
				// Then code 0 for every branch carrying the period and termination times. Then
				// code 1 for every branch at one period. Finally code 1 on "Notify" at the end
				// time, carrying the callback values.
				command.lControlCode = 0;
				command.bstrBranch = "Notify";
			
				m_assemblyContainer.PostCommand(ref command);

				for(int i = 0; i < lsBranch.Length; i++) 
				{
					command = new LW_CONTROL_COMMAND();
					command.lControlCode = 0;
					command.bstrBranch = (string)lsBranch.GetValue(i);
					command.lPeriodTime = iDuration;
					// With 3 segments of 5000 ms, each branch gets period 5000 and termination
					// 15000.
					command.lTerminationTime = iSegments * iDuration;

					m_assemblyContainer.PostCommand(ref command);
				}

				for(int i = 0; i < lsBranch.Length; i++) 
				{
					command = new LW_CONTROL_COMMAND();
					command.lControlCode = 1;
					command.lExecutionTime = iDuration;
					command.bstrBranch = (string)lsBranch.GetValue(i);
					command.lPeriodTime = iDuration;
					command.lTerminationTime = iSegments * iDuration;

					m_assemblyContainer.PostCommand(ref command);
				}

				command = new LW_CONTROL_COMMAND();
				command.lControlCode = 1;
				command.lExecutionTime = iSegments * iDuration;
				// The callback token and parameter travel in lReturnParameter and hrReturnCode of
				// the closing "Notify" command. Only this last command goes through
				// PostAndExecuteCommand.
				command.lReturnParameter = iCallbackToken;
				command.hrReturnCode = iCallbackParameter;
				command.bstrBranch = "Notify";
			
				m_assemblyContainer.PostAndExecuteCommand(ref command);
			}
			else 
			{
				// In the untimed path, every branch but the last gets a plain code 0 command
				// through PostCommand. The last one goes through PostAndExecuteCommand.
				for(int i = 0; i < (lsBranch.Length - 1); i++) 
				{
					LW_CONTROL_COMMAND command = new LW_CONTROL_COMMAND();
					command.lControlCode = 0;
					command.bstrBranch = (string)lsBranch.GetValue(i);
	
					m_assemblyContainer.PostCommand(ref command);
				}
				LW_CONTROL_COMMAND commandEnd = new LW_CONTROL_COMMAND();
				commandEnd.lControlCode = 0;
				commandEnd.bstrBranch = (string)lsBranch.GetValue(lsBranch.Length - 1);
	
				m_assemblyContainer.PostAndExecuteCommand(ref commandEnd);

			}
		}

		public void grab(string sBranch, string sImageEncoderName)
		{
			// The defaults are one grab, an interval of 1, and no callback values.
			grab(sBranch, sImageEncoderName, 1, 0, 0, 0);
		}

		public void grab(string sBranch, string sImageEncoderName, int iNumber, int iInterval)
		{
			grab(sBranch, sImageEncoderName, iNumber, iInterval, 0, 0);
		}

		public void grab(string sBranch, string sImageEncoderName, int iNumber, int iInterval, int iCallbackToken, int iCallbackParameter)
		{
			string[] lsBranch = {sBranch};
			System.Collections.ArrayList imageEncoderList = new System.Collections.ArrayList();
			// A null encoder name gives an empty encoder array instead of an array holding null.
			if(sImageEncoderName != null)
				imageEncoderList.Add(sImageEncoderName);
			grab((Array)lsBranch, (Array)imageEncoderList.ToArray(), iNumber, iInterval, iCallbackToken, iCallbackParameter);
		}

		public void grab(System.Array lsBranch, System.Array lsImageEncoderName, int iNumber, int iInterval, int iCallbackToken, int iCallbackParameter) 
		{
			// Intervals and counts below 1 are raised to 1.
			if(lsBranch.Length == 0) return;
			if(iInterval < 1)
				iInterval = 1;
			if(iNumber < 1)
				iNumber = 1;
			// With iNumber 3 and iInterval 2, this gives 6 and then 6 - (2 - 1) = 5.
			iNumber = iNumber * iInterval;
			iNumber -= iInterval - 1;
			// Every code 1 command below uses iInterval as its execution time, at least 1.
			int iDuration = iInterval;
			// Every branch, including the last, first gets a code 0 command. Then each branch gets
			// a code 1 command with the execution time.
			for(int i = 0; i < lsBranch.Length; i++) 
			{
				LW_CONTROL_COMMAND command = new LW_CONTROL_COMMAND();
				command.lControlCode = 0;
				command.bstrBranch = (string)lsBranch.GetValue(i);

				m_assemblyContainer.PostCommand(ref command);
			}
			for(int i = 0; i < (lsBranch.Length - 1); i++) 
			{
				LW_CONTROL_COMMAND command = new LW_CONTROL_COMMAND();
				command.lControlCode = 1;
				command.bstrBranch = (string)lsBranch.GetValue(i);
				command.lExecutionTime = iDuration;

				m_assemblyContainer.PostCommand(ref command);
			}
			// The last branch's code 1 command carries the callback token and parameter. It is the
			// only one sent through PostAndExecuteCommand.
			LW_CONTROL_COMMAND commandEnd = new LW_CONTROL_COMMAND();
			commandEnd.lControlCode = 1;
			commandEnd.bstrBranch = (string)lsBranch.GetValue(lsBranch.Length - 1);
			commandEnd.lExecutionTime = iDuration;
			commandEnd.lReturnParameter = iCallbackToken;
			commandEnd.hrReturnCode = iCallbackParameter;

			m_assemblyContainer.PostAndExecuteCommand(ref commandEnd);
		}

		public void grab2(System.Array lsBranch, int iSegments, int iDuration, int iCallbackToken, int iCallbackParameter) 
		{
			// The clamping matches start, but here the segment count chooses the path: more than
			// one segment uses the periodic "Notify" sequence.
			if(lsBranch.Length == 0) return;
			if(iSegments <= 0)
				iSegments = 1;
			if(iDuration <= 0)
				iDuration = 0;


			if(iSegments > 1)
			{
				// Seconds become milliseconds. With 4 segments of 2 seconds, the period is 2000
				// and the termination is 8000.
				iDuration = iDuration * 1000;
				//start frame notification
				LW_CONTROL_COMMAND command = new LW_CONTROL_COMMAND();
				command.lControlCode = 0;
				command.bstrBranch = "Notify";
			
				m_assemblyContainer.PostCommand(ref command);

				for(int i = 0; i < lsBranch.Length; i++) 
				{
					command = new LW_CONTROL_COMMAND();
					command.lControlCode = 0;
					command.bstrBranch = (string)lsBranch.GetValue(i);
					command.lPeriodTime = iDuration;
					command.lTerminationTime = iSegments * iDuration;

					m_assemblyContainer.PostCommand(ref command);
				}

				for(int i = 0; i < lsBranch.Length; i++) 
				{
					command = new LW_CONTROL_COMMAND();
					command.lControlCode = 1;
					// Every code 1 command in grab2 uses a fixed execution time of 100 instead of
					// the period.
					command.lExecutionTime = 100;
					command.bstrBranch = (string)lsBranch.GetValue(i);
					command.lPeriodTime = iDuration;
					command.lTerminationTime = iSegments * iDuration;

					m_assemblyContainer.PostCommand(ref command);
				}

				command = new LW_CONTROL_COMMAND();
				command.lControlCode = 1;
				// The closing "Notify" command fires at segments times period and carries the
				// callback values.
				command.lExecutionTime = iSegments * iDuration;
				command.lReturnParameter = iCallbackToken;
				command.hrReturnCode = iCallbackParameter;
				command.bstrBranch = "Notify";
			
				m_assemblyContainer.PostAndExecuteCommand(ref command);
			}
			else 
			{
				// For a single segment the duration is not used. Each branch gets code 0, then
				// code 1 at time 100, and the last branch's command carries the callback values.
				for(int i = 0; i <	lsBranch.Length; i++) 
				{
					LW_CONTROL_COMMAND command = new LW_CONTROL_COMMAND();
					command.lControlCode = 0;
					command.bstrBranch = (string)lsBranch.GetValue(i);

					m_assemblyContainer.PostCommand(ref command);
				}
				for(int i = 0; i < (lsBranch.Length - 1); i++) 
				{
					LW_CONTROL_COMMAND command = new LW_CONTROL_COMMAND();
					command.lControlCode = 1;
					command.lExecutionTime = 100;
					command.bstrBranch = (string)lsBranch.GetValue(i);

					m_assemblyContainer.PostCommand(ref command);
				}
				LW_CONTROL_COMMAND commandEnd = new LW_CONTROL_COMMAND();
				commandEnd.lControlCode = 1;
				commandEnd.lExecutionTime = 100;
				commandEnd.lReturnParameter = iCallbackToken;
				commandEnd.hrReturnCode = iCallbackParameter;
				commandEnd.bstrBranch = (string)lsBranch.GetValue(lsBranch.Length - 1);

				m_assemblyContainer.PostAndExecuteCommand(ref commandEnd);

			}
		}


		public void stop(string sBranch) 
		{
			// Adds "Notify" as the last element, so it is the command sent through
			// PostAndExecuteCommand. The timed "Notify" branch used by start and grab2 is stopped
			// along with the given branch.
			string[] lsBranch = {sBranch, "Notify"};
			stop(lsBranch);	
		}

		public void stop(System.Array lsBranch) 
		{
			// Does nothing before initialize succeeds or when the array is empty.
			if((m_isInitialized) && (lsBranch.Length > 0))
			{
				for(int i = 0; i < (lsBranch.Length - 1); i++) 
				{
					LW_CONTROL_COMMAND command = new LW_CONTROL_COMMAND();
					command.lControlCode = 8;
					command.bstrBranch = (string)lsBranch.GetValue(i);

					m_assemblyContainer.PostCommand(ref command);
					// The state is read right after the code 8 command is posted. A code 1 command
					// follows only for branches not yet reported as stopped.
					if(get_branchState((string)lsBranch.GetValue(i)) != VIT_BRANCH_STATE.branchStateStop)
					{
						command = new LW_CONTROL_COMMAND();
						command.lControlCode = 1;
						command.bstrBranch = (string)lsBranch.GetValue(i);
					
						m_assemblyContainer.PostCommand(ref command);
					}
				}
			
				LW_CONTROL_COMMAND commandEnd = new LW_CONTROL_COMMAND();
				commandEnd.lControlCode = 8;
				commandEnd.bstrBranch = (string)lsBranch.GetValue(lsBranch.Length - 1);
				// If the last branch is already stopped, its code 8 command goes through
				// PostAndExecuteCommand. Otherwise code 8 is posted and a new code 1 command is
				// the one executed.
				if(get_branchState((string)lsBranch.GetValue(lsBranch.Length - 1)) != VIT_BRANCH_STATE.branchStateStop)
				{
					m_assemblyContainer.PostCommand(ref commandEnd);

					commandEnd = new LW_CONTROL_COMMAND();
					commandEnd.lControlCode = 1;
					commandEnd.bstrBranch = (string)lsBranch.GetValue(lsBranch.Length - 1);
				}
			
				m_assemblyContainer.PostAndExecuteCommand(ref commandEnd);

			}			
		}
	
		public void pause(string sBranch)
		{
			// The single-branch form calls the container's Pause directly with 0. The array form
			// posts code 2 commands instead.
			m_assemblyContainer.Pause(0, sBranch);
		}

		public void pause(Array lsBranch)
		{
			// Every branch but the last is posted. The last is sent through PostAndExecuteCommand.
			if( lsBranch.Length > 0 ){
				for(int i = 0; i < (lsBranch.Length - 1) ; i++ ){
					LW_CONTROL_COMMAND command = new LW_CONTROL_COMMAND();
					command.lControlCode = 2;
					command.bstrBranch = (string)lsBranch.GetValue(i);

					m_assemblyContainer.PostCommand(ref command);
				}

				LW_CONTROL_COMMAND commandEnd = new LW_CONTROL_COMMAND();
				commandEnd.lControlCode = 2;
				commandEnd.bstrBranch = (string)lsBranch.GetValue(lsBranch.Length - 1);

				m_assemblyContainer.PostAndExecuteCommand(ref commandEnd);
			}
		}

		public void resume(string sBranch)
		{
			// Like pause(string), this calls the container directly. The array form below posts
			// code 3 commands.
			m_assemblyContainer.Resume(0, sBranch);
		}

		public void resume(Array lsBranch)
		{
			if( lsBranch.Length > 0 ){
				for(int i = 0; i < (lsBranch.Length - 1) ; i++ ){
					LW_CONTROL_COMMAND command = new LW_CONTROL_COMMAND();
					command.lControlCode = 3;
					command.bstrBranch = (string)lsBranch.GetValue(i);

					m_assemblyContainer.PostCommand(ref command);
				}

				LW_CONTROL_COMMAND commandEnd = new LW_CONTROL_COMMAND();
				commandEnd.lControlCode = 3;
				commandEnd.bstrBranch = (string)lsBranch.GetValue(lsBranch.Length - 1);

				m_assemblyContainer.PostAndExecuteCommand(ref commandEnd);
			}
		}


		public void split(String sBranch)
		{
			// Delegates to the array overload with a one-element array.
			string[] lsBranch = {sBranch};
			split(lsBranch);
		}

		public void split(System.Array lsBranch) 
		{
			if(lsBranch.Length > 0 ){
				// Each branch gets a code 1 command followed by a code 0 command, in that order.
				// Only the final code 0 command for the last branch goes through
				// PostAndExecuteCommand.
				for(int i = 0; i < (lsBranch.Length - 1); i++) 
				{
					LW_CONTROL_COMMAND command = new LW_CONTROL_COMMAND();
					command.bstrBranch = (string) lsBranch.GetValue(i);
					command.lControlCode = 1;
					
					m_assemblyContainer.PostCommand(ref command);

					command = new LW_CONTROL_COMMAND();
					command.bstrBranch = (string) lsBranch.GetValue(i);
					command.lControlCode = 0;
					
					m_assemblyContainer.PostCommand(ref command);
				}
				LW_CONTROL_COMMAND commandEnd = new LW_CONTROL_COMMAND();
				commandEnd.bstrBranch = (string) lsBranch.GetValue(lsBranch.Length -1);
				commandEnd.lControlCode = 1;
					
				m_assemblyContainer.PostCommand(ref commandEnd);

				commandEnd = new LW_CONTROL_COMMAND();
				commandEnd.bstrBranch = (string) lsBranch.GetValue(lsBranch.Length -1);
				commandEnd.lControlCode = 0;
					
				m_assemblyContainer.PostAndExecuteCommand(ref commandEnd);
			}
		}

		/// <summary>
		/// Get state of the branch
		/// </summary>
		/// <param name="sBranchName">Name of the branch</param>
		/// <returns>Current branch state</returns>
		public VIT_BRANCH_STATE get_branchState(string sBranchName)	
		{
			// Throws if the container does not implement IBranchStat. stop relies on this, and no
			// catch wraps it there.
			IBranchStat branchStat = (IBranchStat)m_assemblyContainer;
			VIT_BRANCH_STATE state = (VIT_BRANCH_STATE)branchStat.get_BranchState(sBranchName);
			branchStat = null;
			return state;		
		}

		public void post_command(LW_CONTROL_COMMAND lwCommand)
		{
			try 
			{
				// The command is taken by value and every exception is swallowed, so the caller
				// gets no sign of failure.
				m_assemblyContainer.PostCommand(ref lwCommand);
			}
			catch(Exception ) 
			{
			}
		}
		
		/// <summary>
		/// Passes the caller's variable by ref to PostAndExecuteCommand. Exceptions are swallowed.
		/// </summary>
		public void postAndExecute_command(ref LW_CONTROL_COMMAND lwCommand)
		{
			try 
			{
				m_assemblyContainer.PostAndExecuteCommand(ref lwCommand);
			}
			catch(Exception ) 
			{
			}
		}

		public int register_notification(IBaseSubscriber iCallback) 
		{
			// Returns the token from Subscribe. unregister_notification needs that same token.
			IComponentContainerRemote temp_AssemblyContainer =	(IComponentContainerRemote)m_assemblyContainer;
			int tmpToken = temp_AssemblyContainer.Subscribe(iCallback);
			temp_AssemblyContainer = null;
			return tmpToken;
		}

		public void unregister_notification(int iCallbackToken) 
		{
			IComponentContainerRemote temp_AssemblyContainer =	(IComponentContainerRemote)m_assemblyContainer;
			temp_AssemblyContainer.Unsubscribe(iCallbackToken);
			temp_AssemblyContainer = null;
		}

		/// <summary>
		/// shows Livewire's environment settings dialog box
		/// </summary>
		/// <param name="hwndParentWnd">Handle to parent window.</param> 
		public void settings(IntPtr hwndParentWnd) 
		{
			try 
			{
				// Opens the container's own property page with zero arguments. The window handle
				// parameter is not passed to it.
				m_assemblyContainer.ShowPropertyPage(0, 0, 0);
			}
			catch(Exception ) 
			{
			}
		}

		/// <param name="hwndParentWnd">Handle to parent window</param> 
		public int createEventLog(IntPtr hwndParentWnd)
		{
			if(m_eventLogContainer != null)
			{
				// Returns the index from CreateEventLog, or -1 when the event log container is
				// null.
				IEventLogContainer temp_EventLogContainer = (IEventLogContainer)m_eventLogContainer;	
				int iEventLogIndex = temp_EventLogContainer.CreateEventLog(m_assemblyContainer, (int)hwndParentWnd);
				temp_EventLogContainer = null;
				return iEventLogIndex;
			}
			return -1;
		}

		public void destroyEventLog(int lEventLogIndex) 
		{
			// Negative indices are ignored, so passing back a -1 from createEventLog does nothing.
			if(m_eventLogContainer != null && lEventLogIndex >= 0)
			{
				IEventLogContainer temp_EventLogContainer = (IEventLogContainer)m_eventLogContainer;	
				temp_EventLogContainer.DestroyEventLog(lEventLogIndex);
				temp_EventLogContainer = null;
			}
		}

		public void Notify ( ref VIT_EVENT_LOG_ENTRY vitEvent)
		{
			// Only type 6 entries are examined. Their hrHresult field is read as a
			// VIT_REMOTE_EVENT code.
			if (vitEvent.lType == 6) // remote event
			{ 
			VIT_REMOTE_EVENT remoteEvent = (VIT_REMOTE_EVENT)vitEvent.hrHresult;
				if (remoteEvent == VIT_REMOTE_EVENT.remotePreOSD) 
				{
					// Releases a waiting update_osd_sync. The event stays set until that method
					// next resets it.
					m_OSDManualEvent.Set();
				}
			}
		}

		public string get_firstAssembly() 
		{
			string sAssemblyName = "";
			try 
			{
				// Call get_firstAssembly before get_nextAssembly, since the container holds the
				// position of the enumeration. All three assembly getters return an empty string
				// on failure.
				sAssemblyName = m_assemblyContainer.FirstAssembly;
			}
			catch(Exception ) 
			{
			}
			return sAssemblyName;
		}

		public string get_nextAssembly() 
		{
			string sAssemblyName = "";
			try 
			{
				sAssemblyName = m_assemblyContainer.NextAssembly;
			}
			catch(Exception ) 
			{
			}
			return sAssemblyName;
		}

		public string get_currentAssembly() 
		{
			string sAssemblyName = "";
			try 
			{
				sAssemblyName = m_assemblyContainer.Assembly;
			}
			catch(Exception ) 
			{
			}
			return sAssemblyName;
		}
		
		public void set_currentAssembly(string sCurrentAssembly) 
		{
			try 
			{
				m_assemblyContainer.set_Assembly(sCurrentAssembly);
			}
			catch(Exception ) 
			{
			}
		}

		public string get_firstProfile(string sSegment) 
		{
			// Unlike the other profile calls, this one has no catch, so container exceptions reach
			// the caller.
			return m_assemblyContainer.get_FirstProfile(sSegment);
		}

		public string get_nextProfile() 
		{
			string sProfile = "";
			try 
			{
				// Continues the enumeration started by get_firstProfile. It returns an empty
				// string on failure.
				sProfile = m_assemblyContainer.NextProfile;
			}
			catch(Exception ) 
			{
			}
			return sProfile;
		}

		public string get_currentProfile(string sSegment) 
		{
			string sProfile = "";
			try 
			{
				sProfile = m_assemblyContainer.get_Profile(sSegment);
			}
			catch(Exception ) 
			{
			}
			return sProfile;
		}

		public void set_currentProfile(string sSegment, string sCurrentProfile) 
		{
			try 
			{
				m_assemblyContainer.set_Profile(sSegment, sCurrentProfile);
			}
			catch(Exception ) 
			{
			}
		}

		private void validateIntValues(ref int iValue)
		{
			// Raises negative values to 0, so -5 becomes 0 and 7 stays 7.
			if(iValue < 0)
			{
				iValue = 0;
			}

		}

		public void load_osdText(string sComponentName, string sText, int iX, int iY, 
			string sFont, int iSize, int iStyle, int iColor, int iAlpha, int iBgdColor) 
		{
			// Only position, alpha and size are clamped. Style and colors are passed through
			// unchanged.
			validateIntValues(ref iX);
			validateIntValues(ref iY);
			validateIntValues(ref iAlpha);
			validateIntValues(ref iSize);

			try 
			{
				//set OSD params
				m_assemblyContainer.set_ComponentParameter(sComponentName, "Text Style", iStyle);
				// All parameters share one try. If one setter throws, the remaining ones are
				// skipped.
				m_assemblyContainer.set_ComponentParameterText(sComponentName, "Font", sFont);
				m_assemblyContainer.set_ComponentParameter(sComponentName, "Text Size", iSize);
				m_assemblyContainer.set_ComponentParameter(sComponentName, "X", iX);
				m_assemblyContainer.set_ComponentParameter(sComponentName, "Y", iY);
				m_assemblyContainer.set_ComponentParameter(sComponentName, "Text Alpha", iAlpha);
				m_assemblyContainer.set_ComponentParameterText(sComponentName, "Text", sText);
				m_assemblyContainer.set_ComponentParameter(sComponentName, "Text BgColor", iBgdColor);
				m_assemblyContainer.set_ComponentParameter(sComponentName, "Text Color", iColor);
			}
			catch(Exception ) 
			{
			}
			
			// Runs in its own try, so "Draw Text" is still attempted after a failed parameter
			// setup.
			try 
			{
				//load osd
				m_assemblyContainer.set_ComponentParameter(sComponentName, "Draw Text", 1);
			}
			catch(Exception ) 
			{
			}
			
			
		}

		public void load_osdText(string sComponentName, string sText, int iX, int iY, 
			string sFont, int iSize, int iStyle, int iColor, int iAlpha, int iBgdColor, int iBgdAlpha) 
		{
			validateIntValues(ref iX);
			validateIntValues(ref iY);
			validateIntValues(ref iBgdAlpha);
			validateIntValues(ref iAlpha);
			validateIntValues(ref iSize);

			try 
			{
				//set OSD params
				m_assemblyContainer.set_ComponentParameter(sComponentName, "Text Style", iStyle);
				m_assemblyContainer.set_ComponentParameterText(sComponentName, "Font", sFont);
				m_assemblyContainer.set_ComponentParameter(sComponentName, "Text Size", iSize);
				m_assemblyContainer.set_ComponentParameter(sComponentName, "X", iX);
				m_assemblyContainer.set_ComponentParameter(sComponentName, "Y", iY);
				m_assemblyContainer.set_ComponentParameter(sComponentName, "Text Alpha", iAlpha);
				m_assemblyContainer.set_ComponentParameterText(sComponentName, "Text", sText);
				m_assemblyContainer.set_ComponentParameter(sComponentName, "Text BgColor", iBgdColor);
				// This overload also sets a background alpha, clamped to at least 0 like the other
				// values.
				m_assemblyContainer.set_ComponentParameter(sComponentName, "Text Background Alpha", iBgdAlpha);
				m_assemblyContainer.set_ComponentParameter(sComponentName, "Text Color", iColor);
			}
			catch(Exception ) 
			{
			}
			
			try 
			{
				//load osd
				m_assemblyContainer.set_ComponentParameter(sComponentName, "Draw Text", 1);
			}
			catch(Exception ) 
			{
			}
			
			
		}

		public void load_osdImage(string sComponentName, string sImagePath, int iX, int iY, int iAlpha) 
		{
			// Position and alpha are clamped. A failure while setting them still leaves the
			// separate "Draw Image" step to run.
			validateIntValues(ref iX);
			validateIntValues(ref iY);
			validateIntValues(ref iAlpha);

			try 
			{
				//set OSD params
				m_assemblyContainer.set_ComponentParameter(sComponentName, "X", iX);
				m_assemblyContainer.set_ComponentParameter(sComponentName, "Y", iY);
				m_assemblyContainer.set_ComponentParameter(sComponentName, "BMP Alpha", iAlpha);
				m_assemblyContainer.set_ComponentParameterText(sComponentName, "File Name", sImagePath);
			}
			catch(Exception ) 
			{
			}
			
			try 
			{
				//load osd
				m_assemblyContainer.set_ComponentParameter(sComponentName, "Draw Image", 1);
			}
			catch(Exception ) 
			{
			}		
		}

		public void panscan_osd(string sComponentName, int iX,int iY) 
		{
			try 
			{
				//set OSD params
				m_assemblyContainer.set_ComponentParameter(sComponentName, "Pan scan X", iX);
				// All three writes share one try, so a failure skips the "Pan scan OSD" trigger.
				m_assemblyContainer.set_ComponentParameter(sComponentName, "Pan scan Y", iY);
			
				//load osd
				m_assemblyContainer.set_ComponentParameter(sComponentName, "Pan scan OSD", 1);
			}
			catch(Exception ) 
			{
				// This is the only handler in the class that reports anything, and it writes only
				// to the console.
				System.Console.Write("exception panscan_osd");
			}
		}

		public void update_osd(string sComponentName) 
		{
			try 
			{
				//update osd
				m_assemblyContainer.set_ComponentParameter(sComponentName, "Update OSD", 1);
			}
			catch(Exception ) 
			{
			}
		}

		public void update_osd(string sComponentName, int iX, int iY) 
		{

			try 
			{
				//update osd offset
				m_assemblyContainer.set_ComponentParameter(sComponentName, "Output X", iX);
				// Sets the output offset and "Refresh OSD". The call below then always sets
				// "Update OSD", even if this block failed.
				m_assemblyContainer.set_ComponentParameter(sComponentName, "Output Y", iY);
				//update osd
				m_assemblyContainer.set_ComponentParameter(sComponentName, "Refresh OSD", 1);
			}
			catch(Exception ) 
			{
			}

			update_osd(sComponentName);
		}

		public void update_osd_sync(string sComponentName, int iX, int iY) 
		{
			// Reset comes before the update so an earlier pre-OSD signal cannot end the wait
			// early.
			m_OSDManualEvent.Reset();     // clear the event 
			update_osd(sComponentName, iX, iY);

			// Waits at most 1000 ms. The result is ignored, so the method returns after a timeout
			// the same way as after a signal. The signal arrives only if initialize has advised
			// this object.
			m_OSDManualEvent.WaitOne(1000, false); // wait 1s for pulse 
			
		}

		public void flush_osd(string sComponentName) 
		{
			try 
			{
				//flush osd
				m_assemblyContainer.set_ComponentParameter(sComponentName, "Reset OSD", 1);
			}
			catch(Exception ) 
			{
			}
		}

		public bool is_component(string sComponentName)
		{
			try 
			{
				//check if sub component is avialble or container is selected
				m_assemblyContainer.get_SubComponentByName(sComponentName);
			}
			catch(Exception ) 
			{
				return false;
			}
			return true;
		}
				
		public int get_parameterValue(string sComponentName, string sParameterName)
		{
			int iValue = -1;
			try 
			{
				// Returns -1 when the read throws.
				iValue = m_assemblyContainer.get_ComponentParameter(sComponentName, sParameterName);	
			}
			catch(Exception ) 
			{
			}
			return iValue;
		}

		public void set_parameter(string sComponentName, string sParameterName, int iValue) 
		{
			try 
			{
				m_assemblyContainer.set_ComponentParameter(sComponentName, sParameterName, iValue);
			}
			catch(Exception ) 
			{
			}
		}

		public string get_parameterText(string sComponentName, string sParameterName)
		{
			string sValue = "";
			try 
			{
				sValue = m_assemblyContainer.get_ComponentParameterText(sComponentName, sParameterName);	
			}
			catch(Exception ) 
			{
			}
			return sValue;
		}

		public void set_parameter(string sComponentName, string sParameterName, string sValue) 
		{
			try 
			{
				m_assemblyContainer.set_ComponentParameterText(sComponentName, sParameterName, sValue);
			}
			catch(Exception ) 
			{
			}
		}

		public IxParameterRemote get_xParameter(string sComponentName, string sParameterName)
		{
			IBaseParameterRemote baseParam = null;
			try 
			{
				// Returns null if the component is missing or does not implement
				// IBaseParameterRemote.
				baseParam = (IBaseParameterRemote)m_assemblyContainer.get_SubComponentByName(sComponentName);
				return baseParam.get_ParameterByName(sParameterName);
			}
			catch(Exception ) 
			{
				return null;
			}
		}

		public void storeState(string sConfigurationFileName)
		{
			if(sConfigurationFileName != null)
			{
				// A null name keeps the current storage file. Exceptions from StoreState are not
				// caught.
				m_assemblyContainer.StorageFileName = sConfigurationFileName;
			}
			m_assemblyContainer.StoreState(null);
		}

		public IOsdControlRemote get_OsdControlInterface(string sComponentName)
		{
			IOsdControlRemote iOsdRemote = null;
			try
			{
				// The cast fails for components without this interface, and the method then
				// returns null. The three getters below follow the same pattern.
				iOsdRemote = (IOsdControlRemote)m_assemblyContainer.get_SubComponentByName(sComponentName);
			}
			catch(Exception ) 
			{
			}
			return iOsdRemote;
		}

		public IOsdControlRemoteEx get_OsdControlRemoteInterface(string sComponentName)
		{
			IOsdControlRemoteEx iOsdRemote = null;
			try
			{
				iOsdRemote = (IOsdControlRemoteEx)m_assemblyContainer.get_SubComponentByName(sComponentName);
			}
			catch(Exception ) 
			{
			}
			return iOsdRemote;
		}

		public IDataKeyControl get_DataKeyControlInterface(string sComponentName)
		{
			IDataKeyControl iDataKey = null;
			try
			{
				iDataKey = (IDataKeyControl)m_assemblyContainer.get_SubComponentByName(sComponentName);
			}
			catch(Exception ) 
			{
			}
			return iDataKey;
		}

		public IWpfRendering get_WpfRenderingInterface(string sComponentName)
		{
			IWpfRendering iWpfRendering = null;
			try
			{
				iWpfRendering = (IWpfRendering)m_assemblyContainer.get_SubComponentByName(sComponentName);
			}
			catch(Exception ) 
			{
			}
			return iWpfRendering;
		}

		public IAssemblyContainerS get_IAssemblyContainer()
		{
			// Gives callers the container itself, so they can make calls this wrapper does not
			// expose.
			return m_assemblyContainer;
		}

		/// <summary>
		/// shows Livewire's debug property page
		/// </summary>
		/// <param name="hwndParentWnd">Handle to parent window</param> 
		public void show_debugPropertyPage(IntPtr hwndParentWnd)
		{
			// Names the single property page to show. It is passed with cPages set to 1.
			Guid[] pageClsIds = { new Guid("FD11720C-8167-493C-B0A3-CECF5ADC5A93") };
			// Gets an object reference through the container's IUnknown, to pass as the single
			// object the frame edits.
			object containerUnknown = Marshal.GetObjectForIUnknown(Marshal.GetIUnknownForObject(m_assemblyContainer));
			// Opens a modal "Debug" frame with no owner window, at position 0,0 and locale 0. The
			// return code is ignored.
			OleCreatePropertyFrame(IntPtr.Zero, 0, 0, "Debug", 1, ref containerUnknown, 1, pageClsIds, 0, 0, IntPtr.Zero);
		}
	}
}
