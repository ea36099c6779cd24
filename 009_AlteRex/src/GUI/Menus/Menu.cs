/*
 * Hosts the main status screen: a tabbed user control whose tabs show the state of Google-related
 * privacy features and hold the cookie grids. The constructor wires the control to static events
 * from AgsTaskManager, GlobalEvents and the application summary list, and may show a modal Chrome
 * settings dialog. It then fills the icons, texts and checkboxes and starts the two timers. Cookie
 * scan results arrive through those events and are marshalled onto the UI thread before they touch
 * the grids. Menu_Load adds or removes the Street View tab depending on the current language.
 */
using StaticSettingsKeeper = Commons.StaticSettingsKeeper;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using AbCookiesLib;
using AbGoogleLib;
using AlteRex.GUI.UserControls.Features;
using Commons.SettingsClasses;
using Commons;
using Commons.DataManager;
using Commons.DataManager.BrowserTypeFinder;
using Commons.Enums;
using Commons.Events;
using DevExpress.Utils;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using AlteRex.GUI.Frames;
using DevExpress.XtraTab;
using System.Runtime.InteropServices;
using AlteRex.GUIlogic.Status;
using AlteRex.GUI.UserControls.GoogleApplications;
using System.Web;
using AbGUIElements;
using DevExpress.XtraGrid.Views.BandedGrid;
using DevExpress.XtraGrid.Columns;
using RepositoryItemPictureEdit = DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit;
using System.ComponentModel;

namespace AlteRex.GUI.Menus
{
    [Guid("5545770E-FA42-429C-A686-7E36E0AA55C7")]
    public partial class Menu : XtraUserControl
    {
        #region public Menu()

        /// <summary>
        /// Readonly, so it can only be set in the constructor; it stays null when the constructor
        /// returns early on a non-normal program start.
        /// </summary>
        private readonly WaitForm waitForm;
        private Process RunningGoogleRadar;
        bool googleRadarEnabled;
        bool initGoogleRadarEnabledSet;
        private bool RestartingGoogleRadar { get; set; }
        readonly Dictionary<AgsActions, FeatureStatusType> actionsStatusMapping = new Dictionary<AgsActions, FeatureStatusType>();
        bool startRadarLabelClicked;
        bool changingCheckboxes;
        bool _refreshingStateIcons;
        /// <summary>
        /// Static, so a single value is shared by every Menu instance and is reachable from other
        /// classes.
        /// </summary>
        public static bool ChromeWasRemoved;
        int oldBrowserCookiePairsCount = -1;
        /// <summary>
        /// Starts at -1, which no list count can equal, so the first YouTube scan result is always
        /// bound to the grid.
        /// </summary>
        int oldYoutubeBrowserCookiePairsCount = -1;
        readonly GoogleRadarTaskbarHint googleRadarTaskbarHint = new GoogleRadarTaskbarHint();
        private object syncLock = new object();
        private object syncLock2 = new object();

