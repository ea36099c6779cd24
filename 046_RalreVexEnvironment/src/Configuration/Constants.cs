using System;
using System.IO;
using System.Threading;

namespace RalreVex.Environment.Configuration
{
    /// <summary>
    /// Folders and shared objects of the virtual printer. The folder names end with a separator, since
    /// the callers append file names to them.
    /// </summary>
    public static class Constants
    {
        public delegate void UniversalDelegate();

        /// <summary>
        /// Length of the test period of the free version.
        /// </summary>
        public static readonly TimeSpan testVersionTimeSpan = TimeSpan.FromDays(30);

        private static readonly string dataFolder = Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData), "RalreVex") + Path.DirectorySeparatorChar;

        /// <summary>
        /// Print jobs (.cps) and their pages (.emf).
        /// </summary>
        public static string PrintJobFolder = dataFolder + "PrintJobs" + Path.DirectorySeparatorChar;

        /// <summary>
        /// Letterhead forms (.emf) and formlist.xml.
        /// </summary>
        public static string FormFolder = dataFolder + "Forms" + Path.DirectorySeparatorChar;

        /// <summary>
        /// Guards the print job folder and the job list.
        /// </summary>
        public static readonly Mutex monitorMutex = new Mutex(false, "RalreVex.PrintJobMonitor");
    }
}
