// Stand-in for the LiveWire video engine (LiveWireLib.AssemblyContainerSClass and
// EventLogContainer, COM objects of another program). It decodes, captures and shows nothing: it
// keeps what it is given and gives it back. Its storage file is its own text format: the
// components (name,branch), assemblies, profiles (segment,profile) and parameters; Initialize
// reads it, StoreState and UnInitialize write it. Branch commands change the branch states at
// their execution time; a component's Position/Milliseconds is the time its branch has run since
// its start, pauses left out. Setting "Update OSD" or "Refresh OSD" raises the pre-OSD remote
// event to the advised sinks; "Reset OSD" empties the OSD's text and image.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Threading;

namespace LiveWireLib
{
    public class AssemblyContainerSClass : AssemblyContainerS, IEventLog, IBranchStat, IComponentContainerRemote
    {
        private const int E_UNEXPECTED = unchecked((int)0x8000FFFF);
        private const int E_INVALIDARG = unchecked((int)0x80070057);

        private readonly object m_lock = new object();
        private bool m_initialized;
        private readonly Dictionary<string, Component> m_components = new Dictionary<string, Component>();
        private readonly Dictionary<string, Branch> m_branches = new Dictionary<string, Branch>();
        private readonly List<string> m_assemblies = new List<string>();
        private string m_assembly = "";
        private int m_nextAssembly;
        private readonly List<KeyValuePair<string, string>> m_profiles = new List<KeyValuePair<string, string>>();
        private readonly Dictionary<string, string> m_currentProfiles = new Dictionary<string, string>();
        private string m_profileSegment;
        private int m_nextProfile;
        private readonly List<LW_CONTROL_COMMAND> m_posted = new List<LW_CONTROL_COMMAND>();
        private readonly List<Timer> m_timers = new List<Timer>();
        private readonly List<IEventLogNotifyRemote> m_sinks = new List<IEventLogNotifyRemote>();
        private readonly Dictionary<int, IBaseSubscriber> m_subscribers = new Dictionary<int, IBaseSubscriber>();
        private int m_nextToken = 1;

        public string StorageFileName { get; set; }

        /// <summary>The commands of the last PostAndExecuteCommand batch, in posting order.</summary>
        public LW_CONTROL_COMMAND[] LastExecutedBatch { get; private set; }

        public void Initialize(object pReserved)
        {
            lock (m_lock)
            {
                if (StorageFileName == null) throw new COMException("no storage file", E_INVALIDARG);
                string[] lines = File.ReadAllLines(StorageFileName);
                m_components.Clear();
                m_assemblies.Clear();
                m_profiles.Clear();
                m_currentProfiles.Clear();
                m_assembly = "";
                m_initialized = true;
                foreach (string line in lines)
                {
                    int eq = line.IndexOf('=');
                    if (line.StartsWith("#") || eq < 0) continue;
                    string key = line.Substring(0, eq);
                    string[] v = line.Substring(eq + 1).Split(new[] { ',' }, key == "value" || key == "text" ? 3 : 2);
                    switch (key)
                    {
                        case "component": m_components[v[0]] = new Component(this, v[0], v.Length > 1 ? v[1] : v[0]); break;
                        case "assembly": m_assemblies.Add(v[0]); break;
                        case "currentAssembly": m_assembly = v[0]; break;
                        case "profile": m_profiles.Add(new KeyValuePair<string, string>(v[0], v[1])); break;
                        case "currentProfile": m_currentProfiles[v[0]] = v[1]; break;
                        case "value": Find(v[0]).Values[v[1]] = int.Parse(v[2]); break;
                        case "text": Find(v[0]).Texts[v[1]] = v[2]; break;
                    }
                }
            }
        }

        public void UnInitialize(object pReserved)
        {
            lock (m_lock)
            {
                CheckInitialized();
                foreach (Timer timer in m_timers) timer.Dispose();
                m_timers.Clear();
                if (StorageFileName != null) Store();
                m_initialized = false;
            }
        }

        public void StoreState(object pReserved)
        {
            lock (m_lock)
            {
                CheckInitialized();
                if (StorageFileName == null) throw new COMException("no storage file", E_INVALIDARG);
                Store();
            }
        }

