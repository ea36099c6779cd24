/*
 * Builds the list of cleanup summary rows, one for each kind of browser data, each marked as clean
 * or as needing cleanup, and runs the clean action on registered state controllers.
 * GetCleanupStatus first adds a global Flash player cookie row. Then, for each browser reported
 * installed, it asks the history, cache, cookie and download managers whether cleanup is needed,
 * and finally appends one row per registered state controller whose ID it recognizes. After the
 * rows are built, GetAvailableOptions counts the rows that are not OK, and that count and the list
 * are published through StaticActionsHub. Controllers enter a static registry through
 * AddStateController, and both CustomBrowsersCleanupStatus and PerformCleanupForStateControllers
 * walk that registry in registration order.
 */
using StaticSettingsKeeper = Commons.StaticSettingsKeeper;
using BrowserTypeFinder = Commons.DataManager.BrowserTypeFinder;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using BrowserLibs.Cleanup.DataManager;
using BrowserLibs.Cleanup.EventManager;
using Commons;
using Commons.DataManager;
using Commons.Helper;
using Commons.AbsStates;
using StaticDataManager = BrowserLibs.Cleanup.DataManager.StaticDataManager;

namespace BrowserLibs.Cleanup
{
    /// <summary>
    /// One row of the cleanup summary: a caption, the browser it belongs to, the kind of data it
    /// covers, whether that data is already clean, and the icon that shows it. Instances are plain
    /// data holders filled by the static builders below. The only behavior is in the IsOk setter,
    /// which rewrites Caption.
    /// </summary>
    public class CleanupStatus
    {
        /// <summary>
        /// Defaults to false, so a row whose IsOk setter never ran counts as needing cleanup in
        /// GetAvailableOptions. This happens, for example, when its check threw after the row was
        /// added.
        /// </summary>
        bool _isOk;
        /// <summary>
        /// Stays null until a builder sets it, which always happens after IsOk, so a row whose
        /// check threw has no icon.
        /// </summary>
        Bitmap _icon;
        BrowserTypeFinder.BrowserType _browserType;
        CleanupStatusType _cleanupStatusType;

        /// <summary>
        /// Holds the caption text, including any status suffix that the IsOk setter appended.
        /// </summary>
        string _caption;
        /// <summary>
        /// Process-wide registry of state controllers, shared by every caller of this class. Its
        /// order is the order of AddStateController calls. That order fixes both the order of
        /// controller rows in CustomBrowsersCleanupStatus and the order in which
        /// PerformCleanupForStateControllers cleans them. Nothing in this class removes entries.
        /// </summary>
        static readonly List<StateController> StateControllers = new List<StateController>(); 
        
        /// <summary>
        /// Set by the builders to the error image when cleanup is needed and to the Automatic image
        /// when it is not.
        /// </summary>
        public Bitmap Icon
        {
            get { return _icon; }
            set { _icon = value; }
        }

        /// <summary>
        /// Browser this row belongs to; GLOBAL_SETTINGS and UNKNOWN_BROWSER_TYPE mark rows that are
        /// not tied to a single browser.
        /// </summary>
        public BrowserTypeFinder.BrowserType BrowserType
        {
            get { return _browserType; }
            set { _browserType = value; }
        }

        /// <summary>
        /// Kind of data the row covers, such as HISTORY, CACHE or COOKIES. The pair of BrowserType
        /// and this value is not unique in the built list: the Safari section and the
        /// Sf.Download.State controller can each add a SAFARI DOWNLOADS row.
        /// </summary>
        public CleanupStatusType CleanupStatusType
        {
            get { return _cleanupStatusType; }
            set { _cleanupStatusType = value; }
        }

        /// <summary>
        /// Setting this property has a side effect: besides storing the flag, it appends a
        /// localized status suffix to Caption. Caption must therefore be set first, and IsOk should
        /// be set only once per row, because each assignment appends again.
        /// </summary>
        public bool IsOk
        {
            get { return _isOk; }
            set
            {
                _isOk = value;
                // Both entries are looked up on every set, keyed by the application name from
                // settings followed by IsOk or IsNotOk, even though only one of them is used.
                string txt1 = StaticLanguageManager.language.GetEntry(StaticSettingsKeeper.Settings.ApplicationName + "IsOk");
                string txt2 = StaticLanguageManager.language.GetEntry(StaticSettingsKeeper.Settings.ApplicationName + "IsNotOk");
                // Example: with Caption "History" and the IsOk entry resolving to "clean", setting
                // true leaves "History - clean", and setting it again gives "History - clean -
                // clean". If Caption is still null, the result is just the suffix, because string
                // concatenation treats null as empty.
                Caption = Caption + (value ? " - " + txt1 : " - " + txt2);
            }
        }

        /// <summary>
        /// Plain storage with no side effect; assigning it after IsOk replaces the status suffix
        /// that the setter added.
        /// </summary>
        public string Caption
        {
            get { return _caption; }
            set { _caption = value; }
        }

