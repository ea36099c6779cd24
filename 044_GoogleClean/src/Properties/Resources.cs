using System.Drawing;

namespace GoogleClean.Properties
{
    /// <summary>
    /// The pictures of the main and settings windows. The tree holds none of them: each is a blank
    /// placeholder of its size.
    /// </summary>
    internal static class Resources
    {
        internal static Bitmap help { get { return new Bitmap(16, 16); } }
        internal static Bitmap document { get { return new Bitmap(16, 16); } }
        internal static Bitmap internet { get { return new Bitmap(16, 16); } }
        internal static Bitmap newspaper_go { get { return new Bitmap(16, 16); } }
        internal static Bitmap mail_blue_new { get { return new Bitmap(16, 16); } }
        internal static Bitmap agt_upgrade_misc { get { return new Bitmap(24, 24); } }
        internal static Bitmap Settings_24 { get { return new Bitmap(24, 24); } }
        internal static Bitmap Settings_32 { get { return new Bitmap(32, 32); } }
    }
}
