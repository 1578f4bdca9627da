/*
 * Lays out a ribbon strip whose content can be wider or taller than its space. Pager buttons at
 * either end scroll the content a page at a time. PositionChildElements asks IsScrollButtonVisible
 * about each end, gives each visible button a slice one pager extent thick, and gives the rest to
 * the content area element. ProcessScrollButtonClick and SetPosition move the offset, clamp it to
 * MaxScrollPosition and report it through ScrollHandler. The nested stub exposes the same state to
 * UI Automation as a Pane that reports the ribbon's selected tab and scroll percentages, and it
 * scrolls through the same button-click path. Orientation decides throughout whether width or
 * height is the scrolling extent.
 */
using System;
using System.Drawing;
using System.Windows.Automation;
using System.Windows.Automation.Provider;
using System.Windows.Forms;
using Infragistics.Win.UIAutomation;
using Infragistics.Win.UIAutomation.Stubs;


namespace Infragistics.Win.UltraWinToolbars
{
    #region RibbonPagerAreaUIElement Class

    /// <summary>
    /// Defines a class that represents the ribbon area that contains the ribbon tabs when
    /// the ribbon is composed of two areas or the ribbon caption if the ribbon only contains
    /// one area.
    /// </summary>
    /// <seealso cref="RibbonPagerAreaUIElement"/>
    public class RibbonPagerAreaUIElement : UIElement
    {
        #region Nested Types

        #region RibbonPagerAreaUIElementUIAProviderStub

        /// <summary>
        /// A class that extends our ElementProvider stub in order to provide
        /// for UIA custom properties.
        /// </summary>
        public class RibbonPagerAreaUIElementUiaProviderStub : UIElementUIAProviderStub, ISelectionProvider, IScrollProvider
        {
            #region Member Variables

            /// <summary>
            /// True when the element sits inside a RibbonTabPageUIElement. It is decided once, in
            /// the constructor, and picks both the automation id and the default name.
            /// </summary>
            private bool isContentArea;

            #endregion // Member Variables

            #region Constructor

            internal RibbonPagerAreaUIElementUiaProviderStub( UIElement ribbonPagerAreaUIElement )
                : base( ribbonPagerAreaUIElement )
            {
                this.isContentArea = ribbonPagerAreaUIElement.GetAncestor( typeof( RibbonTabPageUIElement ) ) != null;
            }

            #endregion // Constructor

            #region Base Class Overrides

            #region AutomationIdOverride

            protected override string CreateAutomationId()
            {
                // The id and the name share the same two strings, chosen by isContentArea.
                return this.isContentArea ? "Lower Ribbon" : "Ribbon Tabs";
            }

            #endregion // AutomationIdOverride

            #region ControlTypeOverride

            public override ControlType GetControlType()
            {
                return ControlType.Pane;
            }

            #endregion //ControlTypeOverride

            #region DefaultNameOverride

            protected override string GetDefaultName()
            {
                return this.isContentArea ? "Lower Ribbon" : "Ribbon Tabs";
            }

            #endregion //DefaultName

            #region IsKeyboardFocusableOverride

            protected override bool GetIsKeyboardFocusable()
            {
                // The pane itself never takes keyboard focus.
                return false;
            }

            #endregion // IsKeyboardFocusableOverride

            #region OrientationOverride

            protected override OrientationType GetOrientation()
            {
                // Maps the WinForms Orientation of the element onto the automation
                // OrientationType.
                return this.RibbonPagerAreaUIElement.Orientation == Orientation.Vertical
                    ? OrientationType.Vertical
                    : OrientationType.Horizontal;
            }

            #endregion // OrientationOverride

            #endregion // Base Class Overrides

            #region Properties

            private Ribbon Ribbon
            {
                get
                {
                    UIElement element = this.UIElement;

                    // Resolved through the element context on every access; null when the stub has
                    // no element.
                    return element != null ? element.GetContext(typeof(Ribbon)) as Ribbon : null;
                }
            }

            private RibbonPagerAreaUIElement RibbonPagerAreaUIElement
            {
                get { return this.UIElement as RibbonPagerAreaUIElement; }
            }

            #endregion // Properties

            #region ISelectionProvider Members

            bool ISelectionProvider.CanSelectMultiple
            {
                get { return false; }
            }

            IRawElementProviderSimple[] ISelectionProvider.GetSelection()
            {
                // Always returns a one-entry array. When no tab is selected, that entry is null
                // rather than the array being empty.
                RibbonTab sel = this.Ribbon.SelectedTab;
                return new IRawElementProviderSimple[] { sel != null ? sel.AutomationProviderStub.Provider : null };
            }

