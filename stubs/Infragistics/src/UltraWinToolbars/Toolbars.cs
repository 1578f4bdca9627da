// Stand-in for the Infragistics WinForms library (Infragistics.Win.UltraWinToolbars): the toolbar
// dock areas 011's form places (empty panels docked at a side), and the ribbon pieces that part
// 006's two element classes build on: the ribbon with its tabs and metrics, the toolbars manager
// style, menu agents, the popup menu element and the pager's button and content-area elements.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Automation;
using System.Windows.Automation.Provider;
using System.Windows.Forms;
using Infragistics.Win.UIAutomation.Stubs;

namespace Infragistics.Win.UltraWinToolbars
{
    public enum DockedPosition { Top, Bottom, Left, Right, Floating }
    public enum ToolbarStyle { Default, Office2000, OfficeXP, Office2003, VisualStudio2005, Office2007, Office2010, ScenicRibbon, Office2013, WindowsVista }

    /// <summary>An area at one side of a form where toolbars dock (011 places empty ones).</summary>
    public class UltraToolbarsDockArea : Control
    {
        private DockedPosition dockedPosition;

        public UltraToolbarsManager ToolbarsManager { get; set; }

        public DockedPosition DockedPosition
        {
            get { return dockedPosition; }
            set
            {
                dockedPosition = value;
                switch (value)
                {
                    case DockedPosition.Top: Dock = DockStyle.Top; break;
                    case DockedPosition.Bottom: Dock = DockStyle.Bottom; break;
                    case DockedPosition.Left: Dock = DockStyle.Left; break;
                    case DockedPosition.Right: Dock = DockStyle.Right; break;
                    default: Dock = DockStyle.None; break;
                }
            }
        }
    }

    /// <summary>A tool on a toolbar (011 only imports the name).</summary>
    public abstract class ToolbarTool
    {
        protected ToolbarTool(string key) { Key = key; }
        public string Key { get; }
        public string Caption { get; set; }
    }

    public class UltraToolbarsManager : Component
    {
        public UltraToolbarsManager() { Ribbon = new Ribbon(this); }
        public ToolbarStyle Style { get; set; }

        /// <summary>The style in effect: Default means Office2007.</summary>
        public ToolbarStyle StyleResolved
        {
            get { return Style == ToolbarStyle.Default ? ToolbarStyle.Office2007 : Style; }
        }

        public Ribbon Ribbon { get; }
    }

    /// <summary>Sizes used when the ribbon lays itself out.</summary>
    public class RibbonMetrics
    {
        public int PagerButtonExtent { get; set; } = -1;

        /// <summary>The width (height when vertical) of a pager scroll button: PagerButtonExtent, or 14 when not set.</summary>
        public int PagerButtonExtentResolved
        {
            get { return PagerButtonExtent >= 0 ? PagerButtonExtent : 14; }
        }
    }

    public class ContextualTabGroup
    {
        public ContextualTabGroup(string key) { Key = key; }
        public string Key { get; }
        public string Caption { get; set; }
    }

    public class Ribbon
    {
        public Ribbon() : this(null) { }
        internal Ribbon(UltraToolbarsManager manager) { ToolbarsManager = manager; }

        public UltraToolbarsManager ToolbarsManager { get; }
        public RibbonMetrics Metrics { get; } = new RibbonMetrics();
        public List<RibbonTab> Tabs { get; } = new List<RibbonTab>();
        public List<ContextualTabGroup> ContextualTabGroups { get; } = new List<ContextualTabGroup>();
        public RibbonTab SelectedTab { get; set; }

        /// <summary>How often the caption area was marked for a new layout.</summary>
        public int CaptionDirtyCount { get; private set; }

        public bool ShouldSerializeContextualTabGroups()
        {
            return ContextualTabGroups.Count > 0;
        }

        /// <summary>Marks the ribbon caption (where contextual tab groups are drawn) for a new layout.</summary>
        public void DirtyRibbonCaptionElement()
        {
            CaptionDirtyCount++;
        }
    }

    public class RibbonTab
    {
        private RibbonTabItemUIElement element;

        public RibbonTab(string key) { Key = key; Caption = key; }
        public string Key { get; }
        public string Caption { get; set; }

        /// <summary>The UI Automation stub that stands for the tab.</summary>
        public UIElementUIAProviderStub AutomationProviderStub
        {
            get
            {
                if (element == null)
                    element = new RibbonTabItemUIElement(null, this);
                return element.Stub;
            }
        }
    }

    /// <summary>The element of one ribbon tab's header.</summary>
    public class RibbonTabItemUIElement : UIElement
    {
        private TabStub stub;

        public RibbonTabItemUIElement(UIElement parent, RibbonTab tab) : base(parent)
        {
            Context = tab;
        }

        public RibbonTab Tab { get { return (RibbonTab)Context; } }
        public override bool IsUiaElement { get { return true; } }
        internal UIElementUIAProviderStub Stub { get { return stub ?? (stub = new TabStub(this)); } }

        protected override IRawElementProviderFragment CreateUIAutomationProvider()
        {
            return Stub.Provider;
        }

        private sealed class TabStub : UIElementUIAProviderStub
        {
            public TabStub(RibbonTabItemUIElement element) : base(element) { }
            public override ControlType GetControlType() { return ControlType.TabItem; }
            protected override string GetDefaultName() { return ((RibbonTabItemUIElement)UIElement).Tab.Caption; }
            protected override string CreateAutomationId() { return ((RibbonTabItemUIElement)UIElement).Tab.Key; }
        }
    }

