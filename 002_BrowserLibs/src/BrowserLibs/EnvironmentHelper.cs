using System;
using System.Collections.Generic;
using System.IO;

namespace BrowserLibs
{
    internal static class EnvironmentHelper
    {
        /// <summary>
        /// The folders of Silverlight's isolated storage ("Microsoft\Silverlight\is" below the
        /// local and roaming application data) that exist.
        /// </summary>
        public static List<string> GetSilverlightStorageDirs()
        {
            var dirs = new List<string>();
            foreach (Environment.SpecialFolder folder in new[] { Environment.SpecialFolder.LocalApplicationData, Environment.SpecialFolder.ApplicationData })
            {
                string dir = Path.Combine(Path.Combine(Path.Combine(Environment.GetFolderPath(folder), "Microsoft"), "Silverlight"), "is");
                if (Directory.Exists(dir))
                    dirs.Add(dir);
            }
            return dirs;
        }
    }
}
