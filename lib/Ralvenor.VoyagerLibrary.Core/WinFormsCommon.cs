using System;
using System.Drawing;
using System.Windows.Forms;

namespace Ralvenor.VoyagerLibrary.Core.WinForms.Common
{
    public class RalvenorVoyagerWinFormsException : Exception
    {
        public RalvenorVoyagerWinFormsException(string message) : base(message)
        {
        }
    }

    /// <summary>
    /// The gap between a window's inner rectangle and its outer bounds.
    /// </summary>
    public class InnerOuterAdjustment
    {
        public int LeftAdd { get; set; }
        public int TopAdd { get; set; }
        public int WidthAdd { get; set; }
        public int HeightAdd { get; set; }
    }

    public static class NativeWindowHelper
    {
        /// <summary>
        /// The client area of the window in screen coordinates.
        /// </summary>
        public static Rectangle GetInnerWindowRectangle(IntPtr handle)
        {
            var c = Control.FromHandle(handle);
            return c.RectangleToScreen(c.ClientRectangle);
        }

        public static InnerOuterAdjustment GetInnerOuterAdjust(IntPtr handle)
        {
            var outer = Control.FromHandle(handle).Bounds;
            var inner = GetInnerWindowRectangle(handle);
            return new InnerOuterAdjustment
            {
                LeftAdd = inner.Left - outer.Left,
                TopAdd = inner.Top - outer.Top,
                WidthAdd = outer.Width - inner.Width,
                HeightAdd = outer.Height - inner.Height
            };
        }
    }

    /// <summary>
    /// Reads and writes a form's desktop bounds. The setters take the border gap the values were
    /// saved with and keep the inner rectangle where it was when the form's borders now differ.
    /// </summary>
    public static class DesktopWindowHelper
    {
        public static Rectangle GetDesktopBounds(Form c) => c.DesktopBounds;
        public static Point GetDesktopLocation(Form c) => c.DesktopLocation;
        public static int GetDesktopWidth(Form c) => c.DesktopBounds.Width;
        public static int GetDesktopHeight(Form c) => c.DesktopBounds.Height;

        public static void SetDesktopBounds(Form c, Rectangle bounds, InnerOuterAdjustment adjust)
        {
            c.DesktopBounds = toOuter(c, bounds, adjust);
        }

        public static void SetDesktopLocation(Form c, Point location, InnerOuterAdjustment adjust)
        {
            c.DesktopLocation = toOuter(c, new Rectangle(location, c.Size), adjust).Location;
        }

        public static void SetDesktopLocationX(Form c, int x, InnerOuterAdjustment adjust)
        {
            c.DesktopLocation = new Point(toOuter(c, new Rectangle(x, 0, 0, 0), adjust).X, c.DesktopLocation.Y);
        }

        public static void SetDesktopLocationY(Form c, int y, InnerOuterAdjustment adjust)
        {
            c.DesktopLocation = new Point(c.DesktopLocation.X, toOuter(c, new Rectangle(0, y, 0, 0), adjust).Y);
        }

        public static void SetDesktopSize(Form c, Size size, InnerOuterAdjustment adjust)
        {
            c.Size = toOuter(c, new Rectangle(Point.Empty, size), adjust).Size;
        }

        public static void SetDesktopWidth(Form c, int width, InnerOuterAdjustment adjust)
        {
            c.Width = toOuter(c, new Rectangle(0, 0, width, 0), adjust).Width;
        }

        public static void SetDesktopHeight(Form c, int height, InnerOuterAdjustment adjust)
        {
            c.Height = toOuter(c, new Rectangle(0, 0, 0, height), adjust).Height;
        }

        private static Rectangle toOuter(Form c, Rectangle r, InnerOuterAdjustment saved)
        {
            var current = NativeWindowHelper.GetInnerOuterAdjust(c.Handle);
            return new Rectangle(
                r.X + saved.LeftAdd - current.LeftAdd,
                r.Y + saved.TopAdd - current.TopAdd,
                r.Width - saved.WidthAdd + current.WidthAdd,
                r.Height - saved.HeightAdd + current.HeightAdd);
        }
    }
}
