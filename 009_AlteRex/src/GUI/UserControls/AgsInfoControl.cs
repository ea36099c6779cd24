using System.Windows.Forms;

using Ags.Commons;
using Commons;
using Commons.DataManager;
using Commons.Enums;

namespace AlteRex.GUI.UserControls {
    internal partial class AgsInfoControl : DevExpress.XtraEditors.XtraUserControl {
        /// <summary>
        /// Hosts a single InfoControl filling the whole user control. All text shown in it comes
        /// from ShowAgsActionInfo.
        /// </summary>
        public AgsInfoControl() {
            InitializeComponent();
            // The panel starts disabled on a normal program start and enabled otherwise;
            // ShowAgsActionInfo enables it on the first selection.
            infoControl1.Enabled = !StaticDataManager.NormalProgramStart;
            // The designer creates the inner panel hidden. It is filled with empty title and text
            // before being made visible, so it never shows stale or default content.
            infoControl1.ShowInfo("", "");
            infoControl1.Visible = true;
        }
        /// <summary>
        /// Shows the localized title and description for the selected action. All lookups go
        /// through the current language in StaticLanguageManager, so the text follows the language
        /// loaded at call time.
        /// </summary>
        public void ShowAgsActionInfo(AgsActions action) {
            var title = "";
            var text = "";

            // Selecting any action, even one without a case below, enables the panel.
            if (!infoControl1.Enabled) {
                infoControl1.Enabled = true;
            }

            // An action with no case here leaves title and text as empty strings, so the panel is
            // cleared rather than keeping the previous action's description. Each new action needs
            // its own case and language entries.
            switch (action) {
                case AgsActions.LegacyGoogleAnalytics:
                    title = StaticLanguageManager.language.GetEntry("Abscb.GoogleAnalytics.CommunicationWithGoogleAnalyticsServers");
                    // The legacy entries take the update interval as a format argument, read at
                    // the moment of selection. A change to the setting therefore shows up the next
                    // time an option is picked, not in text already on screen. The other entries
                    // take no argument.
                    text = StaticLanguageManager.language.GetEntry("Absgc.Descriptions.GoogleAnalytics.Text", StaticSettingsKeeper.Settings.UpdateInterval.ToString());
                    break;
                case AgsActions.LegacyGoogleClean:
                    title = StaticLanguageManager.language.GetEntry("GoogleClean.Info.GUpdateId.Title");
                    text = StaticLanguageManager.language.GetEntry("GoogleClean.Info.GUpdateId.Text", StaticSettingsKeeper.Settings.UpdateInterval.ToString());
                    break;
                case AgsActions.LegacyGoogleCheckup:
                    title = StaticLanguageManager.language.GetEntry("GoogleClean.Info.GUpdateStats.Title");
                    text = StaticLanguageManager.language.GetEntry("GoogleClean.Info.GUpdateStats.Text", StaticSettingsKeeper.Settings.UpdateInterval.ToString());
                    break;
                case AgsActions.LegacyGoogleToolbar:
                    title = StaticLanguageManager.language.GetEntry("GoogleClean.Info.GUpdateAutoupdate.Title");
                    text = StaticLanguageManager.language.GetEntry("GoogleClean.Info.GUpdateAutoupdate.Text", StaticSettingsKeeper.Settings.UpdateInterval.ToString());
                    break;
                case AgsActions.LegacyGoogleUpdate:
                    title = StaticLanguageManager.language.GetEntry("GoogleClean.Info.Autoupdate.Title");
                    text = StaticLanguageManager.language.GetEntry("GoogleClean.Info.Autoupdate.Text", StaticSettingsKeeper.Settings.UpdateInterval.ToString());
                    break;

                case AgsActions.FirefoxAutocompleteForms:
                    title = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.Descriptions.AutocompleteForms.Title");
                    text = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.Descriptions.AutocompleteForms.Text");
                    break;
                case AgsActions.ChromeIds:
                    // These keys are built from Constants.ApplicationName, so the language file
                    // must hold entries under that same prefix. If the application name changes,
                    // every key in this group changes with it.
                    title = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".ChromeIdInfo.Title");
                    text = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".ChromeIdInfo.Desc");
                    break;
                case AgsActions.ChromeCompleteUrls:
                    title = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".ChromeCompleteURLs.Title");
                    text = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".ChromeCompleteURLs.Desc");
                    break;
                case AgsActions.ChromeCrashReports:
                    title = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".ChromeCrashReports.Title");
                    text = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".ChromeCrashReports.Desc");
                    break;
                case AgsActions.ChromeSpellingServiceUrls:
                    title = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".ChromeMisspelledURLs.Title");
                    text = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".ChromeMisspelledURLs.Desc");
                    break;
                case AgsActions.ChromePasswordCachingProtection:
                    title = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".ChromePasswordCaching.Title");
                    text = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".ChromePasswordCaching.Desc");
                    break;
                case AgsActions.ChromePhishingFilter:
                    title = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".ChromePhishingFilter.Title");
                    text = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".ChromePhishingFilter.Desc");
                    break;
                case AgsActions.DesktopCrashReports:
                    title = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".DesktopCrashReports.Title");
                    text = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".DesktopCrashReports.Desc");
                    break;
                case AgsActions.DesktopFileEncryption:
                    title = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".DesktopFileEncryption.Title");
                    text = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".DesktopFileEncryption.Desc");
                    break;
                case AgsActions.DesktopPhishingFilter:
                    title = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".DesktopPhishingFilter.Title");
                    text = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".DesktopPhishingFilter.Desc");
                    break;
                case AgsActions.DesktopRemoteSearch:
                    title = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".DesktopRemoteSearch.Title");
                    text = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".DesktopRemoteSearch.Desc");
                    break;
                case AgsActions.DesktopUserId:
                    title = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".DesktopUserID.Title");
                    text = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".DesktopUserID.Desc");
                    break;
                case AgsActions.EarthCleanCache:
                    title = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".EarthCleanCache.Title");
                    text = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".EarthCleanCache.Desc");
                    break;
                case AgsActions.EarthCleanHistory:
                    title = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".EarthCleanHistory.Title");
                    text = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".EarthCleanHistory.Desc");
                    break;
                case AgsActions.EarthCrashReports:
                    title = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".EarthCrashReports.Title");
                    text = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".EarthCrashReports.Desc");
                    break;
                case AgsActions.EarthUserId:
                    // Keys are looked up exactly as written, so any change to a key string here
                    // must be matched in the language files.
                    title = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".EathUserId.Title");
                    text = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".EathUserId.Desc");
                    break;
                case AgsActions.GoogleToolbarAutocomplete:
                    title = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".ToolbarAutocomplete.Title");
                    text = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".ToolbarAutocomplete.Desc");
                    break;
                case AgsActions.GoogleToolbarErrorUrls:
                    title = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".ToolbarErrorUrls.Title");
                    text = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".ToolbarErrorUrls.Desc");
                    break;
                case AgsActions.GoogleToolbarOnlineBookmarks:
                    title = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".ToolbarOnlineBookmarks.Title");
                    text = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".ToolbarOnlineBookmarks.Desc");
                    break;
                case AgsActions.GoogleToolbarPageRank:
                    title = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".ToolbarPageRank.Title");
                    text = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".ToolbarPageRank.Desc");
                    break;
                case AgsActions.GoogleToolbarSearchHistory:
                    title = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".ToolbarSearchHistory.Title");
                    text = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".ToolbarSearchHistory.Desc");
                    break;
                case AgsActions.GoogleToolbarStatistics:
                    title = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".ToolbarStatistics.Title");
                    text = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".ToolbarStatistics.Desc");
                    break;
                case AgsActions.GoogleToolbarSuggest:
                    title = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".ToolbarSuggest.Title");
                    text = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".ToolbarSuggest.Desc");
                    break;
                case AgsActions.GoogleUpdateService:
                    title = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".GoogleUpdateServie.Title");
                    text = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".GoogleUpdateServie.Desc");
                    break;
                case AgsActions.GooglePicasaCache:
                    title = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".GooglePicasaCache.Title");
                    text = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".GooglePicasaCache.Desc");
                    break;
                case AgsActions.GooglePicasaReports:
                    title = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".GooglePicasaReports.Title");
                    text = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".GooglePicasaReports.Desc");
                    break;
                case AgsActions.GoogleTrackingCookies:
                    title = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".GoogleTrackingCookies.Title");
                    text = StaticLanguageManager.language.GetEntry(Constants.ApplicationName + ".GoogleTrackingCookies.Desc");
                    break;
                case AgsActions.ChromeCache:
                    // These cleanup keys use a fixed prefix and do not depend on
                    // Constants.ApplicationName, unlike the group above.
                    title = StaticLanguageManager.language.GetEntry("AlteRex.Chrome.Cleanup.ChromeCache.Title");
                    text = StaticLanguageManager.language.GetEntry("AlteRex.Chrome.Cleanup.ChromeCache.Desc");
                    break;
                case AgsActions.ChromeCookies:
                    title = StaticLanguageManager.language.GetEntry("AlteRex.Chrome.Cleanup.ChomeCookies.Title");
                    text = StaticLanguageManager.language.GetEntry("AlteRex.Chrome.Cleanup.ChomeCookies.Desc");
                    break;
                case AgsActions.ChromeHistory:
                    title = StaticLanguageManager.language.GetEntry("AlteRex.Chrome.Cleanup.ChromeHistory.Title");
                    text = StaticLanguageManager.language.GetEntry("AlteRex.Chrome.Cleanup.ChromeHistory.Desc");
                    break;
                case AgsActions.ChromeDownloads:
                    title = StaticLanguageManager.language.GetEntry("AlteRex.Chrome.Cleanup.ChromeDownloads.Title");
                    text = StaticLanguageManager.language.GetEntry("AlteRex.Chrome.Cleanup.ChromeDownloads.Desc");
                    break;
                case AgsActions.ChromeDnsPrefetch:
                    title = StaticLanguageManager.language.GetEntry("AlteRex.Chrome.Cleanup.ChromeDnsPrefetch.Title");
                    text = StaticLanguageManager.language.GetEntry("AlteRex.Chrome.Cleanup.ChromeDnsPrefetch.Desc");
                    break;
            }
            // This is reached for every action, including unlisted ones, so the panel is always
            // updated once per call.
            infoControl1.ShowInfo(title, text);
        }
    }
}
