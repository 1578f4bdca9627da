// Stand-in for the Infragistics WinForms library (Infragistics.Win.UltraWinTabControl, .UltraWinTabs):
// a tab control over the WinForms TabControl. Each UltraTab has a WinForms TabPage into which its
// UltraTabPageControl is moved; a tab that is not Visible has its page taken out of the strip.
// Selecting a tab (a click, Selected, SelectedTab) raises ActiveTabChanged and SelectedTabChanged.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinTabs
{
    /// <summary>
    /// Keeps the tabs in a list, each with its own WinForms TabPage. ShowTabs puts the pages of the
    /// visible tabs back into the inner strip in tab order. While it does, the arranging flag keeps
    /// the strip's SelectedIndexChanged from reporting those moves. OnTabSelected compares the new
    /// tab with lastSelected, so each real change raises ActiveTabChanged and then
    /// SelectedTabChanged once. Between BeginInit and EndInit it records the change without raising
    /// either event.
    /// </summary>
    public enum TabLayoutStyle { SingleRowAutoSize, SingleRowFixed, SingleRowSizeToFit, SingleRowCompressed, MultiRowAutoSize, MultiRowFixed, MultiRowSizeToFit }
    public enum TextOrientation { Horizontal, Vertical, VerticalLeftToRight, VerticalRightToLeft }
    public enum TabOrientation { Default, TopLeft, TopRight, BottomLeft, BottomRight, LeftTop, LeftBottom, RightTop, RightBottom }
}

namespace Infragistics.Win.UltraWinTabControl
{
    using Infragistics.Win.UltraWinTabs;

    public enum ViewStyle { Default, Standard, Office2003, VisualStudio2005, Office2007, VisualStudio, Office2010, Flat }
    public enum UltraTabControlStyle { Default, Flat, PropertyPage, PropertyPageFlat, PropertyPageSelected, StateButtons, Wizard, VisualStudio, Excel, VisualStudio2005, Office2007Ribbon, Office2010Ribbon, VS2008Ribbon, Office2013, NotePage, NotePageFlat }
    public enum NavigationStyle { Default, ActivateTab, SelectTab, NextPreviousTab, Hidden, AutoSelect }

    public class ActiveTabChangedEventArgs : EventArgs
    {
        public ActiveTabChangedEventArgs(UltraTab tab, UltraTab previousTab) { Tab = tab; PreviousSelectedTab = previousTab; }
        public UltraTab Tab { get; }
        public UltraTab PreviousSelectedTab { get; }
    }

    public class SelectedTabChangedEventArgs : ActiveTabChangedEventArgs
    {
        public SelectedTabChangedEventArgs(UltraTab tab, UltraTab previousTab) : base(tab, previousTab) { }
    }

    public delegate void ActiveTabChangedEventHandler(object sender, ActiveTabChangedEventArgs e);
    public delegate void SelectedTabChangedEventHandler(object sender, SelectedTabChangedEventArgs e);

    public class UltraTabPageControl : Panel
    {
        public UltraTab Tab { get; internal set; }
    }

    public class UltraTabSharedControlsPage : UltraTabPageControl
    {
    }

    public class UltraTab
    {
        private UltraTabControl owner;
        private UltraTabPageControl tabPage;
        private string text = string.Empty;
        private bool visible = true;

        public UltraTab() { Page = new TabPage(); }
        public UltraTab(string key, string text) : this() { Key = key; Text = text; }

        /// <summary>The WinForms page that shows this tab in the strip.</summary>
        internal TabPage Page { get; }
        public string Key { get; set; }
        public object Tag { get; set; }
        public string ToolTipText { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance ActiveAppearance { get; set; } = new Appearance();
        public Appearance SelectedAppearance { get; set; } = new Appearance();
        public UltraTabControl TabControl { get { return owner; } }
        public int Index { get { return owner == null ? -1 : owner.Tabs.IndexOf(this); } }

        public string Text
        {
            get { return text; }
            set { text = value ?? string.Empty; Page.Text = string.IsNullOrEmpty(text) ? Key ?? string.Empty : text; }
        }

        public UltraTabPageControl TabPage
        {
            get { return tabPage; }
            set
            {
                tabPage = value;
                if (value != null)
                    value.Tab = this;
                owner?.Arrange(this);
            }
        }

        public bool Visible
        {
            get { return visible; }
            set
            {
                if (visible == value)
                    return;
                visible = value;
                owner?.ShowTabs();
            }
        }

        /// <summary>Whether this is the selected tab; setting true selects it (and shows it if hidden).</summary>
        public bool Selected
        {
            get { return owner != null && owner.SelectedTab == this; }
            set { if (value && owner != null) owner.SelectedTab = this; }
        }

        /// <summary>
        /// In this stub Active only reads and sets Selected. In Infragistics, the active tab (the
        /// one with the focus) can differ from the selected tab.
        /// </summary>
        public bool Active
        {
            get { return Selected; }
            set { Selected = value; }
        }

        internal void Attach(UltraTabControl control)
        {
            owner = control;
            if (string.IsNullOrEmpty(text))
                Page.Text = Key ?? string.Empty;
            Page.Tag = this;
            if (Appearance.ShownImage != null)
                control.SetImage(this, Appearance.ShownImage);
            control.Arrange(this);
        }
    }

