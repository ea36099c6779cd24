/*
 * Adds or removes this application's logon autostart entry in the current user's Run registry key,
 * storing the quoted executable path followed by its space-joined arguments.
 */
using System;
using System.IO;
using System.Diagnostics;
using Commons.Helper;
using Microsoft.Win32;

namespace BrowserMaske
{
    public static class AutostartHelper
    {
        /// <summary>
        /// Relative to HKEY_CURRENT_USER; programs listed here start when that user logs on.
        /// </summary>
        private const string AutostartRegistryKey = "SOFTWARE\\Microsoft\\Windows\\CurrentVersion\\Run";

        private static readonly string AutostartRegistryValueName = StaticVariables.APPLICATION_NAME;

        public static void RegisterForAutostart(bool bRegister, string exePath, string[] arguments)
        {
            try
            {
                // A missing file is only reported to debug output; the entry is still written.
                if (!File.Exists(exePath))
                {
                    Debug.Write("File " + exePath + @"does not exsist. Not able to create autostart");
                }

                RegistryKey key;
                key = Registry.CurrentUser.OpenSubKey(AutostartRegistryKey, true);
                // If the Run key cannot be opened, nothing is written or deleted.
                if (key != null)
                {
                    // Unregistering deletes the value and does nothing if it is absent.
                    if (bRegister)
                    {
                        //Write or update the autostart registry entry
                        string concArguments = "";

                        if (arguments != null)
                        {
                            foreach (string arg in arguments)
                            {
                                // Each argument gets a leading space and no quoting, so
                                // {"-a","-b"} yields " -a -b" and the value "\"C:\\app.exe\" -a
                                // -b".
                                concArguments += " " + arg;
                            }
                        }

                        //set value of the registry key
                        string strAutostartValue = "\"" + exePath + "\"";
                        if (!string.IsNullOrEmpty(concArguments))
                        {
                            strAutostartValue = strAutostartValue + concArguments;
                        }
                        key.SetValue(AutostartRegistryValueName, strAutostartValue.Trim(), RegistryValueKind.String);
                    }
                    else
                    {
                        //delete autostart registry entry
                        key.DeleteValue(AutostartRegistryValueName, false);
                    }
                }
            }
            catch (Exception ex)
            {
                // Failures such as denied registry access are logged and swallowed, so callers get
                // no error.
                Logger.LogException(ex);
            }
        }
    }
}
