using System;
using System.Globalization;

namespace AlteRex.Properties
{
    /// <summary>
    /// The tree holds no resource files of the plug-in: pictures are blank placeholders (see
    /// Commons.Properties.BlankResources) and designer texts are empty until the language file
    /// fills them in.
    /// </summary>
    public class BlankResources : Commons.Properties.BlankResources
    {
        public BlankResources(Type type) : base(type)
        {
        }

        /// <summary>
        /// ResourceManager.GetObject(name) does not go through the overridable lookup.
        /// </summary>
        public new object GetObject(string name)
        {
            return GetObject(name, null);
        }

        public override string GetString(string name, CultureInfo culture)
        {
            return "";
        }
    }
}
