// Stand-in for the LiveWire video engine's COM interop (LiveWireLib): the interfaces, enums and
// structs LivewireCSharpShell calls, with only the members it calls. The engine itself is
// AssemblyContainerSClass (Container.cs).
using System;

namespace LiveWireLib
{
    /// <summary>State of a branch of the engine.</summary>
    public enum VIT_BRANCH_STATE
    {
        branchStateStop = 0,
        branchStateRun = 1,
        branchStatePause = 2
    }

    /// <summary>Remote event codes carried in VIT_EVENT_LOG_ENTRY.hrHresult of type 6 entries.</summary>
    public enum VIT_REMOTE_EVENT
    {
        remotePreOSD = 1
    }

    /// <summary>
    /// A branch command. lControlCode: 0 start, 1 stop, 2 pause, 3 resume, 8 (posted before a
    /// stop; changes no state here). Times in ms.
    /// </summary>
    public struct LW_CONTROL_COMMAND
    {
        public int lControlCode;
        public string bstrBranch;
        public int lPeriodTime;
        public int lTerminationTime;
        public int lExecutionTime;
        public int lReturnParameter;
        public int hrReturnCode;
    }

    public struct VIT_EVENT_LOG_ENTRY
    {
        public int lType;       // 6: remote event
        public int hrHresult;
    }

    public interface IEventLogNotifyRemote
    {
        void Notify(ref VIT_EVENT_LOG_ENTRY vitEvent);
    }

    public interface IEventLog
    {
        void AdviseRemote(IEventLogNotifyRemote pNotify);
        void UnAdviseRemote(IEventLogNotifyRemote pNotify);
    }

    public interface IEventLogContainer
    {
        int CreateEventLog(AssemblyContainerS pContainer, int hwndParent);
        void DestroyEventLog(int lIndex);
    }

    public interface IBaseSubscriber
    {
    }

    public interface IComponentContainerRemote
    {
        int Subscribe(IBaseSubscriber pSubscriber);
        void Unsubscribe(int lToken);
    }

    public interface IBranchStat
    {
        int get_BranchState(string bstrBranch);
    }

    public interface IAssemblyContainerS
    {
        string StorageFileName { get; set; }
        void Initialize(object pReserved);
        void UnInitialize(object pReserved);
        void StoreState(object pReserved);
        IBaseComponent get_SubComponentByName(string bstrName);
        int get_ComponentParameter(string bstrComponent, string bstrParameter);
        void set_ComponentParameter(string bstrComponent, string bstrParameter, int lValue);
        string get_ComponentParameterText(string bstrComponent, string bstrParameter);
        void set_ComponentParameterText(string bstrComponent, string bstrParameter, string bstrValue);
        void PostCommand(ref LW_CONTROL_COMMAND command);
        void PostAndExecuteCommand(ref LW_CONTROL_COMMAND command);
        void Pause(int lExecutionTime, string bstrBranch);
        void Resume(int lExecutionTime, string bstrBranch);
        void ShowPropertyPage(int hwndParent, int x, int y);
        string FirstAssembly { get; }
        string NextAssembly { get; }
        string Assembly { get; }
        string get_FirstProfile(string bstrSegment);
        string NextProfile { get; }
        string get_Profile(string bstrSegment);
        void set_Profile(string bstrSegment, string bstrProfile);
    }

    /// <summary>
    /// The engine's class interface. set_Assembly is declared here, apart from the Assembly getter,
    /// because C# reserves that name beside a property of the same interface.
    /// </summary>
    public interface AssemblyContainerS : IAssemblyContainerS
    {
        void set_Assembly(string bstrAssembly);
    }

    public interface IBaseComponent
    {
    }

    public interface IVideoRender
    {
        int VideoWindow { get; set; }
    }

    public interface IAudioRender
    {
        void put_WindowHandle(int hwnd);
    }

    /// <summary>Times of a component's branch since its start, pauses left out.</summary>
    public interface IAuxTime
    {
        long TimeCode { get; }
        long Milliseconds { get; }
        long FrameNumber { get; }
    }

    public interface IxParameterRemote
    {
    }

    public interface IBaseParameterRemote
    {
        IxParameterRemote get_ParameterByName(string bstrName);
    }

    public interface IOsdControlRemote
    {
    }

    public interface IOsdControlRemoteEx
    {
    }

    public interface IDataKeyControl
    {
    }

    public interface IWpfRendering
    {
    }
}