            bool ISelectionProvider.IsSelectionRequired
            {
                // Reports that a selection is always required, with at most one item per
                // CanSelectMultiple.
                get { return true; }
            }

            #endregion // ISelectionProvider Members

            #region IScrollProvider Members

            double IScrollProvider.HorizontalScrollPercent
            {
                get 
                {
                    RibbonPagerAreaUIElement pagerArea = this.RibbonPagerAreaUIElement;
                    // Returns -1 (the automation no-scroll value) when this axis does not scroll,
                    // that is, when the orientation is vertical or no pager button element exists
                    // below this element.
                    if (pagerArea.Orientation == Orientation.Vertical || pagerArea.GetDescendant(typeof(RibbonPagerButtonUIElement)) == null)
                        return -1;

                    // The offset as a percentage of the maximum. For example, Position 50 with
                    // MaxScrollPosition 200 gives 25.
                    return pagerArea.Position * 100d / pagerArea.MaxScrollPosition;
                }
            }

            double IScrollProvider.HorizontalViewSize
            {
                // return proper value for ViewSize property when not scrollable
                get 
                { 
                    RibbonPagerAreaUIElement pagerArea = this.RibbonPagerAreaUIElement;
                    // When the axis does not scroll, the view is reported as covering 100 percent.
                    // Otherwise MaxScrollPosition itself is returned.
                    if (pagerArea.Orientation == Orientation.Vertical || pagerArea.GetDescendant(typeof(RibbonPagerButtonUIElement)) == null)
                        return 100;

                    return (this.UIElement as RibbonPagerAreaUIElement).MaxScrollPosition; 
                }
            }

            bool IScrollProvider.HorizontallyScrollable
            {
                get
                {
                    RibbonPagerAreaUIElement pagerArea = this.RibbonPagerAreaUIElement;
                    // Scrollable only in horizontal orientation and only while at least one pager
                    // button element exists among the descendants.
                    return pagerArea.Orientation == Orientation.Horizontal && pagerArea.GetDescendant(typeof(RibbonPagerButtonUIElement)) != null;
                }
            }

            void IScrollProvider.Scroll(ScrollAmount horizontalAmount, ScrollAmount verticalAmount)
            {
                RibbonPagerAreaUIElement pagerArea = this.RibbonPagerAreaUIElement;
                // Only the amount for the element's own axis is used; the other argument is
                // ignored.
                ScrollAmount amount = pagerArea.Orientation == Orientation.Horizontal ? horizontalAmount : verticalAmount;
                if (amount == ScrollAmount.NoAmount)
                    return;

                // Any decrement targets the first child provider and any increment the last. Small
                // and large amounts therefore both scroll one full page, exactly like a button
                // click.
                IRawElementProviderFragment provider = amount == ScrollAmount.LargeDecrement || amount == ScrollAmount.SmallDecrement ? this.GetFirstChild() : this.GetLastChild();
                RibbonPagerButtonUIElement.RibbonPagerButtonUIElementUiaProviderStub stub = Utilities.GetStub(provider) as RibbonPagerButtonUIElement.RibbonPagerButtonUIElementUiaProviderStub;

                // If the chosen child's stub is not a pager button stub, nothing scrolls.
                if (stub != null)
                    pagerArea.ProcessScrollButtonClick(stub.RibbonPagerButtonUIElement);
            }

            void IScrollProvider.SetScrollPercent(double horizontalPercent, double verticalPercent)
            {
                RibbonPagerAreaUIElement pagerArea = this.RibbonPagerAreaUIElement;
                // Ignored while no pager button element exists.
                if (pagerArea.GetDescendant(typeof(RibbonPagerButtonUIElement)) == null)
                    return;

                // Turns the axis percentage into a fraction of the offset range. For example, 50
                // percent with MaxScrollPosition 200 gives position 100.
                double percent = (pagerArea.Orientation == Orientation.Vertical ? verticalPercent : horizontalPercent) / 100;

                // Convert.ToInt32 rounds half to even, so 12.5 becomes 12. SetPosition then clamps
                // the result to the valid range.
                pagerArea.SetPosition(System.Convert.ToInt32(pagerArea.MaxScrollPosition * percent));
            }