        private void Store()
        {
            var lines = new List<string> { "# LiveWire stand-in configuration" };
            foreach (Component c in m_components.Values) lines.Add("component=" + c.Name + "," + c.BranchName);
            foreach (string a in m_assemblies) lines.Add("assembly=" + a);
            lines.Add("currentAssembly=" + m_assembly);
            foreach (var p in m_profiles) lines.Add("profile=" + p.Key + "," + p.Value);
            foreach (var p in m_currentProfiles) lines.Add("currentProfile=" + p.Key + "," + p.Value);
            foreach (Component c in m_components.Values)
            {
                foreach (var p in c.Values) lines.Add("value=" + c.Name + "," + p.Key + "," + p.Value);
                foreach (var p in c.Texts) lines.Add("text=" + c.Name + "," + p.Key + "," + p.Value);
            }
            File.WriteAllLines(StorageFileName, lines.ToArray());
        }

        private void CheckInitialized()
        {
            if (!m_initialized) throw new COMException("LiveWire engine not initialized", E_UNEXPECTED);
        }

        private Component Find(string name)
        {
            CheckInitialized();
            Component c;
            if (name == null || !m_components.TryGetValue(name, out c))
                throw new COMException("no component " + name, E_INVALIDARG);
            return c;
        }

        internal Branch GetBranch(string name)
        {
            Branch b;
            if (!m_branches.TryGetValue(name ?? "", out b)) m_branches[name ?? ""] = b = new Branch();
            return b;
        }

        public IBaseComponent get_SubComponentByName(string bstrName)
        {
            lock (m_lock) return Find(bstrName);
        }

        public int get_ComponentParameter(string bstrComponent, string bstrParameter)
        {
            lock (m_lock)
            {
                Component c = Find(bstrComponent);
                if (bstrParameter == "Position") return (int)c.Branch.Milliseconds;
                int value;
                if (!c.Values.TryGetValue(bstrParameter, out value))
                    throw new COMException("parameter " + bstrParameter + " not set", E_INVALIDARG);
                return value;
            }
        }

        public void set_ComponentParameter(string bstrComponent, string bstrParameter, int lValue)
        {
            List<IEventLogNotifyRemote> sinks = null;
            lock (m_lock)
            {
                Component c = Find(bstrComponent);
                c.Values[bstrParameter] = lValue;
                if (bstrParameter == "Position") c.Branch.Seek(lValue);
                if (bstrParameter == "Reset OSD")
                {
                    c.Texts.Remove("Text");
                    c.Texts.Remove("File Name");
                }
                if (bstrParameter == "Update OSD" || bstrParameter == "Refresh OSD") sinks = new List<IEventLogNotifyRemote>(m_sinks);
            }
            if (sinks != null)
            {
                foreach (IEventLogNotifyRemote sink in sinks)
                {
                    VIT_EVENT_LOG_ENTRY entry = new VIT_EVENT_LOG_ENTRY();
                    entry.lType = 6;
                    entry.hrHresult = (int)VIT_REMOTE_EVENT.remotePreOSD;
                    sink.Notify(ref entry);
                }
            }
        }

        public string get_ComponentParameterText(string bstrComponent, string bstrParameter)
        {
            lock (m_lock)
            {
                string value;
                return Find(bstrComponent).Texts.TryGetValue(bstrParameter, out value) ? value : "";
            }
        }

        public void set_ComponentParameterText(string bstrComponent, string bstrParameter, string bstrValue)
        {
            lock (m_lock) Find(bstrComponent).Texts[bstrParameter] = bstrValue;
        }

        public void PostCommand(ref LW_CONTROL_COMMAND command)
        {
            lock (m_lock)
            {
                CheckInitialized();
                m_posted.Add(command);
            }
        }

