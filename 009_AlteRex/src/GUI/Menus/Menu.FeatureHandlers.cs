/*
 * Handles the Google-settings menu. Click handlers pass one AgsActions value to AgsTaskManager, to
 * toggle a setting or start a cleaner task, or to an info control. SettingStatusChanged and
 * TrackingCookieFound receive status reports, move them onto the UI thread, and update the feature
 * controls, the gauge and the summary grids. State shared across the file: actionsStatusMapping
 * holds the last status of each feature action and is read by both the gauge and the set-all job;
 * the two old...CookiePairsCount fields lower the gauge. The set-all flow runs in a fixed order:
 * CommandLinkSetAllClick confirms, locks its inputs and starts backgroundWorker1.
 * SetAllSettingsToPredefined, which has the DoWork signature, applies the settings.
 * backgroundWorker1_RunWorkerCompleted, or a 30 second watchdog, unlocks the inputs again.
 */
using Commons.GUI.InfoForms;
using StaticSettingsKeeper = Commons.StaticSettingsKeeper;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using PluginManager;
using System.Threading;
using Commons;
using Commons.DataManager;
using Commons.Encryption;
using Commons.Enums;
using AbCookiesLib;
using AlteRex.GUIlogic.Status;
using Commons.DataManager.BrowserTypeFinder;
using AbGoogleLib;
using DevExpress.XtraEditors;
using AlteRex.GUI.Frames;
using System.IO;
using AbSettingsKeeper;
using BrowserLibs.Cleanup.EventManager;
using PSTaskDialog;
using AlteRex.GUI.UserControls.Features;


namespace AlteRex.GUI.Menus
{
    /// <summary>
    /// Main menu of the AntiGoogleSnooper 
    /// </summary>
    public partial class Menu : DevExpress.XtraEditors.XtraUserControl
    {
        #region deletage & related methods

        /// <summary>
        /// Handles the statuschange for the current setting
        /// </summary>
        private void SettingStatusChanged(FeatureStatusType status, AgsActions action, short currentStatus, short presetStatus)
        {
            //pass calls to the UI thread
            if (this.InvokeRequired)
            {
                // Invoke blocks the calling thread until the UI thread has run this method again
                // with the same four arguments; the return then stops the original call from
                // touching any control.
                this.Invoke(new DelSettingStatusChanged(SettingStatusChanged), new object[] { status, action, currentStatus, presetStatus });
                return;
            }


            //tries a few times because a System.NullReferenceException can happen in relction to assigning the stateIconControl.
            for (int i = 1; i <= 3; i++)
            {
                // Up to three attempts are made: an exception in the first two waits 100 ms and
                // repeats the whole update, and the third is rethrown. Since this runs on the UI
                // thread after the Invoke above, the sleep also pauses the UI.
                try
                {
                    // syncLock serializes the whole update. actionsStatusMapping is locked
                    // separately inside because SetAllSettingsToPredefined reads it under its own
                    // lock from the worker thread.
                    lock (syncLock)
                    {
                        // The two cookie actions have no FeatureStatusControl and never enter the
                        // map; for them the method only recomputes the gauge and summary below,
                        // which is how TrackingCookieFound refreshes those after changing a cookie
                        // count.
                        if (action != AgsActions.GOOGLE_TRACKING_COOKIES &&
                            action != AgsActions.GOOGLE_YOUTUBE_COOKIES)
                        {
                            // If no control matches, the break leaves the retry loop, so neither
                            // the map nor the gauge nor the summary is updated for this call.
                            FeatureStatusControl featureStatusControl = GetControlForFeature(action);

                            //if not found, return
                            if (featureStatusControl == null)
                                break;

                            //some features
                            if (ApplicationFinder.IsApplicationInstalled(AgsEnumHelper.GetGoogleApplicationTypeForAction(action)) ||
                                action == AgsActions.GOOGLE_ANALYTICS_DISABLE)
                            {
                                // Installed applications, and GOOGLE_ANALYTICS_DISABLE whether
                                // installed or not, get label text and icon; otherwise the control
                                // is only marked as not installed and its previous text and icon
                                // stay.
                                SetStateIconControl(featureStatusControl, status, currentStatus, presetStatus);
                            }
                            else
                            {
                                featureStatusControl.ApplicationInstalled = false;
                            }

                            //is the feature cleaning right now?
                            if (currentStatus == AgsEnum.CleanerSetting.CURRENTLY_CLEAN)
                            {
                                // CURRENTLY_CLEAN disables the control while cleaning runs; any
                                // other current status re-enables it, so a control disabled here
                                // stays disabled until a later report with a different current
                                // status.
                                featureStatusControl.Enabled = false;
                            }
                            else if (!featureStatusControl.Enabled)
                            {
                                featureStatusControl.Enabled = true;
                            }
                        }
                        else
                        {
                            Console.Write("");
                        }

                        #region set actionStatusMapping (bound to the status summary progress bar)

                        // Adding or overwriting keeps exactly one entry per feature action,
                        // holding its latest reported status.
                        if (action != AgsActions.GOOGLE_TRACKING_COOKIES && action != AgsActions.GOOGLE_YOUTUBE_COOKIES)
                        {
                            lock (actionsStatusMapping)
                            {
                                if (!actionsStatusMapping.ContainsKey(action))
                                {
                                    actionsStatusMapping.Add(action, status);
                                }
                                else
                                {
                                    actionsStatusMapping[action] = status;
                                }
                            }
                        }
                        #endregion


                        // The counters are rebuilt from the whole map on every call rather than
                        // adjusted, so they always match the latest status of every reported
                        // action.
                        int settingOk = 0;
                        int ignoredSetting = 0;
                        int failSetting = 0;

                        #region calculate number of settings for each set status
                        foreach (KeyValuePair<AgsActions, FeatureStatusType> pair in actionsStatusMapping)
                        {
                            // While the Chrome browser is ignored, every Chrome action counts as
                            // ignored whatever its stored status; a failing CHROME_DNS_PREFETCH
                            // then raises the gauge instead of lowering it.
                            if (AgsEnumHelper.GetGoogleApplicationTypeForAction(pair.Key) == GoogleApplicationType.CHROME && BrowserFinder.IsBrowserIgnored(BrowserType.CHROME))
                            {
                                ignoredSetting++;
                                continue;
                            }

                            #region count
                            // A status outside these three cases is counted nowhere and does not
                            // affect the gauge.
                            switch (pair.Value)
                            {
                                case FeatureStatusType.SET_TO_DEFINED:
                                    settingOk++;
                                    break;

                                case FeatureStatusType.IGNORED:
                                    ignoredSetting++;
                                    break;

                                case FeatureStatusType.NOT_SET_TO_DEFINED:
                                    {
                                        failSetting++;
                                        break;
                                    }
                            }
                            #endregion
                        }
                        #endregion

                        #region calculate the gauges status
                        // Ignored settings count as passing. Example: 6 ok, 2 ignored and 2
                        // failing gives (8 * 100) / 10 = 80; integer division truncates, so 2
                        // passing of 3 gives 66. With nothing counted the gauge stays at 100.
                        int progress = 100;

                        if (ignoredSetting + settingOk + failSetting > 0)
                        {
                            //this is nonsense, neverthless we do it to display the number and not let the user search in the additinal info
                            progress = (ignoredSetting + settingOk) * 100 / (ignoredSetting + settingOk + failSetting);
                        }

                        //if IE cookies found decrease progress by 10
                        if (oldBrowserCookiePairsCount > 0)
                            progress -= 10;

                        //if Youtube IE cookies found decrease progress by 10 
                        if (oldYoutubeBrowserCookiePairsCount > 0)
                            progress -= 10;


                        //if negatie, set it zo zero
                        if (progress < 0)
                            progress = 0;

                        // Example: 80 with both tracking and YouTube cookies present becomes 60; 5
                        // with both becomes -5 and is clamped to 0. The same clamped value is
                        // published through StaticDataManager.
                        abGaugeControl1.Percent = progress;
                        StaticDataManager.InvokeOverallStatusChanged(progress);

                        #endregion

                        #region show information in the security status summer
                        //show data in feature summary
                        agsSecurityStatusBindingSource.DataSource = AgsSecurityStatus.GetAntiSpySecurityStatus(settingOk,
                                                                                                                failSetting,
                                                                                                                ignoredSetting,
                                                                                                                oldBrowserCookiePairsCount,
                                                                                                                oldYoutubeBrowserCookiePairsCount);
                        // RefreshDataSource makes the grid read the new status object from the
                        // binding source.
                        grdSummary.RefreshDataSource();
                        #endregion
                    }
                    //all done, leavethe loop
                    break;
                }
                catch (Exception) //the set status was sometimes null, reason was not found so far, so when the exception occurs then try again
                {
                    // On the third failure the exception goes to the caller; the break after the
                    // lock is reached only when the whole update succeeded.
                    if (i >= 3)
                        throw;
                    //wait a moment
                    Thread.Sleep(100);
                }
            }
        }

