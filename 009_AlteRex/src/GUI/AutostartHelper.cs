using System.IO;
using Microsoft.Win32;

namespace AlteRex.GUI
{
    /// <summary>
    /// Starts a program at logon through this user's Run key, under the program's file name.
    /// </summary>
    internal static class AutostartHelper
    {
        private const string RunKey = @"SOFTWARE\Microsoft\Windows\CurrentVersion\Run";

        public static void RegisterForAutostart(bool register, string exePath)
        {
            using (RegistryKey key = Registry.CurrentUser.CreateSubKey(RunKey))
            {
                string name = Path.GetFileNameWithoutExtension(exePath);
                if (register)
                    key.SetValue(name, "\"" + exePath + "\"");
                else if (key.GetValue(name) != null)
                    key.DeleteValue(name);
            }
        }
    }
}
