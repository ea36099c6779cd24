using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using AlteRex.GUI.UserControls;
using AlteRex.GUI.UserControls.Features;
using AlteRex.GUI.UserControls.GoogleApplications;
using DevExpress.XtraEditors;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.BandedGrid;
using DevExpress.XtraTab;
using RepositoryItemPictureEdit = DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit;

namespace AlteRex.GUI.Menus
{
    public partial class Menu
    {
        /// <summary>
        /// The panel: one tab a Google program, each with a group of feature tiles and the
        /// description panel beside it; the overview tab holds the gauge, the summary grid and
        /// the installed programs.
        /// </summary>
        private void InitializeComponent()
        {
            components = new Container();
            SuspendLayout();
            defaultLookAndFeel1 = new DevExpress.LookAndFeel.DefaultLookAndFeel();
            backgroundWorker1 = new BackgroundWorker();
            backgroundWorker1.DoWork += SetAllSettingsToPredefined;
            backgroundWorker1.RunWorkerCompleted += backgroundWorker1_RunWorkerCompleted;
            statusTimer = new Timer(components) { Interval = 1000 };
            statusTimer.Tick += StatusTimerTick;
            googleRadarTimer = new Timer(components) { Interval = 2000 };
            googleRadarTimer.Tick += googleRadarTimer_Tick;
            timerSetBackCookieDeleteButton = new Timer(components) { Interval = 5000 };
            timerSetBackCookieDeleteButton.Tick += timerSetBackCookieDeleteButton_Tick;
            agsSecurityStatusBindingSource = new BindingSource(components);
            trackingCookiesStatusBindingSource = new BindingSource(components);
            youtubeCookiesStatusBindingSource = new BindingSource(components);

            tabControl = new XtraTabControl { Dock = DockStyle.Fill };
            tabControl.SelectedPageChanged += tabControl_SelectedPageChanged;

            // Overview
            tabOverview = Page("Overview");
            headlineBrowserSecurityStatus = Headline(tabOverview);
            xtraScrollableControl1 = new XtraScrollableControl { Dock = DockStyle.Fill };
            tabOverview.Controls.Add(xtraScrollableControl1);
            xtraScrollableControl1.BringToFront();
            groupWelcome = Group(xtraScrollableControl1, 230);
            abGaugeControl1 = new AbGauge.AbGaugeControl { Location = new Point(10, 25), Size = new Size(200, 110) };
            lblInto = new LabelControl { Location = new Point(230, 25), AutoSizeMode = LabelAutoSizeMode.Vertical, Width = 420 };
            lblVersion = new LabelControl { Location = new Point(10, 200) };
            linkUpdates = new LabelControl { Location = new Point(120, 200), Cursor = Cursors.Hand };
            linkUpdates.Click += CheckForUpdates;
            commandLinkSetAll = new Vista_Api.CommandLink { Location = new Point(230, 80), Size = new Size(420, 50) };
            commandLinkSetAll.Click += CommandLinkSetAllClick;
            linkPredifinedQuestion = new LabelControl { Location = new Point(230, 135), Cursor = Cursors.Hand, Text = "?" };
            linkPredifinedQuestion.Click += labelControl1_Click;
            checkEditIndexFiles = new CheckEdit { Location = new Point(230, 160), Width = 380 };
            checkEditIndexFiles.CheckedChanged += checkEditIndexFilex1_CheckedChanged;
            linkIndexDatQuestion = new LabelControl { Location = new Point(615, 163), Cursor = Cursors.Hand, Text = "?" };
            linkIndexDatQuestion.Click += linkIndexDatQuestion_Click;
            pictureBox1 = new PictureBox { Location = new Point(10, 140), Size = new Size(16, 16) };
            labelGoogleRadarActive = new LabelControl { Location = new Point(30, 140) };
            linkEnableGoogleRadar = new LinkLabel { Location = new Point(30, 158), AutoSize = true };
            linkEnableGoogleRadar.LinkClicked += linkEnableGoogleRadar_LinkClicked;
            linkLabelWhatIsGoogleRadar = new LinkLabel { Location = new Point(30, 176), AutoSize = true };
            linkLabelWhatIsGoogleRadar.LinkClicked += linkLabelWhatIsGoogleRadar_LinkClicked;
            pictureBox2 = new PictureBox { Size = new Size(16, 16), Visible = false };
            pictureBox3 = new PictureBox { Size = new Size(16, 16), Visible = false };
            lblClean = new LabelControl { Visible = false };
            simpleButton1 = new SimpleButton { Visible = false };
            groupWelcome.Controls.AddRange(new Control[] { abGaugeControl1, lblInto, lblVersion, linkUpdates, commandLinkSetAll, linkPredifinedQuestion,
                checkEditIndexFiles, linkIndexDatQuestion, pictureBox1, labelGoogleRadarActive, linkEnableGoogleRadar, linkLabelWhatIsGoogleRadar,
                pictureBox2, pictureBox3, lblClean, simpleButton1 });
            repositoryItemPictureEdit1 = new RepositoryItemPictureEdit();
            grdSummary = Grid(xtraScrollableControl1, agsSecurityStatusBindingSource, repositoryItemPictureEdit1, out gvScanItems, out gridBand1,
                              out colIcon, out colLabel, out colComment);
            groupInstalledApps = Group(xtraScrollableControl1, 200);
            googleApplicationSummary1 = new GoogleApplicationSummary { Dock = DockStyle.Fill };
            googleApplicationSummary1.Load += googleApplicationSummary1_Load;
            groupInstalledApps.Controls.Add(googleApplicationSummary1);

            // Chrome settings
            tabGoogleChrome = Page("Google Chrome");
            headlineControlCH = Headline(tabGoogleChrome);
            agsInfoControlChrome = Info(tabGoogleChrome);
            groupBrowserOptionsCh = Group(tabGoogleChrome, 0);
            featureStatusControl1 = Feature(groupBrowserOptionsCh, SetChromeID, ShowChromeIdInfo);
            featureStatusControl2 = Feature(groupBrowserOptionsCh, SetChromeErrorURLs, ShowChromeErrorURLInfo);
            featureStatusControl3 = Feature(groupBrowserOptionsCh, SetChromePasswordCaching, ShowChromePasswordCachingInfo);
            featureStatusControl4 = Feature(groupBrowserOptionsCh, SetChromeUrlTransfer, ShowChromeURLTransfer);
            featureStatusControl5 = Feature(groupBrowserOptionsCh, SetChromeCrashReports, ShowChromeCrashReprotsInfo);
            featureStatusControl23 = Feature(groupBrowserOptionsCh, SetChromeAutocompleteForms, ShowChromeAutocompleteFormsInfo);
            featureStatusControl6 = Feature(groupBrowserOptionsCh, SetChromePhishingFilter, ShowChromePhishingInfo);
            featureStatusControl25 = Feature(groupBrowserOptionsCh, SetChromeDnsPrefetch, ShowDnsPrefetchInfo);

            // Chrome cleanup
            tabChromeCleanup = Page("Chrome cleanup");
            headlineControl6 = Headline(tabChromeCleanup);
            agsInfoControlChromeClean = Info(tabChromeCleanup);
            groupControl6 = Group(tabChromeCleanup, 0);
            featureStatusControlChromeHistory = Feature(groupControl6, CleanChromeHistory, ShowChromeHistoryInfo);
            featureStatusControlChromeCache = Feature(groupControl6, CleanChromeCache, ShowChromeCacheInfo);
            featureStatusControlChromeDownloads = Feature(groupControl6, CleanDownloadHistory, ShowChromeDownloadInfo);
            featureStatusControlChromeCookies = Feature(groupControl6, ManageChromeCookies, ShowChromeCookiesInfo);

            // Google Desktop
            tabPageGoogleDesktop = Page("Google Desktop");
            headlineControl1 = Headline(tabPageGoogleDesktop);
            agsInfoControlDesktop = Info(tabPageGoogleDesktop);
            groupControl1 = Group(tabPageGoogleDesktop, 0);
            featureStatusControl12 = Feature(groupControl1, SetDesktopUserID, ShowDesktopUserIdInfo);
            featureStatusControl10 = Feature(groupControl1, SetDesktopRemoteSearch, ShowDesktopRemoteSearchInfo);
            featureStatusControl8 = Feature(groupControl1, SetDesktopCrashReports, ShowDesktopCrashReportsInfo);
            featureStatusControl7 = Feature(groupControl1, SetDesktopPhishingFilter, ShowDesktopPhishingFilterInfo);
            featureStatusControl11 = Feature(groupControl1, SetDesktopIndexEncryption, ShowDesktopEncryptedIndesFilesInfo);
            lblGDesktopFFIEHint = new LabelControl { Dock = DockStyle.Top, AutoSizeMode = LabelAutoSizeMode.Vertical };
            groupControl1.Controls.Add(lblGDesktopFFIEHint);

            // Google Earth
            tabPageGoogleEarth = Page("Google Earth");
            headlineControl2 = Headline(tabPageGoogleEarth);
            agsInfoControlEarth = Info(tabPageGoogleEarth);
            groupControl2 = Group(tabPageGoogleEarth, 0);
            featureStatusControl16 = Feature(groupControl2, SetEarthUserID, ShowEarthUserIdInfo);
            featureStatusControl13 = Feature(groupControl2, SetEarthErrorReports, ShowEarthReprotsInfo);
            featureStatusControl9 = Feature(groupControl2, CleanEarthHistory, ShowEathSearchHistory);
            featureStatusControl15 = Feature(groupControl2, CleanEarthCache, ShowEarthCacheInfo);

            // Google Toolbar
            tabPageGoogleToolbar = Page("Google Toolbar");
            headlineControl3 = Headline(tabPageGoogleToolbar);
            agsInfoControlToolbar = Info(tabPageGoogleToolbar);
            groupControl3 = Group(tabPageGoogleToolbar, 0);
            featureStatusControl28 = Feature(groupControl3, SetToolbarSearchHistory, ShowToolbarHistoryInfo);
            featureStatusControl19 = Feature(groupControl3, SetToolbarAutocomplete, ShowToolbarAutocomplteteInfo);
            featureStatusControl17 = Feature(groupControl3, SetToolbarUsageStats, ShowToolbarStatisticsInfo);
            featureStatusControl20 = Feature(groupControl3, SetToolbarLinkDoctor, ShowToolbarMisspelledURLsInfo);
            featureStatusControl21 = Feature(groupControl3, SetToolbarPageRank, ShowToolbarVisitedSitesInfo);
            featureStatusControl14 = Feature(groupControl3, SetToolbarOnlineBookmarks, ToolbarOnlineBookmarks);
            featureStatusControl18 = Feature(groupControl3, featureStatusControl18_ControlClickedEvent, ShowToolbarSuggestInfo);

            // Google Update
            tabPageGoogleUpdate = Page("Google Update");
            headlineControl4 = Headline(tabPageGoogleUpdate);
            agsInfoControlUpdate = Info(tabPageGoogleUpdate);
            groupControl4 = Group(tabPageGoogleUpdate, 0);
            featureStatusControl27 = Feature(groupControl4, SetGoogleUpdate, ShowUpdateServiceInfo);
            featureStatusControl26 = Feature(groupControl4, SetGUpdateUserId, ShowGUpdateUserIDInfo);
            featureStatusControl29 = Feature(groupControl4, SetGupdateStatistics, ShowGUpdateStatisticsInfo);
            featureStatusControl30 = Feature(groupControl4, SetGUpdateAutoupdate, ShowGUpdateAutoupdateInfo);

            // Picasa
            tabPageGooglePicasa = Page("Google Picasa");
            headlineControl5 = Headline(tabPageGooglePicasa);
            agsInfoControlPicasa = Info(tabPageGooglePicasa);
            groupControl5 = Group(tabPageGooglePicasa, 0);
            featureStatusControl22 = Feature(groupControl5, CleanPicasaCache, ShowPicasaCacheInfo);

            // Tracking cookies
            tabPageGoogleCookies = Page("Tracking cookies");
            headlineControl7 = Headline(tabPageGoogleCookies);
            groupControl7 = Group(tabPageGoogleCookies, 160);
            featureStatusControl24 = Feature(groupControl7, featureStatusControl24_ControlClickedEvent, null);
            panel1 = new Panel { Dock = DockStyle.Top, Height = 80 };
            pictureEdit1 = new PictureEdit { Location = new Point(5, 5), Size = new Size(40, 40) };
            lblTrackingCookies = new Label { Location = new Point(50, 5), AutoSize = true };
            lblCookiesDescription = new LabelControl { Location = new Point(50, 25), AutoSizeMode = LabelAutoSizeMode.Vertical, Width = 500 };
            checkEditDeleteCookies = new CheckEdit { Location = new Point(50, 55), Width = 300 };
            checkEditDeleteCookies.CheckedChanged += checkEditDeleteCookies_CheckedChanged;
            panel1.Controls.AddRange(new Control[] { pictureEdit1, lblTrackingCookies, lblCookiesDescription, checkEditDeleteCookies });
            groupControl7.Controls.Add(panel1);
            panel2 = new Panel { Dock = DockStyle.Top, Height = 50 };
            commandLinkDeleteTrackingCookies = new Vista_Api.CommandLink { Location = new Point(5, 3), Size = new Size(300, 44) };
            commandLinkDeleteTrackingCookies.Click += commandLinkDeleteTrackingCookies_Click;
            stateIconControlDeleting = new Commons.GUI.StateIconControl { Location = new Point(320, 12), Visible = false };
            lblDeleting = new LabelControl { Location = new Point(345, 15), Visible = false };
            panel2.Controls.AddRange(new Control[] { commandLinkDeleteTrackingCookies, stateIconControlDeleting, lblDeleting });
            groupControl7.Controls.Add(panel2);
            groupControlCookies = Group(tabPageGoogleCookies, 0);
            repositoryItemPictureEdit2 = new RepositoryItemPictureEdit();
            gridControlCookies = Grid(groupControlCookies, trackingCookiesStatusBindingSource, repositoryItemPictureEdit2, out advBandedGridView1, out gridBand2,
                                      out bandedGridColumn1, out bandedGridColumn2, out colComment);
            gridControlCookies.Dock = DockStyle.Fill;
            abList1 = new AbGUIElements.AbList { Visible = false };
            groupControlCookies.Controls.Add(abList1);

            // YouTube cookies
            tabYoutube = Page("YouTube");
            headlineControlYoutube = Headline(tabYoutube);
            groupControlYoutubeCookiesOptions = Group(tabYoutube, 160);
            panel3 = new Panel { Dock = DockStyle.Top, Height = 80 };
            pictureEdit2 = new PictureEdit { Location = new Point(5, 5), Size = new Size(40, 40) };
            labelYoutubeAndFlashHeadline = new Label { Location = new Point(50, 5), AutoSize = true };
            labelYoutubeCookiesDesc = new LabelControl { Location = new Point(50, 25), AutoSizeMode = LabelAutoSizeMode.Vertical, Width = 500 };
            checkEditDeleteYoutubeCookies = new CheckEdit { Location = new Point(50, 55), Width = 300 };
            checkEditDeleteYoutubeCookies.CheckedChanged += checkEditDeleteYoutubeCookies_CheckedChanged;
            panel3.Controls.AddRange(new Control[] { pictureEdit2, labelYoutubeAndFlashHeadline, labelYoutubeCookiesDesc, checkEditDeleteYoutubeCookies });
            commandLinkDeleteYoutubeCookies = new Vista_Api.CommandLink { Location = new Point(5, 85), Size = new Size(300, 44) };
            commandLinkDeleteYoutubeCookies.Click += commandLinkDeleteYoutubeCookies_Click;
            stateIconDeleteYoutube = new Commons.GUI.StateIconControl { Location = new Point(320, 95), Visible = false };
            labelDeletingYoutube = new LabelControl { Location = new Point(345, 98), Visible = false };
            groupControlYoutubeCookiesOptions.Controls.AddRange(new Control[] { panel3, commandLinkDeleteYoutubeCookies, stateIconDeleteYoutube, labelDeletingYoutube });
            groupControlYotubeCookies = Group(tabYoutube, 0);
            repositoryItemPictureEdit3 = new RepositoryItemPictureEdit();
            gridControlYoutubeCookies = Grid(groupControlYotubeCookies, youtubeCookiesStatusBindingSource, repositoryItemPictureEdit3, out advBandedGridView2,
                                             out gridBand3, out bandedGridColumn3, out bandedGridColumn4, out bandedGridColumn5);
            gridControlYoutubeCookies.Dock = DockStyle.Fill;
            abList2 = new AbGUIElements.AbList { Visible = false };
            groupControlYotubeCookies.Controls.Add(abList2);

            // Google Analytics and Street View
            tabGoogleAnalytics = Page("Google Analytics");
            headlineControl8 = Headline(tabGoogleAnalytics);
            googleAnalyticsUserControl1 = new GoogleAnalyticsUserControl { Dock = DockStyle.Fill };
            tabGoogleAnalytics.Controls.Add(googleAnalyticsUserControl1);
            googleAnalyticsUserControl1.BringToFront();
            tabStreetView = Page("Street View");
            headlineControl9 = Headline(tabStreetView);
            googleStreetViewUserControl1 = new GoogleStreetViewUserControl { Dock = DockStyle.Fill };
            tabStreetView.Controls.Add(googleStreetViewUserControl1);
            googleStreetViewUserControl1.BringToFront();

            // Spare layout panels of the pages.
            panel4 = new Panel(); panel5 = new Panel(); panel6 = new Panel(); panel7 = new Panel(); panel9 = new Panel();
            panel10 = new Panel(); panel11 = new Panel(); panel12 = new Panel(); panel13 = new Panel(); panel14 = new Panel();

            tabControl.TabPages.AddRange(new[] { tabOverview, tabGoogleChrome, tabChromeCleanup, tabPageGoogleDesktop, tabPageGoogleEarth,
                tabPageGoogleToolbar, tabPageGoogleUpdate, tabPageGooglePicasa, tabPageGoogleCookies, tabYoutube, tabGoogleAnalytics, tabStreetView });
            Controls.Add(tabControl);
            Name = "Menu";
            Size = new Size(760, 560);
            Load += Menu_Load;
            ResumeLayout(false);
        }

