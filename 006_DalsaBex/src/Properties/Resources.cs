using System.ComponentModel;
using System.Drawing;
using System.Globalization;

namespace DalsaBex.Properties
{
    /// <summary>
    /// The library's pictures are not in the tree: each is a blank placeholder of the size its control shows it at.
    /// </summary>
    internal static class Resources
    {
        internal static Bitmap no_24 { get { return new Bitmap(24, 24); } }
        internal static Bitmap no16 { get { return new Bitmap(16, 16); } }
        internal static Bitmap cb1_128 { get { return new Bitmap(128, 128); } }
        internal static Bitmap Net_02 { get { return new Bitmap(54, 54); } }
    }

    /// <summary>
    /// The forms' own resources are not in the tree either: an icon or a blank picture.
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
            return new Bitmap(40, 40);
        }
    }
}