            double IScrollProvider.VerticalScrollPercent
            {
                // return proper value for ScrollPercent property when not scrollable
                get 
                {
                    RibbonPagerAreaUIElement pagerArea = this.RibbonPagerAreaUIElement;
                    // Mirrors HorizontalScrollPercent: -1 unless the orientation is vertical and a
                    // pager button exists.
                    if (pagerArea.Orientation == Orientation.Horizontal || pagerArea.GetDescendant(typeof(RibbonPagerButtonUIElement)) == null)
                        return -1;

                    return pagerArea.Position * 100d / pagerArea.MaxScrollPosition;
                }
            }

            double IScrollProvider.VerticalViewSize
            {
                // return proper value for ViewSize property when not scrollable
                get 
                {
                    RibbonPagerAreaUIElement pagerArea = this.RibbonPagerAreaUIElement;
                    // Mirrors HorizontalViewSize for the vertical axis.
                    if (pagerArea.Orientation == Orientation.Horizontal || pagerArea.GetDescendant(typeof(RibbonPagerButtonUIElement)) == null)
                        return 100;

                    return (this.UIElement as RibbonPagerAreaUIElement).MaxScrollPosition; 
                }
            }

            bool IScrollProvider.VerticallyScrollable
            {
                get
                {
                    RibbonPagerAreaUIElement pagerArea = this.RibbonPagerAreaUIElement;
                    // Scrollable only in vertical orientation and only while a pager button
                    // element exists below this element.
                    return pagerArea.Orientation == Orientation.Vertical && pagerArea.GetDescendant(typeof(RibbonPagerButtonUIElement)) != null;
                }
            }

            #endregion //IScrollProvider Members
        }

        #endregion // RibbonPagerAreaUIElementUIAProviderStub

        #region ScrollPositionCallback

        /// <summary>
        /// Receives the stored position after SetPosition runs past its early-out.
        /// </summary>
        internal delegate void ScrollPositionCallback(int newScrollPosition);

        #endregion // ScrollPositionCallback

        #endregion // Nested Types

        #region Constants

        /// <summary>
        /// Each pager button's Initialize receives this value together with RepeatScrollDelay; both
        /// are in milliseconds.
        /// </summary>
        internal const int InitialScrollDelay = 500; // msec
        internal const int RepeatScrollDelay = 150; // msec

        #endregion // Constants

        #region Member Variables

        /// <summary>
        /// Its width or height, depending on orientation, is the full content extent from which the
        /// offset range is derived. Null means there is nothing to scroll.
        /// </summary>
        private UIElement contentElement;
        /// <summary>
        /// Created lazily by LeftTopScrollElement. GetButtonCorners and GetArrowOrientation compare
        /// against this field to tell the two buttons apart.
        /// </summary>
        private RibbonPagerButtonUIElement leftTopScrollElement;
        private RibbonPagerButtonUIElement rightBottomScrollElement;
        /// <summary>
        /// Created lazily by ContentAreaElement and re-inserted into ChildElements on every layout.
        /// </summary>
        private RibbonPagerContentAreaUIElement contentAreaElement;
        /// <summary>
        /// Only whether this style is rounded matters here; it decides whether the pager buttons
        /// get rounded corners.
        /// </summary>
        private UIElementBorderStyle borderStyleRegion;
        /// <summary>
        /// Scroll offset, in pixels, into the content. While ContentElement is set, SetPosition
        /// keeps it between 0 and MaxScrollPosition.
        /// </summary>
        private int position;
        private Orientation orientation;
        private ScrollPositionCallback scrollHandler;
        /// <summary>
        /// Its metrics supply PagerButtonExtentResolved, which is used in every layout and scroll
        /// calculation.
        /// </summary>
        private Ribbon ribbon;

        #endregion // Member Variables

        #region Constructor

        internal RibbonPagerAreaUIElement(UIElement parent, Ribbon ribbon)
            : base(parent)
        {
            this.ribbon = ribbon;
        }

        #endregion // Constructor

        #region Properties

        internal UIElementBorderStyle BorderStyleRegion
        {
            get { return this.borderStyleRegion; }
            set { this.borderStyleRegion = value; }
        }

        internal RibbonPagerContentAreaUIElement ContentAreaElement
        {
            get
            {
                if (this.contentAreaElement == null)
                    this.contentAreaElement = new RibbonPagerContentAreaUIElement(this);

                return this.contentAreaElement;
            }
        }

