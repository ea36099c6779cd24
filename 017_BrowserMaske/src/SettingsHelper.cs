using System.Windows.Forms;
using Microsoft.Win32;

namespace BrowserMaske
{
    internal static class SettingsHelper
    {
        /// <summary>
        /// The mask's entry in this user's Run key.
        /// </summary>
        public static bool StartAtLogon
        {
            get
            {
                using (RegistryKey key = Registry.CurrentUser.OpenSubKey("SOFTWARE\\Microsoft\\Windows\\CurrentVersion\\Run"))
                    return key != null && key.GetValue(StaticVariables.APPLICATION_NAME) != null;
            }
            set { AutostartHelper.RegisterForAutostart(value, Application.ExecutablePath, null); }
        }
    }

    internal static class RamOptimizer
    {
        /// <summary>
        /// Gives back the memory of objects no longer used.
        /// </summary>
        public static void OptimizeRamUsage()
        {
            System.GC.Collect();
            System.GC.WaitForPendingFinalizers();
        }
    }
}