        /// <summary>
        /// Sets the visible icon according to the settings status
        /// </summary>
        /// <param name="statusControl"></param>
        /// <param name="status"></param>
        private static void SetStateIconControl(FeatureStatusControl statusControl, FeatureStatusType status, short currentStatus, short presetStatus)
        {
            // All eight localized texts are looked up on every call, even though only some of them
            // end up in the label.
            string OnText = StaticLanguageManager.language.GetEntry("AlteRex.GUI.Menus.Menu.On");
            string OffText = StaticLanguageManager.language.GetEntry("AlteRex.GUI.Menus.Menu.Off");
            string CleanedText = StaticLanguageManager.language.GetEntry("AlteRex.GUI.Menus.Menu.Cleaned");
            string CleanText = StaticLanguageManager.language.GetEntry("AlteRex.GUI.Menus.Menu.Clean");
            string NotCleanedText = StaticLanguageManager.language.GetEntry("AlteRex.GUI.Menus.Menu.NotCleaned");
            string IgnoreText = StaticLanguageManager.language.GetEntry("AlteRex.GUI.Menus.Menu.Ignore");
            string StatusText = StaticLanguageManager.language.GetEntry("AlteRex.GUI.Menus.Menu.Status");
            string RecommendedText = StaticLanguageManager.language.GetEntry("AlteRex.GUI.Menus.Menu.Recommended");

            #region convert sivent constant strings into readable strings
            // The text stays "?" when currentStatus matches none of the four cases. ClickEnabled
            // is changed only for CLEANED (off) and UNCLEANED (on); ON and OFF keep whatever value
            // the control had.
            string text = "?";
            switch (currentStatus)
            {
                case AgsEnum.CleanerSetting.OFF:
                    text = OffText;
                    break;
                case AgsEnum.CleanerSetting.ON:
                    text = OnText;
                    break;
                case AgsEnum.CleanerSetting.CLEANED:
                    text = CleanedText;
                    statusControl.ClickEnabled = false;
                    break;
                case AgsEnum.CleanerSetting.UNCLEANED:
                    text = NotCleanedText;
                    statusControl.ClickEnabled = true;
                    break;
            }


            // The recommendation depends on whether the feature is a cleaner (current CLEANED or
            // UNCLEANED) or a switch. Example: current CLEANED with preset ON gives StatusText:
            // CleanedText (RecommendedText: CleanText) and calls SetLinkToClean; current ON with
            // preset OFF gives StatusText: OnText (RecommendedText: OffText). A switch with preset
            // CLEANED keeps "?".
            string addText = "?";
            if (currentStatus == AgsEnum.CleanerSetting.CLEANED || currentStatus == AgsEnum.CleanerSetting.UNCLEANED)
            {
                if (presetStatus == AgsEnum.CleanerSetting.OFF) addText = IgnoreText;
                else if (presetStatus == AgsEnum.CleanerSetting.ON) { addText = CleanText; statusControl.SetLinkToClean(); }
                else if (presetStatus == AgsEnum.CleanerSetting.IGNORE) addText = IgnoreText;
                else if (presetStatus == AgsEnum.CleanerSetting.CLEANED) addText = CleanedText;
            }
            else
            {
                //not cleaned
                if (presetStatus == AgsEnum.CleanerSetting.OFF) addText = OffText;
                else if (presetStatus == AgsEnum.CleanerSetting.ON) addText = OnText;
                else if (presetStatus == AgsEnum.CleanerSetting.IGNORE) addText = IgnoreText;
            }

            string toSetLabelStatusText = StatusText + @": " + text + @" (" + RecommendedText + @": " + addText + @")";
            #endregion

            //set the status
            statusControl.LabelStatusText = toSetLabelStatusText;


            #region status message colors
            // IGNORED shows the same OK icon as SET_TO_DEFINED, matching the gauge, which counts
            // ignored settings as passing; any other status leaves the icon unchanged.
            switch (status)
            {
                case FeatureStatusType.SET_TO_DEFINED:
                    {
                        statusControl.StateIcon.SetIconToOK();
                        break;
                    }

                case FeatureStatusType.IGNORED:
                    {
                        statusControl.StateIcon.SetIconToOK();
                        break;
                    }

                case FeatureStatusType.NOT_SET_TO_DEFINED:
                    {
                        statusControl.StateIcon.SetIconToError();
                        break;
                    }
            }
            #endregion
        }
        #endregion

