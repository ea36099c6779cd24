using System.ComponentModel;
using System.Drawing;
using System.Globalization;

namespace RalreVex.Properties
{
    /// <summary>
    /// The viewer's pictures are not in the tree: each is a blank placeholder of the size its screen shows it at.
    /// </summary>
    internal static class Resources
    {
        internal static Bitmap indicator { get { return new Bitmap(32, 32); } }
        internal static Bitmap add { get { return new Bitmap(16, 16); } }
        internal static Bitmap minus { get { return new Bitmap(16, 16); } }
        internal static Bitmap arrow_up { get { return new Bitmap(16, 16); } }
        internal static Bitmap arrow_down { get { return new Bitmap(16, 16); } }
        internal static Bitmap _16_delete { get { return new Bitmap(16, 16); } }
        internal static Bitmap StationeryDemo { get { return new Bitmap(554, 413); } }
        internal static Bitmap forest_small { get { return new Bitmap(571, 126); } }
        internal static Bitmap forest_blackwhite_small { get { return new Bitmap(571, 126); } }
        internal static Bitmap _8th_logo_try { get { return new Bitmap(600, 80); } }
        internal static Bitmap _8th_logolong_try { get { return new Bitmap(723, 85); } }
        internal static Bitmap tree1_small_arrow { get { return new Bitmap(54, 48); } }
        internal static Bitmap boxshot { get { return new Bitmap(162, 200); } }
        internal static Bitmap browser { get { return new Bitmap(80, 82); } }
        internal static Bitmap buy_now { get { return new Bitmap(31, 32); } }
        internal static Bitmap arrow3 { get { return new Bitmap(32, 41); } }
    }

    /// <summary>
    /// The forms' own resources are not in the tree either: an icon, a blank picture, an empty point or text.
    /// </summary>
    internal class BlankResources : ComponentResourceManager
    {
        public BlankResources(System.Type type) : base(type)
        {
        }

        public override object GetObject(string name)
        {
            return GetObject(name, null);
        }

        public override object GetObject(string name, CultureInfo culture)
        {
            if (name.EndsWith("Icon"))
                return Icon.FromHandle(new Bitmap(32, 32).GetHicon());
            if (name.EndsWith(".Image"))
                return new Bitmap(32, 32);
            return PointF.Empty;
        }

        public override string GetString(string name)
        {
            return "";
        }

        public override string GetString(string name, CultureInfo culture)
        {
            return "";
        }
    }
}
