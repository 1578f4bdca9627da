// Example for part 006: a ribbon tab pager with more tabs than fit in its width. It lays the pager
// out, pages right with the right scroll button until the end, then back with the left one, and
// prints the scroll position, which scroll buttons show and where they and the tabs are.
using System;
using System.Drawing;
using Infragistics.Win;
using Infragistics.Win.UltraWinToolbars;

namespace Ribbon006
{
    internal static class Program
    {
        private const int TabWidth = 90;

        private static int Main()
        {
            Ribbon ribbon = new Ribbon();
            ControlUIElementBase root = new ControlUIElementBase(null, new NotFlat()) { Context = ribbon, Rect = new Rectangle(0, 0, 300, 24) };
            RibbonPagerAreaUIElement pager = new RibbonPagerAreaUIElement(root, ribbon) { Rect = root.Rect };
            root.ChildElements.Add(pager);

            TabStrip strip = new TabStrip(pager.ContentAreaElement);
            string[] tabs = { "Home", "Insert", "Design", "Layout", "References", "Review", "View", "Help" };
            for (int i = 0; i < tabs.Length; i++)
            {
                RibbonTab tab = new RibbonTab(tabs[i]);
                ribbon.Tabs.Add(tab);
                strip.ChildElements.Add(new RibbonTabItemUIElement(strip, tab));
            }
            strip.Rect = new Rectangle(0, 0, TabWidth * tabs.Length, 24);
            pager.ContentElement = strip;
            pager.ScrollHandler = position => { };

            Console.WriteLine("pager {0} px wide, {1} tabs of {2} px ({3} px), pager button {4} px",
                pager.Rect.Width, tabs.Length, TabWidth, strip.Rect.Width, ribbon.Metrics.PagerButtonExtentResolved);
            Layout(pager, strip, "start");

            int last = -1;
            while (pager.Position != last && pager.RightBottomScrollElement != null && pager.ChildElements.Contains(pager.RightBottomScrollElement))
            {
                last = pager.Position;
                pager.ProcessScrollButtonClick(pager.RightBottomScrollElement);
                Layout(pager, strip, "right");
            }
            while (pager.ChildElements.Contains(pager.LeftTopScrollElement))
            {
                pager.ProcessScrollButtonClick(pager.LeftTopScrollElement);
                Layout(pager, strip, "left");
            }
            return pager.Position == 0 ? 0 : 1;
        }

        /// <summary>Lays the pager out, places the tabs at the scroll position and prints what shows.</summary>
        private static void Layout(RibbonPagerAreaUIElement pager, TabStrip strip, string step)
        {
            pager.VerifyChildElements();
            Rectangle area = pager.ContentAreaElement.Rect;
            strip.Rect = new Rectangle(area.X - pager.Position, area.Y, strip.Rect.Width, area.Height);
            string shown = "";
            int x = strip.Rect.X;
            foreach (UIElement tab in strip.ChildElements)
            {
                tab.Rect = new Rectangle(x, area.Y, TabWidth, area.Height);
                x += TabWidth;
                if (tab.Rect.Right > area.Left && tab.Rect.Left < area.Right)
                    shown += (shown.Length > 0 ? " " : "") + ((RibbonTabItemUIElement)tab).Tab.Key + "@" + tab.Rect.X;
            }
            bool left = pager.ChildElements.Contains(pager.LeftTopScrollElement);
            bool right = pager.ChildElements.Contains(pager.RightBottomScrollElement);
            Console.WriteLine("{0,-6} position {1,3}  left button {2,-5} right button {3,-5} content {4}-{5}  tabs: {6}",
                step, pager.Position, left ? pager.LeftTopScrollElement.Rect.X.ToString() : "-", right ? pager.RightBottomScrollElement.Rect.X.ToString() : "-",
                area.Left, area.Right, shown);
        }

        private sealed class NotFlat : IUltraControl
        {
            public bool IsFlatMode { get { return false; } }
        }

        /// <summary>The row of tab headers the pager scrolls.</summary>
        private sealed class TabStrip : UIElement
        {
            public TabStrip(UIElement parent) : base(parent) { }
        }
    }
}
