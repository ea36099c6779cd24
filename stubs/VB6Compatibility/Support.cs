// Stand-in for Microsoft.VisualBasic.Compatibility.VB6.Support, the module of VB6 helpers.
using System;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using Microsoft.VisualBasic.CompilerServices;

namespace Microsoft.VisualBasic.Compatibility.VB6
{
    [StandardModule]
    public static class Support
    {
        /// <summary>Twips (1/1440 inch) in one screen pixel across.</summary>
        public static float TwipsPerPixelX()
        {
            using (var g = Graphics.FromHwnd(IntPtr.Zero)) return 1440f / g.DpiX;
        }

        /// <summary>The program's file name without its extension.</summary>
        public static string GetEXEName() =>
            Path.GetFileNameWithoutExtension((Assembly.GetEntryAssembly() ?? Assembly.GetCallingAssembly()).Location);

        /// <summary>Replaces the text of one item of a list.</summary>
        public static void SetItemString(ComboBox list, int index, string text) => list.Items[index] = text;
    }
}