        /// <summary>Posts the command and executes every posted command, each at its execution time.</summary>
        public void PostAndExecuteCommand(ref LW_CONTROL_COMMAND command)
        {
            lock (m_lock)
            {
                CheckInitialized();
                m_posted.Add(command);
                LastExecutedBatch = m_posted.ToArray();
                m_posted.Clear();
                foreach (LW_CONTROL_COMMAND c in LastExecutedBatch)
                {
                    if (c.lExecutionTime <= 0)
                    {
                        Apply(c.bstrBranch, c.lControlCode);
                        continue;
                    }
                    LW_CONTROL_COMMAND later = c;
                    Timer timer = null;
                    timer = new Timer(delegate
                    {
                        lock (m_lock)
                        {
                            if (!m_timers.Remove(timer)) return;
                            Apply(later.bstrBranch, later.lControlCode);
                        }
                        timer.Dispose();
                    });
                    m_timers.Add(timer);
                    timer.Change(c.lExecutionTime, Timeout.Infinite);
                }
            }
        }

        private void Apply(string branch, int controlCode)
        {
            Branch b = GetBranch(branch);
            switch (controlCode)
            {
                case 0: b.Start(); break;
                case 1: b.Stop(); break;
                case 2: b.Pause(); break;
                case 3: b.Resume(); break;
            }
        }

        public void Pause(int lExecutionTime, string bstrBranch)
        {
            lock (m_lock)
            {
                CheckInitialized();
                GetBranch(bstrBranch).Pause();
            }
        }

        public void Resume(int lExecutionTime, string bstrBranch)
        {
            lock (m_lock)
            {
                CheckInitialized();
                GetBranch(bstrBranch).Resume();
            }
        }

        public int get_BranchState(string bstrBranch)
        {
            lock (m_lock)
            {
                CheckInitialized();
                return (int)GetBranch(bstrBranch).State;
            }
        }

        public void ShowPropertyPage(int hwndParent, int x, int y)
        {
            throw new COMException("the LiveWire stand-in has no property pages", E_UNEXPECTED);
        }

        public string FirstAssembly
        {
            get { lock (m_lock) { CheckInitialized(); m_nextAssembly = 0; return NextAssembly; } }
        }

        public string NextAssembly
        {
            get { lock (m_lock) { CheckInitialized(); return m_nextAssembly < m_assemblies.Count ? m_assemblies[m_nextAssembly++] : ""; } }
        }

        public string Assembly
        {
            get { lock (m_lock) { CheckInitialized(); return m_assembly; } }
        }

        void AssemblyContainerS.set_Assembly(string bstrAssembly)
        {
            lock (m_lock)
            {
                CheckInitialized();
                if (!m_assemblies.Contains(bstrAssembly)) throw new COMException("no assembly " + bstrAssembly, E_INVALIDARG);
                m_assembly = bstrAssembly;
            }
        }

        public string get_FirstProfile(string bstrSegment)
        {
            lock (m_lock)
            {
                CheckInitialized();
                m_profileSegment = bstrSegment;
                m_nextProfile = 0;
                return NextProfile;
            }
        }

        public string NextProfile
        {
            get
            {
                lock (m_lock)
                {
                    CheckInitialized();
                    while (m_nextProfile < m_profiles.Count)
                    {
                        var p = m_profiles[m_nextProfile++];
                        if (p.Key == m_profileSegment) return p.Value;
                    }
                    return "";
                }
            }
        }

        public string get_Profile(string bstrSegment)
        {
            lock (m_lock)
            {
                CheckInitialized();
                string profile;
                return m_currentProfiles.TryGetValue(bstrSegment, out profile) ? profile : "";
            }
        }

        public void set_Profile(string bstrSegment, string bstrProfile)
        {
            lock (m_lock)
            {
                CheckInitialized();
                if (!m_profiles.Any(p => p.Key == bstrSegment && p.Value == bstrProfile))
                    throw new COMException("no profile " + bstrProfile + " in " + bstrSegment, E_INVALIDARG);
                m_currentProfiles[bstrSegment] = bstrProfile;
            }
        }

        public void AdviseRemote(IEventLogNotifyRemote pNotify)
        {
            lock (m_lock) m_sinks.Add(pNotify);
        }

        public void UnAdviseRemote(IEventLogNotifyRemote pNotify)
        {
            lock (m_lock) m_sinks.Remove(pNotify);
        }

        public int Subscribe(IBaseSubscriber pSubscriber)
        {
            lock (m_lock)
            {
                m_subscribers[m_nextToken] = pSubscriber;
                return m_nextToken++;
            }
        }

        public void Unsubscribe(int lToken)
        {
            lock (m_lock) m_subscribers.Remove(lToken);
        }
    }