        /// <summary>
        /// Builds the whole summary in a fixed order. The global Flash row comes first, then rows
        /// for Internet Explorer, Firefox 2, Firefox 3, Chrome, Opera, Navigator and Safari for
        /// whichever are installed, then controller rows. It also publishes the pending count and
        /// the list through StaticActionsHub before returning. Every step sits inside a try block
        /// that logs, so exceptions never leave this method and the caller always receives a list,
        /// possibly an empty one.
        /// </summary>
        public static List<CleanupStatus> GetCleanupStatus()
        {
            var cleanupStatusList = new List<CleanupStatus>();

            try
            {
                // This row is added before any browser check and is not tied to an installed
                // browser. It is tagged with BrowserType.GLOBAL_SETTINGS.
                var cleanupStatus = new CleanupStatus();
                cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.GLOBAL_SETTINGS;
                // Each row is added to the list before its check runs. If the check throws, the
                // row stays in the result with only the fields set so far, and IsOk keeps its
                // default of false.
                cleanupStatusList.Add(cleanupStatus);
                cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("FlashPlayerCooliesCaption");
                cleanupStatus.CleanupStatusType = CleanupStatusType.FLASH_PLAYER_COOKIES;
                // The Flash check goes through a cleaner object on CleanerManager rather than a
                // browser data manager, and it runs whether or not any browser is installed.
                bool cleanNeeded = StaticDataManager.CleanerManager.flashPlayerCooliesCleaner.CleanNeeded();
                cleanupStatus.IsOk = !cleanNeeded;
                // Same mapping as every other row: the error image when cleanup is needed, the
                // Automatic image when it is not.
                cleanupStatus.Icon = cleanNeeded ? Commons.Properties.Resources.error : Commons.Properties.Resources.Automatic;
            }
            catch (Exception ex)
            {
                // A failure here leaves any partly built global row in place and moves on to the
                // browser sections.
                Logger.LogException(ex);
            }

            // Each browser has its own try block, so an exception in one browser's checks ends
            // only that browser's remaining rows. Rows already added for that browser stay in the
            // list.
            try
            {
                // Internet Explorer contributes three rows, for history, cache and cookies, and
                // only when the finder reports it installed.
                if (BrowserTypeFinder.BrowserFinder.IsBrowserVersionInstalled(BrowserTypeFinder.BrowserType.INTERNET_EXPLORER))
                {
                    var cleanupStatus = new CleanupStatus();
                    cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.INTERNET_EXPLORER;
                    // The row is added before its caption and check, following the same rule as
                    // the global row.
                    cleanupStatusList.Add(cleanupStatus);
                    cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("HistoryCaption");
                    cleanupStatus.CleanupStatusType = CleanupStatusType.HISTORY;
                    // History and cookie checks are static data-manager calls keyed by browser
                    // type. Cache and download checks instead go through one cleaner instance per
                    // browser on CleanerManager.
                    bool cleanNeeded = HistroyDataManager.isCleanupNeeded(BrowserTypeFinder.BrowserType.INTERNET_EXPLORER);
                    cleanupStatus.IsOk = !cleanNeeded;
                    if (cleanNeeded)
                        cleanupStatus.Icon = Commons.Properties.Resources.error;
                    else
                        cleanupStatus.Icon = Commons.Properties.Resources.Automatic;

                    // The variable is reused for the next row; the previous row stays reachable
                    // through the list. From here on, each block repeats the same order: add,
                    // caption, browser type, status type, check, IsOk, icon.
                    cleanupStatus = new CleanupStatus();
                    cleanupStatusList.Add(cleanupStatus);
                    cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("InCacheCaption");
                    cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.INTERNET_EXPLORER;
                    cleanupStatus.CleanupStatusType = CleanupStatusType.CACHE;
                    // ieCacheCleaner answers only for the cache row; the cookie row below asks
                    // CookieDataManager instead.
                    cleanNeeded = StaticDataManager.CleanerManager.ieCacheCleaner.CleanNeeded();
                    cleanupStatus.IsOk = !cleanNeeded;
                    if (cleanNeeded)
                        cleanupStatus.Icon = Commons.Properties.Resources.error;
                    else
                        cleanupStatus.Icon = Commons.Properties.Resources.Automatic;

                    cleanupStatus = new CleanupStatus();
                    cleanupStatusList.Add(cleanupStatus);
                    cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("InCookiesCaption");
                    cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.INTERNET_EXPLORER;
                    cleanupStatus.CleanupStatusType = CleanupStatusType.COOKIES;
                    // Cookie checks for every browser go through CookieDataManager.isCleanupNeeded
                    // with the browser type as the key.
                    cleanNeeded = StaticDataManager.CookieDataManager.isCleanupNeeded(BrowserTypeFinder.BrowserType.INTERNET_EXPLORER);
                    cleanupStatus.IsOk = !cleanNeeded;
                    if (cleanNeeded)
                        cleanupStatus.Icon = Commons.Properties.Resources.error;
                    else
                        cleanupStatus.Icon = Commons.Properties.Resources.Automatic;
                }
            }
            catch (Exception ex)
            {
                // Reaching this catch skips any Internet Explorer rows not yet added; the Firefox
                // sections still run.
                Logger.LogException(ex);  
            }

            try
            {

                // Firefox 2 rows need both an installed Firefox 2 and a Firefox 2 selection in the
                // shared Commons StaticDataManager. The Firefox 3 block checks for the other
                // selection value, so a single selection yields rows for at most one of the two
                // versions.
                if (BrowserTypeFinder.BrowserFinder.IsBrowserVersionInstalled(BrowserTypeFinder.BrowserType.FIREFOX_2) && Commons.DataManager.StaticDataManager.SelectedFirefoxVersion == FirefoxVersionSelect.FIREFOX_2)
                {
                    var cleanupStatus = new CleanupStatus();
                    cleanupStatusList.Add(cleanupStatus);
                    cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("FFHistoryCaption");
                    cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.FIREFOX_2;
                    cleanupStatus.CleanupStatusType = CleanupStatusType.HISTORY;
                    // The history check reuses the same manager as the other browsers, passing
                    // FIREFOX_2 as the key.
                    bool cleanNeeded = HistroyDataManager.isCleanupNeeded(BrowserTypeFinder.BrowserType.FIREFOX_2);
                    cleanupStatus.IsOk = !cleanNeeded;
                    if (cleanNeeded)
                        cleanupStatus.Icon = Commons.Properties.Resources.error;
                    else
                        cleanupStatus.Icon = Commons.Properties.Resources.Automatic;

                    cleanupStatus = new CleanupStatus();
                    cleanupStatusList.Add(cleanupStatus);
                    cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("FFInCacheCaption");
                    cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.FIREFOX_2;
                    cleanupStatus.CleanupStatusType = CleanupStatusType.CACHE;
                    // The Firefox 2 cache has its own cleaner instance, separate from the Firefox
                    // 3 one.
                    cleanNeeded = StaticDataManager.CleanerManager.ff2CacheCleaner.CleanNeeded();
                    cleanupStatus.IsOk = !cleanNeeded;
                    if (cleanNeeded)
                        cleanupStatus.Icon = Commons.Properties.Resources.error;
                    else
                        cleanupStatus.Icon = Commons.Properties.Resources.Automatic;

                    cleanupStatus = new CleanupStatus();
                    cleanupStatusList.Add(cleanupStatus);
                    cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("FFInCookiesCaption");
                    cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.FIREFOX_2;
                    cleanupStatus.CleanupStatusType = CleanupStatusType.COOKIES;
                    // The cookie check is keyed by FIREFOX_2, so it is answered separately from
                    // the Firefox 3 cookie row.
                    cleanNeeded = StaticDataManager.CookieDataManager.isCleanupNeeded(BrowserTypeFinder.BrowserType.FIREFOX_2);
                    cleanupStatus.IsOk = !cleanNeeded;
                    if (cleanNeeded)
                        cleanupStatus.Icon = Commons.Properties.Resources.error;
                    else
                        cleanupStatus.Icon = Commons.Properties.Resources.Automatic;

                    // The downloads row makes four Firefox 2 rows in all, with the check done by
                    // ff2DownloadCleaner.
                    cleanupStatus = new CleanupStatus();
                    cleanupStatusList.Add(cleanupStatus);
                    cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("FFDownloadsCaption");
                    cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.FIREFOX_2;
                    cleanupStatus.CleanupStatusType = CleanupStatusType.DOWNLOADS;
                    cleanNeeded = StaticDataManager.CleanerManager.ff2DownloadCleaner.CleanNeeded();
                    cleanupStatus.IsOk = !cleanNeeded;
                    if (cleanNeeded)
                        cleanupStatus.Icon = Commons.Properties.Resources.error;
                    else
                        cleanupStatus.Icon = Commons.Properties.Resources.Automatic;
                }
            }
            catch (Exception ex)
            {
                // Logged like the other sections; the Firefox 3 rows are still tried next.
                Logger.LogException(ex);
            }

            try
            {
                // Firefox 3 yields six rows when it is installed and selected: history, cache,
                // cookies, DOM cookies, downloads and offline content.
                if (BrowserTypeFinder.BrowserFinder.IsBrowserVersionInstalled(BrowserTypeFinder.BrowserType.FIREFOX_3) && Commons.DataManager.StaticDataManager.SelectedFirefoxVersion == FirefoxVersionSelect.FIREFOX_3)
                {
                    var cleanupStatus = new CleanupStatus();
                    cleanupStatusList.Add(cleanupStatus);
                    cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("FFHistoryCaption");
                    cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.FIREFOX_3;
                    cleanupStatus.CleanupStatusType = CleanupStatusType.HISTORY;
                    bool cleanNeeded = HistroyDataManager.isCleanupNeeded(BrowserTypeFinder.BrowserType.FIREFOX_3);
                    cleanupStatus.IsOk = !cleanNeeded;
                    if (cleanNeeded)
                        cleanupStatus.Icon = Commons.Properties.Resources.error;
                    else
                        cleanupStatus.Icon = Commons.Properties.Resources.Automatic;

                    cleanupStatus = new CleanupStatus();
                    cleanupStatusList.Add(cleanupStatus);
                    cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("FFInCacheCaption");
                    cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.FIREFOX_3;
                    cleanupStatus.CleanupStatusType = CleanupStatusType.CACHE;
                    // Uses ff3CacheCleaner, the Firefox 3 counterpart of the cleaner used in the
                    // Firefox 2 block.
                    cleanNeeded = StaticDataManager.CleanerManager.ff3CacheCleaner.CleanNeeded();
                    cleanupStatus.IsOk = !cleanNeeded;
                    if (cleanNeeded)
                        cleanupStatus.Icon = Commons.Properties.Resources.error;
                    else
                        cleanupStatus.Icon = Commons.Properties.Resources.Automatic;

                    cleanupStatus = new CleanupStatus();
                    cleanupStatusList.Add(cleanupStatus);
                    cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("FFInCookiesCaption");
                    cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.FIREFOX_3;
                    cleanupStatus.CleanupStatusType = CleanupStatusType.COOKIES;
                    cleanNeeded = StaticDataManager.CookieDataManager.isCleanupNeeded(BrowserTypeFinder.BrowserType.FIREFOX_3);
                    cleanupStatus.IsOk = !cleanNeeded;
                    if (cleanNeeded)
                        cleanupStatus.Icon = Commons.Properties.Resources.error;
                    else
                        cleanupStatus.Icon = Commons.Properties.Resources.Automatic;

                    cleanupStatus = new CleanupStatus();
                    cleanupStatusList.Add(cleanupStatus);
                    cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("FFArchivedInCookiesCaption");
                    cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.FIREFOX_3;
                    cleanupStatus.CleanupStatusType = CleanupStatusType.FF_DOM_COOKIES;
                    // This row uses DomCookiesExist, a check with no browser argument, rather than
                    // isCleanupNeeded. Any existing DOM cookies mark the row as needing cleanup.
                    cleanNeeded = StaticDataManager.CookieDataManager.DomCookiesExist();
                    cleanupStatus.IsOk = !cleanNeeded;
                    if (cleanNeeded)
                        cleanupStatus.Icon = Commons.Properties.Resources.error;
                    else
                        cleanupStatus.Icon = Commons.Properties.Resources.Automatic;

                    cleanupStatus = new CleanupStatus();
                    cleanupStatusList.Add(cleanupStatus);
                    cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("FFDownloadsCaption");
                    cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.FIREFOX_3;
                    cleanupStatus.CleanupStatusType = CleanupStatusType.DOWNLOADS;
                    // Downloads for Firefox 3 are checked by ff3DownloadCleaner.
                    cleanNeeded = StaticDataManager.CleanerManager.ff3DownloadCleaner.CleanNeeded();
                    cleanupStatus.IsOk = !cleanNeeded;
                    if (cleanNeeded)
                        cleanupStatus.Icon = Commons.Properties.Resources.error;
                    else
                        cleanupStatus.Icon = Commons.Properties.Resources.Automatic;

                    // Only the Firefox 3 section produces an offline content row.
                    cleanupStatus = new CleanupStatus();
                    cleanupStatusList.Add(cleanupStatus);
                    cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("FFOfflineContentCaption");
                    cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.FIREFOX_3;
                    cleanupStatus.CleanupStatusType = CleanupStatusType.OFFLINE_CONTENT;
                    cleanNeeded = StaticDataManager.CleanerManager.ff3OfflineContentCleaner.CleanNeeded();
                    cleanupStatus.IsOk = !cleanNeeded;
                    if (cleanNeeded)
                        cleanupStatus.Icon = Commons.Properties.Resources.error;
                    else
                        cleanupStatus.Icon = Commons.Properties.Resources.Automatic;
                }
            }
            catch (Exception ex)
            {
                // Logged; the Chrome section still runs.
                Logger.LogException(ex);
            }

            try
            {
                // Chrome contributes four rows, for history, cache, cookies and downloads. Its
                // forms data and password rows come only from state controllers.
                if (BrowserTypeFinder.BrowserFinder.IsBrowserVersionInstalled(BrowserTypeFinder.BrowserType.CHROME))
                {
                    var cleanupStatus = new CleanupStatus();
                    cleanupStatusList.Add(cleanupStatus);
                    cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("CHHistoryCaption");
                    cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.CHROME;
                    cleanupStatus.CleanupStatusType = CleanupStatusType.HISTORY;
                    bool cleanNeeded = HistroyDataManager.isCleanupNeeded(BrowserTypeFinder.BrowserType.CHROME);
                    cleanupStatus.IsOk = !cleanNeeded;
                    if (cleanNeeded)
                        cleanupStatus.Icon = Commons.Properties.Resources.error;
                    else
                        cleanupStatus.Icon = Commons.Properties.Resources.Automatic;

                    cleanupStatus = new CleanupStatus();
                    cleanupStatusList.Add(cleanupStatus);
                    cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("CHInCacheCaption");
                    cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.CHROME;
                    cleanupStatus.CleanupStatusType = CleanupStatusType.CACHE;
                    // The Chrome cache check goes through chCacheCleaner on CleanerManager.
                    cleanNeeded = StaticDataManager.CleanerManager.chCacheCleaner.CleanNeeded();
                    cleanupStatus.IsOk = !cleanNeeded;
                    if (cleanNeeded)
                        cleanupStatus.Icon = Commons.Properties.Resources.error;
                    else
                        cleanupStatus.Icon = Commons.Properties.Resources.Automatic;

                    cleanupStatus = new CleanupStatus();
                    cleanupStatusList.Add(cleanupStatus);
                    cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("CHInCookiesCaption");
                    cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.CHROME;
                    cleanupStatus.CleanupStatusType = CleanupStatusType.COOKIES;
                    cleanNeeded = StaticDataManager.CookieDataManager.isCleanupNeeded(BrowserTypeFinder.BrowserType.CHROME);
                    cleanupStatus.IsOk = !cleanNeeded;
                    if (cleanNeeded)
                        cleanupStatus.Icon = Commons.Properties.Resources.error;
                    else
                        cleanupStatus.Icon = Commons.Properties.Resources.Automatic;

                    cleanupStatus = new CleanupStatus();
                    cleanupStatusList.Add(cleanupStatus);
                    cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("CHDownloadsCaption");
                    cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.CHROME;
                    cleanupStatus.CleanupStatusType = CleanupStatusType.DOWNLOADS;
                    // Chrome downloads are checked by chDownloadCleaner.
                    cleanNeeded = StaticDataManager.CleanerManager.chDownloadCleaner.CleanNeeded();
                    cleanupStatus.IsOk = !cleanNeeded;
                    if (cleanNeeded)
                        cleanupStatus.Icon = Commons.Properties.Resources.error;
                    else
                        cleanupStatus.Icon = Commons.Properties.Resources.Automatic;
                }
            }
            catch (Exception ex)
            {
                // Logged; the Opera section still runs.
                Logger.LogException(ex);
            }

            try
            {
                // Opera follows the Chrome layout. Here CleanupStatusType is set before
                // BrowserType, which changes nothing because neither setter has a side effect.
                if (BrowserTypeFinder.BrowserFinder.IsBrowserVersionInstalled(BrowserTypeFinder.BrowserType.OPERA))
                {
                    var cleanupStatus = new CleanupStatus();
                    cleanupStatusList.Add(cleanupStatus);
                    cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("OPHistoryCaption");
                    cleanupStatus.CleanupStatusType = CleanupStatusType.HISTORY;
                    cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.OPERA;
                    bool cleanNeeded = HistroyDataManager.isCleanupNeeded(BrowserTypeFinder.BrowserType.OPERA);
                    cleanupStatus.IsOk = !cleanNeeded;
                    if (cleanNeeded)
                        cleanupStatus.Icon = Commons.Properties.Resources.error;
                    else
                        cleanupStatus.Icon = Commons.Properties.Resources.Automatic;

                    cleanupStatus = new CleanupStatus();
                    cleanupStatusList.Add(cleanupStatus);
                    cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("OPInCacheCaption");
                    cleanupStatus.CleanupStatusType = CleanupStatusType.CACHE;
                    cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.OPERA;
                    // The Opera cache check goes through opCacheCleaner.
                    cleanNeeded = StaticDataManager.CleanerManager.opCacheCleaner.CleanNeeded();
                    cleanupStatus.IsOk = !cleanNeeded;
                    if (cleanNeeded)
                        cleanupStatus.Icon = Commons.Properties.Resources.error;
                    else
                        cleanupStatus.Icon = Commons.Properties.Resources.Automatic;

                    cleanupStatus = new CleanupStatus();
                    cleanupStatusList.Add(cleanupStatus);
                    cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("OPInCookiesCaption");
                    cleanupStatus.CleanupStatusType = CleanupStatusType.COOKIES;
                    cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.OPERA;
                    cleanNeeded = StaticDataManager.CookieDataManager.isCleanupNeeded(BrowserTypeFinder.BrowserType.OPERA);
                    cleanupStatus.IsOk = !cleanNeeded;
                    if (cleanNeeded)
                        cleanupStatus.Icon = Commons.Properties.Resources.error;
                    else
                        cleanupStatus.Icon = Commons.Properties.Resources.Automatic;

                    cleanupStatus = new CleanupStatus();
                    cleanupStatusList.Add(cleanupStatus);
                    cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("OPDownloadsCaption");
                    cleanupStatus.CleanupStatusType = CleanupStatusType.DOWNLOADS;
                    cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.OPERA;
                    // Opera downloads are checked by opDownloadCleaner.
                    cleanNeeded = StaticDataManager.CleanerManager.opDownloadCleaner.CleanNeeded();
                    cleanupStatus.IsOk = !cleanNeeded;
                    if (cleanNeeded)
                        cleanupStatus.Icon = Commons.Properties.Resources.error;
                    else
                        cleanupStatus.Icon = Commons.Properties.Resources.Automatic;
                }
            }
            catch (Exception ex)
            {
                // Logged; the Navigator section still runs.
                Logger.LogException(ex);
            }

            try
            {
                // Navigator rows use the NN caption keys and the nn cleaners on CleanerManager, in
                // the same four-row layout.
                if (BrowserTypeFinder.BrowserFinder.IsBrowserVersionInstalled(BrowserTypeFinder.BrowserType.NAVIGATOR))
                {
                    var cleanupStatus = new CleanupStatus();
                    cleanupStatusList.Add(cleanupStatus);
                    cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("NNHistoryCaption");
                    cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.NAVIGATOR;
                    cleanupStatus.CleanupStatusType = CleanupStatusType.HISTORY;
                    bool cleanNeeded = HistroyDataManager.isCleanupNeeded(BrowserTypeFinder.BrowserType.NAVIGATOR);
                    cleanupStatus.IsOk = !cleanNeeded;
                    if (cleanNeeded)
                        cleanupStatus.Icon = Commons.Properties.Resources.error;
                    else
                        cleanupStatus.Icon = Commons.Properties.Resources.Automatic;

                    cleanupStatus = new CleanupStatus();
                    cleanupStatusList.Add(cleanupStatus);
                    cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("NNInCacheCaption");
                    cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.NAVIGATOR;
                    cleanupStatus.CleanupStatusType = CleanupStatusType.CACHE;
                    // The Navigator cache check goes through nnCacheCleaner.
                    cleanNeeded = StaticDataManager.CleanerManager.nnCacheCleaner.CleanNeeded();
                    cleanupStatus.IsOk = !cleanNeeded;
                    if (cleanNeeded)
                        cleanupStatus.Icon = Commons.Properties.Resources.error;
                    else
                        cleanupStatus.Icon = Commons.Properties.Resources.Automatic;

                    cleanupStatus = new CleanupStatus();
                    cleanupStatusList.Add(cleanupStatus);
                    cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("NNInCookiesCaption");
                    cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.NAVIGATOR;
                    cleanupStatus.CleanupStatusType = CleanupStatusType.COOKIES;
                    cleanNeeded = StaticDataManager.CookieDataManager.isCleanupNeeded(BrowserTypeFinder.BrowserType.NAVIGATOR);
                    cleanupStatus.IsOk = !cleanNeeded;
                    if (cleanNeeded)
                        cleanupStatus.Icon = Commons.Properties.Resources.error;
                    else
                        cleanupStatus.Icon = Commons.Properties.Resources.Automatic;

                    cleanupStatus = new CleanupStatus();
                    cleanupStatusList.Add(cleanupStatus);
                    cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("NNDownloadsCaption");
                    cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.NAVIGATOR;
                    cleanupStatus.CleanupStatusType = CleanupStatusType.DOWNLOADS;
                    // Navigator downloads are checked by nnDownloadCleaner.
                    cleanNeeded = StaticDataManager.CleanerManager.nnDownloadCleaner.CleanNeeded();
                    cleanupStatus.IsOk = !cleanNeeded;
                    if (cleanNeeded)
                        cleanupStatus.Icon = Commons.Properties.Resources.error;
                    else
                        cleanupStatus.Icon = Commons.Properties.Resources.Automatic;
                }
            }
            catch (Exception ex)
            {
                // Logged; the Safari section still runs.
                Logger.LogException(ex);
            }

            try
            {
                // Safari rows follow the same four-row layout, using the SF caption keys and the
                // sf cleaners.
                if (BrowserTypeFinder.BrowserFinder.IsBrowserVersionInstalled(BrowserTypeFinder.BrowserType.SAFARI))
                {
                    var cleanupStatus = new CleanupStatus();
                    cleanupStatusList.Add(cleanupStatus);
                    cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("SFHistoryCaption");
                    cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.SAFARI;
                    cleanupStatus.CleanupStatusType = CleanupStatusType.HISTORY;
                    bool cleanNeeded = HistroyDataManager.isCleanupNeeded(BrowserTypeFinder.BrowserType.SAFARI);
                    cleanupStatus.IsOk = !cleanNeeded;
                    if (cleanNeeded)
                        cleanupStatus.Icon = Commons.Properties.Resources.error;
                    else
                        cleanupStatus.Icon = Commons.Properties.Resources.Automatic;

                    cleanupStatus = new CleanupStatus();
                    cleanupStatusList.Add(cleanupStatus);
                    cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("SFInCacheCaption");
                    cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.SAFARI;
                    cleanupStatus.CleanupStatusType = CleanupStatusType.CACHE;
                    // The Safari cache check goes through sfCacheCleaner.
                    cleanNeeded = StaticDataManager.CleanerManager.sfCacheCleaner.CleanNeeded();
                    cleanupStatus.IsOk = !cleanNeeded;
                    if (cleanNeeded)
                        cleanupStatus.Icon = Commons.Properties.Resources.error;
                    else
                        cleanupStatus.Icon = Commons.Properties.Resources.Automatic;

                    cleanupStatus = new CleanupStatus();
                    cleanupStatusList.Add(cleanupStatus);
                    cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("SFInCookiesCaption");
                    cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.SAFARI;
                    cleanupStatus.CleanupStatusType = CleanupStatusType.COOKIES;
                    cleanNeeded = StaticDataManager.CookieDataManager.isCleanupNeeded(BrowserTypeFinder.BrowserType.SAFARI);
                    cleanupStatus.IsOk = !cleanNeeded;
                    if (cleanNeeded)
                        cleanupStatus.Icon = Commons.Properties.Resources.error;
                    else
                        cleanupStatus.Icon = Commons.Properties.Resources.Automatic;

                    cleanupStatus = new CleanupStatus();
                    cleanupStatusList.Add(cleanupStatus);
                    cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("SFDownloadsCaption");
                    cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.SAFARI;
                    cleanupStatus.CleanupStatusType = CleanupStatusType.DOWNLOADS;
                    // Safari downloads are checked by sfDownloadCleaner.
                    cleanNeeded = StaticDataManager.CleanerManager.sfDownloadCleaner.CleanNeeded();
                    cleanupStatus.IsOk = !cleanNeeded;
                    if (cleanNeeded)
                        cleanupStatus.Icon = Commons.Properties.Resources.error;
                    else
                        cleanupStatus.Icon = Commons.Properties.Resources.Automatic;
                }
            }
            catch (Exception ex)
            {
                // Any Safari failure is logged, and controller rows and the pending count are
                // still produced.
                Logger.LogException(ex);
            }
            // An exception thrown while building controller rows is logged, and the pending count
            // below is still reported.
            try
            {
                // Controller rows always come after every built-in browser row, in registry order.
                cleanupStatusList.AddRange(CustomBrowsersCleanupStatus());
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }
            try
            {
                int count = 0;
                // After the call below, available holds the number of rows whose IsOk is false.
                int available = 0;

                // Example: the global row plus three Internet Explorer rows, two of them needing
                // cleanup, leave count at 4 and available at 2.
                GetAvailableOptions(cleanupStatusList, ref count, ref available);

                // Publishes the number of rows still needing cleanup, not the total number of
                // rows.
                StaticActionsHub.SetNumberOfUndoneTasksChanged(available);
                // Passes the complete list, controller rows included, to the hub.
                StaticActionsHub.RecognizeCleanupOptionsStateChanged(cleanupStatusList);
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }
            // Returned even after failures; it holds whatever rows were added before any
            // exception.
            return cleanupStatusList;
        }