        #region Google Desktop's Settings

        /// <summary>
        /// Each Desktop handler in this region passes one action to AgsTaskManager.SwapSetting,
        /// except remote search, which opens a dialog instead.
        /// </summary>
        private void SetDesktopUserID(object sender, EventArgs e)
        {
            AgsTaskManager.SwapSetting(AgsActions.DESKTOP_USERID);
        }

        private void SetDesktopRemoteSearch(object sender, EventArgs e)
        {
            // Remote search is changed only through this modal form; SetAllSettingsToPredefined
            // likewise removes DESKTOP_REMOTE_SEARCHING from its task list.
            GDesktopRemoteSearchForm pop = new GDesktopRemoteSearchForm();
            pop.ShowDialog();
        }

        private void SetDesktopCrashReports(object sender, EventArgs e)
        {
            AgsTaskManager.SwapSetting(AgsActions.DESKTOP_CRASH_REPORTS);
        }

        private void SetDesktopPhishingFilter(object sender, EventArgs e)
        {
            AgsTaskManager.SwapSetting(AgsActions.DESKTOP_PHISHING_FILTER);
        }

        private void SetDesktopIndexEncryption(object sender, EventArgs e)
        {
            AgsTaskManager.SwapSetting(AgsActions.DESKTOP_FILE_ENCRYPTION);

        }

        #endregion

        #region Google Earth's settings

        /// <summary>
        /// The Earth handlers each swap one action; history and cache are cleaner actions handled
        /// through the same SwapSetting call.
        /// </summary>
        private void SetEarthUserID(object sender, EventArgs e)
        {
            AgsTaskManager.SwapSetting(AgsActions.EARTH_USER_ID);
        }

        /// <summary>
        /// The handler name and the action differ here: SetEarthErrorReports swaps
        /// EARTH_USAGE_STATISTICS.
        /// </summary>
        private void SetEarthErrorReports(object sender, EventArgs e)
        {
            AgsTaskManager.SwapSetting(AgsActions.EARTH_USAGE_STATISTICS);
        }

        private void CleanEarthHistory(object sender, EventArgs e)
        {
            AgsTaskManager.SwapSetting(AgsActions.EARTH_CLEAN_HISTORY);
        }

        private void CleanEarthCache(object sender, EventArgs e)
        {
            AgsTaskManager.SwapSetting(AgsActions.EARTH_CLEAN_CACHE);
        }

        #endregion

        #region Google Update's settings

        private void SetGoogleUpdate(object sender, EventArgs e)
        {
            AgsTaskManager.SwapSetting(AgsActions.UPDATE_SERVICE);
        }

        #endregion

        #region Google Chrome's settings

        /// <summary>
        /// Each Chrome handler in this region swaps exactly one Chrome action.
        /// </summary>
        private void SetChromeDnsPrefetch(object sender, EventArgs e)
        {
            AgsTaskManager.SwapSetting(AgsActions.CHROME_DNS_PREFETCH);
        }

        private void SetChromeID(object sender, EventArgs e)
        {
            AgsTaskManager.SwapSetting(AgsActions.CHROME_CLEAN_ID);
        }

        private void SetChromePasswordCaching(object sender, EventArgs e)
        {
            AgsTaskManager.SwapSetting(AgsActions.CHROME_PASSWORD_CACHING);
        }

        private void SetChromeCrashReports(object sender, EventArgs e)
        {
            AgsTaskManager.SwapSetting(AgsActions.CHROME_CRASH_REPORTS);
        }

        private void SetChromeAutocompleteForms(object sender, EventArgs e)
        {
            AgsTaskManager.SwapSetting(AgsActions.CHROME_AUTOCOMPLETE_FORMS);
        }

        /// <summary>
        /// SetChromeErrorURLs swaps CHROME_MISSPELLED_URLS.
        /// </summary>
        private void SetChromeErrorURLs(object sender, EventArgs e)
        {
            AgsTaskManager.SwapSetting(AgsActions.CHROME_MISSPELLED_URLS);
        }