    /// <summary>The element of a selected tab's page (the lower ribbon).</summary>
    public class RibbonTabPageUIElement : UIElement
    {
        public RibbonTabPageUIElement(UIElement parent, RibbonTab tab) : base(parent)
        {
            Context = tab;
        }
    }

    /// <summary>One of the two scroll buttons of a ribbon pager.</summary>
    public class RibbonPagerButtonUIElement : UIElement
    {
        public RibbonPagerButtonUIElement(UIElement parent) : base(parent) { }

        public ScrollButton ScrollButton { get; private set; }
        public int RepeatDelay { get; private set; }
        public int InitialDelay { get; private set; }

        /// <summary>Sets the direction the button scrolls and its auto-repeat delays (ms).</summary>
        public void Initialize(ScrollButton scrollButton, int repeatDelay, int initialDelay)
        {
            ScrollButton = scrollButton;
            RepeatDelay = repeatDelay;
            InitialDelay = initialDelay;
        }

        public override bool IsUiaElement { get { return true; } }

        protected override IRawElementProviderFragment CreateUIAutomationProvider()
        {
            return new RibbonPagerButtonUIElementUiaProviderStub(this).Provider;
        }

        public class RibbonPagerButtonUIElementUiaProviderStub : UIElementUIAProviderStub
        {
            public RibbonPagerButtonUIElementUiaProviderStub(RibbonPagerButtonUIElement element) : base(element) { }

            public RibbonPagerButtonUIElement RibbonPagerButtonUIElement
            {
                get { return (RibbonPagerButtonUIElement)UIElement; }
            }

            public override ControlType GetControlType() { return ControlType.Button; }
            protected override string GetDefaultName() { return RibbonPagerButtonUIElement.ScrollButton.ToString(); }
        }
    }

    /// <summary>The part of a ribbon pager between its scroll buttons, where the content shows.</summary>
    public class RibbonPagerContentAreaUIElement : UIElement
    {
        public RibbonPagerContentAreaUIElement(UIElement parent) : base(parent) { }
    }

    /// <summary>Hands a popup menu's tools to the menu and reports the manager that owns it.</summary>
    public class PopupMenuAgent
    {
        public PopupMenuAgent(UltraToolbarsManager toolbarsManager) { ToolbarsManager = toolbarsManager; }
        public UltraToolbarsManager ToolbarsManager { get; }
    }

    /// <summary>The agent of a ribbon group's drop-down menu.</summary>
    public class RibbonGroupMenuAgent : PopupMenuAgent
    {
        public RibbonGroupMenuAgent(UltraToolbarsManager toolbarsManager) : base(toolbarsManager) { }
    }

    public class PopupMenuControl
    {
        public PopupMenuControl(PopupMenuAgent menuAgent) { MenuAgent = menuAgent; }
        public PopupMenuAgent MenuAgent { get; }
    }

    public class RibbonMenuControl : PopupMenuControl
    {
        public RibbonMenuControl(PopupMenuAgent menuAgent) : base(menuAgent) { }
    }

    /// <summary>The element of a popup menu; its background comes from the appearance resolved by InitAppearance.</summary>
    public class PopupMenuControlUIElement : UIElement
    {
        public PopupMenuControlUIElement(PopupMenuControl popupControl) : base(null)
        {
            PopupControl = popupControl;
        }

        public PopupMenuControl PopupControl { get; }
        public PopupMenuAgent MenuAgent { get { return PopupControl.MenuAgent; } }

        /// <summary>The appearance a menu gets when nothing else set it: the control colours.</summary>
        protected override void InitAppearance(ref AppearanceData appearance, ref AppearancePropFlags requestedProps)
        {
            if ((requestedProps & AppearancePropFlags.BackColor) != 0 && !appearance.HasPropertyBeenSet(AppearancePropFlags.BackColor))
            {
                appearance.BackColor = SystemColors.Menu;
                requestedProps &= ~AppearancePropFlags.BackColor;
            }
            if ((requestedProps & AppearancePropFlags.BorderColor) != 0 && !appearance.HasPropertyBeenSet(AppearancePropFlags.BorderColor))
            {
                appearance.BorderColor = SystemColors.ControlDark;
                requestedProps &= ~AppearancePropFlags.BorderColor;
            }
        }

        /// <summary>The appearance resolved for the requested properties (what drawing uses).</summary>
        public AppearanceData ResolveAppearance(AppearancePropFlags requestedProps)
        {
            AppearanceData data = new AppearanceData();
            InitAppearance(ref data, ref requestedProps);
            return data;
        }
    }

    /// <summary>The colours of the scenic ribbon style.</summary>
    public class ScenicRibbonColorTable
    {
        public static ScenicRibbonColorTable Colors { get; } = new ScenicRibbonColorTable();
        public Color RibbonGroupDropDownGradientLight { get { return Color.FromArgb(255, 255, 255); } }
        public Color RibbonGroupDropDownGradientDark { get { return Color.FromArgb(229, 233, 238); } }
        public Color RibbonGroupDropDownBorderColor { get { return Color.FromArgb(182, 186, 191); } }
    }
}
