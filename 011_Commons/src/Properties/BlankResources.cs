using System;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;

namespace Commons.Properties
{
    /// <summary>
    /// The tree holds none of the pictures and icons of Commons: every one asked for is a blank
    /// placeholder (an icon for names ending in "Icon", else a picture).
    /// </summary>
    public class BlankResources : ComponentResourceManager
    {
        public BlankResources(Type type) : base(type)
        {
        }

        public override object GetObject(string name)
        {
            return GetObject(name, null);
        }

        public override object GetObject(string name, CultureInfo culture)
        {
            var blank = new Bitmap(32, 32);
            if (name.EndsWith("Icon"))
                return Icon.FromHandle(blank.GetHicon());
            return blank;
        }
    }
}