        private IContainer components;
        private XtraTabControl tabControl;
        private XtraTabPage tabOverview;
        private Commons.GUI.HeadlineControl headlineBrowserSecurityStatus;
        private XtraTabPage tabGoogleChrome;
        private XtraTabPage tabPageGoogleUpdate;
        private XtraTabPage tabPageGoogleDesktop;
        private XtraTabPage tabPageGoogleEarth;
        private XtraTabPage tabPageGoogleToolbar;
        private XtraTabPage tabPageGooglePicasa;
        private XtraTabPage tabPageGoogleCookies;
        private GroupControl groupBrowserOptionsCh;
        private Commons.GUI.HeadlineControl headlineControlCH;
        private FeatureStatusControl featureStatusControl2;
        private FeatureStatusControl featureStatusControl1;
        private FeatureStatusControl featureStatusControl5;
        private FeatureStatusControl featureStatusControl4;
        private FeatureStatusControl featureStatusControl3;
        private FeatureStatusControl featureStatusControl6;
        private GroupControl groupControl1;
        private FeatureStatusControl featureStatusControl7;
        private FeatureStatusControl featureStatusControl8;
        private FeatureStatusControl featureStatusControl10;
        private FeatureStatusControl featureStatusControl11;
        private FeatureStatusControl featureStatusControl12;
        private Commons.GUI.HeadlineControl headlineControl1;
        private Commons.GUI.HeadlineControl headlineControl2;
        private GroupControl groupControl2;
        private FeatureStatusControl featureStatusControl9;
        private FeatureStatusControl featureStatusControl13;
        private FeatureStatusControl featureStatusControl15;
        private FeatureStatusControl featureStatusControl16;
        private Commons.GUI.HeadlineControl headlineControl3;
        private GroupControl groupControl3;
        private FeatureStatusControl featureStatusControl14;
        private FeatureStatusControl featureStatusControl17;
        private FeatureStatusControl featureStatusControl18;
        private FeatureStatusControl featureStatusControl19;
        private FeatureStatusControl featureStatusControl20;
        private FeatureStatusControl featureStatusControl21;
        private Commons.GUI.HeadlineControl headlineControl4;
        private GroupControl groupControl4;
        private FeatureStatusControl featureStatusControl27;
        private Commons.GUI.HeadlineControl headlineControl5;
        private GroupControl groupControl5;
        private FeatureStatusControl featureStatusControl22;
        private Commons.GUI.HeadlineControl headlineControl7;
        private GroupControl groupControl7;
        private Vista_Api.CommandLink commandLinkSetAll;
        private GroupControl groupInstalledApps;
        private GoogleApplicationSummary googleApplicationSummary1;
        private GroupControl groupWelcome;
        private AbGauge.AbGaugeControl abGaugeControl1;
        private System.Windows.Forms.Timer statusTimer;
        private FeatureStatusControl featureStatusControl28;
        private AlteRex.GUI.UserControls.AgsInfoControl agsInfoControlChrome;
        private AlteRex.GUI.UserControls.AgsInfoControl agsInfoControlDesktop;
        private AlteRex.GUI.UserControls.AgsInfoControl agsInfoControlEarth;
        private AlteRex.GUI.UserControls.AgsInfoControl agsInfoControlToolbar;
        private AlteRex.GUI.UserControls.AgsInfoControl agsInfoControlUpdate;
        private AlteRex.GUI.UserControls.AgsInfoControl agsInfoControlPicasa;
        private BindingSource agsSecurityStatusBindingSource;
        private GroupControl groupControlCookies;
        private DevExpress.XtraGrid.GridControl gridControlCookies;
        private AdvBandedGridView advBandedGridView1;
        private GridBand gridBand2;
        private BandedGridColumn bandedGridColumn1;
        private RepositoryItemPictureEdit repositoryItemPictureEdit2;
        private BandedGridColumn bandedGridColumn2;
        private AbList abList1;
        private BindingSource trackingCookiesStatusBindingSource;
        private Vista_Api.CommandLink commandLinkDeleteTrackingCookies;
        private LabelControl lblCookiesDescription;
        private Label lblTrackingCookies;
        private PictureEdit pictureEdit1;
        private BandedGridColumn colComment;
        private FeatureStatusControl featureStatusControl24;
        private Commons.GUI.StateIconControl stateIconControlDeleting;
        private LabelControl lblDeleting;
        private CheckEdit checkEditDeleteCookies;
        private DevExpress.LookAndFeel.DefaultLookAndFeel defaultLookAndFeel1;
        private BackgroundWorker backgroundWorker1;
        private XtraScrollableControl xtraScrollableControl1;
        private FeatureStatusControl featureStatusControl23;
        private Panel panel1;
        private LabelControl lblInto;
        private Panel panel2;
        private XtraTabPage tabYoutube;
        private Commons.GUI.HeadlineControl headlineControlYoutube;
        private GroupControl groupControlYoutubeCookiesOptions;
        private LabelControl labelDeletingYoutube;
        private Commons.GUI.StateIconControl stateIconDeleteYoutube;
        private Vista_Api.CommandLink commandLinkDeleteYoutubeCookies;
        private GroupControl groupControlYotubeCookies;
        private DevExpress.XtraGrid.GridControl gridControlYoutubeCookies;
        private AdvBandedGridView advBandedGridView2;
        private GridBand gridBand3;
        private BandedGridColumn bandedGridColumn3;
        private RepositoryItemPictureEdit repositoryItemPictureEdit3;
        private BandedGridColumn bandedGridColumn4;
        private BandedGridColumn bandedGridColumn5;
        private AbList abList2;
        private Panel panel3;
        private BindingSource youtubeCookiesStatusBindingSource;
        private PictureEdit pictureEdit2;
        private LabelControl labelYoutubeCookiesDesc;
        private Label labelYoutubeAndFlashHeadline;
        private CheckEdit checkEditDeleteYoutubeCookies;
        private XtraTabPage tabChromeCleanup;
        private Commons.GUI.HeadlineControl headlineControl6;
        private GroupControl groupControl6;
        private FeatureStatusControl featureStatusControlChromeCookies;
        private FeatureStatusControl featureStatusControlChromeCache;
        private FeatureStatusControl featureStatusControlChromeDownloads;
        private FeatureStatusControl featureStatusControlChromeHistory;
        private AlteRex.GUI.UserControls.AgsInfoControl agsInfoControlChromeClean;
        private FeatureStatusControl featureStatusControl25;
        private DevExpress.XtraGrid.GridControl grdSummary;
        private AdvBandedGridView gvScanItems;
        private GridBand gridBand1;
        private BandedGridColumn colIcon;
        private RepositoryItemPictureEdit repositoryItemPictureEdit1;
        private BandedGridColumn colLabel;
        private PictureBox pictureBox1;
        private LabelControl labelGoogleRadarActive;
        private System.Windows.Forms.Timer googleRadarTimer;
        private LinkLabel linkEnableGoogleRadar;
        private LinkLabel linkLabelWhatIsGoogleRadar;
        private LabelControl lblVersion;
        private FeatureStatusControl featureStatusControl26;
        private FeatureStatusControl featureStatusControl29;
        private FeatureStatusControl featureStatusControl30;
        private CheckEdit checkEditIndexFiles;
        private LabelControl lblGDesktopFFIEHint;
        private PictureBox pictureBox2;
        private LabelControl lblClean;
        private PictureBox pictureBox3;
        private SimpleButton simpleButton1;
        private LabelControl linkPredifinedQuestion;
        private LabelControl linkIndexDatQuestion;
        private Panel panel5;
        private Panel panel6;
        private Panel panel7;
        private Panel panel9;
        private Panel panel10;
        private Panel panel4;
        private Panel panel11;
        private Panel panel12;
        private Panel panel13;
        private Panel panel14;
        private System.Windows.Forms.Timer timerSetBackCookieDeleteButton;
        private XtraTabPage tabGoogleAnalytics;
        private Commons.GUI.HeadlineControl headlineControl8;
        private GoogleAnalyticsUserControl googleAnalyticsUserControl1;
        private XtraTabPage tabStreetView;
        private Commons.GUI.HeadlineControl headlineControl9;
        private GoogleStreetViewUserControl googleStreetViewUserControl1;
        private LabelControl linkUpdates;

