using System.Drawing;

namespace BrowserMaskPlugin.Properties
{
    /// <summary>
    /// The page's pictures; no art ships with the part, so each is a blank image of its size.
    /// </summary>
    internal static class Resources
    {
        internal static Bitmap Star_40x40_darker { get { return new Bitmap(40, 40); } }
        internal static Bitmap info { get { return new Bitmap(48, 48); } }
        internal static Bitmap CP_31 { get { return new Bitmap(48, 48); } }
        internal static Bitmap indicator { get { return new Bitmap(32, 32); } }
    }
}
