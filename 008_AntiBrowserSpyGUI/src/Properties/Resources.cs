using System.Drawing;

namespace AntiBrowserSpy.GUI.Properties
{
    /// <summary>
    /// The start page's partner logo (a blank image: no art ships with the part) and the endings of
    /// the language keys of its overall status.
    /// </summary>
    internal static class Resources
    {
        internal static Bitmap PartnerLogo { get { return new Bitmap(188, 63); } }
        internal const string StartPage_OverallStatus_locked = "_StartPage_OverallStatus_locked";
        internal const string StartPage_OverallStatus_notLocked = "_StartPage_OverallStatus_notLocked";
    }
}
