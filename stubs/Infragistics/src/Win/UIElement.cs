// Stand-in for the Infragistics WinForms library (Infragistics.Win): the UI element tree. A control
// of this stand-in has a root ControlUIElementBase; elements have a rectangle, children laid out by
// PositionChildElements, a context object (the grid cell, column header, ribbon... they show) found
// through GetContext, and an optional UI Automation provider.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Automation.Provider;
using System.Windows.Forms;

namespace Infragistics.Win
{
    /// <summary>Drawing state handed to an element's draw methods.</summary>
    public struct UIElementDrawParams
    {
        /// <summary>
        /// Elements form a plain tree: PositionChildElements runs only when VerifyChildElements
        /// finds the children marked dirty, and Draw fills nothing but a solid back colour before
        /// drawing the children, where the library's elements also draw borders, images and text.
        /// </summary>
        public Graphics Graphics;
        public Rectangle ElementDrawingRect;
        public AppearanceData AppearanceData;
    }

    /// <summary>The child elements of a <see cref="UIElement"/>.</summary>
    public class UIElementsCollection : IEnumerable<UIElement>
    {
        private readonly List<UIElement> items = new List<UIElement>();
        public int Count { get { return items.Count; } }
        public UIElement this[int index] { get { return items[index]; } }
        public void Add(UIElement element) { items.Add(element); }
        public void Insert(int index, UIElement element) { items.Insert(index, element); }
        public bool Remove(UIElement element) { return items.Remove(element); }
        public void Clear() { items.Clear(); }
        public bool Contains(UIElement element) { return items.Contains(element); }
        public IEnumerator<UIElement> GetEnumerator() { return items.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return items.GetEnumerator(); }
    }

    public abstract class UIElement
    {
        private readonly UIElementsCollection childElements = new UIElementsCollection();
        private bool childElementsDirty = true;
        private object automationProvider; // an IRawElementProviderFragment, once made

        protected UIElement(UIElement parent)
        {
            Parent = parent;
        }

        public UIElement Parent { get; set; }

        /// <summary>The object this element shows (cell, column header, ribbon...), read by GetContext.</summary>
        public object Context { get; set; }

        public Rectangle Rect { get; set; }

        /// <summary>The selectable item this element shows (a grid cell, row or header), or null.</summary>
        public virtual Infragistics.Shared.ISelectableItem SelectableItem
        {
            get { return Context as Infragistics.Shared.ISelectableItem; }
        }

        public virtual Rectangle RectInsideBorders { get { return Rect; } }

        public UIElementsCollection ChildElements { get { return childElements; } }

        public virtual ControlUIElementBase ControlElement
        {
            get
            {
                for (UIElement e = this; e != null; e = e.Parent)
                    if (e is ControlUIElementBase c)
                        return c;
                return null;
            }
        }

        public Control Control
        {
            get
            {
                ControlUIElementBase c = ControlElement;
                return c != null ? c.Control : null;
            }
        }

        /// <summary>The nearest object of <paramref name="type"/> shown by this element or one of its ancestors.</summary>
        public virtual object GetContext(Type type)
        {
            for (UIElement e = this; e != null; e = e.Parent)
                if (e.Context != null && type.IsInstanceOfType(e.Context))
                    return e.Context;
            return null;
        }

        public UIElement GetAncestor(Type type)
        {
            for (UIElement e = Parent; e != null; e = e.Parent)
                if (type.IsInstanceOfType(e))
                    return e;
            return null;
        }

        public UIElement GetDescendant(Type type)
        {
            foreach (UIElement child in childElements)
            {
                if (type.IsInstanceOfType(child))
                    return child;
                UIElement found = child.GetDescendant(type);
                if (found != null)
                    return found;
            }
            return null;
        }

        /// <summary>The deepest element whose rectangle holds <paramref name="point"/>.</summary>
        public virtual UIElement ElementFromPoint(Point point)
        {
            if (!Rect.Contains(point))
                return null;
            foreach (UIElement child in childElements)
            {
                UIElement found = child.ElementFromPoint(point);
                if (found != null)
                    return found;
            }
            return this;
        }

        /// <summary>Marks the children for a new layout; <paramref name="invalidate"/> also repaints the control.</summary>
        public void DirtyChildElements(bool invalidate)
        {
            childElementsDirty = true;
            if (invalidate)
                Control?.Invalidate();
        }

        public bool ChildElementsDirty { get { return childElementsDirty; } }

        /// <summary>Lays out the children when they were marked dirty (and their children in turn).</summary>
        public void VerifyChildElements()
        {
            if (childElementsDirty)
            {
                childElementsDirty = false;
                PositionChildElements();
            }
            foreach (UIElement child in childElements)
                child.VerifyChildElements();
        }

