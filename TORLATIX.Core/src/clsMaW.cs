using System;
using System.Drawing;
using System.Windows.Forms;

namespace TORLATIX.Core
{
    /// <summary>
    /// Window placement by handle.
    /// </summary>
    public static class clsMaW
    {
        public enum enmPositions
        {
            /// <summary>at the given coordinate</summary>
            eAbsolut,
            /// <summary>centred in the reference area</summary>
            Center,
        }

        /// <summary>
        /// Position for window hWnd relative to its superior window. Returns false when either handle
        /// is not a window of this program. keepOnScreen keeps the result inside the working area of
        /// the superior's screen; moveWindow also moves the window there.
        /// </summary>
        public static bool WindowDockToSuperiorWindow(IntPtr hWnd, IntPtr hWndSuperior, out int x, out int y,
            enmPositions posX, enmPositions posY, bool keepOnScreen, bool moveWindow)
        {
            x = 0;
            y = 0;
            Control window = Control.FromHandle(hWnd);
            Control superior = Control.FromHandle(hWndSuperior);
            if (window == null || superior == null) return false;

            Rectangle area = superior.RectangleToScreen(superior.ClientRectangle);
            Point p = Place(window.Size, area, posX, posY, 0, 0);
            if (keepOnScreen) p = KeepInside(p, window.Size, Screen.FromRectangle(area).WorkingArea);
            x = p.X;
            y = p.Y;
            if (moveWindow) window.Location = p;
            return true;
        }

        /// <summary>
        /// Top-left corner for a window of the given size: eAbsolut takes area's corner, Center centres
        /// it in area; the offsets are added.
        /// </summary>
        internal static Point Place(Size size, Rectangle area, enmPositions posX, enmPositions posY, int offsetX, int offsetY)
        {
            int x = posX == enmPositions.Center ? area.X + (area.Width - size.Width) / 2 : area.X;
            int y = posY == enmPositions.Center ? area.Y + (area.Height - size.Height) / 2 : area.Y;
            return new Point(x + offsetX, y + offsetY);
        }

        internal static Point KeepInside(Point p, Size size, Rectangle area)
        {
            int x = Math.Max(area.Left, Math.Min(p.X, area.Right - size.Width));
            int y = Math.Max(area.Top, Math.Min(p.Y, area.Bottom - size.Height));
            return new Point(x, y);
        }
    }

    /// <summary>
    /// Form placement.
    /// </summary>
    public static class clsMaWin
    {
        /// <summary>
        /// Centres (or places) the form on the working area of its screen.
        /// </summary>
        public static void MoveFormToPosition(Form form, clsMaW.enmPositions posX, clsMaW.enmPositions posY)
        {
            MoveFormToPosition(form, posX, posY, Rectangle.Empty, 0, 0);
        }

        /// <summary>
        /// Places the form in area (eAbsolut: at area's corner; Center: centred in it) plus the offsets.
        /// An area without size stands for the working area of the form's screen when centring.
        /// The form is kept on the screen.
        /// </summary>
        public static void MoveFormToPosition(Form form, clsMaW.enmPositions posX, clsMaW.enmPositions posY, Rectangle area, int offsetX, int offsetY)
        {
            Rectangle screen = Screen.FromPoint(area.Location).WorkingArea;
            Rectangle reference = area;
            if (area.Width <= 0 || area.Height <= 0)
            {
                if (posX == clsMaW.enmPositions.Center) { reference.X = screen.X; reference.Width = screen.Width; }
                if (posY == clsMaW.enmPositions.Center) { reference.Y = screen.Y; reference.Height = screen.Height; }
            }
            form.StartPosition = FormStartPosition.Manual;
            form.Location = clsMaW.KeepInside(clsMaW.Place(form.Size, reference, posX, posY, offsetX, offsetY), form.Size, screen);
        }
    }
}