        /// <summary>
        /// Runs the Clean action on each registered controller in registration order. Each
        /// controller has its own try block, so a failing controller is logged and the rest still
        /// run.
        /// </summary>
        public static void PerformCleanupForStateControllers()
        {
            foreach (StateController sc in StateControllers)
            {
                try
                {
                    // The action name is a fixed string; each controller decides what Clean does.
                    sc.PerformAction("Clean");
                    // Pumps pending Windows Forms messages between controllers so the UI can
                    // repaint during a long cleanup. It runs only when PerformAction returned
                    // normally. Handlers run inside DoEvents must not call AddStateController,
                    // because changing the list during this foreach makes the next iteration throw
                    // outside the per-controller catch.
                    Application.DoEvents();
                }
                catch (Exception ex)
                {
                    Logger.LogException(ex);
                }
            }
        }

        /// <summary>
        /// Turns each registered controller into at most one summary row by matching its state ID
        /// against a fixed table of cases. Browser type, caption key and status type come from the
        /// matched case. Unlike the built-in sections, no install check is made. IDs not in the
        /// table give no row.
        /// </summary>
        static IEnumerable<CleanupStatus> CustomBrowsersCleanupStatus()
        {
            // Built fresh on each call; an empty registry gives an empty list.
            List<CleanupStatus> cleanupStatusList = new List<CleanupStatus>();
            foreach (StateController sc in StateControllers)
            {

                // The switch compares IDs by exact, case-sensitive string equality.
                string stateId = sc.GetStateId();
                // A controller with no ID is skipped and adds no row.
                if (stateId == null)
                    continue; //null exception just in case
                                switch (stateId)
                {   
                    // Every case repeats one pattern: add a new row; set caption, browser type and
                    // status type; then derive IsOk and the icon from whether the controller
                    // currently has a Dirty state.
                    case "Ac.Password.State":
                        {
                            var cleanupStatus = new CleanupStatus();
                            cleanupStatusList.Add(cleanupStatus);
                            cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("ACFormsDataCaption");
                            cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.INTERNET_EXPLORER;
                            cleanupStatus.CleanupStatusType = CleanupStatusType.FORMS_DATA;
                            // A present Dirty state means cleanup is needed, so IsOk gets its
                            // negation. The IsOk setter then appends the status suffix to the
                            // caption set just above.
                            bool sce = sc.StateExists("Dirty");
                            cleanupStatus.IsOk = !sce;
                            // Same icon mapping as the built-in rows: error when Dirty exists,
                            // Automatic when it does not.
                            cleanupStatus.Icon = sce ? Commons.Properties.Resources.error : Commons.Properties.Resources.Automatic;
                            break;
                        }
                    // Yields a CHROME FORMS_DATA row.
                    case "Ac.Form.State":
                        {
                            var cleanupStatus = new CleanupStatus();
                            cleanupStatusList.Add(cleanupStatus);
                            cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("ChFormsDataCaption");
                            cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.CHROME;
                            cleanupStatus.CleanupStatusType = CleanupStatusType.FORMS_DATA;
                            bool sce = sc.StateExists("Dirty");
                            cleanupStatus.IsOk = !sce;
                            cleanupStatus.Icon = sce ? Commons.Properties.Resources.error : Commons.Properties.Resources.Automatic;
                            break;
                        }
                    // Yields a CHROME SAVED_PASSWORD row.
                    case "Ch.Password.State":
                        {
                            var cleanupStatus = new CleanupStatus();
                            cleanupStatusList.Add(cleanupStatus);
                            cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("OPPasswordsDataCaption");
                            cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.CHROME;
                            cleanupStatus.CleanupStatusType = CleanupStatusType.SAVED_PASSWORD;
                            bool sce = sc.StateExists("Dirty");
                            cleanupStatus.IsOk = !sce;
                            cleanupStatus.Icon = sce ? Commons.Properties.Resources.error : Commons.Properties.Resources.Automatic;
                            break;
                        }
                    case "Ff3.Form.State":
                        {
                            var cleanupStatus = new CleanupStatus();
                            cleanupStatusList.Add(cleanupStatus);
                            cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("CHFormsDataCaption");
                            cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.FIREFOX_2;
                            cleanupStatus.CleanupStatusType = CleanupStatusType.FORMS_DATA;
                            bool sce = sc.StateExists("Dirty");
                            cleanupStatus.IsOk = !sce;
                            cleanupStatus.Icon = sce ? Commons.Properties.Resources.error : Commons.Properties.Resources.Automatic;
                            break;
                        }
                    // Yields an INTERNET_EXPLORER FORMS_DATA row.
                    case "Ie.Form.State":
                        {
                            var cleanupStatus = new CleanupStatus();
                            cleanupStatusList.Add(cleanupStatus);
                            cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("IEFormsDataCaption");
                            cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.INTERNET_EXPLORER;
                            cleanupStatus.CleanupStatusType = CleanupStatusType.FORMS_DATA;
                            bool sce = sc.StateExists("Dirty");
                            cleanupStatus.IsOk = !sce;
                            cleanupStatus.Icon = sce ? Commons.Properties.Resources.error : Commons.Properties.Resources.Automatic;
                            break;
                        }
                    case "Ie.Order.Info.State":
                        {
                            var cleanupStatus = new CleanupStatus();
                            cleanupStatusList.Add(cleanupStatus);
                            cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("IEOrderInfoCaption");
                            cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.INTERNET_EXPLORER;
                            cleanupStatus.CleanupStatusType = CleanupStatusType.SAVED_PASSWORD;
                            bool sce = sc.StateExists("Dirty");
                            cleanupStatus.IsOk = !sce;
                            cleanupStatus.Icon = sce ? Commons.Properties.Resources.error : Commons.Properties.Resources.Automatic;
                            break;
                        }
                    case "Op.Form.State":
                        {
                            var cleanupStatus = new CleanupStatus();
                            cleanupStatusList.Add(cleanupStatus);
                            cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("NNFormsDataCaption");
                            cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.OPERA;
                            cleanupStatus.CleanupStatusType = CleanupStatusType.FORMS_DATA;
                            bool sce = sc.StateExists("Dirty");
                            cleanupStatus.IsOk = !sce;
                            cleanupStatus.Icon = sce ? Commons.Properties.Resources.error : Commons.Properties.Resources.Automatic;
                            break;
                        }
                    case "Nn.Form.State":
                        {
                            var cleanupStatus = new CleanupStatus();
                            cleanupStatusList.Add(cleanupStatus);
                            cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("OPFormsDataCaption");
                            cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.SAFARI;
                            cleanupStatus.CleanupStatusType = CleanupStatusType.FORMS_DATA;
                            bool sce = sc.StateExists("Dirty");
                            cleanupStatus.IsOk = !sce;
                            cleanupStatus.Icon = sce ? Commons.Properties.Resources.error : Commons.Properties.Resources.Automatic;
                            break;
                        }
                    // Yields a SAFARI SAVED_PASSWORD row.
                    case "Sf.Password.State":
                        {
                            var cleanupStatus = new CleanupStatus();
                            cleanupStatusList.Add(cleanupStatus);
                            cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("NNPasswordsCaption");
                            cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.SAFARI;
                            cleanupStatus.CleanupStatusType = CleanupStatusType.SAVED_PASSWORD;
                            bool sce = sc.StateExists("Dirty");
                            cleanupStatus.IsOk = !sce;
                            cleanupStatus.Icon = sce ? Commons.Properties.Resources.error : Commons.Properties.Resources.Automatic;
                            break;
                        }
                    // Tagged UNKNOWN_BROWSER_TYPE, so this icon cache row is not tied to any
                    // single browser.
                    case "Tc.Icon.State":
                        {
                            var cleanupStatus = new CleanupStatus();
                            cleanupStatusList.Add(cleanupStatus);
                            cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("ThIconCacheCaption");
                            cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.UNKNOWN_BROWSER_TYPE;
                            cleanupStatus.CleanupStatusType = CleanupStatusType.ICON_CACHE;
                            bool sce = sc.StateExists("Dirty");
                            cleanupStatus.IsOk = !sce;
                            cleanupStatus.Icon = sce ? Commons.Properties.Resources.error : Commons.Properties.Resources.Automatic;
                            break;
                        }
                    // Yields an OPERA ICON_CACHE row.
                    case "Op.Icon.State":
                        {
                            var cleanupStatus = new CleanupStatus();
                            cleanupStatusList.Add(cleanupStatus);
                            cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("OPIconCacheCaption");
                            cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.OPERA;
                            cleanupStatus.CleanupStatusType = CleanupStatusType.ICON_CACHE;
                            bool sce = sc.StateExists("Dirty");
                            cleanupStatus.IsOk = !sce;
                            cleanupStatus.Icon = sce ? Commons.Properties.Resources.error : Commons.Properties.Resources.Automatic;
                            break;
                        }
                    case "Nn.History.State":
                        {
                            var cleanupStatus = new CleanupStatus();
                            cleanupStatusList.Add(cleanupStatus);
                            cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("OPHistoryCaption");
                            cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.OPERA;
                            cleanupStatus.CleanupStatusType = CleanupStatusType.ICON_CACHE;
                            bool sce = sc.StateExists("Dirty");
                            cleanupStatus.IsOk = !sce;
                            cleanupStatus.Icon = sce ? Commons.Properties.Resources.error : Commons.Properties.Resources.Automatic;
                            break;
                        }
                    // The Safari section of GetCleanupStatus can also add a SAFARI DOWNLOADS row,
                    // so with both present the list holds two such rows.
                    case "Sf.Download.State":
                        {
                            var cleanupStatus = new CleanupStatus();
                            cleanupStatusList.Add(cleanupStatus);
                            cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("SFDownloadsCaption");
                            cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.SAFARI;
                            cleanupStatus.CleanupStatusType = CleanupStatusType.DOWNLOADS;
                            bool sce = sc.StateExists("Dirty");
                            cleanupStatus.IsOk = !sce;
                            cleanupStatus.Icon = sce ? Commons.Properties.Resources.error : Commons.Properties.Resources.Automatic;
                            break;
                        }
                    // Like the downloads case, this can sit beside the SAFARI COOKIES row from the
                    // Safari section.
                    case "Sf.Cookies.State":
                        {
                            var cleanupStatus = new CleanupStatus();
                            cleanupStatusList.Add(cleanupStatus);
                            cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("SFCookiesCaption");
                            cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.SAFARI;
                            cleanupStatus.CleanupStatusType = CleanupStatusType.COOKIES;
                            bool sce = sc.StateExists("Dirty");
                            cleanupStatus.IsOk = !sce;
                            cleanupStatus.Icon = sce ? Commons.Properties.Resources.error : Commons.Properties.Resources.Automatic;
                            break;
                        }
                    case "Op.Cookies.State":
                        {
                            var cleanupStatus = new CleanupStatus();
                            cleanupStatusList.Add(cleanupStatus);
                            cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("OPCookiesCaption");
                            cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.OPERA;
                            cleanupStatus.CleanupStatusType = CleanupStatusType.COOKIES;
                            bool sce = sc.StateExists("Dirty");
                            cleanupStatus.IsOk = !sce;
                            cleanupStatus.Icon = sce ? Commons.Properties.Resources.error : Commons.Properties.Resources.Automatic;
                            break;
                        }
                    case "Tc.Cache.State":
                        {
                            var cleanupStatus = new CleanupStatus();
                            cleanupStatusList.Add(cleanupStatus);
                            cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("OPCacheCaption");
                            cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.OPERA;
                            cleanupStatus.CleanupStatusType = CleanupStatusType.CACHE;
                            bool sce = sc.StateExists("Dirty");
                            cleanupStatus.IsOk = !sce;
                            cleanupStatus.Icon = sce ? Commons.Properties.Resources.error : Commons.Properties.Resources.Automatic;
                            break;
                        }
                    // Silverlight cookies have their own status type and come only from this
                    // controller case.
                    case "Ie.Silverlight.State":
                        {
                            var cleanupStatus = new CleanupStatus();
                            cleanupStatusList.Add(cleanupStatus);
                            cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("IESlCookiesCaption");
                            cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.INTERNET_EXPLORER;
                            cleanupStatus.CleanupStatusType = CleanupStatusType.SILVERLIGHT_COOKIES;
                            bool sce = sc.StateExists("Dirty");
                            cleanupStatus.IsOk = !sce;
                            cleanupStatus.Icon = sce ? Commons.Properties.Resources.error : Commons.Properties.Resources.Automatic;
                            break;
                        }
                    // IE DOM cookies have their own status type, distinct from the Firefox
                    // FF_DOM_COOKIES row.
                    case "Ie.Dom.State":
                        {
                            var cleanupStatus = new CleanupStatus();
                            cleanupStatusList.Add(cleanupStatus);
                            cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("IEDomCookiesCaption");
                            cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.INTERNET_EXPLORER;
                            cleanupStatus.CleanupStatusType = CleanupStatusType.IE_DOM_COOKIES;
                            bool sce = sc.StateExists("Dirty");
                            cleanupStatus.IsOk = !sce;
                            cleanupStatus.Icon = sce ? Commons.Properties.Resources.error : Commons.Properties.Resources.Automatic;
                            break;
                        }
                    case "Sf.Dom.State":
                        {
                            var cleanupStatus = new CleanupStatus();
                            cleanupStatusList.Add(cleanupStatus);
                            cleanupStatus.Caption = StaticLanguageManager.language.GetEntry("SFDomCookiesCaption");
                            cleanupStatus.BrowserType = BrowserTypeFinder.BrowserType.SAFARI;
                            cleanupStatus.CleanupStatusType = CleanupStatusType.SF_DOM_COOKIES;
                            // This is the only case that asks the controller to refresh before
                            // reading Dirty; the other cases read whatever state the controller
                            // already holds.
                            sc.RefeshStatus();
                            bool sce = sc.StateExists("Dirty");
                            cleanupStatus.IsOk = !sce;
                            cleanupStatus.Icon = sce ? Commons.Properties.Resources.error : Commons.Properties.Resources.Automatic;
                            break;
                        }
                }
            }
            // Controllers with unknown or null IDs are simply absent from this list.
            return cleanupStatusList;
        }

        /// <summary>
        /// Counts rows whose IsOk is false into available and the total number of rows into count.
        /// Both ref values are written only after the loop finishes. If an exception occurs, such
        /// as from a null list or a null element, the caller's values are left unchanged and the
        /// error is logged.
        /// </summary>
        public static void GetAvailableOptions(List<CleanupStatus> list, ref int count, ref int available)
        {
            try
            {
                int cnt = 0;
                // Example: rows with IsOk true, false and false give cnt 2, and count becomes 3.
                foreach (var cleanupStatus in list)
                {
                    if (!cleanupStatus.IsOk)
                    {
                        cnt++;
                    }
                }
                available = cnt;
                count = list.Count;
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }
        }

        /// <summary>
        /// Registers a controller for both summary rows and cleanup. A controller the list's
        /// Contains check already finds is not added again, so registering it twice still gives one
        /// row and one Clean call.
        /// </summary>
        public static void AddStateController(StateController sc)
        {
            if (!StateControllers.Contains(sc))
                StateControllers.Add(sc);
        }
    }
}
