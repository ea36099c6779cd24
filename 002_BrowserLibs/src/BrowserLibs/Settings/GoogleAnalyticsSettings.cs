using System;
using System.Diagnostics;
using System.IO;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using AntiBrowserSpy_NetworkConfig;
using BrowserLibs.Settings.Interfaces;
using Commons.Helper;

namespace BrowserLibs.Settings
{
    /// <summary>
    /// Blocks Google Analytics through the hosts file. The hosts file is written by the program
    /// AntiBrowserSpyNetworkConfig.exe beside this library (it needs administrator rights on Windows),
    /// which also keeps a backup of the file.
    /// </summary>
    public class GoogleAnalyticsSettings : IGoogleAnalyticsSettingsChanger
    {
        private const string NETWORK_CONFIG_EXE = "AntiBrowserSpyNetworkConfig.exe";

        /// <summary>
        /// The system's hosts file.
        /// </summary>
        public static string HostsFilePath = Path.DirectorySeparatorChar == '\\'
            ? Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.System), @"drivers\etc\hosts")
            : "/etc/hosts";

        /// <summary>
        /// Enabled while the hosts file lacks one of the blocking entries.
        /// </summary>
        public bool IsGoogleAnalyticsEnabled()
        {
            if (!File.Exists(HostsFilePath))
                return true;
            string content = File.ReadAllText(HostsFilePath);
            foreach (string entry in HostsFileHelper.EntryRegexesToRealEntries.Keys)
            {
                if (!Regex.IsMatch(content, entry, RegexOptions.Multiline))
                    return true;
            }
            return false;
        }

        public void SetGoogleAnalyticsEnabled(bool enabled)
        {
            SetGoogleAnalyticsEnabled(enabled, false);
        }

        public void SetGoogleAnalyticsEnabled(bool enabled, bool warn)
        {
            Run(enabled ? "-enable" : "-disable", warn);
        }

        public bool IsHostsBackupAvailable()
        {
            return File.Exists(HostsFileHelper.HostsFileBackupFilePath);
        }

        public DateTime GetDateOfHostsBackupFile()
        {
            return File.GetLastWriteTime(HostsFileHelper.HostsFileBackupFilePath);
        }

        public void RestoreBackup()
        {
            RestoreBackup(false);
        }

        public void RestoreBackup(bool warn)
        {
            Run("-restore", warn);
        }

        /// <summary>
        /// Runs the hosts file tool and waits for it; with warn set, a failure is also shown.
        /// </summary>
        private static void Run(string mode, bool warn)
        {
            try
            {
                var info = new ProcessStartInfo(Path.Combine(Path.GetDirectoryName(typeof(GoogleAnalyticsSettings).Assembly.Location), NETWORK_CONFIG_EXE),
                                                mode + " \"" + HostsFilePath + "\"");
                info.UseShellExecute = Path.DirectorySeparatorChar == '\\';
                if (info.UseShellExecute)
                    info.Verb = "runas";
                using (Process process = Process.Start(info))
                {
                    process.WaitForExit();
                }
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
                if (warn)
                    MessageBox.Show(ex.Message, NETWORK_CONFIG_EXE, MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
        }
    }
}