        /// <summary>
        /// SetChromeUrlTransfer swaps CHROME_COMPLETE_URLS.
        /// </summary>
        private void SetChromeUrlTransfer(object sender, EventArgs e)
        {
            AgsTaskManager.SwapSetting(AgsActions.CHROME_COMPLETE_URLS);
        }

        private void SetChromePhishingFilter(object sender, EventArgs e)
        {
            AgsTaskManager.SwapSetting(AgsActions.CHROME_PHISHING_FILTER);
        }
        #endregion

        #region Picasa Settings

        private void CleanPicasaCache(object sender, EventArgs e)
        {
            AgsTaskManager.SwapSetting(AgsActions.PICASA_CLEAN_CACHE);
        }

        #endregion

        #region google toolbar's Settings

        /// <summary>
        /// This handler swaps TOOLBAR_SUGGEST_SEARCH_STRINGS.
        /// </summary>
        private void featureStatusControl18_ControlClickedEvent(object sender, EventArgs e)
        {
            AgsTaskManager.SwapSetting(AgsActions.TOOLBAR_SUGGEST_SEARCH_STRINGS);
        }

        private void SetToolbarSearchHistory(object sender, EventArgs e)
        {
            AgsTaskManager.SwapSetting(AgsActions.TOOLBAR_SEARCH_HISTORY);
        }

        /// <summary>
        /// SetToolbarLinkDoctor swaps TOOLBAR_MISSPELLED_URLS.
        /// </summary>
        private void SetToolbarLinkDoctor(object sender, EventArgs e)
        {
            AgsTaskManager.SwapSetting(AgsActions.TOOLBAR_MISSPELLED_URLS);
        }

        private void SetToolbarOnlineBookmarks(object sender, EventArgs e)
        {
            AgsTaskManager.SwapSetting(AgsActions.TOOLBAR_ONLINE_BOOKMARKS);
        }

        private void SetToolbarUsageStats(object sender, EventArgs e)
        {
            AgsTaskManager.SwapSetting(AgsActions.TOOLBAR_STATISTICS);
        }

        private void SetToolbarAutocomplete(object sender, EventArgs e)
        {
            AgsTaskManager.SwapSetting(AgsActions.TOOLBAR_AUTOCOMPLETE_FORMS);
        }

        private void SetToolbarPageRank(object sender, EventArgs e)
        {
            AgsTaskManager.SwapSetting(AgsActions.TOOLBAR_PAGE_RANK);
        }
        #endregion

        #region delegate & related methods

        /// <summary>
        /// Handles kown tracking cookies finding. User is notivied that there are kown 
        /// Tracking cookies in the browser.
        /// </summary>
        /// <param name="pairsList"></param>
        private void TrackingCookieFound(List<BrowserCookiePair> pairsList)
        {
            //pass calls to the UI thread
            if (this.InvokeRequired)
            {
                // As in SettingStatusChanged, the calling thread waits until the UI thread has
                // handled the same list.
                this.Invoke(new DelTrackingCookieFound(TrackingCookieFound), new object[] { pairsList });
                return;
            }

            #region update the control status
            // The count is taken over before the status is reported, so that the gauge and
            // summary are computed again with the current cookie count.
            int previousBrowserCookiePairsCount = oldBrowserCookiePairsCount;
            // The previous count is kept for the grid check at the end: the grid is rebuilt only
            // when the count changes, so a new list of the same length does not refresh it, and a
            // first report of zero cookies while the stored count is still 0 leaves the grid as it
            // is.
            oldBrowserCookiePairsCount = pairsList.Count;
            // The status arguments are not stored for GOOGLE_TRACKING_COOKIES; the call only
            // recomputes the gauge and summary, which lose 10 points while the new count is above
            // zero.
            SettingStatusChanged(FeatureStatusType.NOT_SET_TO_DEFINED, AgsActions.GOOGLE_TRACKING_COOKIES, AgsEnum.CleanerSetting.ON, AgsEnum.CleanerSetting.OFF);

            //no cookies found => stop waiting cycle
            if (pairsList.Count == 0)
            {
                // An empty list means the deletion started by DeleteAllCookies has finished, so
                // the timer is stopped, the wait icon and label are hidden and the button is
                // usable again; the YouTube indicators are not touched here.
                if (timerSetBackCookieDeleteButton.Enabled)
                    timerSetBackCookieDeleteButton.Stop();

                stateIconControlDeleting.Visible = false;
                lblDeleting.Visible = false;

                commandLinkDeleteTrackingCookies.Enabled = true;                
            }
            #endregion
            #region fill grid
            

            //only refresh the grid if its neccessary
            if ( previousBrowserCookiePairsCount == pairsList.Count)
                return;

            //give it to the binding source
            trackingCookiesStatusBindingSource.DataSource = TrackingCookiesStatus.GetTrackingCookies(pairsList);
            //refresh the datasource
            gridControlCookies.RefreshDataSource();
            #endregion 
        }
        #endregion


        #region Updateportal Info

        /// <summary>
        /// The info handlers only ask an info control to show the text for one action; they change
        /// no setting.
        /// </summary>
        private void ShowGUpdateAutoupdateInfo(object sender, EventArgs e)
        {
            agsInfoControlUpdate.ShowAgsActionInfo(AgsActions.UPDATE_AUTOUPDATE);
        }

        private void ShowGUpdateStatisticsInfo(object sender, EventArgs e)
        {
            agsInfoControlUpdate.ShowAgsActionInfo(AgsActions.UPDATE_STATISTICS);
        }

        private void ShowGUpdateUserIDInfo(object sender, EventArgs e)
        {
            agsInfoControlUpdate.ShowAgsActionInfo(AgsActions.UPDATE_USERID);
        }
        #endregion

        #region Chromeportal Info

        //the event listener names are a little bit strange, due to the fact that the information control names have been designed and not the intenal names
        private void ShowDnsPrefetchInfo(object sender, EventArgs e)
        {
            agsInfoControlChrome.ShowAgsActionInfo(AgsActions.CHROME_DNS_PREFETCH);
        }

