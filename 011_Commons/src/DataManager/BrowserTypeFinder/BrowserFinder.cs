using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Text.RegularExpressions;
using Microsoft.Win32;

namespace Commons.DataManager.BrowserTypeFinder
{
    /// <summary>
    /// An installed browser: its kind, version and data folder.
    /// </summary>
    public class Browser
    {
        public BrowserType BrowserType;
        public string BrowserVersion;
        public string DataPath;
    }

    /// <summary>
    /// Finds the installed browsers by their data folders: the Windows locations and, on other
    /// systems, those below the home folder (~/.mozilla/firefox, ~/.config/google-chrome or
    /// chromium, ~/.config/opera).
    /// </summary>
    public class BrowserFinder
    {
        private static readonly List<BrowserType> ignoredBrowserTypes = new List<BrowserType>();

        private static string AppData
        {
            get { return Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData); }
        }

        private static string LocalAppData
        {
            get { return Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData); }
        }

        private static string Home
        {
            get { return IsWindows ? Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) : Environment.GetEnvironmentVariable("HOME"); }
        }

        private static bool IsWindows
        {
            get { return Path.DirectorySeparatorChar == '\\'; }
        }

        #region Folders

        /// <summary>
        /// The folder that holds profiles.ini and the Profiles folder.
        /// </summary>
        public static string GetFirefoxDataPath()
        {
            return IsWindows ? Path.Combine(Path.Combine(AppData, "Mozilla"), "Firefox") : Path.Combine(Path.Combine(Home, ".mozilla"), "firefox");
        }

        /// <summary>
        /// Chrome's "User Data" folder (Chromium's when only that is there).
        /// </summary>
        public static string GetChromeUserDataPath()
        {
            if (IsWindows)
                return Path.Combine(Path.Combine(Path.Combine(LocalAppData, "Google"), "Chrome"), "User Data");
            string chrome = Path.Combine(AppData, "google-chrome");
            string chromium = Path.Combine(AppData, "chromium");
            return !Directory.Exists(chrome) && Directory.Exists(chromium) ? chromium : chrome;
        }

        public static string GetChromeInstallPath()
        {
            return GetChromeUserDataPath();
        }

        /// <summary>
        /// A file or folder of Chrome's default profile.
        /// </summary>
        public static string GetChromeUserProfilePath(string name)
        {
            return Path.Combine(Path.Combine(GetChromeUserDataPath(), "Default"), name);
        }

        public static string GetOperaDir(Environment.SpecialFolder folder)
        {
            string root = Environment.GetFolderPath(folder);
            return IsWindows ? Path.Combine(Path.Combine(root, "Opera"), "Opera") : Path.Combine(root, "opera");
        }

        public static string GetOperaProfileDir(Environment.SpecialFolder folder)
        {
            string profile = Path.Combine(GetOperaDir(folder), "profile");
            return Directory.Exists(profile) ? profile : GetOperaDir(folder);
        }

        public static string PreferedSafariConfigFilePath
        {
            get { return Path.Combine(Path.Combine(Path.Combine(AppData, "Apple Computer"), "Safari"), "Preferences.plist"); }
        }

        #endregion

        #region Browsers

        public static Browser GetBrowserByType(BrowserType type)
        {
            switch (type)
            {
                case BrowserType.FIREFOX_2:
                case BrowserType.FIREFOX_3:
                    return Find(type, GetFirefoxDataPath(), FirefoxVersion());
                case BrowserType.CHROME:
                    return Find(type, GetChromeUserDataPath(), ReadFirstLine(Path.Combine(GetChromeUserDataPath(), "Last Version")));
                case BrowserType.OPERA:
                case BrowserType.OPERA_10:
                    return Find(type, GetOperaDir(Environment.SpecialFolder.ApplicationData), null);
                case BrowserType.NAVIGATOR:
                    return Find(type, Path.Combine(Path.Combine(AppData, "Netscape"), "Navigator"), null);
                case BrowserType.SAFARI:
                    return Find(type, Path.GetDirectoryName(PreferedSafariConfigFilePath), null);
                case BrowserType.INTERNET_EXPLORER:
                    if (!IsWindows)
                        return null;
                    object version = Registry.GetValue(@"HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Internet Explorer", "svcVersion", null)
                                     ?? Registry.GetValue(@"HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Internet Explorer", "Version", null);
                    return version == null ? null : new Browser { BrowserType = type, BrowserVersion = version.ToString() };
                default:
                    return null;
            }
        }

        public static List<BrowserType> GetInstalledBrowserTypes()
        {
            var types = new List<BrowserType>();
            foreach (BrowserType type in new[] { BrowserType.INTERNET_EXPLORER, BrowserType.FIREFOX_3, BrowserType.CHROME,
                                                 BrowserType.OPERA, BrowserType.NAVIGATOR, BrowserType.SAFARI })
            {
                if (GetBrowserByType(type) != null)
                    types.Add(type);
            }
            return types;
        }

        public static bool IsBrowserVersionInstalled(BrowserType type)
        {
            return GetBrowserByType(type) != null;
        }

        /// <summary>
        /// True when the browser is installed in the given version (major, minor...), or in a
        /// later one when orHigher is set.
        /// </summary>
        public static bool IsBrowserVersionInstalled(BrowserType type, bool orHigher, params int[] version)
        {
            Browser browser = GetBrowserByType(type);
            if (browser == null || string.IsNullOrEmpty(browser.BrowserVersion))
                return false;
            MatchCollection numbers = Regex.Matches(browser.BrowserVersion, @"\d+");
            for (int i = 0; i < version.Length; i++)
            {
                int installed = i < numbers.Count ? int.Parse(numbers[i].Value) : 0;
                if (installed != version[i])
                    return orHigher && installed > version[i];
            }
            return true;
        }

        public static bool IsBrowserRunning(BrowserType type)
        {
            string name;
            switch (type)
            {
                case BrowserType.FIREFOX_2:
                case BrowserType.FIREFOX_3:
                    name = "firefox";
                    break;
                case BrowserType.CHROME:
                    name = IsWindows ? "chrome" : "chrome|chromium";
                    break;
                case BrowserType.OPERA:
                case BrowserType.OPERA_10:
                    name = "opera";
                    break;
                case BrowserType.INTERNET_EXPLORER:
                    name = "iexplore";
                    break;
                case BrowserType.SAFARI:
                    name = "safari";
                    break;
                case BrowserType.NAVIGATOR:
                    name = "navigator";
                    break;
                default:
                    return false;
            }
            foreach (string processName in name.Split('|'))
            {
                if (Process.GetProcessesByName(processName).Length > 0)
                    return true;
            }
            return false;
        }

        /// <summary>
        /// A browser the user chose not to handle, or whose profiles could not be read.
        /// </summary>
        public static void AddIgnoredBrowserType(BrowserType type)
        {
            if (!ignoredBrowserTypes.Contains(type))
                ignoredBrowserTypes.Add(type);
        }

        public static bool IsBrowserIgnored(BrowserType type)
        {
            return ignoredBrowserTypes.Contains(type);
        }

        #endregion

        private static Browser Find(BrowserType type, string dataPath, string version)
        {
            if (!Directory.Exists(dataPath))
                return null;
            return new Browser { BrowserType = type, BrowserVersion = version, DataPath = dataPath };
        }

        /// <summary>
        /// The version Firefox last ran in, from a profile's compatibility.ini.
        /// </summary>
        private static string FirefoxVersion()
        {
            string profiles = Path.Combine(GetFirefoxDataPath(), IsWindows ? "Profiles" : "");
            if (!Directory.Exists(profiles))
                return null;
            foreach (string profile in Directory.GetDirectories(profiles))
            {
                string ini = Path.Combine(profile, "compatibility.ini");
                if (!File.Exists(ini))
                    continue;
                Match match = Regex.Match(File.ReadAllText(ini), @"LastVersion=([\d.]+)");
                if (match.Success)
                    return match.Groups[1].Value;
            }
            return null;
        }

        private static string ReadFirstLine(string file)
        {
            return File.Exists(file) ? File.ReadAllText(file).Trim() : null;
        }
    }
}