        protected virtual void PositionChildElements()
        {
        }

        protected virtual void DrawBackColor(ref UIElementDrawParams drawParams)
        {
            // Only a solid BackColor over Rect is painted; BackColor2, the gradient style and
            // ElementDrawingRect are ignored, where the library draws gradients.
            if (drawParams.Graphics != null && !drawParams.AppearanceData.BackColor.IsEmpty)
                using (Brush b = new SolidBrush(drawParams.AppearanceData.BackColor))
                    drawParams.Graphics.FillRectangle(b, Rect);
        }

        /// <summary>Draws this element's background, then its children.</summary>
        public void Draw(Graphics graphics)
        {
            UIElementDrawParams p = new UIElementDrawParams { Graphics = graphics, ElementDrawingRect = Rect };
            AppearancePropFlags flags = AppearancePropFlags.AllRender;
            InitAppearance(ref p.AppearanceData, ref flags);
            DrawBackColor(ref p);
            foreach (UIElement child in childElements)
                child.Draw(graphics);
        }

        protected virtual void InitAppearance(ref AppearanceData appearance, ref AppearancePropFlags requestedProps)
        {
        }

        public virtual bool IsUiaElement { get { return false; } }

        protected virtual IRawElementProviderFragment CreateUIAutomationProvider()
        {
            return null;
        }

        public IRawElementProviderFragment AutomationProvider
        {
            get
            {
                if (automationProvider == null && IsUiaElement)
                    automationProvider = CreateUIAutomationProvider();
                return (IRawElementProviderFragment)automationProvider;
            }
        }
    }

    /// <summary>The root element of a control.</summary>
    public class ControlUIElementBase : UIElement
    {
        public ControlUIElementBase(Control control, IUltraControl ultraControl) : base(null)
        {
            Control = control;
            UltraControl = ultraControl;
        }

        public new Control Control { get; }
        public IUltraControl UltraControl { get; }

        public override ControlUIElementBase ControlElement { get { return this; } }

        /// <summary>The element that holds the mouse capture (a held scroll button).</summary>
        public UIElement ElementWithMouseCapture { get; set; }

        /// <summary>The element the mouse was last over.</summary>
        public UIElement LastElementEntered { get; set; }

        public void TerminateCapture()
        {
            ElementWithMouseCapture = null;
        }
    }

    public interface IUltraControl
    {
        bool IsFlatMode { get; }
    }

    public class ArrowUIElement : UIElement
    {
        public enum ArrowOrientation { Up, Down, Left, Right }

        public ArrowUIElement(UIElement parent) : base(parent) { }
        public ArrowOrientation Orientation { get; set; }
    }

    public static class DrawUtility
    {
        public static bool IsRoundedBorderStyle(UIElementBorderStyle borderStyle)
        {
            switch (borderStyle)
            {
                case UIElementBorderStyle.Rounded1:
                case UIElementBorderStyle.Rounded1Etched:
                case UIElementBorderStyle.Rounded4:
                case UIElementBorderStyle.Rounded4Thick:
                    return true;
                default:
                    return false;
            }
        }
    }

    /// <summary>
    /// There are six flags only, so AllRender covers these colours, the gradient style and the
    /// image; the library's enum has many more render properties, such as font and alignment.
    /// </summary>
    [Flags]
    public enum AppearancePropFlags : long
    {
        BackColor = 0x1,
        BackColor2 = 0x2,
        BackGradientStyle = 0x4,
        BorderColor = 0x8,
        ForeColor = 0x10,
        Image = 0x20,
        AllRender = 0x3f,
    }

    /// <summary>Resolved appearance values while an element is drawn.</summary>
    public struct AppearanceData
    {
        private AppearancePropFlags set;
        private Color backColor, backColor2, borderColor, foreColor;
        private GradientStyle backGradientStyle;

        public Color BackColor { get { return backColor; } set { backColor = value; set |= AppearancePropFlags.BackColor; } }
        public Color BackColor2 { get { return backColor2; } set { backColor2 = value; set |= AppearancePropFlags.BackColor2; } }
        public Color BorderColor { get { return borderColor; } set { borderColor = value; set |= AppearancePropFlags.BorderColor; } }
        public Color ForeColor { get { return foreColor; } set { foreColor = value; set |= AppearancePropFlags.ForeColor; } }
        public GradientStyle BackGradientStyle { get { return backGradientStyle; } set { backGradientStyle = value; set |= AppearancePropFlags.BackGradientStyle; } }

        public bool HasPropertyBeenSet(AppearancePropFlags flag)
        {
            return (set & flag) != 0;
        }
    }
}