    public class UltraTabsCollection : IEnumerable<UltraTab>
    {
        private readonly List<UltraTab> tabs = new List<UltraTab>();
        private readonly UltraTabControl owner;
        internal UltraTabsCollection(UltraTabControl owner) { this.owner = owner; }

        public int Count { get { return tabs.Count; } }
        public UltraTab this[int index] { get { return tabs[index]; } }
        public UltraTab this[string key]
        {
            get
            {
                foreach (UltraTab t in tabs)
                    if (string.Equals(t.Key, key, StringComparison.OrdinalIgnoreCase))
                        return t;
                throw new ArgumentException("Key not found: " + key, nameof(key));
            }
        }
        public bool Exists(string key)
        {
            foreach (UltraTab t in tabs)
                if (string.Equals(t.Key, key, StringComparison.OrdinalIgnoreCase))
                    return true;
            return false;
        }
        public int IndexOf(UltraTab tab) { return tabs.IndexOf(tab); }

        public UltraTab Add(string key, string text)
        {
            UltraTab t = new UltraTab(key, text);
            Add(t);
            return t;
        }

        public void Add(UltraTab tab)
        {
            tabs.Add(tab);
            tab.Attach(owner);
            owner.ShowTabs();
        }

        public void AddRange(UltraTab[] range)
        {
            foreach (UltraTab t in range)
            {
                tabs.Add(t);
                t.Attach(owner);
            }
            owner.ShowTabs();
        }

        public IEnumerator<UltraTab> GetEnumerator() { return tabs.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return tabs.GetEnumerator(); }
    }

    public class UltraTabControl : Control, ISupportInitialize
    {
        private readonly TabControl strip;
        private readonly ImageList images = new ImageList { ColorDepth = ColorDepth.Depth32Bit };
        private UltraTab lastSelected;
        private bool arranging;
        private bool initializing;
        private bool created;

        public UltraTabControl()
        {
            strip = new TabControl { Dock = DockStyle.Fill, ImageList = images };
            Controls.Add(strip);
            Tabs = new UltraTabsCollection(this);
            strip.SelectedIndexChanged += (s, e) => { if (!arranging) OnTabSelected(); };
        }

        public event ActiveTabChangedEventHandler ActiveTabChanged;
        public event SelectedTabChangedEventHandler SelectedTabChanged;

