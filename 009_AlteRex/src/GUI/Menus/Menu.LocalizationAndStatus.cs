/*
 * Fills the Menu control's labels, captions and descriptions with localized text, maps each
 * AgsActions value to the FeatureStatusControl that shows its state, and keeps those state icons
 * and the radar panel current. A timer tick starts RefreshStateIcons on a low-priority background
 * thread, guarded by the shared _refreshingStateIcons flag. RefreshStateIcons passes each action
 * to InitSingleStateIcon, which either queues a CheckStateIcon task through AgsTaskManager or
 * marks the matching control as not installed. TaskStarted and the radar panel methods marshal to
 * the UI thread with Invoke before touching controls. CheckGoogleRadarActive probes a named mutex
 * and switches the radar panel on or off from the result.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using System.Security.Permissions;
using System.Threading;
using AbSettingsKeeper;
using Commons.Enums;
using Commons;
using Commons.DataManager;
using AbGoogleLib;
using DevExpress.XtraEditors.Controls;
using AlteRex.GUI.UserControls;
using AlteRex.GUI.UserControls.Features;
using DevExpress.XtraEditors;
using System.Windows.Forms;
using System.Diagnostics;
using System.Xml.Serialization;
using Commons.Helper;
using DevExpress.XtraEditors.Repository;
using System.ComponentModel;
using System.Security.Permissions;
using System.Drawing;
using System.Windows.Forms;
using Commons.SettingsClasses;
using Microsoft.Win32;

namespace AlteRex.GUI.Menus {
    public partial class Menu : DevExpress.XtraEditors.XtraUserControl {
        #region LocalizeFromDesigner()
        /// <summary>
        /// Overwrites the designer-time text of every localized control with entries from
        /// StaticLanguageManager.language, grouped by view; each line is an independent key lookup
        /// assigned to one property.
        /// </summary>
        private void LocalizeFromDesigner() {
            // A single try covers every assignment, so if any lookup throws, the remaining
            // controls keep their designer text and the exception is only logged.
            try {
                #region Start ansichten
                // This overload passes the application version string as an extra argument, so the
                // entry can combine the localized text with the current version.
                lblVersion.Text = StaticLanguageManager.language.GetEntry("GoogleClean.Version", VersionInfo.VersionInfo.ApplicationVersionString);
                linkUpdates.Text = StaticLanguageManager.language.GetEntry("GoogleClean.CheckForUpdates");
                #endregion

                #region Google Radar Ansicht
                linkLabelWhatIsGoogleRadar.Text = StaticLanguageManager.language.GetEntry("GoogleRader.WhatIsThis");
                labelGoogleRadarActive.Text = StaticLanguageManager.language.GetEntry("GoogleRadar.NotActive.Short");
                linkEnableGoogleRadar.Text = StaticLanguageManager.language.GetEntry("GoogleRadar.StartGoogleRadar");
                #endregion

                #region Chrome
                // The DNS prefetch control gets both its caption and description here, while the
                // other browser controls get their description here and their caption later in the
                // method.
                featureStatusControl25.Caption = StaticLanguageManager.language.GetEntry("AlteRex.Chrome.DnsPrefetch");
                featureStatusControl25.LabelText = StaticLanguageManager.language.GetEntry("AlteRex.Chrome.DnsPrefetch.Desc");

                // Features
                featureStatusControlChromeHistory.Caption = StaticLanguageManager.language.GetEntry("AlteRex.Chrome.Cleanup.History");
                // The four Chrome cleanup controls get their captions from AlteRex.Chrome.Cleanup
                // keys and their descriptions from ConfigControl keys in the next block.
                featureStatusControlChromeCache.Caption = StaticLanguageManager.language.GetEntry("AlteRex.Chrome.Cleanup.Cache");
                featureStatusControlChromeDownloads.Caption = StaticLanguageManager.language.GetEntry("AlteRex.Chrome.Cleanup.Downloads");
                featureStatusControlChromeCookies.Caption = StaticLanguageManager.language.GetEntry("AlteRex.Chrome.Cleanup.Cookies");

                // Descriptions
                featureStatusControlChromeHistory.LabelText = StaticLanguageManager.language.GetEntry("ConfigControl.Designer.this.lblCleanHistory");
                featureStatusControlChromeCache.LabelText = StaticLanguageManager.language.GetEntry("ConfigControl.Designer.this.lblCleanCache");
                featureStatusControlChromeDownloads.LabelText = StaticLanguageManager.language.GetEntry("ConfigControl.Designer.this.lblChromeDlHistory");
                featureStatusControlChromeCookies.LabelText = StaticLanguageManager.language.GetEntry("ConfigControl.Designer.this.lblCookies");
                #endregion

                #region Browser Ansicht

                #region Youtube-Bereich
                checkEditDeleteYoutubeCookies.Text = StaticLanguageManager.language.GetEntry("AlteRex.GUI.Menus.Menu.checkEditDeleteYoutubeCookies");
                checkEditDeleteCookies.Text = StaticLanguageManager.language.GetEntry("AlteRex.GUI.Menus.Menu.checkEditDeleteCookies");
                // The same lblDeleting key is read again for labelDeletingYoutube in the YouTube
                // view, so both labels show identical text.
                lblDeleting.Text = StaticLanguageManager.language.GetEntry("AlteRex.GUI.Menus.Menu.lblDeleting");
                #endregion

                // Anti Browserspy bereich
                featureStatusControl1.LabelText = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.Feature.CleanID");
                // Only LabelText is set for these anti-spy controls here; their Caption values are
                // assigned further down in the "Alles löschen" region.
                featureStatusControl2.LabelText = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.Feature.MisspelledURLs");
                featureStatusControl3.LabelText = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.Feature.RememberPasswords");
                featureStatusControl4.LabelText = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.Feature.URLTransfer");
                featureStatusControl5.LabelText = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.Feature.SendCrashReports");
                featureStatusControl23.LabelText = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.Feature.AutocompleteForms");
                featureStatusControl6.LabelText = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.Feature.PhishingProtection");

                #endregion

                #region Youtube Ansicht
                headlineControlYoutube.HeadlineText = StaticLanguageManager.language.GetEntry("AlteRex.GUI.Menus.Menu.headlineControlYoutube");
                groupControlYoutubeCookiesOptions.Text = StaticLanguageManager.language.GetEntry("AlteRex.GUI.Menus.Menu.groupControlYoutubeCookiesOptions");
                groupControlYotubeCookies.Text = StaticLanguageManager.language.GetEntry("AlteRex.GUI.Menus.Menu.groupControlYotubeCookies");
                labelYoutubeAndFlashHeadline.Text = StaticLanguageManager.language.GetEntry("AlteRex.GUI.Menus.Menu.labelYoutubeAndFlashHeadline");
                labelYoutubeCookiesDesc.Text = StaticLanguageManager.language.GetEntry("AlteRex.GUI.Menus.Menu.labelYoutubeCookiesDesc");
                commandLinkDeleteYoutubeCookies.Text = StaticLanguageManager.language.GetEntry("AlteRex.GUI.Menus.Menu.commandLinkDeleteYoutubeCookies.Title");
                commandLinkDeleteYoutubeCookies.Description = StaticLanguageManager.language.GetEntry("AlteRex.GUI.Menus.Menu.commandLinkDeleteYoutubeCookies.Desc");
                // Reuses the lblDeleting key from the browser view rather than a YouTube-specific
                // key.
                labelDeletingYoutube.Text = StaticLanguageManager.language.GetEntry("AlteRex.GUI.Menus.Menu.lblDeleting");

                #endregion

                #region Google Desktop Ansicht
                // Google Desktop controls get their descriptions here and their captions from
                // Menu.Designer keys later in the method.
                headlineControl1.HeadlineText = StaticLanguageManager.language.GetEntry("AntiGoogleSpy.GoogleDesktop.Title");

                featureStatusControl12.LabelText = StaticLanguageManager.language.GetEntry("AntiGoogleSpy.GoogleDesktop.Feature.UserID");
                featureStatusControl11.LabelText = StaticLanguageManager.language.GetEntry("AntiGoogleSpy.GoogleDesktop.Feature.EncryptIndexFiles");
                featureStatusControl10.LabelText = StaticLanguageManager.language.GetEntry("AntiGoogleSpy.GoogleDesktop.Feature.RemoteSearch");
                featureStatusControl7.LabelText = StaticLanguageManager.language.GetEntry("AntiGoogleSpy.GoogleDesktop.Feature.PhishingFilter");
                featureStatusControl8.LabelText = StaticLanguageManager.language.GetEntry("AntiGoogleSpy.GoogleDesktop.Feature.CrashReports");
                #endregion

                #region Google Earth
                headlineControl2.HeadlineText = StaticLanguageManager.language.GetEntry("AntiGoogleSpy.GoogleEarth.Title");

                featureStatusControl16.LabelText = StaticLanguageManager.language.GetEntry("AntiGoogleSpy.GoogleEarth.Feature.UserID");
                featureStatusControl15.LabelText = StaticLanguageManager.language.GetEntry("AntiGoogleSpy.GoogleEarth.Feature.CleanCach");
                featureStatusControl13.LabelText = StaticLanguageManager.language.GetEntry("AntiGoogleSpy.GoogleEarth.Feature.CrashReports");
                featureStatusControl9.LabelText = StaticLanguageManager.language.GetEntry("AntiGoogleSpy.GoogleEarth.Feature.SearchHistory");
                #endregion

                #region Google Chrome Ansicht
                // Only the Chrome headline is localized in this region; the Chrome group caption
                // is set further down via groupBrowserOptionsCh.
                headlineControlCH.HeadlineText = StaticLanguageManager.language.GetEntry("Menu.Designer.this.headlineControlCH");

                #endregion

                #region Google Toolbar Ansicht
                headlineControl3.HeadlineText = StaticLanguageManager.language.GetEntry("AntiGoogleSpy.GoogleToolbar.Title");

                featureStatusControl21.LabelText = StaticLanguageManager.language.GetEntry("AntiGoogleSpy.GoogleToolbar.Feature.VisitedURL");
                featureStatusControl19.LabelText = StaticLanguageManager.language.GetEntry("AntiGoogleSpy.GoogleToolbar.Feature.Autocomplete");
                featureStatusControl17.LabelText = StaticLanguageManager.language.GetEntry("AntiGoogleSpy.GoogleToolbar.Feature.Statistics");
                featureStatusControl28.LabelText = StaticLanguageManager.language.GetEntry("AntiGoogleSpy.GoogleToolbar.Feature.History");
                featureStatusControl20.LabelText = StaticLanguageManager.language.GetEntry("AntiGoogleSpy.GoogleToolbar.Feature.MisspelledURLs");
                featureStatusControl18.LabelText = StaticLanguageManager.language.GetEntry("AntiGoogleSpy.GoogleToolbar.Feature.SuggestWords");
                featureStatusControl14.LabelText = StaticLanguageManager.language.GetEntry("AntiGoogleSpy.GoogleToolbar.Feature.OnlineBookmarks");
                #endregion

                #region Google Update Service Ansicht
                headlineControl4.HeadlineText = StaticLanguageManager.language.GetEntry("AntiGoogleSpy.GoogleUpdateService.Title");

                featureStatusControl27.LabelText = StaticLanguageManager.language.GetEntry("AntiGoogleSpy.GoogleUpdateService.Feature.Service");
                #endregion

                #region Google Picasa Ansicht
                headlineControl5.HeadlineText = StaticLanguageManager.language.GetEntry("AntiGoogleSpy.GooglePicasa.Title");

                featureStatusControl22.LabelText = StaticLanguageManager.language.GetEntry("AntiGoogleSpy.GooglePicasa.Service.CleanCache");
                #endregion

                #region Startansicht
                // The control is named lblInto but is filled from the lblIntro key.
                lblInto.Text = StaticLanguageManager.language.GetEntry("Menu.Designer.this.lblIntro");
                #endregion

                #region Alles löschen Ansicht
                headlineControl7.HeadlineText = StaticLanguageManager.language.GetEntry("AlteRex.GUI.Menus.Menu.headlineControl7");

                // Whatever is set here is replaced by the groupControl7 assignment near the end of
                // this region.
                groupControl7.Text = StaticLanguageManager.language.GetEntry("AlteRex.GUI.Menus.Menu.groupControl7");
                lblTrackingCookies.Text = StaticLanguageManager.language.GetEntry("AlteRex.GUI.Menus.Menu.lblTrackingCookies");
                lblCookiesDescription.Text = StaticLanguageManager.language.GetEntry("AlteRex.GUI.Menus.Menu.lblCookiesDescription");

                commandLinkDeleteTrackingCookies.Text = StaticLanguageManager.language.GetEntry("AlteRex.GUI.Menus.Menu.commandLinkDeleteTrackingCookies.Text");
                commandLinkDeleteTrackingCookies.Description = StaticLanguageManager.language.GetEntry("AlteRex.GUI.Menus.Menu.commandLinkDeleteTrackingCookies.Desc");


                groupControlCookies.Text = StaticLanguageManager.language.GetEntry("AlteRex.GUI.Menus.Menu.groupControlCookies");

                // Description is assigned before Text for this command link; the order has no
                // effect because each property is set independently.
                commandLinkSetAll.Description = StaticLanguageManager.language.GetEntry("Menu.Designer.this.commandLinkSetAll.Description");
                groupWelcome.Text = StaticLanguageManager.language.GetEntry("Menu.Designer.this.groupWelcome");
                commandLinkSetAll.Text = StaticLanguageManager.language.GetEntry("Menu.Designer.this.commandLinkSetAll");
                lblClean.Text = StaticLanguageManager.language.GetEntry("Menu.Designer.this.commandLinkSetAll.lblClean");
                groupInstalledApps.Text = StaticLanguageManager.language.GetEntry("Menu.Designer.this.groupInstalledApps");
                groupBrowserOptionsCh.Text = StaticLanguageManager.language.GetEntry("Menu.Designer.this.groupBrowserOptionsCh");
                // Captions for the controls whose descriptions were set in the earlier views are
                // filled from Menu.Designer keys named after the control itself.
                featureStatusControl1.Caption = StaticLanguageManager.language.GetEntry("Menu.Designer.this.featureStatusControl1");
                featureStatusControl6.Caption = StaticLanguageManager.language.GetEntry("Menu.Designer.this.featureStatusControl6");
                featureStatusControl5.Caption = StaticLanguageManager.language.GetEntry("Menu.Designer.this.featureStatusControl5");
                // Unlike its neighbours, this caption comes from an AntiBrowserSpy key rather than
                // a Menu.Designer key.
                featureStatusControl23.Caption = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.Autocomplete");
                featureStatusControl4.Caption = StaticLanguageManager.language.GetEntry("Menu.Designer.this.featureStatusControl4");
                featureStatusControl3.Caption = StaticLanguageManager.language.GetEntry("Menu.Designer.this.featureStatusControl3");
                featureStatusControl2.Caption = StaticLanguageManager.language.GetEntry("Menu.Designer.this.featureStatusControl2");
                groupControl1.Text = StaticLanguageManager.language.GetEntry("Menu.Designer.this.groupControl1");
                featureStatusControl7.Caption = StaticLanguageManager.language.GetEntry("Menu.Designer.this.featureStatusControl7");
                featureStatusControl8.Caption = StaticLanguageManager.language.GetEntry("Menu.Designer.this.featureStatusControl8");
                featureStatusControl10.Caption = StaticLanguageManager.language.GetEntry("Menu.Designer.this.featureStatusControl10");
                featureStatusControl11.Caption = StaticLanguageManager.language.GetEntry("Menu.Designer.this.featureStatusControl11");
                featureStatusControl12.Caption = StaticLanguageManager.language.GetEntry("Menu.Designer.this.featureStatusControl12");
                groupControl2.Text = StaticLanguageManager.language.GetEntry("Menu.Designer.this.groupControl2");
                featureStatusControl9.Caption = StaticLanguageManager.language.GetEntry("Menu.Designer.this.featureStatusControl9");
                featureStatusControl13.Caption = StaticLanguageManager.language.GetEntry("Menu.Designer.this.featureStatusControl13");
                featureStatusControl15.Caption = StaticLanguageManager.language.GetEntry("Menu.Designer.this.featureStatusControl15");
                featureStatusControl16.Caption = StaticLanguageManager.language.GetEntry("Menu.Designer.this.featureStatusControl16");
                groupControl3.Text = StaticLanguageManager.language.GetEntry("Menu.Designer.this.groupControl3");
                featureStatusControl28.Caption = StaticLanguageManager.language.GetEntry("Menu.Designer.this.featureStatusControl28");
                featureStatusControl14.Caption = StaticLanguageManager.language.GetEntry("Menu.Designer.this.featureStatusControl14");
                featureStatusControl17.Caption = StaticLanguageManager.language.GetEntry("Menu.Designer.this.featureStatusControl17");
                featureStatusControl18.Caption = StaticLanguageManager.language.GetEntry("Menu.Designer.this.featureStatusControl18");
                featureStatusControl19.Caption = StaticLanguageManager.language.GetEntry("Menu.Designer.this.featureStatusControl19");
                featureStatusControl20.Caption = StaticLanguageManager.language.GetEntry("Menu.Designer.this.featureStatusControl20");
                featureStatusControl21.Caption = StaticLanguageManager.language.GetEntry("Menu.Designer.this.featureStatusControl21");
                groupControl4.Text = StaticLanguageManager.language.GetEntry("Menu.Designer.this.groupControl4");
                featureStatusControl27.Caption = StaticLanguageManager.language.GetEntry("Menu.Designer.this.featureStatusControl27");
                groupControl5.Text = StaticLanguageManager.language.GetEntry("Menu.Designer.this.groupControl5");
                featureStatusControl22.Caption = StaticLanguageManager.language.GetEntry("Menu.Designer.this.featureStatusControl22");
                // This assignment runs after the earlier one, so the text from this key is what
                // groupControl7 finally shows.
                groupControl7.Text = StaticLanguageManager.language.GetEntry("Menu.Designer.this.groupControl7");
                featureStatusControl24.Caption = StaticLanguageManager.language.GetEntry("Menu.Designer.this.featureStatusControl24.Caption");
                featureStatusControl24.LabelText = StaticLanguageManager.language.GetEntry("Menu.Designer.this.featureStatusControl24.Text");
                #endregion

                #region Google Analytics ansicht

                // The headline and the group caption below read the same key, so both show the
                // same text.
                headlineControl6.HeadlineText = StaticLanguageManager.language.GetEntry("GoogleClean.GoogleToolbar.headlineControl6");
                groupControl6.Text = StaticLanguageManager.language.GetEntry("GoogleClean.GoogleToolbar.headlineControl6");

                featureStatusControl26.Caption = StaticLanguageManager.language.GetEntry("GoogleClean.GoogleUpdate.UserID");
                featureStatusControl26.LabelText = StaticLanguageManager.language.GetEntry("GoogleClean.GoogleUpdate.UserID.Desc");
                featureStatusControl29.Caption = StaticLanguageManager.language.GetEntry("GoogleClean.GoogleUpdate.Stats");
                featureStatusControl29.LabelText = StaticLanguageManager.language.GetEntry("GoogleClean.GoogleUpdate.Stats.Title");
                featureStatusControl30.Caption = StaticLanguageManager.language.GetEntry("GoogleClean.GoogleUpdate.Autoupdate");
                // This key contains a double dot between GoogleUpdate and Autoupdate, and it is
                // looked up exactly as written.
                featureStatusControl30.LabelText = StaticLanguageManager.language.GetEntry("GoogleClean.GoogleUpdate..Autoupdate.Desc");
                // The only call in this method that does more than assign text; it runs after the
                // Picasa caption was set earlier, and it is skipped if any earlier lookup throws.
                featureStatusControl22.SetLinkToClean();

                linkPredifinedQuestion.Text = StaticLanguageManager.language.GetEntry("GoogleClean.WhatArePredefinedValues");
                checkEditIndexFiles.Text = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.DelIndexFiles.Checkbox.Text");
                lblGDesktopFFIEHint.Text = StaticLanguageManager.language.GetEntry("GoogleClean.GToolbar.FFIEHint");
                linkIndexDatQuestion.Text = StaticLanguageManager.language.GetEntry("GoogleClean.Indexdat.Question");

                #endregion
                
                #region Google Analytics Hilfe

                #region Haupt Ueberschriften
                // The "this." prefix is only explicit here; it refers to the same control field as
                // elsewhere.
                this.headlineControl8.HeadlineText = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.GoogleAnalyticsSecuritySettings");
                #endregion

                #endregion
                
                #region Sonstiges
                headlineControl9.HeadlineText = StaticLanguageManager.language.GetEntry("StreetView.VetoForm.Headline");
                #endregion
            }
            catch (Exception ex) {
                // Failures are logged and swallowed, so a missing language file or entry never
                // stops the control from loading.
                Logger.LogException(ex);
            }
        }
        #endregion

        #region TaskStarted(AgsActions action)
        /// <summary>
        /// Switches the control that belongs to the given action to its wait icon; it can be called
        /// from any thread.
        /// </summary>
        private void TaskStarted(AgsActions action) {
            // When called off the UI thread, the method re-invokes itself synchronously on the UI
            // thread and returns, so the icon change runs only once and only on the UI thread.
            if (this.InvokeRequired){
                Invoke(new DelTaskStarted(TaskStarted), new object[] { action });
                return;
            }

            // Actions without a mapped control, for example GOOGLE_YOUTUBE_COOKIES, yield null
            // here and end the method without any visible change.
            FeatureStatusControl featureControl = GetControlForFeature(action);

            // we got no control for this feature
            if (featureControl == null){
                return;
            }

            // Only the icon is changed; the final state is set elsewhere when the check or task
            // completes.
            featureControl.StateIcon.SetIconToWait();
        }

        #endregion

        #region GetControlForFeature(AgsActions action)
        /// <summary>
        /// Maps an action to the single status control that displays it, so callers can update the
        /// right icon. Each case returns a designer field, except GOOGLE_ANALYTICS_DISABLE, which
        /// returns the control exposed by googleAnalyticsUserControl1.
        /// </summary>
        public FeatureStatusControl GetControlForFeature(AgsActions action) {
            switch (action) {
                // DESKTOP_USERID, DESKTOP_PHISHING_FILTER, EARTH_USER_ID and UPDATE_SERVICE have
                // controls here but are not among the actions RefreshStateIcons checks.
                case AgsActions.DESKTOP_USERID:
                    return featureStatusControl12;
                case AgsActions.DESKTOP_REMOTE_SEARCHING:
                    return featureStatusControl10;
                case AgsActions.DESKTOP_CRASH_REPORTS:
                    return featureStatusControl8;

                case AgsActions.DESKTOP_PHISHING_FILTER:
                    return featureStatusControl7;
                case AgsActions.DESKTOP_FILE_ENCRYPTION:
                    return featureStatusControl11;
                case AgsActions.EARTH_USER_ID:
                    return featureStatusControl16;

                case AgsActions.EARTH_USAGE_STATISTICS:
                    return featureStatusControl13;
                case AgsActions.EARTH_CLEAN_HISTORY:
                    return featureStatusControl9;
                case AgsActions.EARTH_CLEAN_CACHE:
                    return featureStatusControl15;
                case AgsActions.UPDATE_SERVICE:
                    return featureStatusControl27;
                case AgsActions.UPDATE_USERID:
                    return featureStatusControl26;
                case AgsActions.UPDATE_STATISTICS:
                    return featureStatusControl29;
                case AgsActions.UPDATE_AUTOUPDATE:
                    return featureStatusControl30;

                // Browser
                case AgsActions.CHROME_AUTOCOMPLETE_FORMS:
                    return featureStatusControl23;
                case AgsActions.CHROME_CLEAN_ID:
                    return featureStatusControl1;
                case AgsActions.CHROME_PASSWORD_CACHING:
                    return featureStatusControl3;
                case AgsActions.CHROME_CRASH_REPORTS:
                    return featureStatusControl5;
                case AgsActions.CHROME_MISSPELLED_URLS:
                    return featureStatusControl2;
                case AgsActions.CHROME_COMPLETE_URLS:
                    return featureStatusControl4;
                case AgsActions.CHROME_PHISHING_FILTER:
                    return featureStatusControl6;
                // The enum member is spelled CHROME_HISTROY and must be used with that spelling.
                case AgsActions.CHROME_HISTROY:
                    return featureStatusControlChromeHistory;
                case AgsActions.CHROME_CACHE:
                    return featureStatusControlChromeCache;
                case AgsActions.CHROME_DOWNLOADS:
                    return featureStatusControlChromeDownloads;
                case AgsActions.CHROME_COOKIES:
                    return featureStatusControlChromeCookies;
                case AgsActions.CHROME_DNS_PREFETCH:
                    return featureStatusControl25;

                // Google Picasa
                case AgsActions.PICASA_CLEAN_CACHE:
                    return featureStatusControl22;

                // Google Toolbar
                case AgsActions.TOOLBAR_SUGGEST_SEARCH_STRINGS:
                    return featureStatusControl18;
                case AgsActions.TOOLBAR_SEARCH_HISTORY:
                    return featureStatusControl28;
                case AgsActions.TOOLBAR_MISSPELLED_URLS:
                    return featureStatusControl20;
                case AgsActions.TOOLBAR_ONLINE_BOOKMARKS:
                    return featureStatusControl14;
                case AgsActions.TOOLBAR_STATISTICS:
                    return featureStatusControl17;
                case AgsActions.TOOLBAR_AUTOCOMPLETE_FORMS:
                    return featureStatusControl19;
                case AgsActions.TOOLBAR_PAGE_RANK:
                    return featureStatusControl21;
                case AgsActions.GOOGLE_TRACKING_COOKIES:
                    return featureStatusControl24;
                case AgsActions.GOOGLE_ANALYTICS_DISABLE:
                    // This control lives inside a child user control, so its availability depends
                    // on googleAnalyticsUserControl1 exposing it.
                    return googleAnalyticsUserControl1.FeatureStatusControl;
            }

            // Any action without a case, such as GOOGLE_YOUTUBE_COOKIES, falls through to null;
            // every caller in this file checks for null before using the result.
            return null;
        }
        #endregion

        #region RefreshStateIcons()
        /// <summary>
        /// Walks a fixed list of actions and passes each to InitSingleStateIcon, which queues a
        /// state check or flags the control as not installed. It normally runs on the background
        /// thread started by StatusTimerTick.
        /// </summary>
        private void RefreshStateIcons() {
            // The flag blocks a second refresh while one is in progress; StatusTimerTick checks it
            // before starting a thread, and this check covers a thread that starts after another
            // has already set it.
            if (_refreshingStateIcons) {
                return;
            }

            // The finally block clears the flag even if a step throws, so later timer ticks can
            // still start a refresh.
            try {
                _refreshingStateIcons = true;

                // Google Desktop
                InitSingleStateIcon(AgsActions.DESKTOP_REMOTE_SEARCHING);
                // Only these three Desktop actions are refreshed; DESKTOP_USERID and
                // DESKTOP_PHISHING_FILTER are not checked here.
                InitSingleStateIcon(AgsActions.DESKTOP_CRASH_REPORTS);
                InitSingleStateIcon(AgsActions.DESKTOP_FILE_ENCRYPTION);

                // Earth
                InitSingleStateIcon(AgsActions.EARTH_USAGE_STATISTICS);
                InitSingleStateIcon(AgsActions.EARTH_CLEAN_HISTORY);
                InitSingleStateIcon(AgsActions.EARTH_CLEAN_CACHE);

                //Update Service
                InitSingleStateIcon(AgsActions.UPDATE_USERID);
                InitSingleStateIcon(AgsActions.UPDATE_STATISTICS);
                InitSingleStateIcon(AgsActions.UPDATE_AUTOUPDATE);


                // Browser
                if (!ChromeWasRemoved) {
                    // All Chrome actions are skipped while ChromeWasRemoved is true, so their
                    // controls keep whatever state they last had.
                    InitSingleStateIcon(AgsActions.CHROME_AUTOCOMPLETE_FORMS);
                    InitSingleStateIcon(AgsActions.CHROME_CLEAN_ID);
                    InitSingleStateIcon(AgsActions.CHROME_PASSWORD_CACHING);
                    InitSingleStateIcon(AgsActions.CHROME_CRASH_REPORTS);
                    InitSingleStateIcon(AgsActions.CHROME_MISSPELLED_URLS);
                    InitSingleStateIcon(AgsActions.CHROME_COMPLETE_URLS);
                    InitSingleStateIcon(AgsActions.CHROME_PHISHING_FILTER);
                    InitSingleStateIcon(AgsActions.CHROME_HISTROY);
                    InitSingleStateIcon(AgsActions.CHROME_CACHE);
                    InitSingleStateIcon(AgsActions.CHROME_DOWNLOADS);
                    InitSingleStateIcon(AgsActions.CHROME_COOKIES);
                    InitSingleStateIcon(AgsActions.CHROME_DNS_PREFETCH);
                }

                // Picasa
                InitSingleStateIcon(AgsActions.PICASA_CLEAN_CACHE);

                // Analytics
                InitSingleStateIcon(AgsActions.GOOGLE_TRACKING_COOKIES);

                // Toolbar
                InitSingleStateIcon(AgsActions.TOOLBAR_SUGGEST_SEARCH_STRINGS);
                // The toolbar actions map to separate controls in GetControlForFeature; for
                // example, TOOLBAR_PAGE_RANK updates featureStatusControl21.
                InitSingleStateIcon(AgsActions.TOOLBAR_SEARCH_HISTORY);
                InitSingleStateIcon(AgsActions.TOOLBAR_MISSPELLED_URLS);
                InitSingleStateIcon(AgsActions.TOOLBAR_ONLINE_BOOKMARKS);
                InitSingleStateIcon(AgsActions.TOOLBAR_STATISTICS);
                InitSingleStateIcon(AgsActions.TOOLBAR_AUTOCOMPLETE_FORMS);
                InitSingleStateIcon(AgsActions.TOOLBAR_PAGE_RANK);

                // GOOGLE_TRACKING_COOKIES is also requested in the Analytics step above, so each
                // refresh queues two CheckStateIcon tasks for it.
                InitSingleStateIcon(AgsActions.GOOGLE_TRACKING_COOKIES);
                // This action always queues a task in InitSingleStateIcon, but
                // GetControlForFeature has no control for it.
                InitSingleStateIcon(AgsActions.GOOGLE_YOUTUBE_COOKIES);

                // The Analytics check is only queued when the feature switch is on; otherwise its
                // control is left untouched.
                if (FeatureOnOffHelper.IsGoogleAnalyticsFeatureEnabled) {
                    InitSingleStateIcon(AgsActions.GOOGLE_ANALYTICS_DISABLE);
                }
            }
            finally {
                // Reset here rather than after the last call, so a failure in any step cannot
                // leave refreshes blocked.
                _refreshingStateIcons = false;
            }
        }
        #endregion

        #region CheckGoogleRadarActive()
        /// <summary>
        /// Checks if GoogleRadar is active
        /// </summary>
        private void CheckGoogleRadarActive() {
            // isGivenAsNew is true only when this call created the named mutex; if the mutex
            // already existed, another owner holds that name.
            bool isGivenAsNew;
            bool isActive = false;
            // Requests initial ownership of the mutex named "GoogleRadar"; the using block
            // disposes the handle once the panel has been updated.
            using (Mutex mut = new Mutex(true, "GoogleRadar", out isGivenAsNew)) {
                // An existing mutex is taken as proof that the radar is running, so the panel is
                // switched to active.
                if (!isGivenAsNew) {
                    isActive = true;
                }

                // Exactly one of the two panel methods runs, and both set
                // initGoogleRadarEnabledSet, so the panel is initialized whichever branch is
                // taken.
                if (isActive) {
                    EnableGoogleRadarPanel();
                }
                else {
                    DisableGoogleRadarPanel();
                }
            }
        }
        #endregion

        #region DisableGoogleRadarPanel()
        /// <summary>
        /// Puts the radar panel into its inactive look: grey image, not-active text and a visible
        /// start link.
        /// </summary>
        private void DisableGoogleRadarPanel() {
            // Same marshalling pattern as TaskStarted: re-invoke synchronously on the UI thread
            // and return.
            if (this.InvokeRequired) {
                Invoke(new d_DisableGoogleRadarPanel(DisableGoogleRadarPanel));
                return;
            }

            // Unlike EnableGoogleRadarPanel, errors here are caught and only written to the debug
            // log.
            try {
                googleRadarEnabled = false;
                pictureBox1.Enabled = false;
                pictureBox1.Image = Properties.Resources.radar_small_gray;
                labelGoogleRadarActive.Text = StaticLanguageManager.language.GetEntry("GoogleRadar.NotActive.Short");
                linkEnableGoogleRadar.Visible = true;
                // Records that the panel state has been decided at least once, whichever way it
                // went.
                initGoogleRadarEnabledSet = true;
            }
            catch (Exception ex) {
                // Both the exception text and its stack trace are concatenated into a single debug
                // log line.
                Logger.LogDebug("DisableGoogleRadarPanel: " + ex + " : " + ex.StackTrace);
            }
        }
        #endregion

        #region EnableGoogleRadarPanel()
        /// <summary>
        /// Puts the radar panel into its active look and, after a user-triggered start, may show
        /// the taskbar hint dialog once.
        /// </summary>
        private void EnableGoogleRadarPanel() {
            if (this.InvokeRequired) {
                Invoke(new d_EnableGoogleRadarPanel(EnableGoogleRadarPanel));
                return;
            }

            // The field and the controls are set before the settings lookup, so the panel shows
            // the active state even if the hint is never displayed.
            googleRadarEnabled = true;
            pictureBox1.Enabled = true;
            pictureBox1.Image = Properties.Resources.radar_small;
            labelGoogleRadarActive.Text = StaticLanguageManager.language.GetEntry("GoogleRadar.Active.Short");
            linkEnableGoogleRadar.Visible = false;
            initGoogleRadarEnabledSet = true;

            // Reads the user's choice to suppress the "radar started" message from the shared
            // settings keeper.
            SettingEntry entry = Commons.StaticSettingsKeeper.Settings.Sk.GetEntry("GoogleRadar.StartedMessage.DontShow");
            bool doNotShow = false;

            // A missing entry leaves doNotShow false, so the hint is shown by default.
            if (entry != null) {
                // The comparison is exact and case-sensitive: only the string "true" suppresses
                // the hint, so a value such as "True" does not.
                doNotShow = entry.Value.Equals("true");
            }
            
            // All four conditions must hold: the user clicked the start link, has not opted out,
            // the hint is not already open, and the radar is not being restarted.
            if (startRadarLabelClicked && !doNotShow && !googleRadarTaskbarHint.Visible && !RestartingGoogleRadar) {
                // The click flag is cleared before the modal dialog opens, so a later call while
                // or after it is shown does not open it a second time for the same click.
                startRadarLabelClicked = false;
                // ShowDialog blocks this UI-thread call until the hint window is closed.
                googleRadarTaskbarHint.ShowDialog();           
            }
        }
        #endregion

        #region InitSingleStateIcon(AgsActions action)
        /// <summary>
        /// Decides for one action whether a state check is worth running. If the owning Google
        /// application is installed, or the action does not depend on one, it queues a check;
        /// otherwise it flags the mapped control as not installed.
        /// </summary>
        private void InitSingleStateIcon(AgsActions action) {
            // The action is first translated to the application it belongs to, so the install
            // check below is per application rather than per action.
            GoogleApplicationType type = AgsEnumHelper.GetGoogleApplicationTypeForAction(action);
            // Several actions share one application type, so each of them repeats the same lookup
            // during a single refresh.
            bool installed = ApplicationFinder.IsApplicationInstalled(type);

            // no specific application check
            if (installed || action == AgsActions.GOOGLE_TRACKING_COOKIES ||
                action == AgsActions.GOOGLE_YOUTUBE_COOKIES ||
                action == AgsActions.GOOGLE_ANALYTICS_DISABLE) {
                // The three cookie and analytics actions always queue a check whatever the
                // installed result, because they are not tied to an installed application. The
                // task type is cast to short to match the StartTask parameter.
                AgsTaskManager.StartTask((short)TaskType.CheckStateIcon, action);
            }
            else {
                // Reached only for an application-bound action whose application was not found.
                FeatureStatusControl control = GetControlForFeature(action);

                // The flag is written only when it is still true, so repeated refreshes of a
                // missing application do not set it again; a null control (unmapped action) is
                // ignored.
                if (control != null && control.ApplicationInstalled) {
                    control.ApplicationInstalled = false;
                }
            }
        }
        #endregion

        #region StatusTimerTick(object sender, EventArgs e)
        /// <summary>
        /// Runs on every status timer tick and starts RefreshStateIcons on its own thread, so the
        /// install lookups and task queueing do not block the UI.
        /// </summary>
        private void StatusTimerTick(object sender, EventArgs e) {
            // Skips the tick while a refresh is still running, so slow refreshes do not pile up
            // new threads on every interval.
            if (_refreshingStateIcons) {
                return;
            }

            // A new thread is created for each tick that passes the guard; no thread is reused
            // between ticks.
            Thread t = new Thread(RefreshStateIcons);
            // As a background thread it does not keep the process alive when the application
            // closes during a refresh.
            t.IsBackground = true;
            // Lowest priority keeps the periodic refresh from competing with the UI thread for CPU
            // time.
            t.Priority = ThreadPriority.Lowest;
            t.Start();
        }
        #endregion
    }
}