        internal UIElement ContentElement
        {
            get { return this.contentElement; }
            set
            {
                this.contentElement = value;
                // Re-clamps the current offset against the new content. For example, position 300
                // with a new maximum of 120 becomes 120, and a maximum of 0 resets it to 0.
                this.SetPosition(Math.Max(0, Math.Min(this.position, this.MaxScrollPosition)));
            }
        }

        internal int ContentExtent
        {
            get
            {
                // Width when horizontal, height when vertical; 0 when there is no content.
                if (this.contentElement != null)
                    return this.orientation == Orientation.Horizontal ? this.contentElement.Rect.Width : this.contentElement.Rect.Height;

                return 0;
            }
        }

        internal RibbonPagerButtonUIElement LeftTopScrollElement
        {
            get
            {
                if (this.leftTopScrollElement == null)
                {
                    this.leftTopScrollElement = new RibbonPagerButtonUIElement(this);
                    // Re-initialises whichever buttons exist, so the new one gets its direction
                    // and delays.
                    this.InitializeScrollButtonElements();
                }
                return this.leftTopScrollElement;
            }
        }

        private int MaxScrollPosition
        {
            get
            {
                // if there is no content then there is no ScrollBar
                if (this.contentElement == null)
                    return 0;

                // When the content overflows, the view loses one pager button's extent and the
                // maximum is the part left hidden. For example, width 400, content 700 and button
                // extent 12 give 700 - 388 = 312. Content that fits gives 0.
                int viewExtent = this.orientation == Orientation.Horizontal ? this.Rect.Width : this.Rect.Height;
                int contentExtent = this.ContentExtent;

                if (viewExtent < contentExtent)
                {
                    viewExtent -= this.ribbon.Metrics.PagerButtonExtentResolved;

                    return contentExtent - viewExtent;
                }
                else
                    return 0;
            }
        }

        internal Orientation Orientation
        {
            get { return this.orientation; }
            set
            {
                this.orientation = value;
                // Existing buttons are re-initialised so that their scroll direction switches
                // between Left/Right and Up/Down.
                this.InitializeScrollButtonElements();
            }
        }

        internal int Position
        {
            get { return this.position; }
            // Setting goes through SetPosition, so the value is clamped when content exists.
            set { this.SetPosition(value); }
        }

        internal RibbonPagerButtonUIElement RightBottomScrollElement
        {
            get
            {
                if (this.rightBottomScrollElement == null)
                {
                    this.rightBottomScrollElement = new RibbonPagerButtonUIElement(this);
                    this.InitializeScrollButtonElements();
                }
                return this.rightBottomScrollElement;
            }
        }

        internal ScrollPositionCallback ScrollHandler
        {
            get { return this.scrollHandler; }
            set { this.scrollHandler = value; }
        }

        #endregion // Properties

        #region Methods

        internal Corners GetButtonCorners(RibbonPagerButtonUIElement button)
        {
            // Corners stay square (no flags) unless the region's border style is rounded. The
            // left/top button then rounds the two corners at the start edge, and the other button
            // rounds the two at the end edge.
            if (!DrawUtility.IsRoundedBorderStyle(this.borderStyleRegion))
                return 0;

            if (button == this.leftTopScrollElement)
            {
                return this.orientation == Orientation.Vertical
                    ? Corners.TopLeft | Corners.TopRight
                    : Corners.TopLeft | Corners.BottomLeft;
            }

            return this.orientation == Orientation.Vertical
                ? Corners.BottomLeft | Corners.BottomRight
                : Corners.TopRight | Corners.BottomRight;
        }

        internal ArrowUIElement.ArrowOrientation GetArrowOrientation(RibbonPagerButtonUIElement button)
        {
            // Any button other than the left/top one, including null, gets the Down or Right
            // arrow.
            if (button == this.leftTopScrollElement)
            {
                return this.orientation == Orientation.Vertical
                    ? ArrowUIElement.ArrowOrientation.Up
                    : ArrowUIElement.ArrowOrientation.Left;
            }

            return this.orientation == Orientation.Vertical
                ? ArrowUIElement.ArrowOrientation.Down
                : ArrowUIElement.ArrowOrientation.Right;
        }

        private void InitializeScrollButtonElements()
        {
            if (this.leftTopScrollElement != null)
                this.leftTopScrollElement.Initialize(this.orientation == Orientation.Horizontal ? ScrollButton.Left : ScrollButton.Up, RepeatScrollDelay, InitialScrollDelay);

            if (this.rightBottomScrollElement != null)
                this.rightBottomScrollElement.Initialize(this.orientation == Orientation.Horizontal ? ScrollButton.Right : ScrollButton.Down, RepeatScrollDelay, InitialScrollDelay);
        }

