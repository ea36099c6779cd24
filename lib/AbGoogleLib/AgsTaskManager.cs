using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Threading;
using AbCookiesLib;
using BrowserLibs.Cleanup;
using BrowserLibs.Cleanup.DataManager;
using BrowserLibs.Cleanup.Interfaces;
using BrowserLibs.Settings.GoogleChorme;
using BrowserLibs.Settings.Interfaces;
using Commons.DataManager.BrowserTypeFinder;
using Commons.Enums;
using Commons.Helper;
using Microsoft.Win32;
using BrowserSettings = BrowserLibs.DataManager.StaticDataManager;

namespace AbGoogleLib
{
    public delegate void SettingChangedDelegate(FeatureStatusType status, AgsActions action, short currentStatus, short presetStatus);
    public delegate void TaskStartedDelegate(AgsActions action);
    public delegate void CookiesFoundDelegate(List<BrowserCookiePair> pairsList);

    /// <summary>
    /// Runs GoogleClean's tasks: checks a feature's state, switches a setting, cleans a trace.
    /// Every task runs on a worker thread, one at a time, and reports through the events.
    /// </summary>
    public static class AgsTaskManager
    {
        private static readonly object taskLock = new object();

        public static event SettingChangedDelegate SettingChanged;
        public static event TaskStartedDelegate TaskStarted;
        public static event CookiesFoundDelegate TrackingCookiesFound;
        public static event CookiesFoundDelegate YoutubeCookiesFound;

        /// <summary>
        /// Switches a setting to its other state, or cleans a trace.
        /// </summary>
        public static void SwapSetting(AgsActions action)
        {
            Queue(() =>
            {
                if (AgsEnumHelper.IsCleaner(action))
                    Clean(action);
                else
                    SetSetting(action, GetCurrentStatus(action) != AgsEnum.CleanerSetting.ON);
            }, action);
        }

        public static void StartTask(short task, AgsActions action)
        {
            if (task == (short)AgsEnum.TaskManipulationAction.CleanerBrowserCookies)
                Queue(() => Clean(action), action);
            else if (task == (short)AgsEnum.TaskManipulationAction.SwapSetting)
                SwapSetting(action);
            else
                Queue(null, action);
        }

        /// <summary>
        /// Brings every listed feature to what the user wants; runs on the calling thread.
        /// </summary>
        public static void SetAllSettingsToPreferences(List<AgsActions> actions)
        {
            foreach (AgsActions action in actions)
            {
                lock (taskLock)
                {
                    try
                    {
                        OnTaskStarted(action);
                        short preset = PreferencesManager.GetPreference(action);
                        short current = GetCurrentStatus(action);
                        if (AgsEnumHelper.IsCleaner(action))
                        {
                            if (PreferencesManager.AsksForClean(preset) && current == AgsEnum.CleanerSetting.UNCLEANED)
                                Clean(action);
                        }
                        else if (preset != AgsEnum.CleanerSetting.IGNORE && current != preset)
                        {
                            SetSetting(action, preset == AgsEnum.CleanerSetting.ON);
                        }
                        Report(action);
                    }
                    catch (Exception ex)
                    {
                        Logger.LogException(ex);
                    }
                }
            }
        }

        /// <summary>
        /// Opens Chrome's own cookie list.
        /// </summary>
        public static void StartChromeCookieManager()
        {
            try
            {
                string chrome = Path.DirectorySeparatorChar == '\\'
                    ? Path.Combine(Path.Combine(Path.GetDirectoryName(BrowserFinder.GetChromeUserDataPath()), "Application"), "chrome.exe")
                    : "google-chrome";
                Process.Start(chrome, "chrome://settings/cookies");
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }
        }

        private static void Queue(Action work, AgsActions action)
        {
            ThreadPool.QueueUserWorkItem(state =>
            {
                lock (taskLock)
                {
                    try
                    {
                        OnTaskStarted(action);
                        if (work != null)
                            work();
                        Report(action);
                    }
                    catch (Exception ex)
                    {
                        Logger.LogException(ex);
                    }
                }
            });
        }

