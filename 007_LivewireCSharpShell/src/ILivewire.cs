/*
 * Declares the calls a client makes on Livewire, many of them addressed by a component name or a
 * branch name, and carries a fixed Guid so its identity stays the same for COM callers from build
 * to build. Several calls come in overloads that take one branch as a string or several branches
 * as an Array. Because get_nextAssembly and get_nextProfile take no argument, the position of an
 * enumeration begun with the matching get_first call lives in the implementing object, so the
 * first call must come before the next calls.
 */
using System;
using System.Runtime.InteropServices;
using LiveWireLib;

namespace LivewireCSharpShell
{
	/// <summary>
	/// The public methods of Livewire, the interface COM clients call it through.
	/// </summary>
	[Guid("2df1bbe5-46b5-42e5-9230-f5a582c47862")]
	public interface ILivewire
	{
		bool initialize(string sConfigurationFilename);
		void uninitialize(string sConfigurationFilename);
		bool isInitialized();
		void set_previewWindow(string sComponentName, IntPtr hwndPreviewWindow);
		void set_windowHandleForAudioRender(string sComponentName, IntPtr hwndWindow);
		bool set_path(string sComponentName, string sFilename);
		string get_path(string sComponentName);
		void advise(IEventLogNotifyRemote obj);
		void unadvise(IEventLogNotifyRemote obj);
		long get_length(string sComponentName);
		long get_position(string sComponentName);
		long get_timeCode(string sComponentName);
		long get_milliseconds(string sComponentName);
		long get_frameNumber(string sComponentName);
		void start(string sBranch);
		/// <summary>
		/// The overloads add parameters step by step: segments and duration, then a callback token
		/// and parameter, and finally the same settings for an Array of branches.
		/// </summary>
		void start(string sBranch, int iSegments, int iDuration);
		void start(string sBranch, int iSegments, int iDuration, int iCallbackToken, int iCallbackParameter);
		void start(Array lsBranch, int iSegments, int iDuration, int iCallbackToken, int iCallbackParameter);
		void grab(string sBranch, string sImageEncoderName);
		void grab(string sBranch, string sImageEncoderName, int iNumber, int iInterval);
		void grab(string sBranch, string sImageEncoderName, int iNumber, int iInterval, int iCallbackToken, int iCallbackParameter);
		void grab(Array lsBranch, Array lsImageEncoderName, int iNumber, int iInterval, int iCallbackToken, int iCallbackParameter);
		/// <summary>
		/// Unlike the grab overloads, which take a number and an interval, grab2 takes segments and
		/// a duration, like start.
		/// </summary>
		void grab2(Array lsBranch, int iSegments, int iDuration, int iCallbackToken, int iCallbackParameter);
		void stop(string sBranch);
		void stop(Array lsBranch);
		void pause(string sBranch);
		void pause(Array lsBranch);
		void resume(string sBranch);
		void resume(Array lsBranch);
		void split(string sBranch);
		void split(Array lsBranch);
		VIT_BRANCH_STATE get_branchState(string sBranchName);
		void post_command(LW_CONTROL_COMMAND lwCommand);
		/// <summary>
		/// The ref parameter lets the implementation write back into the caller's command value,
		/// which post_command, taking it by value, cannot do.
		/// </summary>
		void postAndExecute_command(ref LW_CONTROL_COMMAND lwCommand);
		/// <summary>
		/// The int returned here has the same type as the iCallbackToken that
		/// unregister_notification, start and grab take.
		/// </summary>
		int register_notification(IBaseSubscriber iCallback);
		void unregister_notification(int iCallbackToken);
		void settings(IntPtr hwndParentWnd);
		int createEventLog(IntPtr hwndParentWnd);
		void destroyEventLog(int lEventLogIndex);
		string get_firstAssembly();
		string get_nextAssembly();
		string get_currentAssembly();
		void set_currentAssembly(string sCurrentAssembly);
		/// <summary>
		/// The segment given here is not repeated in get_nextProfile, so the next calls go on with
		/// the segment chosen by this call.
		/// </summary>
		string get_firstProfile(string sSegment);
		string get_nextProfile();
		string get_currentProfile(string sSegment);
		void set_currentProfile(string sSegment, string sCurrentProfile);
		void load_osdText(string sComponentName, string sText, int iX, int iY,
			string sFont, int iSize, int iStyle, int iColor, int iAlpha, int iBgdColor);
		/// <summary>
		/// The same as the previous overload, plus an alpha value for the background colour.
		/// </summary>
		void load_osdText(string sComponentName, string sText, int iX, int iY,
			string sFont, int iSize, int iStyle, int iColor, int iAlpha, int iBgdColor, int iBgdAlpha);
		void load_osdImage(string sComponentName, string sImagePath, int iX, int iY, int iAlpha);
		void panscan_osd(string sComponentName, int iX, int iY);
		void update_osd(string sComponentName);
		void update_osd(string sComponentName, int iX, int iY);
		void update_osd_sync(string sComponentName, int iX, int iY);
		void flush_osd(string sComponentName);
		bool is_component(string sComponentName);
		int get_parameterValue(string sComponentName, string sParameterName);
		void set_parameter(string sComponentName, string sParameterName, int iValue);
		string get_parameterText(string sComponentName, string sParameterName);
		/// <summary>
		/// The string overload of set_parameter; get_parameterValue and get_parameterText read the
		/// int and text forms.
		/// </summary>
		void set_parameter(string sComponentName, string sParameterName, string sValue);
		IxParameterRemote get_xParameter(string sComponentName, string sParameterName);
		void storeState(string sConfigurationFileName);
		IOsdControlRemote get_OsdControlInterface(string sComponentName);
		IOsdControlRemoteEx get_OsdControlRemoteInterface(string sComponentName);
		IDataKeyControl get_DataKeyControlInterface(string sComponentName);
		IWpfRendering get_WpfRenderingInterface(string sComponentName);
		IAssemblyContainerS get_IAssemblyContainer();
		void show_debugPropertyPage(IntPtr hwndParentWnd);
	}
}
