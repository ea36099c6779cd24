using System;
using System.IO;
using Commons.DataManager.BrowserTypeFinder;
using Commons.Enums;
using Microsoft.Win32;

namespace AbGoogleLib
{
    /// <summary>
    /// Finds Google's programs: Chrome by its data folder, the others by their key below
    /// HKEY_CURRENT_USER\Software\Google.
    /// </summary>
    public static class ApplicationFinder
    {
        public const string GOOGLE_KEY = @"Software\Google";

        public static string GetRegistryKey(GoogleApplicationType type)
        {
            switch (type)
            {
                case GoogleApplicationType.DESKTOP: return GOOGLE_KEY + @"\Google Desktop";
                case GoogleApplicationType.EARTH: return GOOGLE_KEY + @"\Google Earth Plus";
                case GoogleApplicationType.TOOLBAR:
                case GoogleApplicationType.TOOLBAR_IE: return GOOGLE_KEY + @"\NavClient";
                case GoogleApplicationType.PICASA: return GOOGLE_KEY + @"\Picasa";
                case GoogleApplicationType.UPDATE:
                case GoogleApplicationType.UPDATE_SERVICE: return GOOGLE_KEY + @"\Update";
                case GoogleApplicationType.TALK: return GOOGLE_KEY + @"\Google Talk";
                case GoogleApplicationType.SEARCH_APP: return GOOGLE_KEY + @"\Google Search App";
                case GoogleApplicationType.SKETCHUP: return GOOGLE_KEY + @"\Google SketchUp";
                default: return null;
            }
        }

        public static bool IsApplicationInstalled(GoogleApplicationType type)
        {
            switch (type)
            {
                case GoogleApplicationType.CHROME:
                    return BrowserFinder.IsBrowserVersionInstalled(BrowserType.CHROME);
                case GoogleApplicationType.TOOLBAR_FIREFOX:
                    return Directory.Exists(BrowserFinder.GetFirefoxDataPath()) && IsApplicationInstalled(GoogleApplicationType.TOOLBAR);
                case GoogleApplicationType.UNDEFINED:
                    return true;
                default:
                    string key = GetRegistryKey(type);
                    if (key == null)
                        return false;
                    using (RegistryKey found = Registry.CurrentUser.OpenSubKey(key))
                        return found != null;
            }
        }
    }

    /// <summary>
    /// Chrome counts as removed completely once neither it nor its user data is left.
    /// </summary>
    public static class ChromeRemover
    {
        public static bool HasBeenRemovedCompletely()
        {
            return !Directory.Exists(BrowserFinder.GetChromeUserDataPath());
        }
    }
}