        private static void OnTaskStarted(AgsActions action)
        {
            var handler = TaskStarted;
            if (handler != null) handler(action);
        }

        /// <summary>
        /// Sends the feature's state: the cookie lists for the cookie features, and for every
        /// feature whether it is as the user wants it.
        /// </summary>
        private static void Report(AgsActions action)
        {
            if (action == AgsActions.GOOGLE_TRACKING_COOKIES || action == AgsActions.GOOGLE_YOUTUBE_COOKIES)
            {
                List<BrowserCookiePair> pairs = FindCookies(action);
                var handler = action == AgsActions.GOOGLE_TRACKING_COOKIES ? TrackingCookiesFound : YoutubeCookiesFound;
                if (handler != null) handler(pairs);
            }

            short preset = PreferencesManager.GetPreference(action);
            short current = GetCurrentStatus(action);
            FeatureStatusType status;
            if (!ApplicationFinder.IsApplicationInstalled(AgsEnumHelper.GetGoogleApplicationTypeForAction(action)))
                status = FeatureStatusType.NO_INFO;
            else if (preset == AgsEnum.CleanerSetting.IGNORE)
                status = FeatureStatusType.IGNORED;
            else if (AgsEnumHelper.IsCleaner(action))
                status = PreferencesManager.AsksForClean(preset) && current == AgsEnum.CleanerSetting.UNCLEANED
                             ? FeatureStatusType.NOT_SET_TO_DEFINED : FeatureStatusType.SET_TO_DEFINED;
            else
                status = current == preset ? FeatureStatusType.SET_TO_DEFINED : FeatureStatusType.NOT_SET_TO_DEFINED;

            var changed = SettingChanged;
            if (changed != null) changed(status, action, current, preset);
        }

        #region States

        /// <summary>
        /// ON or OFF for a setting, CLEANED or UNCLEANED for a trace.
        /// </summary>
        public static short GetCurrentStatus(AgsActions action)
        {
            if (AgsEnumHelper.IsCleaner(action))
                return CleanNeeded(action) ? AgsEnum.CleanerSetting.UNCLEANED : AgsEnum.CleanerSetting.CLEANED;
            return IsSettingOn(action) ? AgsEnum.CleanerSetting.ON : AgsEnum.CleanerSetting.OFF;
        }

        private static CleanerManager Cleaners
        {
            get { return StaticDataManager.CleanerManager; }
        }

        private static bool CleanNeeded(AgsActions action)
        {
            switch (action)
            {
                case AgsActions.CHROME_CACHE:
                    return Cleaners.chCacheCleaner.CleanNeeded();
                case AgsActions.CHROME_DOWNLOADS:
                    return Cleaners.chDownloadCleaner.CleanNeeded();
                case AgsActions.CHROME_HISTROY:
                    return HistroyDataManager.isCleanupNeeded(BrowserType.CHROME);
                case AgsActions.CHROME_COOKIES:
                    ICookieProvider provider = CookieDataManager.GetCookieProvider(BrowserType.CHROME);
                    provider.RefreshCookiesList();
                    return provider.Cookies.Count > 0;
                case AgsActions.CHROME_CLEAN_ID:
                    return ChromeIdPaths.Exists(path => GoogleChromeSettingsChanger.HasItems(GoogleChromeSettingsChanger.LocalStateFile, path));
                case AgsActions.GOOGLE_TRACKING_COOKIES:
                case AgsActions.GOOGLE_YOUTUBE_COOKIES:
                    return FindCookies(action).Count > 0;
                default:
                    string folder = TraceFolder(action);
                    return folder != null && Directory.Exists(folder) && Directory.GetFileSystemEntries(folder).Length > 0;
            }
        }

