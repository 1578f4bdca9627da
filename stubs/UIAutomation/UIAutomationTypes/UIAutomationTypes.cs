// Runtime stand-in for the .NET Framework assembly UIAutomationTypes (Mono has none): the UI
// Automation identifiers and enums the Infragistics replacement and part 006 use. The numbers are
// the UI Automation ids of those properties, patterns and control types.
namespace System.Windows.Automation
{
    public enum OrientationType { None = 0, Horizontal = 1, Vertical = 2 }
    public enum ScrollAmount { LargeDecrement = 0, SmallDecrement = 1, NoAmount = 2, LargeIncrement = 3, SmallIncrement = 4 }

    /// <summary>
    /// Unlike the .NET Framework class, this stub has no IComparable or CompareTo.
    /// </summary>
    public class AutomationIdentifier
    {
        internal AutomationIdentifier(int id, string programmaticName)
        {
            Id = id;
            ProgrammaticName = programmaticName;
        }

        public int Id { get; }
        public string ProgrammaticName { get; }
    }

    /// <summary>
    /// The .NET Framework class also has a static LookupById; this stub has none.
    /// </summary>
    public class AutomationProperty : AutomationIdentifier
    {
        internal AutomationProperty(int id, string name) : base(id, name) { }
    }

    public class AutomationPattern : AutomationIdentifier
    {
        internal AutomationPattern(int id, string name) : base(id, name) { }
    }

    /// <summary>
    /// Only four control types are defined here, where the .NET Framework class has many more.
    /// </summary>
    public class ControlType : AutomationIdentifier
    {
        private ControlType(int id, string name) : base(id, name) { }

        public static readonly ControlType Button = new ControlType(50000, "ControlType.Button");
        public static readonly ControlType TabItem = new ControlType(50019, "ControlType.TabItem");
        public static readonly ControlType Custom = new ControlType(50025, "ControlType.Custom");
        public static readonly ControlType Pane = new ControlType(50033, "ControlType.Pane");
    }

    public static class AutomationElementIdentifiers
    {
        public static readonly AutomationProperty ControlTypeProperty = new AutomationProperty(30003, "AutomationElementIdentifiers.ControlTypeProperty");
        public static readonly AutomationProperty NameProperty = new AutomationProperty(30005, "AutomationElementIdentifiers.NameProperty");
        public static readonly AutomationProperty IsKeyboardFocusableProperty = new AutomationProperty(30009, "AutomationElementIdentifiers.IsKeyboardFocusableProperty");
        public static readonly AutomationProperty AutomationIdProperty = new AutomationProperty(30011, "AutomationElementIdentifiers.AutomationIdProperty");
        public static readonly AutomationProperty OrientationProperty = new AutomationProperty(30023, "AutomationElementIdentifiers.OrientationProperty");
    }

    public static class SelectionPatternIdentifiers
    {
        public static readonly AutomationPattern Pattern = new AutomationPattern(10001, "SelectionPatternIdentifiers.Pattern");
    }

    public static class ScrollPatternIdentifiers
    {
        public static readonly AutomationPattern Pattern = new AutomationPattern(10004, "ScrollPatternIdentifiers.Pattern");
    }
}