        public Menu()
        {
            InitializeComponent();
            // Outside a normal program start the control keeps only its designer layout: no event
            // is subscribed, no dialog is shown, no state is loaded and neither timer is started.
            if (!StaticDataManager.NormalProgramStart)
                return;

            headlineBrowserSecurityStatus.BackColor = Color.White;
            waitForm = new WaitForm { Visible = false };

            // The taskbar hint requests a restart through this event, which is routed to
            // RestartGoogleRadar.
            googleRadarTaskbarHint.RestartGoogleRadarNeeded += RestartGoogleRadar;

            // These are static AgsTaskManager events, so the handlers may be raised from non-UI
            // threads; YoutubeCookieFound below marshals itself onto the UI thread for that
            // reason.
            AgsTaskManager.SettingChanged += SettingStatusChanged;
            AgsTaskManager.TaskStarted += TaskStarted;
            AgsTaskManager.TrackingCookiesFound += TrackingCookieFound;
            AgsTaskManager.YoutubeCookiesFound += YoutubeCookieFound;

            // Each application entry in the summary panel reports clicks to the same handler,
            // UserClickedApplication.
            foreach (GoogleApplicationInstalledControl iAc in googleApplicationSummary1.gacList)
            {
                iAc.UserClickedApplication += UserClickedApplication;
            }

            GlobalEvents.PreferencesChangesByUser += PreferencesChangesByUser;

            // The settings store is handed to PreferencesManager before
            // PreferencesManager.ApplyChromeSettings can be called further down.
            PreferencesManager.SettingsKeeper = StaticSettingsKeeper.Settings.Sk;
            // This status control is shown only when BrowserFinder reports an Internet Explorer
            // install that matches these arguments; otherwise it is hidden.
            featureStatusControl23.Visible = BrowserFinder.IsBrowserVersionInstalled(BrowserType.INTERNET_EXPLORER, true, 2, 0);


            // The Chrome settings dialog below is considered only when Internet Explorer is found
            // at all.
            if (BrowserFinder.IsBrowserVersionInstalled(BrowserType.INTERNET_EXPLORER))
            {

                // The settings dialog is shown unless the stored entry says "true", meaning the
                // user chose not to see it again, or the IsForZalneTia build flag is set. A
                // missing entry means it is shown.
                var showGCSettings = true;
                var settingEntry = StaticSettingsKeeper.Settings.Sk.GetEntry("SettingsWizard.DontShow.GC3.0");
                if (settingEntry != null)
                    showGCSettings = !settingEntry.Value.Equals("true");
                if (Commons.Encryption.Crypt.IsForZalneTia) showGCSettings = false;

                if (showGCSettings)
                {
                    // ShowDialog is modal, so the constructor waits here until the user closes the
                    // form; settings are applied only when the form reports
                    // SettingsNeedToBeApplied, using its DeletePassword and SingleUser choices.
                    var defaultSecuritySettingsForm = new DefaultSecuritySettingsForm { ShowCheckbox = true };
                    defaultSecuritySettingsForm.ShowDialog();
                    if (defaultSecuritySettingsForm.SettingsNeedToBeApplied)
                        PreferencesManager.ApplyChromeSettings(defaultSecuritySettingsForm.DeletePassword, defaultSecuritySettingsForm.SingleUser);
                }
            }

            // The state icons are filled after any settings from the dialog have been applied, so
            // they show the result of those choices.
            RefreshStateIcons();

            LocalizeFromDesigner();

            // The three checkboxes are loaded from stored settings after localization has set
            // their texts.
            LoadCheckEditDeleteCookiesStatus();
            LoadCheckEditDeleteYoutubeCookiesStatus();
            LoadIndexDatCheckboxState();

            // Both are Windows Forms timers, so their ticks run on the UI thread; they start only
            // after the icons, texts and checkboxes above have their initial values.
            statusTimer.Start();
            googleRadarTimer.Start();

            // The chained assignment gives the version label and the update link the same
            // visibility, and both are hidden when the flag is set.
            lblVersion.Visible = linkUpdates.Visible =  !StaticDataManager.DontShowGoogleCleanVersionAndUpdateLink;

            // When the Google Analytics feature is off, its tab is both disabled and hidden, so it
            // cannot be reached or seen.
            tabGoogleAnalytics.Enabled = FeatureOnOffHelper.IsGoogleAnalyticsFeatureEnabled;
            tabGoogleAnalytics.PageVisible = FeatureOnOffHelper.IsGoogleAnalyticsFeatureEnabled;
        }