        private static void Clean(AgsActions action)
        {
            switch (action)
            {
                case AgsActions.CHROME_CACHE:
                    Cleaners.chCacheCleaner.CleanBrowserCache();
                    break;
                case AgsActions.CHROME_DOWNLOADS:
                    Cleaners.chDownloadCleaner.CleanDownloadList();
                    break;
                case AgsActions.CHROME_HISTROY:
                    HistroyDataManager.DeleteHistroy(BrowserType.CHROME);
                    break;
                case AgsActions.CHROME_COOKIES:
                    ICookieProvider provider = CookieDataManager.GetCookieProvider(BrowserType.CHROME);
                    provider.RefreshCookiesList();
                    provider.DeleteCookiesList(new List<BrowserLibs.DataManager.Cookies.CookieListItem>(provider.Cookies));
                    break;
                case AgsActions.CHROME_CLEAN_ID:
                    foreach (string path in ChromeIdPaths)
                        GoogleChromeSettingsChanger.Remove(GoogleChromeSettingsChanger.LocalStateFile, path);
                    break;
                case AgsActions.GOOGLE_TRACKING_COOKIES:
                case AgsActions.GOOGLE_YOUTUBE_COOKIES:
                    CookieFinder.DeleteCookies(FindCookies(action));
                    break;
                default:
                    string folder = TraceFolder(action);
                    if (folder != null)
                        Commons.DataManager.StaticDataManager.RecursivelyDeleteFiles(folder, new List<string>());
                    break;
            }
        }

        private static readonly List<string> ChromeIdPaths = new List<string> { "user_experience_metrics.client_id2", "metrics.client_id2" };

        private static List<BrowserCookiePair> FindCookies(AgsActions action)
        {
            return CookieFinder.FindCookies(action == AgsActions.GOOGLE_YOUTUBE_COOKIES ? "youtube" : "google");
        }

        /// <summary>
        /// Where Google Earth and Picasa keep their caches and history.
        /// </summary>
        private static string TraceFolder(AgsActions action)
        {
            string google = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Google");
            switch (action)
            {
                case AgsActions.EARTH_CLEAN_CACHE:
                    return Path.Combine(google, "GoogleEarth");
                case AgsActions.EARTH_CLEAN_HISTORY:
                    return Path.Combine(Path.Combine(google, "GoogleEarth"), "history");
                case AgsActions.PICASA_CLEAN_CACHE:
                    return Path.Combine(Path.Combine(google, "Picasa2"), "db3");
                default:
                    return null;
            }
        }

        private static IAutocompleteFormApi ChromeAutocomplete { get { return BrowserSettings.ChromeAutocompleteChanger; } }

        private static bool IsSettingOn(AgsActions action)
        {
            switch (action)
            {
                case AgsActions.CHROME_AUTOCOMPLETE_FORMS:
                    return ChromeAutocomplete.isFormAutocompeteEnabled();
                case AgsActions.CHROME_PASSWORD_CACHING:
                    return BrowserSettings.ChromePasswordSettingsChanger.isRememberPasswordSet();
                case AgsActions.CHROME_CRASH_REPORTS:
                    return BrowserSettings.ChromeStatisticsChanger.isStatisticsEnabled();
                case AgsActions.CHROME_PHISHING_FILTER:
                    return BrowserSettings.ChromePhishingChanger.isPhishingEnabled();
                case AgsActions.CHROME_DNS_PREFETCH:
                    return BrowserSettings.ChromeDnsPrefetchChanger.IsDnsPrefechSet();
                case AgsActions.CHROME_MISSPELLED_URLS:
                    return GoogleChromeSettingsChanger.Get(GoogleChromeSettingsChanger.PreferencesFile, "alternate_error_pages.enabled");
                case AgsActions.CHROME_COMPLETE_URLS:
                    return GoogleChromeSettingsChanger.Get(GoogleChromeSettingsChanger.PreferencesFile, "search.suggest_enabled");
                case AgsActions.GOOGLE_ANALYTICS_DISABLE:
                    return BrowserSettings.GoogleAnalyticsSettingsChanger.IsGoogleAnalyticsEnabled();
                default:
                    string key;
                    string value;
                    if (!RegistrySetting(action, out key, out value))
                        return false;
                    using (RegistryKey found = Registry.CurrentUser.OpenSubKey(key))
                        return found == null || Convert.ToInt32(found.GetValue(value, 1)) != 0;
            }
        }

