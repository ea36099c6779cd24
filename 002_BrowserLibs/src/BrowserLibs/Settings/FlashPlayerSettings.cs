using System;
using System.IO;
using System.Windows.Forms;
using BrowserLibs.Settings.Interfaces;

namespace BrowserLibs.Settings
{
    /// <summary>
    /// Flash Player's cookies (local shared objects) are allowed or blocked by its settings.sol;
    /// the program swaps in its "settings.sol.on" or "settings.sol.off" from the Descriptions
    /// folder next to it.
    /// </summary>
    public class FlashPlayerSettings : IFlashPlayerSettingsChanger
    {
        private static string FlashFolder
        {
            get { return Path.Combine(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Macromedia"), "Flash Player"); }
        }

        private static string SettingsFile
        {
            get { return Path.Combine(FlashFolder, Path.Combine("macromedia.com", Path.Combine("support", Path.Combine("flashplayer", Path.Combine("sys", "settings.sol"))))); }
        }

        private static string Replacement(bool on)
        {
            return Path.Combine(Path.Combine(Application.StartupPath, "Descriptions"), on ? "settings.sol.on" : "settings.sol.off");
        }

        public bool isFlashInstalled()
        {
            return Directory.Exists(FlashFolder);
        }

        /// <summary>
        /// Blocked only while settings.sol is the program's "off" file.
        /// </summary>
        public bool isFlashPlayerCookiesEnabled()
        {
            string off = Replacement(false);
            if (!File.Exists(SettingsFile) || !File.Exists(off))
                return true;
            return !StructuralEquals(File.ReadAllBytes(SettingsFile), File.ReadAllBytes(off));
        }

        public void enableFlashCookies()
        {
            Swap(true);
        }

        public void disableFlashCookies()
        {
            Swap(false);
        }

        private static void Swap(bool on)
        {
            string replacement = Replacement(on);
            if (!File.Exists(replacement) || !isInstalled())
                return;
            Directory.CreateDirectory(Path.GetDirectoryName(SettingsFile));
            if (File.Exists(SettingsFile))
                Commons.DataManager.StaticDataManager.RemoveFileWriteProtection(SettingsFile);
            File.Copy(replacement, SettingsFile, true);
        }

        private static bool isInstalled()
        {
            return Directory.Exists(FlashFolder);
        }

        private static bool StructuralEquals(byte[] a, byte[] b)
        {
            if (a.Length != b.Length)
                return false;
            for (int i = 0; i < a.Length; i++)
                if (a[i] != b[i])
                    return false;
            return true;
        }
    }
}
