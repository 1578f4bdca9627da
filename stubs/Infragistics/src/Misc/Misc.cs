// Stand-in for the Infragistics WinForms library (Infragistics.Win.Misc, .UltraActivityIndicator,
// .UltraWinGrid.ExcelExport): group boxes over the WinForms GroupBox/Panel, the activity indicator
// over a marquee ProgressBar, and the grid's Excel exporter component (the code only places it).
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.Misc
{
    public enum GroupBoxViewStyle { Default, Office2003, Office2007, VisualStudio2005, XP, Rectangular, Office2010 }
    public enum GroupBoxCaptionAlignment { Default, Near, Center, Far }
    public enum GroupBoxHeaderPosition { Default, TopInsideBorder, TopOnBorder, TopOutsideBorder }

    public class UltraGroupBox : GroupBox, ISupportInitialize
    {
        public Appearance Appearance { get; set; } = new Appearance();
        public Appearance ContentAreaAppearance { get; set; } = new Appearance();
        public Appearance HeaderAppearance { get; set; } = new Appearance();
        public GroupBoxViewStyle ViewStyle { get; set; }
        public GroupBoxCaptionAlignment CaptionAlignment { get; set; }
        public GroupBoxHeaderPosition HeaderPosition { get; set; }
        public UIElementBorderStyle BorderStyle { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>A group box whose content panel shows only while it is expanded.</summary>
    public class UltraExpandableGroupBox : UltraGroupBox
    {
        private bool expanded = true;
        private Size expandedSize;

        public event EventHandler ExpandedStateChanged;

        public Size ExpandedSize
        {
            get { return expandedSize.IsEmpty ? Size : expandedSize; }
            set { expandedSize = value; if (expanded) Size = value; }
        }

        public bool Expanded
        {
            get { return expanded; }
            set
            {
                if (expanded == value)
                    return;
                if (!value)
                    expandedSize = Size;
                expanded = value;
                foreach (Control c in Controls)
                    c.Visible = value;
                Size = value ? ExpandedSize : new Size(Width, Font.Height + 8);
                ExpandedStateChanged?.Invoke(this, EventArgs.Empty);
            }
        }
    }

    public class UltraExpandableGroupBoxPanel : Panel
    {
    }

    public class UltraPanel : Panel
    {
        public Appearance Appearance { get; set; } = new Appearance();
        public Control.ControlCollection ClientArea { get { return Controls; } }
    }
}

namespace Infragistics.Win.UltraActivityIndicator
{
    public enum MarqueeAnimationStyle { Continuous, Bounce, BounceBack }

    public class UltraActivityIndicator : ProgressBar
    {
        public UltraActivityIndicator()
        {
            Style = ProgressBarStyle.Marquee;
            MarqueeAnimationSpeed = 0;
        }

        public Appearance MarqueeFillAppearance { get; set; } = new Appearance();
        public MarqueeAnimationStyle MarqueeAnimationStyle { get; set; }
        public int AnimationSpeed { get; set; } = 50;
        public bool AnimationEnabled { get { return MarqueeAnimationSpeed > 0; } }

        /// <summary>Starts the marquee animation.</summary>
        public void Start()
        {
            if (!MarqueeFillAppearance.BackColor.IsEmpty)
                ForeColor = MarqueeFillAppearance.BackColor;
            MarqueeAnimationSpeed = Math.Max(1, AnimationSpeed);
        }

        public void Stop()
        {
            MarqueeAnimationSpeed = 0;
        }
    }
}

namespace Infragistics.Win.UltraWinGrid.ExcelExport
{
    public class UltraGridExcelExporter : Component
    {
        public UltraGridExcelExporter() { }
        public UltraGridExcelExporter(IContainer container) { container?.Add(this); }
    }
}