        private void ShowChromeIdInfo(object sender, EventArgs e)
        {
            agsInfoControlChrome.ShowAgsActionInfo(AgsActions.CHROME_CLEAN_ID);
        }

        private void ShowChromePasswordCachingInfo(object sender, EventArgs e)
        {
            agsInfoControlChrome.ShowAgsActionInfo(AgsActions.CHROME_PASSWORD_CACHING);
        }

        private void ShowChromeCrashReprotsInfo(object sender, EventArgs e)
        {
            agsInfoControlChrome.ShowAgsActionInfo(AgsActions.CHROME_CRASH_REPORTS);
        }

        private void ShowChromeErrorURLInfo(object sender, EventArgs e)
        {
            agsInfoControlChrome.ShowAgsActionInfo(AgsActions.CHROME_MISSPELLED_URLS);
        }

        private void ShowChromeURLTransfer(object sender, EventArgs e)
        {
            agsInfoControlChrome.ShowAgsActionInfo(AgsActions.CHROME_COMPLETE_URLS);
        }

        private void ShowChromePhishingInfo(object sender, EventArgs e)
        {
            agsInfoControlChrome.ShowAgsActionInfo(AgsActions.CHROME_PHISHING_FILTER);
        }
        #endregion

        #region desktop's menu information

        /// <summary>
        /// Shows more information
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void ShowDesktopUserIdInfo(object sender, EventArgs e)
        {
            agsInfoControlDesktop.ShowAgsActionInfo(AgsActions.DESKTOP_USERID);
        }

        private void ShowDesktopRemoteSearchInfo(object sender, EventArgs e)
        {
            agsInfoControlDesktop.ShowAgsActionInfo(AgsActions.DESKTOP_REMOTE_SEARCHING);
        }

        private void ShowDesktopCrashReportsInfo(object sender, EventArgs e)
        {
            agsInfoControlDesktop.ShowAgsActionInfo(AgsActions.DESKTOP_CRASH_REPORTS);
        }

        private void ShowDesktopEncryptedIndesFilesInfo(object sender, EventArgs e)
        {
            agsInfoControlDesktop.ShowAgsActionInfo(AgsActions.DESKTOP_FILE_ENCRYPTION);
        }

        private void ShowDesktopPhishingFilterInfo(object sender, EventArgs e)
        {
            agsInfoControlDesktop.ShowAgsActionInfo(AgsActions.DESKTOP_PHISHING_FILTER);
        }
        #endregion

        #region Googlt Earth's portal Menu

        private void ShowEarthUserIdInfo(object sender, EventArgs e)
        {
            agsInfoControlEarth.ShowAgsActionInfo(AgsActions.EARTH_USER_ID);
        }

        private void ShowEarthReprotsInfo(object sender, EventArgs e)
        {
            agsInfoControlEarth.ShowAgsActionInfo(AgsActions.EARTH_USAGE_STATISTICS);
        }

        private void ShowEarthCacheInfo(object sender, EventArgs e)
        {
            agsInfoControlEarth.ShowAgsActionInfo(AgsActions.EARTH_CLEAN_CACHE);
        }

        private void ShowEathSearchHistory(object sender, EventArgs e)
        {
            agsInfoControlEarth.ShowAgsActionInfo(AgsActions.EARTH_CLEAN_HISTORY);
        }
        #endregion

        #region toolbar

        /// <summary>
        /// ShowToolbarVisitedSitesInfo shows the info for TOOLBAR_PAGE_RANK.
        /// </summary>
        private void ShowToolbarVisitedSitesInfo(object sender, EventArgs e)
        {
            agsInfoControlToolbar.ShowAgsActionInfo(AgsActions.TOOLBAR_PAGE_RANK);
        }

        private void ShowToolbarAutocomplteteInfo(object sender, EventArgs e)
        {
            agsInfoControlToolbar.ShowAgsActionInfo(AgsActions.TOOLBAR_AUTOCOMPLETE_FORMS);
        }

        private void ShowToolbarStatisticsInfo(object sender, EventArgs e)
        {
            agsInfoControlToolbar.ShowAgsActionInfo(AgsActions.TOOLBAR_STATISTICS);
        }

        private void ShowToolbarHistoryInfo(object sender, EventArgs e)
        {
            agsInfoControlToolbar.ShowAgsActionInfo(AgsActions.TOOLBAR_SEARCH_HISTORY);
        }

        private void ShowToolbarMisspelledURLsInfo(object sender, EventArgs e)
        {
            agsInfoControlToolbar.ShowAgsActionInfo(AgsActions.TOOLBAR_MISSPELLED_URLS);
        }

        private void ShowToolbarSuggestInfo(object sender, EventArgs e)
        {
            agsInfoControlToolbar.ShowAgsActionInfo(AgsActions.TOOLBAR_SUGGEST_SEARCH_STRINGS);
        }

        private void ToolbarOnlineBookmarks(object sender, EventArgs e)
        {
            agsInfoControlToolbar.ShowAgsActionInfo(AgsActions.TOOLBAR_ONLINE_BOOKMARKS);
        }
        #endregion

        #region Update
        /// <summary>
        /// The update service info uses the same agsInfoControlUpdate as the other update actions.
        /// </summary>
        private void ShowUpdateServiceInfo(object sender, EventArgs e)
        {
            agsInfoControlUpdate.ShowAgsActionInfo(AgsActions.UPDATE_SERVICE);
        }
        #endregion

        #region Picasa

        private void ShowPicasaCacheInfo(object sender, EventArgs e)
        {
            agsInfoControlPicasa.ShowAgsActionInfo(AgsActions.PICASA_CLEAN_CACHE);
        }