        public UltraTabsCollection Tabs { get; }
        public UltraTabSharedControlsPage SharedControlsPage { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance ActiveTabAppearance { get; set; } = new Appearance();
        public Appearance SelectedTabAppearance { get; set; } = new Appearance();
        public Appearance ClientAreaAppearance { get; set; } = new Appearance();
        /// <summary>
        /// The plain auto-properties from here to BorderStyle, apart from TabSize, are only stored
        /// in this stub and change neither the layout nor the drawing. In Infragistics they set the
        /// tabs' spacing, widths, rows, navigation, style and orientation.
        /// </summary>
        public DefaultableInteger InterTabSpacing { get; set; }
        public int MaxTabWidth { get; set; }
        public int MinTabWidth { get; set; }
        public int MaxVisibleTabRows { get; set; }
        public int TabsPerRow { get; set; }

        /// <summary>The size of each tab header.</summary>
        public Size TabSize
        {
            get { return strip.ItemSize; }
            set
            {
                if (value.Width <= 0 || value.Height <= 0)
                    return;
                strip.SizeMode = TabSizeMode.Fixed;
                strip.ItemSize = value;
            }
        }
        public NavigationStyle NavigationStyle { get; set; }
        public ScaleImage ScaleImages { get; set; }
        public UIElementButtonStyle ScrollButtonStyle { get; set; }
        public UIElementButtonStyle TabButtonStyle { get; set; }
        public bool ShowButtonSeparators { get; set; }
        public DefaultableBoolean ShowPartialTabs { get; set; }
        public DefaultableBoolean ShowTabListButton { get; set; }
        public UltraTabControlStyle Style { get; set; }
        public ViewStyle ViewStyle { get; set; }
        public TabLayoutStyle TabLayoutStyle { get; set; }
        public TabOrientation TabOrientation { get; set; }
        public TextOrientation TextOrientation { get; set; }
        public UIElementBorderStyle BorderStyle { get; set; }

        public Size ImageSize
        {
            get { return images.ImageSize; }
            set { images.ImageSize = new Size(Math.Max(1, Math.Min(256, value.Width)), Math.Max(1, Math.Min(256, value.Height))); }
        }

        /// <summary>The selected tab; setting it shows a hidden tab first.</summary>
        public UltraTab SelectedTab
        {
            get
            {
                TabPage p = strip.SelectedTab;
                return p?.Tag as UltraTab;
            }
            set
            {
                if (value == null || value.TabControl != this)
                    return;
                if (!value.Visible)
                    value.Visible = true;
                if (strip.SelectedTab != value.Page)
                    strip.SelectedTab = value.Page;
                if (lastSelected != value)
                    OnTabSelected();
            }
        }

        /// <summary>
        /// Here ActiveTab is the same as SelectedTab. In Infragistics the active tab can move, for
        /// example with the arrow keys, without the selected tab changing.
        /// </summary>
        public UltraTab ActiveTab
        {
            get { return SelectedTab; }
            set { SelectedTab = value; }
        }

        public void BeginInit() { initializing = true; }

        /// <summary>The designer's settings are in: the tab selected now is the starting state, not a change.</summary>
        public void EndInit()
        {
            foreach (UltraTab t in Tabs)
                Arrange(t);
            ShowTabs();
            initializing = false;
            lastSelected = SelectedTab;
        }

        /// <summary>The window is made (the form's font scaling is done): the page controls fill their pages from now on.</summary>
        protected override void OnCreateControl()
        {
            created = true;
            foreach (UltraTab t in Tabs)
                Arrange(t);
            base.OnCreateControl();
        }

        /// <summary>
        /// Moves a tab's page control into its WinForms page. Until this control's window is made the
        /// page control keeps its designer size, so its anchored children keep their distances to its
        /// edges (Mono takes them from the sizes of the moment, also when the form scales its fonts).
        /// </summary>
        internal void Arrange(UltraTab tab)
        {
            UltraTabPageControl pc = tab.TabPage;
            if (pc == null)
                return;
            if (pc.Parent != tab.Page)
            {
                pc.Location = Point.Empty;
                tab.Page.Controls.Add(pc);
                if (Appearance.ShownImage != null && tab.Appearance.ShownImage == null)
                    SetImage(tab, Appearance.ShownImage);
            }
            if (!created || pc.Dock == DockStyle.Fill)
                return;
            if (tab.Page.Parent == null)
                tab.Page.Size = strip.DisplayRectangle.Size;
            pc.Dock = DockStyle.Fill;
        }

        internal void SetImage(UltraTab tab, Image image)
        {
            string key = "tab" + images.Images.Count;
            images.Images.Add(key, image);
            tab.Page.ImageKey = key;
        }

        /// <summary>Puts the pages of the visible tabs into the strip, in tab order; the selection stays where it can.</summary>
        internal void ShowTabs()
        {
            UltraTab selected = SelectedTab;
            arranging = true;
            try
            {
                int pos = 0;
                foreach (UltraTab t in Tabs)
                {
                    int at = strip.TabPages.IndexOf(t.Page);
                    if (!t.Visible)
                    {
                        if (at >= 0)
                            strip.TabPages.Remove(t.Page);
                        continue;
                    }
                    if (at != pos)
                    {
                        if (at >= 0)
                            strip.TabPages.Remove(t.Page);
                        strip.TabPages.Insert(pos, t.Page);
                    }
                    pos++;
                }
                if (selected != null && selected.Visible && strip.SelectedTab != selected.Page)
                    strip.SelectedTab = selected.Page;
            }
            finally
            {
                arranging = false;
            }
            if (SelectedTab != lastSelected)
                OnTabSelected();
        }

        private void OnTabSelected()
        {
            UltraTab now = SelectedTab;
            if (now == lastSelected)
                return;
            UltraTab before = lastSelected;
            lastSelected = now;
            if (now == null || initializing)
                return;
            ActiveTabChanged?.Invoke(this, new ActiveTabChangedEventArgs(now, before));
            SelectedTabChanged?.Invoke(this, new SelectedTabChangedEventArgs(now, before));
        }
    }
}
