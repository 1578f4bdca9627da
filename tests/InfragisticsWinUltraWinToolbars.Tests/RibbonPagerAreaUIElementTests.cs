/*
 * Tests paging in RibbonPagerAreaUIElement. Pager builds a 300 px root element that holds the
 * pager, puts a content element of the given width under its content area and lays it out. Click
 * presses a scroll button and lays the pager out again. The tests check the position after each
 * page step, clamping at the end and the start, and which scroll buttons are present as child
 * elements.
 */
using System.Drawing;
using Infragistics.Win;
using Infragistics.Win.UltraWinToolbars;
using Xunit;

namespace InfragisticsWinUltraWinToolbars.Tests
{
    public class RibbonPagerAreaUIElementTests
    {
        /// <summary>
        /// A minimal control host, so that the root element can be constructed.
        /// </summary>
        private sealed class Host : IUltraControl
        {
            public bool IsFlatMode { get { return false; } }
        }

        private sealed class Content : UIElement
        {
            public Content(UIElement parent) : base(parent) { }
        }

        /// <summary>A 300 px pager (14 px buttons) over tabs <paramref name="contentWidth"/> px wide, laid out.</summary>
        private static RibbonPagerAreaUIElement Pager(int contentWidth)
        {
            Ribbon ribbon = new Ribbon();
            ControlUIElementBase root = new ControlUIElementBase(null, new Host()) { Context = ribbon, Rect = new Rectangle(0, 0, 300, 24) };
            RibbonPagerAreaUIElement pager = new RibbonPagerAreaUIElement(root, ribbon) { Rect = root.Rect };
            root.ChildElements.Add(pager);
            // The content is parented to ContentAreaElement, and its width alone decides whether
            // paging is needed.
            pager.ContentElement = new Content(pager.ContentAreaElement) { Rect = new Rectangle(0, 0, contentWidth, 24) };
            // Lays out the pager, which decides which scroll buttons exist.
            pager.VerifyChildElements();
            return pager;
        }

        private static void Click(RibbonPagerAreaUIElement pager, RibbonPagerButtonUIElement button)
        {
            pager.ProcessScrollButtonClick(button);
            // The layout is refreshed so that ChildElements and Rect reflect the new Position.
            pager.VerifyChildElements();
        }

        [Fact]
        public void PagesRightToTheEndAndBackToTheStart()
        {
            RibbonPagerAreaUIElement pager = Pager(720);
            // At position 0 only the right button is shown.
            Assert.Equal(new UIElement[] { pager.ContentAreaElement, pager.RightBottomScrollElement }, pager.ChildElements);

            // the first page skips one button extent more: 14 + (300 - 2 * 14)
            Click(pager, pager.RightBottomScrollElement);
            Assert.Equal(286, pager.Position);
            Assert.Equal(new UIElement[] { pager.LeftTopScrollElement, pager.ContentAreaElement, pager.RightBottomScrollElement }, pager.ChildElements);
            // Between the two 14 px buttons the content area is 300 - 2*14 = 272 px wide.
            Assert.Equal(new Rectangle(14, 0, 272, 24), pager.ContentAreaElement.Rect);

            // clamped to the end: 720 - (300 - 14); the right button goes
            Click(pager, pager.RightBottomScrollElement);
            // 720 - 286 = 434.
            Assert.Equal(434, pager.Position);
            Assert.Equal(new UIElement[] { pager.LeftTopScrollElement, pager.ContentAreaElement }, pager.ChildElements);

            Click(pager, pager.LeftTopScrollElement);
            // One page back is the 272 px content area width: 434 - 272 = 162.
            Assert.Equal(162, pager.Position);

            // within one button extent of the start it snaps to 0 and the left button goes
            Click(pager, pager.LeftTopScrollElement);
            // A full step from 162 would go 110 px below the start, so the position stops at 0.
            Assert.Equal(0, pager.Position);
            Assert.Equal(new UIElement[] { pager.ContentAreaElement, pager.RightBottomScrollElement }, pager.ChildElements);
        }

        [Fact]
        public void ContentThatFitsShowsNoScrollButtonAndDoesNotScroll()
        {
            RibbonPagerAreaUIElement pager = Pager(250);
            Assert.Equal(new UIElement[] { pager.ContentAreaElement }, pager.ChildElements);
            // 250 px of content fits in 300 px, so no scroll button is needed.
            Assert.False(pager.IsScrollButtonVisible(false, pager.Rect.Size, false));

            // A click on the hidden button leaves the position at 0.
            pager.ProcessScrollButtonClick(pager.RightBottomScrollElement);
            Assert.Equal(0, pager.Position);
        }
    }
}