        private void ShowPicasaStatisticsInfo(object sender, EventArgs e)
        {
            agsInfoControlPicasa.ShowAgsActionInfo(AgsActions.PICASA_STATISTICS);
        }

        /// <summary>
        /// This Chrome handler uses agsInfoControlChrome although it sits among the Picasa
        /// handlers.
        /// </summary>
        private void ShowChromeAutocompleteFormsInfo(object sender, EventArgs e)
        {
            agsInfoControlChrome.ShowAgsActionInfo(AgsActions.CHROME_AUTOCOMPLETE_FORMS);
        }
        #endregion


        #region click events

        /// <summary>
        /// Clean and deactivate all settings
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void CommandLinkSetAllClick(object sender, EventArgs e)
        {
            //display a small paragraph for the information why this should be done
            if (!ShowSetAllDialog())
                return;

            // The three option checkboxes and the set-all link stay disabled until
            // backgroundWorker1_RunWorkerCompleted enables them again. This keeps the checkboxes
            // fixed while the worker reads them and prevents a second RunWorkerAsync, which throws
            // while the worker is busy.
            checkEditIndexFiles.Enabled = checkEditDeleteYoutubeCookies.Enabled = checkEditDeleteCookies.Enabled = commandLinkSetAll.Enabled = false;

            waitForm.Visible = true;

            // Cookie deletion starts here on the UI thread before the worker starts; the worker
            // also adds the cookie actions to its task list when these boxes are checked.
            if (checkEditDeleteCookies.Checked)
                DeleteAllCookies();

            if (checkEditDeleteYoutubeCookies.Checked)
                DeleteAllYoutubeCookies();

            //this starts the waiting for the ending of the tasks... to set the settings to secure mode
            if (!timerSetBackCookieDeleteButton.Enabled)
                timerSetBackCookieDeleteButton.Start();

            // The remaining settings are applied off the UI thread; waitForm stays visible until
            // the completion handler hides it.
            backgroundWorker1.RunWorkerAsync();
        }

        /// <summary>
        /// Shows a information why you should do this, returns whether user would like to proceed
        /// </summary>
        /// <returns>true, if user accepted the request</returns>
        private static bool ShowSetAllDialog()
        {
            StaticSettingsKeeper.Settings.Sk.GetEntry("ShowQuickstartHint");

            // A missing entry defaults to true, so the dialog is shown until a value has been
            // stored; a stored false skips it and the action proceeds.
            if (!StaticSettingsKeeper.Settings.Sk.GetValue("ShowQuickstartHint", true))
            {
                return true;
            }
            string longMessageTitle = StaticLanguageManager.language.GetEntry("GoogleClean.CleanAllShortDialog.Title");
            string longMessageHeadline = StaticLanguageManager.language.GetEntry("GoogleClean.CleanAllShortDialog.Headline");
            string longMessageDescription = StaticLanguageManager.language.GetEntry("GoogleClean.CleanAllShortDialog.Desc");
            string checkboxText = StaticLanguageManager.language.GetEntry("GoogleClean.CleanAllShortDialog.CheckboxText");

            // OK and Cancel plus a verification checkbox; VerificationChecked is read right after
            // the modal dialog has closed.
            DialogResult dialogResult = cTaskDialog.MessageBox(longMessageTitle, longMessageHeadline, longMessageDescription, null, null, checkboxText, eTaskDialogButtons.OKCancel);
            bool showDialogAgain = cTaskDialog.VerificationChecked;

            // The checkbox state is stored only on OK; Cancel stores nothing and returns false, so
            // the next click shows the dialog again.
            if (dialogResult == DialogResult.OK)
                StaticSettingsKeeper.Settings.Sk.SetEntry("ShowQuickstartHint", showDialogAgain);


            return dialogResult == DialogResult.OK;
        }

        /// <summary>
        /// The user clicked a specific application, now show it in the menu. 
        /// The dificulty of this is, that the tabs of the tabfolder can not be hidden.
        /// So the refereces of the tabs are stored in an array, on the specific index then the
        /// request is beeing done.
        /// </summary>
        /// <param name="gat"></param>
        private void UserClickedApplication(GoogleApplicationType gat)
        {
            // The three toolbar types share one tab, as do the two update types; any other value
            // leaves the selected tab unchanged.
            switch (gat)
            {
                case GoogleApplicationType.CHROME:
                    tabControl.SelectedTabPage = tabGoogleChrome;
                    break;
                case GoogleApplicationType.DESKTOP:
                    tabControl.SelectedTabPage = tabPageGoogleDesktop;
                    break;
                case GoogleApplicationType.EARTH:
                    tabControl.SelectedTabPage = tabPageGoogleEarth;
                    break;
                case GoogleApplicationType.PICASA:
                    tabControl.SelectedTabPage = tabPageGooglePicasa;
                    break;
                case GoogleApplicationType.TOOLBAR:
                case GoogleApplicationType.TOOLBAR_FIREFOX:
                case GoogleApplicationType.TOOLBAR_IE:
                    tabControl.SelectedTabPage = tabPageGoogleToolbar;
                    break;
                case GoogleApplicationType.UPDATE:
                case GoogleApplicationType.UPDATE_SERVICE:
                    tabControl.SelectedTabPage = tabPageGoogleUpdate;
                    break;
            }

        }

        #endregion

        /// <summary>
        /// Button that deletes all cookies
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void commandLinkDeleteTrackingCookies_Click(object sender, EventArgs e)
        {
            DeleteAllCookies();
        }


        /// <summary>
        /// Puts the tracking-cookie section into its busy state and starts the browser cookie
        /// cleaner task for GOOGLE_TRACKING_COOKIES; TrackingCookieFound with an empty list ends
        /// that state.
        /// </summary>
        private void DeleteAllCookies()
        {
            //set state
            commandLinkDeleteTrackingCookies.Enabled = false;
            stateIconControlDeleting.SetIconToWait();
            stateIconControlDeleting.Visible = true;

            lblDeleting.Visible = true;

            //make sure that the countdown is started
            if (!timerSetBackCookieDeleteButton.Enabled)
                timerSetBackCookieDeleteButton.Start();

            //run
            AgsTaskManager.StartTask((short)AgsEnum.TaskManipulationAction.CleanerBrowserCookies, AgsActions.GOOGLE_TRACKING_COOKIES);

        }

