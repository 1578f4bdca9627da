// Stand-in for the Infragistics WinForms library (Infragistics.Win.UltraWinExplorerBar): an
// explorer bar in the Outlook navigation pane manner. Each group has a header button (stacked at
// the bottom) and a container control; the expanded group's container fills the rest. A click on a
// header (or PerformGroupClick) expands that group and raises GroupClick.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinExplorerBar
{
    public enum AnimationSpeed { Default, None, Slow, Medium, Fast }
    public enum UltraExplorerBarStyle { ExplorerBar, Listbar, OutlookNavigationPane, Toolbox, VisualStudio2005Toolbox }
    public enum UltraExplorerBarViewStyle { Default, Standard, XP, Office2000, Office2003, Office2007, VisualStudio2005, Office2010 }
    public enum GroupStyle { Default, LargeImages, SmallImages, LargeImagesWithText, SmallImagesWithText, ControlContainer }

    public class GroupEventArgs : EventArgs
    {
        public GroupEventArgs(UltraExplorerBarGroup group) { Group = group; }
        public UltraExplorerBarGroup Group { get; }
    }

    public delegate void GroupEventHandler(object sender, GroupEventArgs e);

    public class UltraExplorerBarContainerControl : Panel
    {
    }

    public class GroupAppearances
    {
        public Appearance HeaderAppearance { get; set; } = new Appearance();
        public Appearance ItemAppearance { get; set; } = new Appearance();
        public Appearance Appearance { get; set; } = new Appearance();
    }

    public class UltraExplorerBarGroupSettings
    {
        public GroupAppearances AppearancesSmall { get; } = new GroupAppearances();
        public GroupAppearances AppearancesLarge { get; } = new GroupAppearances();
        public UIElementButtonStyle HeaderButtonStyle { get; set; }
        public DefaultableBoolean HeaderVisible { get; set; }
        public GroupStyle Style { get; set; }
        public string NavigationPaneCollapsedGroupAreaText { get; set; }
        public DefaultableBoolean ShowToolTips { get; set; }
    }

    public class UltraExplorerBarGroup
    {
        private UltraExplorerBar owner;
        private UltraExplorerBarContainerControl container;
        private string text = string.Empty;
        private bool expanded;

        public UltraExplorerBarGroup() { }
        public UltraExplorerBarGroup(string key) { Key = key; }

        public string Key { get; set; }
        public object Tag { get; set; }
        public UltraExplorerBarGroupSettings Settings { get; } = new UltraExplorerBarGroupSettings();
        public UltraExplorerBar ExplorerBar { get { return owner; } }
        public int Index { get { return owner == null ? -1 : owner.Groups.IndexOf(this); } }
        public bool Visible { get; set; } = true;
        internal Button Header { get; } = new Button { Dock = DockStyle.Bottom, Height = 34, TextImageRelation = TextImageRelation.ImageBeforeText };

        public string Text
        {
            get { return text; }
            set { text = value ?? string.Empty; Header.Text = text; }
        }

        public UltraExplorerBarContainerControl Container
        {
            get { return container; }
            set { container = value; owner?.Arrange(); }
        }

        /// <summary>Whether the group's container shows; expanding one group collapses the others.</summary>
        public bool Expanded
        {
            get { return expanded; }
            set
            {
                if (owner == null)
                {
                    expanded = value;
                    return;
                }
                owner.SetExpanded(this, value);
            }
        }

        internal void SetExpandedState(bool value) { expanded = value; }

        public bool Selected
        {
            get { return owner != null && owner.SelectedGroup == this; }
            set { if (value) Expanded = true; }
        }

        /// <summary>Scrolls the bar so the group shows; in the navigation pane the expanded group fills the bar.</summary>
        public void EnsureGroupInView()
        {
            owner?.Arrange();
        }

        internal void Attach(UltraExplorerBar bar)
        {
            owner = bar;
            Header.Click += (s, e) => bar.PerformGroupClick(this);
            Image img = Settings.AppearancesSmall.HeaderAppearance.ShownImage ?? Settings.AppearancesLarge.HeaderAppearance.ShownImage;
            if (img != null)
                Header.Image = img;
            if (string.IsNullOrEmpty(text))
                Header.Text = img == null ? Key ?? string.Empty : string.Empty;
        }
    }

    public class UltraExplorerBarGroupsCollection : IEnumerable<UltraExplorerBarGroup>
    {
        private readonly List<UltraExplorerBarGroup> groups = new List<UltraExplorerBarGroup>();
        private readonly UltraExplorerBar owner;
        internal UltraExplorerBarGroupsCollection(UltraExplorerBar owner) { this.owner = owner; }

        public int Count { get { return groups.Count; } }
        public UltraExplorerBarGroup this[int index] { get { return groups[index]; } }
        public UltraExplorerBarGroup this[string key]
        {
            get
            {
                foreach (UltraExplorerBarGroup g in groups)
                    if (string.Equals(g.Key, key, StringComparison.OrdinalIgnoreCase))
                        return g;
                throw new ArgumentException("Key not found: " + key, nameof(key));
            }
        }
        public int IndexOf(UltraExplorerBarGroup group) { return groups.IndexOf(group); }

        public UltraExplorerBarGroup Add(string key, string text)
        {
            UltraExplorerBarGroup g = new UltraExplorerBarGroup(key) { Text = text };
            AddRange(new[] { g });
            return g;
        }

        public void AddRange(UltraExplorerBarGroup[] range)
        {
            foreach (UltraExplorerBarGroup g in range)
            {
                groups.Add(g);
                g.Attach(owner);
            }
            owner.Arrange();
        }

        public IEnumerator<UltraExplorerBarGroup> GetEnumerator() { return groups.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return groups.GetEnumerator(); }
    }

    public class UltraExplorerBar : Control, ISupportInitialize
    {
        private readonly Panel content = new Panel { Dock = DockStyle.Fill };
        private bool arranging;
        private bool created;

        public UltraExplorerBar()
        {
            Groups = new UltraExplorerBarGroupsCollection(this);
            Controls.Add(content);
        }

        public event GroupEventHandler GroupClick;
        public event GroupEventHandler GroupExpanded;
        public event GroupEventHandler GroupCollapsed;

        public UltraExplorerBarGroupsCollection Groups { get; }
        public UltraExplorerBarGroupSettings GroupSettings { get; } = new UltraExplorerBarGroupSettings();
        public Appearance Appearance { get; set; } = new Appearance();
        public AnimationSpeed AnimationSpeed { get; set; }
        public int NavigationMaxGroupHeaders { get; set; }
        public bool NavigationOverflowButtonAreaVisible { get; set; }
        public bool ShowDefaultContextMenu { get; set; }
        public UltraExplorerBarStyle Style { get; set; }
        public UltraExplorerBarViewStyle ViewStyle { get; set; }

        /// <summary>The expanded group.</summary>
        public UltraExplorerBarGroup SelectedGroup
        {
            get
            {
                foreach (UltraExplorerBarGroup g in Groups)
                    if (g.Expanded)
                        return g;
                return null;
            }
            set { if (value != null) value.Expanded = true; }
        }

        /// <summary>A click on a group's header: the group expands, then GroupClick is raised.</summary>
        public void PerformGroupClick(UltraExplorerBarGroup group)
        {
            SetExpanded(group, true);
            GroupClick?.Invoke(this, new GroupEventArgs(group));
        }

        internal void SetExpanded(UltraExplorerBarGroup group, bool value)
        {
            if (group.Expanded == value)
                return;
            if (value)
                foreach (UltraExplorerBarGroup g in Groups)
                    if (g != group && g.Expanded)
                    {
                        g.SetExpandedState(false);
                        GroupCollapsed?.Invoke(this, new GroupEventArgs(g));
                    }
            group.SetExpandedState(value);
            Arrange();
            (value ? GroupExpanded : GroupCollapsed)?.Invoke(this, new GroupEventArgs(group));
        }

        public void BeginInit() { }

        public void EndInit()
        {
            Arrange();
        }

        /// <summary>The window is made (the form's font scaling is done): the containers fill the bar from now on.</summary>
        protected override void OnCreateControl()
        {
            created = true;
            Arrange();
            base.OnCreateControl();
        }

        /// <summary>
        /// Headers at the bottom, the expanded group's container in the remaining space. Until the
        /// bar's window is made a container keeps its designer size, so its anchored children keep
        /// their distances to its edges (Mono takes them from the sizes of the moment).
        /// </summary>
        internal void Arrange()
        {
            if (arranging)
                return;
            arranging = true;
            SuspendLayout();
            try
            {
                if (SelectedGroup == null && Groups.Count > 0)
                    Groups[0].SetExpandedState(true);
                for (int i = Groups.Count - 1; i >= 0; i--)
                {
                    UltraExplorerBarGroup g = Groups[i];
                    if (g.Header.Parent != this)
                        Controls.Add(g.Header);
                    g.Header.Visible = g.Visible;
                    g.Header.Font = new Font(Font, g.Expanded ? FontStyle.Bold : FontStyle.Regular);
                    UltraExplorerBarContainerControl c = g.Container;
                    if (c == null)
                        continue;
                    if (c.Parent != content)
                        content.Controls.Add(c);
                    if (created)
                        c.Dock = DockStyle.Fill;
                    c.Visible = g.Expanded;
                }
                content.BringToFront();
            }
            finally
            {
                ResumeLayout(true);
                arranging = false;
            }
        }
    }
}