        /// <summary>
        /// The left/top button shows exactly when the offset is above 0. For the right/bottom
        /// button, the available size is first reduced by the left/top button if that one shows.
        /// The result counts only as a view extent; sizeAvailable is a Size value, so the caller's
        /// copy is not changed.
        /// </summary>
        internal bool IsScrollButtonVisible(bool leftTop, Size sizeAvailable, bool isFlatMode)
        {
            if (this.ContentElement == null)
                return false;

            if (leftTop)
                return this.Position > 0;

            // calculate the extent of the contents (must be bigger since we're adding the button extents)
            int contentExtent = this.ContentExtent;

            // get the size of the button
            if (this.IsScrollButtonVisible(true, sizeAvailable, isFlatMode))
            {
                // For example, with position 300, width 400 and button 12, the view becomes 388.
                if (this.Orientation == Orientation.Vertical)
                    sizeAvailable.Height -= this.ribbon.Metrics.PagerButtonExtentResolved;
                else
                    sizeAvailable.Width -= this.ribbon.Metrics.PagerButtonExtentResolved;
            }

            // Continuing the example with content 700: 700 - 300 = 400 is more than 388, so the
            // content does not fit. The remainder is 700 - (388 + 300) = 12, which is not more
            // than 12, so the button is hidden.
            int viewExtent;
            if (this.Orientation == Orientation.Vertical)
                viewExtent = sizeAvailable.Height;
            else
                viewExtent = sizeAvailable.Width;


            // if the view is big enough to view the whole content then return false
            if (viewExtent >= contentExtent - this.Position)
                return false;

            // if we're already at the bottom of invisible content then return false
            if (this.Position > 0 && contentExtent - (viewExtent + this.Position) <= this.ribbon.Metrics.PagerButtonExtentResolved)
                return false;

            // Reached only when the unscrolled content exceeds the view and, once scrolled, more
            // than one button extent stays hidden.
            return true;
        }

        /// <summary>
        /// Moves one page, which is the view extent minus both button extents. For example, a
        /// 400-pixel view with 12-pixel buttons moves 376 pixels. A null button does nothing.
        /// </summary>
        internal void ProcessScrollButtonClick(RibbonPagerButtonUIElement scrollButton)
        {
            if (scrollButton == null)
                return;

            int currentPosition = this.Position;
            int pos = currentPosition;
            bool isDown = false;
            bool isLeftTop = scrollButton == this.leftTopScrollElement;

            int extent = this.ribbon.Metrics.PagerButtonExtentResolved;
            int increment = this.Orientation == Orientation.Horizontal ? this.Rect.Width : this.Rect.Height;

            // we're going to subtract the size of the buttons (which could occupy the visible range)
            increment -= extent * 2;

            // if they're clicking the up button, scroll up by the client height
            if (isLeftTop)
            {
                // Backward scroll subtracts the page; the result may go negative until it is
                // snapped or clamped below.
                pos -= increment;
            }
            else // otherwise scroll down
            {
                isDown = true;

                // From an offset below one button extent, a forward scroll jumps to extent +
                // increment, so from 0 the first step lands at 12 + 376 = 388.
                if (this.Position < extent)
                {
                    pos = extent + increment;
                }
                else
                {
                    pos += increment;
                }
            }

            // A backward step that would stop within one button extent of the start snaps to 0.
            // For example, 10 becomes 0.
            if (isDown == false && pos <= extent)
                pos = 0;

            // SetPosition clamps to 0..MaxScrollPosition, so overshooting either end stops at that
            // end.
            this.SetPosition(pos);

            // if the position changed then dirty the child elements
            if (currentPosition != this.Position)
            {
                // Child layout is invalidated only when the clamped offset actually moved.
                this.DirtyChildElements(true);

                Ribbon ribbon = (Ribbon)this.GetContext(typeof(Ribbon));

                // The ribbon's caption element is dirtied as well when the ribbon reports
                // contextual tab groups to serialize.
                if (null != ribbon && ribbon.ShouldSerializeContextualTabGroups())
                    ribbon.DirtyRibbonCaptionElement();
            }
        }