        /// <summary>
        /// Unlike DeleteAllCookies, this does not start timerSetBackCookieDeleteButton, and
        /// TrackingCookieFound does not reset these YouTube controls; CommandLinkSetAllClick starts
        /// the timer after calling it.
        /// </summary>
        private void DeleteAllYoutubeCookies()
        {
            commandLinkDeleteYoutubeCookies.Enabled = false;
            stateIconDeleteYoutube.SetIconToWait();
            stateIconDeleteYoutube.Visible = true;

            labelDeletingYoutube.Visible = true;

            AgsTaskManager.StartTask((short)AgsEnum.TaskManipulationAction.CleanerBrowserCookies, AgsActions.GOOGLE_YOUTUBE_COOKIES);
        }

        /// <summary>
        /// This handler swaps PICASA_STATISTICS.
        /// </summary>
        private void featureStatusControl24_ControlClickedEvent(object sender, EventArgs e)
        {
            AgsTaskManager.SwapSetting(AgsActions.PICASA_STATISTICS);
        }

        /// <summary>
        /// Saves the status to the settings keeper
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void checkEditDeleteCookies_CheckedChanged(object sender, EventArgs e)
        {
            // Boolean.ToString gives "True" or "False"; lowering it gives "true" or "false", the
            // exact form LoadCheckEditDeleteCookiesStatus compares against.
            StaticSettingsKeeper.Settings.Sk.SetEntry("checkEditDeleteCookies_status", checkEditDeleteCookies.Checked.ToString().ToLower());

            // The choice is also saved as a preference: checked maps to CLEANED, unchecked to
            // IGNORE.
            PreferencesManager.SavePreference(AgsActions.GOOGLE_TRACKING_COOKIES, checkEditDeleteCookies.Checked ? AgsEnum.CleanerSetting.CLEANED : AgsEnum.CleanerSetting.IGNORE);
        }

        private void checkEditDeleteYoutubeCookies_CheckedChanged(object sender, EventArgs e)
        {
            // Same storage as the tracking-cookie box, under its own key and for
            // GOOGLE_YOUTUBE_COOKIES.
            StaticSettingsKeeper.Settings.Sk.SetEntry("checkEditDeleteYoutubeCookies_status", checkEditDeleteYoutubeCookies.Checked.ToString().ToLower());

            PreferencesManager.SavePreference(AgsActions.GOOGLE_YOUTUBE_COOKIES, checkEditDeleteYoutubeCookies.Checked ? AgsEnum.CleanerSetting.CLEANED : AgsEnum.CleanerSetting.IGNORE);
        }
        /// <summary>
        /// Loads the status from the settings keeper
        /// </summary>
        private void LoadCheckEditDeleteCookiesStatus()
        {
            SettingEntry se = StaticSettingsKeeper.Settings.Sk.GetEntry("checkEditDeleteCookies_status");

            // Without a stored entry the box defaults to checked.
            if (se == null)
            {
                //default value
                checkEditDeleteCookies.Checked = true;
                return;
            }

            string checkedAsString = se.Value as string;
            // Only the exact string "true" checks the box; any other stored string unchecks it.
            checkEditDeleteCookies.Checked = checkedAsString.Equals("true");
        }

        /// <summary>
        /// Loads the status from the settings keeper
        /// </summary>
        private void LoadCheckEditDeleteYoutubeCookiesStatus()
        {
            // Same rules as LoadCheckEditDeleteCookiesStatus: no entry means checked, and only
            // "true" checks the box.
            SettingEntry se = StaticSettingsKeeper.Settings.Sk.GetEntry("checkEditDeleteYoutubeCookies_status");

            if (se == null)
            {
                //default value
                checkEditDeleteYoutubeCookies.Checked = true;
                return;
            }

            string checkedAsString = se.Value as string;
            checkEditDeleteYoutubeCookies.Checked = checkedAsString.Equals("true");
        }