    /// <summary>A branch: its state and the time it has run since its start, pauses left out.</summary>
    internal class Branch
    {
        private readonly Stopwatch m_clock = new Stopwatch();
        private long m_offset;

        public VIT_BRANCH_STATE State { get; private set; }

        public long Milliseconds
        {
            get { return m_offset + m_clock.ElapsedMilliseconds; }
        }

        public void Start()
        {
            State = VIT_BRANCH_STATE.branchStateRun;
            m_offset = 0;
            m_clock.Restart();
        }

        public void Stop()
        {
            State = VIT_BRANCH_STATE.branchStateStop;
            m_clock.Stop();
        }

        public void Pause()
        {
            if (State != VIT_BRANCH_STATE.branchStateRun) return;
            State = VIT_BRANCH_STATE.branchStatePause;
            m_clock.Stop();
        }

        public void Resume()
        {
            if (State != VIT_BRANCH_STATE.branchStatePause) return;
            State = VIT_BRANCH_STATE.branchStateRun;
            m_clock.Start();
        }

        public void Seek(long milliseconds)
        {
            m_offset = milliseconds - m_clock.ElapsedMilliseconds;
        }
    }

    /// <summary>A component of the engine with its parameters; it renders nothing.</summary>
    internal class Component : IBaseComponent, IVideoRender, IAudioRender, IAuxTime, IBaseParameterRemote,
        IOsdControlRemote, IOsdControlRemoteEx, IDataKeyControl, IWpfRendering
    {
        private readonly AssemblyContainerSClass m_container;
        public readonly string Name;
        public readonly string BranchName;
        public readonly Dictionary<string, int> Values = new Dictionary<string, int>();
        public readonly Dictionary<string, string> Texts = new Dictionary<string, string>();

        public Component(AssemblyContainerSClass container, string name, string branchName)
        {
            m_container = container;
            Name = name;
            BranchName = branchName;
        }

        internal Branch Branch
        {
            get { return m_container.GetBranch(BranchName); }
        }

        public int VideoWindow { get; set; }

        public int AudioWindow { get; private set; }

        public void put_WindowHandle(int hwnd)
        {
            AudioWindow = hwnd;
        }

        /// <summary>The stand-in's time code is the branch time in ms.</summary>
        public long TimeCode
        {
            get { return Milliseconds; }
        }

        public long Milliseconds
        {
            get { return Branch.Milliseconds; }
        }

        /// <summary>Needs the component's "Frame Rate" parameter (frames per second).</summary>
        public long FrameNumber
        {
            get
            {
                int rate;
                if (!Values.TryGetValue("Frame Rate", out rate)) throw new COMException("parameter Frame Rate not set");
                return Milliseconds * rate / 1000;
            }
        }

        public IxParameterRemote get_ParameterByName(string bstrName)
        {
            if (!Values.ContainsKey(bstrName) && !Texts.ContainsKey(bstrName)) throw new COMException("parameter " + bstrName + " not set");
            return new Parameter(this, bstrName);
        }
    }

    /// <summary>A named parameter of a component.</summary>
    internal class Parameter : IxParameterRemote
    {
        public readonly Component Component;
        public readonly string Name;

        public Parameter(Component component, string name)
        {
            Component = component;
            Name = name;
        }
    }

    /// <summary>The engine's event log windows: each created log is kept until it is destroyed.</summary>
    public class EventLogContainer : IEventLogContainer
    {
        private readonly Dictionary<int, KeyValuePair<AssemblyContainerS, int>> m_logs = new Dictionary<int, KeyValuePair<AssemblyContainerS, int>>();
        private int m_nextIndex;

        public int CreateEventLog(AssemblyContainerS pContainer, int hwndParent)
        {
            if (pContainer == null) throw new COMException("no container", unchecked((int)0x80004003));
            m_logs[m_nextIndex] = new KeyValuePair<AssemblyContainerS, int>(pContainer, hwndParent);
            return m_nextIndex++;
        }

        public void DestroyEventLog(int lIndex)
        {
            if (!m_logs.Remove(lIndex)) throw new COMException("no event log " + lIndex, unchecked((int)0x80070057));
        }
    }
}