        private void SetPosition(int newPosition)
        {
            // The early-out compares the requested value before clamping. So a request outside the
            // range can still reach the handler with an unchanged position.
            if (this.position == newPosition)
                return;

            // Without content there is no range to clamp to, so the value is stored as given. The
            // ContentElement setter clamps it later.
            if (this.ContentElement == null)
                this.position = newPosition;
            else
            {
                // ensure we stay within our extents
                newPosition = Math.Min(this.MaxScrollPosition, newPosition);
                newPosition = Math.Max(0, newPosition);

                this.position = newPosition;
            }

            // The handler always receives the stored, possibly clamped, value.
            if (this.scrollHandler != null)
                this.scrollHandler(this.position);
        }

        #endregion // Methods

        #region UIElement Overrides

        #region DrawBackColor

        // The background is not drawn by this element.
        protected override void DrawBackColor( ref UIElementDrawParams drawParams )
        {
        }

        #endregion // DrawBackColor

        #region PositionChildElements

        /// <summary>
        /// Rebuilds the child list on every pass. The order is the optional left/top button, then
        /// the content area, then the optional right/bottom button.
        /// </summary>
        protected override void PositionChildElements()
        {
            // we'll use the child elements collection as a convenient place to store the child elements
            // if there are any which span the entire caption area
            this.ChildElements.Clear();

            Rectangle rect = this.RectInsideBorders;

            // if we don't have a control then our content won't fit so there are no children
            ControlUIElementBase controlElement = this.ControlElement;

            // Without a control element no layout is done. The content area's children are cleared
            // and this element keeps no children.
            if (controlElement == null)
            {
                this.ContentAreaElement.ChildElements.Clear();
                return;
            }

            bool isVertical = this.Orientation == Orientation.Vertical;
            int extent = this.ribbon.Metrics.PagerButtonExtentResolved;
            bool isFlatMode = controlElement.UltraControl.IsFlatMode;
            // Index at which the content area is inserted: 0, or 1 after a visible left/top
            // button, so the children stay in visual order.
            int index = 0;

            // The left/top button is tested first and its extent is removed from rect. The
            // right/bottom test therefore sees the reduced size.
            if (this.IsScrollButtonVisible(true, rect.Size, isFlatMode))
            {
                if (isVertical)
                {
                    this.LeftTopScrollElement.Rect = new Rectangle(rect.X, rect.Y, rect.Width, extent);
                    rect.Height -= extent;
                    rect.Y += extent;
                }
                else
                {
                    this.LeftTopScrollElement.Rect = new Rectangle(rect.X, rect.Y, extent, rect.Height);
                    rect.Width -= extent;
                    rect.X += extent;
                }
                index++;
                this.ChildElements.Add(this.LeftTopScrollElement);
            }
            else if (controlElement.ElementWithMouseCapture == this.LeftTopScrollElement)
            {
                // If the left/top button is no longer laid out but still holds the mouse capture,
                // the capture is ended on the control element.
                controlElement.TerminateCapture();
            }

            if (this.IsScrollButtonVisible(false, rect.Size, isFlatMode))
            {
                if (isVertical)
                {
                    this.RightBottomScrollElement.Rect = new Rectangle(rect.X, rect.Bottom - extent, rect.Width, extent);
                    rect.Height -= extent;
                }
                else
                {
                    // The right/bottom button takes the last extent of the end edge of the
                    // remaining rect.
                    this.RightBottomScrollElement.Rect = new Rectangle(rect.Right - extent, rect.Y, extent, rect.Height);
                    rect.Width -= extent;
                }

                this.ChildElements.Add(this.RightBottomScrollElement);
            }
            else if (controlElement.ElementWithMouseCapture == this.RightBottomScrollElement)
            {
                // Same capture release as for the left/top button.
                controlElement.TerminateCapture();
            }

            // The content area takes whatever rect remains after both buttons.
            this.ContentAreaElement.Rect = rect;
            this.ChildElements.Insert(index, this.ContentAreaElement);
        }

        #endregion // PositionChildElements

        #region UI Automation Providers

        #region IsUIAElement Property

        public override bool IsUiaElement
        {
            get
            {
                // Always present in the UI Automation tree.
                return true;
            }
        }

        #endregion //IsUIAElement Property

        #region CreateUIAutomationProvider Method

        protected override IRawElementProviderFragment CreateUIAutomationProvider()
        {
            // Each call builds a new stub around this element and returns its provider.
            return new RibbonPagerAreaUIElementUiaProviderStub(this).Provider;
        }

        #endregion // CreateUIAutomationProvider Method

        #endregion // UI Automation Providers

        #endregion // UIElement Overrides
    }

    #endregion // RibbonPagerAreaUIElement Class
}
