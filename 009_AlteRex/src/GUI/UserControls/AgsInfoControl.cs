/*
 * Maps privacy and cleanup actions to localized help text and shows it in one embedded info panel.
 * The constructor sets up the panel, and each later call to ShowAgsActionInfo replaces its title
 * and text. Each action reads a pair of language entries, a title and a description, through
 * StaticLanguageManager. The keys come in three kinds: fixed keys that also receive the update
 * interval, keys prefixed with the configured application name, and fixed keys under an AlteRex
 * cleanup prefix. Lookups go through the shared language and settings objects, so their state when
 * the call is made decides what text appears.
 */
using StaticSettingsKeeper = Commons.StaticSettingsKeeper;
using System.Windows.Forms;

using Commons;
using Commons.DataManager;
using Commons.Enums;

namespace AlteRex.GUI.UserControls {
    internal partial class AgsInfoControl : DevExpress.XtraEditors.XtraUserControl {
        /// <summary>
        /// The designer creates infoControl1 hidden and sizes it to fill this control, and the
        /// constructor then gets it ready for display. After construction the panel is visible but
        /// holds no text until ShowAgsActionInfo is called.
        /// </summary>
        public AgsInfoControl() {
            InitializeComponent();
            // On a normal program start the panel begins disabled, and otherwise it begins
            // enabled. ShowAgsActionInfo enables it on its first call, so a disabled panel only
            // lasts until the first action is shown.
            infoControl1.Enabled = !StaticDataManager.NormalProgramStart;
            // The content is set to an empty title and text while the panel is still hidden, so it
            // holds no text when it first becomes visible on the next line.
            infoControl1.ShowInfo("", "");
            // This overrides the designer's Visible = false. The panel stays visible from here on,
            // because the shown code never hides it again.
            infoControl1.Visible = true;
        }
        /// <summary>
        /// Looks up the title and description for one action and passes them to the panel in a
        /// single ShowInfo call. Every action is handled by the same steps: enable the panel, pick
        /// the key pair in the switch, then display the result.
        /// </summary>
        public void ShowAgsActionInfo(AgsActions action) {
            // Both values start empty so that an action with no matching case still reaches
            // ShowInfo with defined strings.
            var title = "";
            var text = "";

            // Nothing in this class sets Enabled back to false. So this check only matters on the
            // first call after a normal start, when the constructor left the panel disabled.
            if (!infoControl1.Enabled) {
                infoControl1.Enabled = true;
            }

            // The switch has no default branch. An AgsActions value not listed here leaves both
            // strings empty, which puts the panel back into its state right after construction.
            switch (action) {
                case AgsActions.GOOGLE_ANALYTICS_DISABLE:
                    title = StaticLanguageManager.language.GetEntry("Abscb.GoogleAnalytics.CommunicationWithGoogleAnalyticsServers");
                    // In the five cases from GOOGLE_ANALYTICS_DISABLE to INFO_AUTOUPDATE, GetEntry
                    // also receives the UpdateInterval setting, turned into a string with
                    // ToString() using the current culture. The interval is read at the moment of
                    // the call, so a changed setting shows up the next time an action is
                    // displayed. All the other cases pass only the key.
                    text = StaticLanguageManager.language.GetEntry("Absgc.Descriptions.GoogleAnalytics.Text", StaticSettingsKeeper.Settings.UpdateInterval.ToString());
                    break;
                case AgsActions.UPDATE_USERID:
                    title = StaticLanguageManager.language.GetEntry("GoogleClean.Info.GUpdateId.Title");
                    text = StaticLanguageManager.language.GetEntry("GoogleClean.Info.GUpdateId.Text", StaticSettingsKeeper.Settings.UpdateInterval.ToString());
                    break;
                case AgsActions.UPDATE_STATISTICS:
                    title = StaticLanguageManager.language.GetEntry("GoogleClean.Info.GUpdateStats.Title");
                    text = StaticLanguageManager.language.GetEntry("GoogleClean.Info.GUpdateStats.Text", StaticSettingsKeeper.Settings.UpdateInterval.ToString());
                    break;
                case AgsActions.UPDATE_AUTOUPDATE:
                    title = StaticLanguageManager.language.GetEntry("GoogleClean.Info.GUpdateAutoupdate.Title");
                    text = StaticLanguageManager.language.GetEntry("GoogleClean.Info.GUpdateAutoupdate.Text", StaticSettingsKeeper.Settings.UpdateInterval.ToString());
                    break;
                case AgsActions.INFO_AUTOUPDATE:
                    title = StaticLanguageManager.language.GetEntry("GoogleClean.Info.Autoupdate.Title");
                    text = StaticLanguageManager.language.GetEntry("GoogleClean.Info.Autoupdate.Text", StaticSettingsKeeper.Settings.UpdateInterval.ToString());
                    break;

                // This case uses a fixed key under the AntiBrowserSpy prefix and passes no
                // interval. Unlike the cases after it, its keys do not change with the application
                // name.
                case AgsActions.CHROME_AUTOCOMPLETE_FORMS:
                    title = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.Descriptions.AutocompleteForms.Title");
                    text = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.Descriptions.AutocompleteForms.Text");
                    break;
                case AgsActions.CHROME_CLEAN_ID:
                    // These keys are built from Commons.StaticSettingsKeeper.Settings.ApplicationName, so the language file
                    // must hold entries under that same prefix. If the application name changes,
                    // every key in this group changes with it.
                    title = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".ChromeIdInfo.Title");
                    // For an application name N, this case reads the entries N.ChromeIdInfo.Title
                    // and N.ChromeIdInfo.Desc. Each case down to GOOGLE_TRACKING_COOKIES builds
                    // its key pair the same way, changing only the middle segment.
                    text = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".ChromeIdInfo.Desc");
                    break;
                case AgsActions.CHROME_COMPLETE_URLS:
                    title = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".ChromeCompleteURLs.Title");
                    text = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".ChromeCompleteURLs.Desc");
                    break;
                case AgsActions.CHROME_CRASH_REPORTS:
                    title = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".ChromeCrashReports.Title");
                    text = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".ChromeCrashReports.Desc");
                    break;
                case AgsActions.CHROME_MISSPELLED_URLS:
                    title = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".ChromeMisspelledURLs.Title");
                    text = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".ChromeMisspelledURLs.Desc");
                    break;
                case AgsActions.CHROME_PASSWORD_CACHING:
                    title = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".ChromePasswordCaching.Title");
                    text = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".ChromePasswordCaching.Desc");
                    break;
                case AgsActions.CHROME_PHISHING_FILTER:
                    title = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".ChromePhishingFilter.Title");
                    text = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".ChromePhishingFilter.Desc");
                    break;
                case AgsActions.DESKTOP_CRASH_REPORTS:
                    title = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".DesktopCrashReports.Title");
                    text = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".DesktopCrashReports.Desc");
                    break;
                case AgsActions.DESKTOP_FILE_ENCRYPTION:
                    title = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".DesktopFileEncryption.Title");
                    text = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".DesktopFileEncryption.Desc");
                    break;
                case AgsActions.DESKTOP_PHISHING_FILTER:
                    title = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".DesktopPhishingFilter.Title");
                    text = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".DesktopPhishingFilter.Desc");
                    break;
                case AgsActions.DESKTOP_REMOTE_SEARCHING:
                    title = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".DesktopRemoteSearch.Title");
                    text = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".DesktopRemoteSearch.Desc");
                    break;
                case AgsActions.DESKTOP_USERID:
                    title = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".DesktopUserID.Title");
                    text = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".DesktopUserID.Desc");
                    break;
                case AgsActions.EARTH_CLEAN_CACHE:
                    title = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".EarthCleanCache.Title");
                    text = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".EarthCleanCache.Desc");
                    break;
                case AgsActions.EARTH_CLEAN_HISTORY:
                    title = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".EarthCleanHistory.Title");
                    text = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".EarthCleanHistory.Desc");
                    break;
                // The middle segment of a key does not always match the enum member name; this
                // case reads the EarthCrashReports entries. To find or change an action's text in
                // the language file, search for the literal key in this switch rather than for the
                // action's name.
                case AgsActions.EARTH_USAGE_STATISTICS:
                    title = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".EarthCrashReports.Title");
                    text = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".EarthCrashReports.Desc");
                    break;
                case AgsActions.EARTH_USER_ID:
                    title = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".EathUserId.Title");
                    text = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".EathUserId.Desc");
                    break;
                case AgsActions.TOOLBAR_AUTOCOMPLETE_FORMS:
                    title = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".ToolbarAutocomplete.Title");
                    text = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".ToolbarAutocomplete.Desc");
                    break;
                case AgsActions.TOOLBAR_MISSPELLED_URLS:
                    title = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".ToolbarErrorUrls.Title");
                    text = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".ToolbarErrorUrls.Desc");
                    break;
                case AgsActions.TOOLBAR_ONLINE_BOOKMARKS:
                    title = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".ToolbarOnlineBookmarks.Title");
                    text = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".ToolbarOnlineBookmarks.Desc");
                    break;
                case AgsActions.TOOLBAR_PAGE_RANK:
                    title = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".ToolbarPageRank.Title");
                    text = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".ToolbarPageRank.Desc");
                    break;
                case AgsActions.TOOLBAR_SEARCH_HISTORY:
                    title = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".ToolbarSearchHistory.Title");
                    text = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".ToolbarSearchHistory.Desc");
                    break;
                case AgsActions.TOOLBAR_STATISTICS:
                    title = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".ToolbarStatistics.Title");
                    text = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".ToolbarStatistics.Desc");
                    break;
                case AgsActions.TOOLBAR_SUGGEST_SEARCH_STRINGS:
                    title = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".ToolbarSuggest.Title");
                    text = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".ToolbarSuggest.Desc");
                    break;
                // UPDATE_SERVICE belongs to the group prefixed with the application name. So,
                // unlike the UPDATE_ cases near the top of the switch, its description gets no
                // update interval and its key moves with the application name.
                case AgsActions.UPDATE_SERVICE:
                    title = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".GoogleUpdateServie.Title");
                    text = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".GoogleUpdateServie.Desc");
                    break;
                case AgsActions.PICASA_CLEAN_CACHE:
                    title = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".GooglePicasaCache.Title");
                    text = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".GooglePicasaCache.Desc");
                    break;
                case AgsActions.PICASA_STATISTICS:
                    title = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".GooglePicasaReports.Title");
                    text = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".GooglePicasaReports.Desc");
                    break;
                case AgsActions.GOOGLE_TRACKING_COOKIES:
                    title = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".GoogleTrackingCookies.Title");
                    text = StaticLanguageManager.language.GetEntry(Commons.StaticSettingsKeeper.Settings.ApplicationName + ".GoogleTrackingCookies.Desc");
                    break;
                case AgsActions.CHROME_CACHE:
                    // These cleanup keys use a fixed prefix and do not depend on
                    // Commons.StaticSettingsKeeper.Settings.ApplicationName, unlike the group above.
                    title = StaticLanguageManager.language.GetEntry("AlteRex.Chrome.Cleanup.ChromeCache.Title");
                    // The Chrome cleanup cases from here to the end of the switch each read a
                    // fixed key pair. So changing the application name changes none of the text
                    // shown for them.
                    text = StaticLanguageManager.language.GetEntry("AlteRex.Chrome.Cleanup.ChromeCache.Desc");
                    break;
                case AgsActions.CHROME_COOKIES:
                    title = StaticLanguageManager.language.GetEntry("AlteRex.Chrome.Cleanup.ChomeCookies.Title");
                    text = StaticLanguageManager.language.GetEntry("AlteRex.Chrome.Cleanup.ChomeCookies.Desc");
                    break;
                case AgsActions.CHROME_HISTROY:
                    title = StaticLanguageManager.language.GetEntry("AlteRex.Chrome.Cleanup.ChromeHistory.Title");
                    text = StaticLanguageManager.language.GetEntry("AlteRex.Chrome.Cleanup.ChromeHistory.Desc");
                    break;
                case AgsActions.CHROME_DOWNLOADS:
                    title = StaticLanguageManager.language.GetEntry("AlteRex.Chrome.Cleanup.ChromeDownloads.Title");
                    text = StaticLanguageManager.language.GetEntry("AlteRex.Chrome.Cleanup.ChromeDownloads.Desc");
                    break;
                case AgsActions.CHROME_DNS_PREFETCH:
                    title = StaticLanguageManager.language.GetEntry("AlteRex.Chrome.Cleanup.ChromeDnsPrefetch.Title");
                    text = StaticLanguageManager.language.GetEntry("AlteRex.Chrome.Cleanup.ChromeDnsPrefetch.Desc");
                    break;
            }
            // Every path through the switch ends here, including unmatched actions, so title and
            // text always reach the panel together. A new action needs its own case above; without
            // one it shows an empty panel.
            infoControl1.ShowInfo(title, text);
        }
    }
}