        /// <summary>
        /// Worker-thread body of the set-all flow. It applies every action currently failing plus
        /// the checked cookie actions, then after a pause optionally deletes Internet Explorer
        /// index files and applies CHROME_COOKIES twice.
        /// </summary>
        private void SetAllSettingsToPredefined(object sender, System.ComponentModel.DoWorkEventArgs e)
        {
            //Make sure that, if an exception occurs in the try block that hides the load progress (=> waitform), it is hiding after a timeout
            bool taskFinished = false;
            // The watchdog waits 30 seconds. If the task has not set taskFinished by then and the
            // wait form is still visible, the completion handler is called on the UI thread so that
            // the form is hidden and the controls are enabled again. Both paths can call the
            // handler, and it takes syncLock2.
            System.Threading.ThreadPool.QueueUserWorkItem(state =>
            {
                // taskFinished is a local captured by this lambda, so the watchdog sees the value
                // set at the end of the method. The completion handler uses neither argument, so
                // passing null for both is accepted.
                Thread.Sleep(1000 * 30);

                if (!taskFinished && waitForm != null && waitForm.Visible)
                    this.Invoke(new System.ComponentModel.RunWorkerCompletedEventHandler(backgroundWorker1_RunWorkerCompleted), new object[] { null, null });

            });



            // Only actions recorded as NOT_SET_TO_DEFINED are collected; copying under the map's
            // lock keeps SettingStatusChanged from changing the dictionary during the enumeration.
            List<AgsActions> taskList = new List<AgsActions>();
            lock (actionsStatusMapping)
            {
                foreach (KeyValuePair<AgsActions, FeatureStatusType> pair in actionsStatusMapping)
                {
                    if (pair.Value == FeatureStatusType.NOT_SET_TO_DEFINED)
                    {
                        taskList.Add(pair.Key);
                    }
                }
            }

            // The cookie actions never enter actionsStatusMapping, so they are added from the
            // checkboxes; these reads run on the worker thread while the boxes are disabled.
            if (checkEditDeleteYoutubeCookies.Checked)
                taskList.Add(AgsActions.GOOGLE_YOUTUBE_COOKIES);

            if (checkEditDeleteCookies.Checked)
                taskList.Add(AgsActions.GOOGLE_TRACKING_COOKIES);


            //this one does not work automaticly
            taskList.Remove(AgsActions.DESKTOP_REMOTE_SEARCHING);

            // The Remove above drops DESKTOP_REMOTE_SEARCHING if it is present and does nothing
            // otherwise.
            AgsTaskManager.SetAllSettingsToPreferences(taskList);

            // Random.Next excludes its upper bound, so the pause lasts 2000 to 6999 ms.
            Random r = new Random();
            //delay the index deletion because the chrome process must releease its locks (this task should not take to long)
            int delta = r.Next(2000, 7000);
            System.Threading.Thread.Sleep(delta);

            // Index deletion targets Internet Explorer only and runs after the pause.
            if (checkEditIndexFiles.Checked)
            {
                StaticActionsHub.DeleteBrowserIndexFiles(BrowserType.INTERNET_EXPLORER);
            }


            // A fresh list holds only CHROME_COOKIES; it is applied now and, after 5 seconds, a
            // second time with the same list.
            taskList = new List<AgsActions>();
            taskList.Add(AgsActions.CHROME_COOKIES);
            AgsTaskManager.SetAllSettingsToPreferences(taskList);

            //for the case that some of the delayed tasks caused some problems (see above), try to solve it by trying it again
            System.Threading.Thread.Sleep(5000);
            AgsTaskManager.SetAllSettingsToPreferences(taskList);

            // This is set after every step. A run longer than 30 seconds lets the watchdog restore
            // the UI first, and the worker's completion then does the same again.
            taskFinished = true;
        }


        /// <summary>
        /// All Settings are set..oad the data again to show the users the current status
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void backgroundWorker1_RunWorkerCompleted(object sender, System.ComponentModel.RunWorkerCompletedEventArgs e)
        {
            //show the tabpages again
            lock (syncLock2)
            {

                // This can run twice, once from the worker's completion and once from the
                // watchdog; both calls end in the same state, and syncLock2 keeps them from
                // interleaving.
                checkEditIndexFiles.Enabled = checkEditDeleteYoutubeCookies.Enabled = checkEditDeleteCookies.Enabled = commandLinkSetAll.Enabled = true;

                //hide the wait screen
                if (waitForm.Visible) waitForm.Visible = false;
            }
        }

        private void commandLinkDeleteYoutubeCookies_Click(object sender, EventArgs e)
        {
            DeleteAllYoutubeCookies();
        }
        #region Chrome Cleaning

        /// <summary>
        /// The action name CHROME_HISTROY is used as declared.
        /// </summary>
        private void CleanChromeHistory(object sender, EventArgs e)
        {
            AgsTaskManager.SwapSetting(AgsActions.CHROME_HISTROY);
        }

        private void CleanChromeCache(object sender, EventArgs e)
        {
            AgsTaskManager.SwapSetting(AgsActions.CHROME_CACHE);
        }

        private void CleanDownloadHistory(object sender, EventArgs e)
        {
            AgsTaskManager.SwapSetting(AgsActions.CHROME_DOWNLOADS);
        }
        #endregion

        private void ManageChromeCookies(object sender, EventArgs e)
        {
            // Cookie management opens the Chrome cookie manager instead of swapping a setting.
            AgsTaskManager.StartChromeCookieManager();
        }


        #region chrome cleaning info

        private void ShowChromeHistoryInfo(object sender, EventArgs e)
        {
            agsInfoControlChromeClean.ShowAgsActionInfo(AgsActions.CHROME_HISTROY);
        }

        private void ShowChromeCacheInfo(object sender, EventArgs e)
        {
            agsInfoControlChromeClean.ShowAgsActionInfo(AgsActions.CHROME_CACHE);
        }

        private void ShowChromeDownloadInfo(object sender, EventArgs e)
        {
            agsInfoControlChromeClean.ShowAgsActionInfo(AgsActions.CHROME_DOWNLOADS);
        }

        private void ShowChromeCookiesInfo(object sender, EventArgs e)
        {
            agsInfoControlChromeClean.ShowAgsActionInfo(AgsActions.CHROME_COOKIES);
        }
        #endregion

        private void googleApplicationSummary1_Load(object sender, EventArgs e)
        {

        }


        #region GoogleRadar

        private void googleRadarTimer_Tick(object sender, EventArgs e)
        {
            // Each timer tick checks again whether GoogleRadar is active.
            CheckGoogleRadarActive();
        }

        private void linkEnableGoogleRadar_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            // The flag is set before the checks, so it is true even when the full-version form is
            // shown instead of starting GoogleRadar.
            startRadarLabelClicked = true;

            // GoogleRadar.exe is looked up in the application's startup folder. If it is missing,
            // or Crypt.CreateLowerRoundRectangle() cast to int equals 300, the full-version form
            // is shown modally and nothing is started.
            if (!File.Exists(Application.StartupPath + @"\GoogleRadar.exe") || (int)Crypt.CreateLowerRoundRectangle() == 300)
            {
                FeatureOnlyInFullVersionForm infoForm = new FeatureOnlyInFullVersionForm();
                infoForm.ShowDialog();
                return;
            }

            StartGoogleRadar();
        }
        #endregion
    }
}