        private static void SetSetting(AgsActions action, bool on)
        {
            switch (action)
            {
                case AgsActions.CHROME_AUTOCOMPLETE_FORMS:
                    ChromeAutocomplete.setFormAutocomplete(on);
                    break;
                case AgsActions.CHROME_PASSWORD_CACHING:
                    BrowserSettings.ChromePasswordSettingsChanger.setRememberPassword(on);
                    break;
                case AgsActions.CHROME_CRASH_REPORTS:
                    BrowserSettings.ChromeStatisticsChanger.setStatisticsSetting(on);
                    break;
                case AgsActions.CHROME_PHISHING_FILTER:
                    BrowserSettings.ChromePhishingChanger.setPhishingFeature(on);
                    break;
                case AgsActions.CHROME_DNS_PREFETCH:
                    BrowserSettings.ChromeDnsPrefetchChanger.SetDnsPrefetch(on);
                    break;
                case AgsActions.CHROME_MISSPELLED_URLS:
                    GoogleChromeSettingsChanger.Set(GoogleChromeSettingsChanger.PreferencesFile, "alternate_error_pages.enabled", on);
                    break;
                case AgsActions.CHROME_COMPLETE_URLS:
                    GoogleChromeSettingsChanger.Set(GoogleChromeSettingsChanger.PreferencesFile, "search.suggest_enabled", on);
                    break;
                case AgsActions.GOOGLE_ANALYTICS_DISABLE:
                    BrowserSettings.GoogleAnalyticsSettingsChanger.SetGoogleAnalyticsEnabled(on, true);
                    break;
                default:
                    string key;
                    string value;
                    if (!RegistrySetting(action, out key, out value))
                        return;
                    using (RegistryKey found = Registry.CurrentUser.CreateSubKey(key))
                        found.SetValue(value, on ? 1 : 0, RegistryValueKind.DWord);
                    break;
            }
        }

        /// <summary>
        /// The settings of Google Desktop, Toolbar, Earth, Update and Picasa: a DWORD below the
        /// program's key, 0 for off; a missing value is on.
        /// </summary>
        private static bool RegistrySetting(AgsActions action, out string key, out string value)
        {
            key = ApplicationFinder.GetRegistryKey(AgsEnumHelper.GetGoogleApplicationTypeForAction(action));
            switch (action)
            {
                case AgsActions.DESKTOP_USERID: value = "send_user_id"; break;
                case AgsActions.DESKTOP_REMOTE_SEARCHING: value = "remote_search"; break;
                case AgsActions.DESKTOP_CRASH_REPORTS: value = "send_crash_reports"; break;
                case AgsActions.DESKTOP_FILE_ENCRYPTION: value = "index_unencrypted"; break;
                case AgsActions.DESKTOP_PHISHING_FILTER: value = "phishing_filter"; break;
                case AgsActions.TOOLBAR_SEARCH_HISTORY: value = "search_history"; break;
                case AgsActions.TOOLBAR_AUTOCOMPLETE_FORMS: value = "autofill"; break;
                case AgsActions.TOOLBAR_STATISTICS: value = "usage_stats"; break;
                case AgsActions.TOOLBAR_MISSPELLED_URLS: value = "link_doctor"; break;
                case AgsActions.TOOLBAR_PAGE_RANK: value = "page_rank"; break;
                case AgsActions.TOOLBAR_ONLINE_BOOKMARKS: value = "online_bookmarks"; break;
                case AgsActions.TOOLBAR_SUGGEST_SEARCH_STRINGS: value = "suggest"; break;
                case AgsActions.EARTH_USER_ID: value = "send_user_id"; break;
                case AgsActions.EARTH_USAGE_STATISTICS: value = "usage_stats"; break;
                case AgsActions.UPDATE_SERVICE: value = "service_autostart"; break;
                case AgsActions.UPDATE_USERID: value = "send_user_id"; break;
                case AgsActions.UPDATE_STATISTICS: value = "usage_stats"; break;
                case AgsActions.UPDATE_AUTOUPDATE: value = "auto_update"; break;
                case AgsActions.PICASA_STATISTICS: value = "usage_stats"; break;
                default: value = null; break;
            }
            return key != null && value != null;
        }

        #endregion
    }
}