        private void Menu_Load(object sender, EventArgs e)
        {
            // With no language loaded the method leaves the tab pages exactly as the designer set
            // them.
            if (StaticLanguageManager.language == null)
                return;

            // The language object's text is lowercased before matching, so case does not matter: a
            // text containing "[de" or "de-de", such as "[DE-DE]", adds the Street View tab, while
            // one like "en-us" removes it.
            var languageString = StaticLanguageManager.language.ToString().ToLower();
            if (languageString.Contains("[de") || languageString.Contains("de-de"))
            {
                // The Contains checks keep this idempotent: repeated loads never add the page
                // twice or try to remove a page that is not there.
                if (!tabControl.TabPages.Contains(tabStreetView))
                    tabControl.TabPages.Add(tabStreetView);
            }
            else
            {
                if (tabControl.TabPages.Contains(tabStreetView))
                    tabControl.TabPages.Remove(tabStreetView);
            }


        }

        private void YoutubeCookieFound(List<BrowserCookiePair> pairsList)
        {
            // Scan results can arrive on a worker thread; Invoke runs this same method again on
            // the UI thread and blocks the caller until it finishes, and on the second pass
            // InvokeRequired is false.
            if (InvokeRequired)
            {
                Invoke(new DelTrackingCookieFound(YoutubeCookieFound), pairsList);
                return;
            }

            // Any scan result marks the YouTube cookie feature as active before the list is
            // compared; the count is taken over first, so the gauge and summary use the current one.
            int previousYoutubeBrowserCookiePairsCount = oldYoutubeBrowserCookiePairsCount;
            oldYoutubeBrowserCookiePairsCount = pairsList.Count;
            // The feature is set to SET_TO_DEFINED on every call, including a call with an empty
            // list.
            SettingStatusChanged(FeatureStatusType.SET_TO_DEFINED, AgsActions.GOOGLE_YOUTUBE_COOKIES, 1, 0);

            // An empty result means there is nothing left to delete, so the deleting indicator is
            // hidden and the delete command is enabled again.
            if (pairsList.Count == 0)
            {
                stateIconDeleteYoutube.Visible = false;
                labelDeletingYoutube.Visible = false;
                commandLinkDeleteYoutubeCookies.Enabled = true;
            }

            // The grid is rebound only when the count changes. For example, from the initial -1, a
            // first result with 3 pairs is bound, and a later result with 3 pairs returns here
            // even if the pairs differ; a drop to 0 binds an empty list.
            if (previousYoutubeBrowserCookiePairsCount == pairsList.Count)
                return;

            // The raw pairs are turned into the rows the grid displays, and RefreshDataSource
            // redraws the grid from the new binding.
            youtubeCookiesStatusBindingSource.DataSource = YoutubeCookiesStatus.GetYoutubeCookies(pairsList);
            gridControlYoutubeCookies.RefreshDataSource();
        }

        #endregion

        #region private void PreferencesChangesByUser(object sender, EventArgs e)

        /// <summary>
        /// Raised through GlobalEvents after the user edits preferences; only the state icons are
        /// refreshed, and the checkboxes and grids keep their current state.
        /// </summary>
        private void PreferencesChangesByUser(object sender, EventArgs e)
        {
            RefreshStateIcons();
        }

        #endregion
    }
}