        private static XtraTabPage Page(string title)
        {
            return new XtraTabPage { Text = title };
        }

        private static Commons.GUI.HeadlineControl Headline(Control page)
        {
            var headline = new Commons.GUI.HeadlineControl { Dock = DockStyle.Top };
            page.Controls.Add(headline);
            return headline;
        }

        private static AgsInfoControl Info(Control page)
        {
            var info = new AgsInfoControl { Dock = DockStyle.Right, Width = 240 };
            page.Controls.Add(info);
            return info;
        }

        /// <summary>
        /// A group below what the page already holds: of the given height, or filling the rest.
        /// </summary>
        private static GroupControl Group(Control parent, int height)
        {
            var group = new GroupControl { Dock = height > 0 ? DockStyle.Top : DockStyle.Fill };
            if (height > 0)
                group.Height = height;
            parent.Controls.Add(group);
            group.BringToFront();
            return group;
        }

        /// <summary>
        /// A feature tile stacked at the top of its group; a click switches the feature, the
        /// info link shows its description.
        /// </summary>
        private static FeatureStatusControl Feature(Control group, EventHandler clicked, EventHandler showInfo)
        {
            var feature = new FeatureStatusControl { Dock = DockStyle.Top };
            feature.ControlClickedEvent += clicked;
            if (showInfo != null)
                feature.ShowInfoEvent += showInfo;
            group.Controls.Add(feature);
            feature.BringToFront();
            return feature;
        }

        /// <summary>
        /// A grid of rows with an icon, a label and a comment, bound to the binding source.
        /// </summary>
        private static DevExpress.XtraGrid.GridControl Grid(Control parent, BindingSource source, RepositoryItemPictureEdit pictureEdit,
                                                            out AdvBandedGridView view, out GridBand band, out BandedGridColumn icon,
                                                            out BandedGridColumn label, out BandedGridColumn comment)
        {
            var grid = new DevExpress.XtraGrid.GridControl { Dock = DockStyle.Top, Height = 160 };
            view = new AdvBandedGridView();
            band = new GridBand();
            icon = new BandedGridColumn { FieldName = "Icon", ColumnEdit = pictureEdit, Visible = true };
            label = new BandedGridColumn { FieldName = "Label", Visible = true };
            comment = new BandedGridColumn { FieldName = "Comment", Visible = true };
            grid.RepositoryItems.Add(pictureEdit);
            foreach (BandedGridColumn column in new[] { icon, label, comment })
            {
                band.Columns.Add(column);
                view.Columns.Add(column);
            }
            view.Bands.Add(band);
            grid.MainView = view;
            grid.DataSource = source;
            parent.Controls.Add(grid);
            grid.BringToFront();
            return grid;
        }
    }
}
