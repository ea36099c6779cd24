/*
 * Shows whether three browsers are running and keeps a short log of recent actions, newest first.
 * On Load the control localizes its texts and marks every browser as closed while _initializing
 * hides those log lines. It then creates a BrowserObserver and a BrowserSettingsChanger, wires
 * their events to the handlers below and starts the observer. The handlers may be called off the
 * UI thread, so each UI update goes through a helper that checks InvokeRequired and re-enters
 * itself via Invoke.
 */
using System;
using System.Windows.Forms;
using Commons.DataManager;
using BrowserTypeFinder = Commons.DataManager.BrowserTypeFinder;
using DevExpress.XtraEditors;

namespace BrowserMaske
{
    /// <summary>
    /// Maske auf der alle möglichen Treffer überprüft
    /// und die Einstellungen vorgenommen werden können
    /// </summary>
    public partial class BrowserMaskUserControl : XtraUserControl
    {
        private delegate void DLocalize();

        /// <summary>
        /// Upper bound on log entries: each insert that pushes the count past this removes the
        /// last, oldest item.
        /// </summary>
        private const int MaxActionItems = 14;

        private const string InternetExplorerStr = "Internet Explorer";
        private const string FirefoxStr = "Firefox";
        private const string ChromeStr = "Chrome";

        #region private fields
        /// <summary>
        /// Defaults used until Localize runs; Localize replaces all five from the language entries.
        /// </summary>
        private string _notRunning = "is not running";
        private string _isRunning = "is running";
        /// <summary>
        /// Used in log lines and ends with a period, while _isRunning is the label text without
        /// one.
        /// </summary>
        private string _hasBeenStartedStr = "is running.";
        private string _hasBeenClosed = "has been closed.";
        private string _hasBeenAnonymizedStr = "has been anonymized.";
        private BrowserObserver _browserObserver;
        /// <summary>
        /// True only for the duration of the Load handler; AddActionItemToList drops every entry
        /// while it is set.
        /// </summary>
        private bool _initializing;
        private BrowserSettingsChanger _browserSettingsChanger;
        #endregion private fields

        #region C'tor
        public BrowserMaskUserControl()
        {
            InitializeComponent();
        }
        #endregion C'tor

        #region Public methods

        private bool _active = true;
        /// <summary>
        /// Forwarded to the settings changer once it exists; a value set before Load is kept in
        /// _active and handed over when the changer is created.
        /// </summary>
        public bool Active
        {
            get
            {
                return _active;
            }
            set
            {
                _active = value;
                if (_browserSettingsChanger != null)
                    _browserSettingsChanger.Active = _active;
            }
        }

        #endregion Public methods

        #region Private Methods

        private void BrowserMaskUserControl_Load(object sender, EventArgs e)
        {
            _initializing = true;
            try
            {
                Localize();
                // am anfang ist alles nicht aktiv
                BrowserClosedDetected(BrowserTypeFinder.BrowserType.FIREFOX_3);
                BrowserClosedDetected(BrowserTypeFinder.BrowserType.INTERNET_EXPLORER);
                BrowserClosedDetected(BrowserTypeFinder.BrowserType.CHROME);

                _browserObserver = new BrowserObserver();
                _browserObserver.BrowserClosedDetected += BrowserClosedDetected;
                _browserObserver.BrowserRunningDetected += BrowserRunningDetected;

                // The changer gets its Active value and its observer subscription before the
                // observer is started.
                _browserSettingsChanger = new BrowserSettingsChanger();
                _browserSettingsChanger.Active = _active;
                _browserSettingsChanger.RegisterEvents(_browserObserver);
                _browserSettingsChanger.BrowserAnonymized += BrowserAnonymized;
                _browserObserver.Start();

                // Localize can then be raised from another thread, which is why it marshals itself
                // with Invoke.
                StaticLanguageManager.LanguageChanged += Localize;
            }
            finally
            { _initializing = false; }
        }

        private void Localize()
        {
            try
            {
                if (InvokeRequired)
                {
                    // Invoke blocks the calling thread until the UI thread has run Localize.
                    Invoke(new DLocalize(Localize));
                    return;
                }

                lblWatching.Text = StaticLanguageManager.language.GetEntry("WatchingBrowsers", "Watching these browsers") + ":";
                lblActions.Text = StaticLanguageManager.language.GetEntry("CurrentPastActions", "Current and past actions") + ":";
                _notRunning = StaticLanguageManager.language.GetEntry("NotRunning", "is not running");
                _isRunning = StaticLanguageManager.language.GetEntry("IsRunning", "is running");
                _hasBeenStartedStr = StaticLanguageManager.language.GetEntry("HasBeenStarted", "is running") + ".";
                _hasBeenClosed = StaticLanguageManager.language.GetEntry("HasBeenClosed", "has been closed") + ".";
                _hasBeenAnonymizedStr = StaticLanguageManager.language.GetEntry("HasBeenAnonymized", "has been anonymized") + ".";

                // A language change clears the log and resets the observer; during Load the
                // observer is still null, so only the clearing happens.
                imageListBoxControl.Items.Clear();
                if (_browserObserver != null)
                {
                    _browserObserver.Reset();
                }

                // Labels go back to not running here, but the pictures keep their enabled state.
                lblRunningCH.Text = lblRunningFF.Text = lblRunningIE.Text = _notRunning;
            }
            catch
            {}
        }

        /// <summary>
        /// Logs with image 1; a browser type outside the three cases leaves the name empty, so the
        /// line starts with a space.
        /// </summary>
        private void BrowserAnonymized(BrowserTypeFinder.BrowserType browser)
        {
            string name = "";
            switch (browser)
            {
                case BrowserTypeFinder.BrowserType.INTERNET_EXPLORER:
                    name = InternetExplorerStr;
                    break;
                case BrowserTypeFinder.BrowserType.FIREFOX_3:
                    name = FirefoxStr;
                    break;
                case BrowserTypeFinder.BrowserType.CHROME:
                    name = ChromeStr;
                    break;
            }
            AddActionItemToList(name + " " + _hasBeenAnonymizedStr, 1);
        }

        private void BrowserRunningDetected(BrowserTypeFinder.BrowserType browser)
        {
            string name = "";
            // Indices match the key order set on imageList1: 4 is IE_small.png, 3
            // Firefox_small.png, 2 Chrome_small.png; an unmatched type keeps 0 and changes no
            // control.
            int imageIndex = 0;
            switch (browser)
            {
                case BrowserTypeFinder.BrowserType.INTERNET_EXPLORER:
                    imageIndex = 4;
                    EnableOrDisableControl(picIE, true);
                    SetLabelText(lblRunningIE, _isRunning);
                    name = InternetExplorerStr;
                    break;
                case BrowserTypeFinder.BrowserType.FIREFOX_3:
                    imageIndex = 3;
                    EnableOrDisableControl(picFF, true);
                    SetLabelText(lblRunningFF, _isRunning);
                    name = FirefoxStr;
                    break;
                case BrowserTypeFinder.BrowserType.CHROME:
                    imageIndex = 2;
                    EnableOrDisableControl(picCH, true);
                    SetLabelText(lblRunningCH, _isRunning);
                    name = ChromeStr;
                    break;
            }
            AddActionItemToList(name + " " + _hasBeenStartedStr, imageIndex);
        }
        /// <summary>
        /// Every close entry uses image 0, whatever the browser.
        /// </summary>
        private void BrowserClosedDetected(BrowserTypeFinder.BrowserType browser)
        {
            string name = "";
            switch (browser)
            {
                case BrowserTypeFinder.BrowserType.INTERNET_EXPLORER:
                    EnableOrDisableControl(picIE, false);
                    SetLabelText(lblRunningIE, _notRunning);
                    name = InternetExplorerStr;
                    break;
                case BrowserTypeFinder.BrowserType.FIREFOX_3:
                    EnableOrDisableControl(picFF, false);
                    SetLabelText(lblRunningFF, _notRunning);
                    name = FirefoxStr;
                    break;
                case BrowserTypeFinder.BrowserType.CHROME:
                    EnableOrDisableControl(picCH, false);
                    SetLabelText(lblRunningCH, _notRunning);
                    name = ChromeStr;
                    break;
            }
            AddActionItemToList(name + " " + _hasBeenClosed, 0);
        }

        private delegate void DAddActionItemToList(string text, int imageIndex);    // für delegate ausführung im thread
        /// <summary>
        /// Builds the entry as time plus text, e.g. "14:03:27 Firefox is running.", and inserts it
        /// at the top. With 14 items, the insert gives 15, which exceeds MaxActionItems, so the
        /// item at index 14, the oldest, is removed.
        /// </summary>
        private void AddActionItemToList(string text, int imageIndex)
        {
            // Checked before marshalling, so suppression is decided on the calling thread.
            if (_initializing)
                return;

            if (InvokeRequired)
            {
                // Runs the same method again on the UI thread, where InvokeRequired is false.
                Invoke(new DAddActionItemToList(AddActionItemToList), text, imageIndex);
                return;
            }

            DevExpress.XtraEditors.Controls.ImageListBoxItem item = new DevExpress.XtraEditors.Controls.ImageListBoxItem();
            item.ImageIndex = imageIndex;
            item.Value = DateTime.Now.ToString("HH:mm:ss") + " " + text;

            imageListBoxControl.Items.Insert(0, item);

            // ältere Actions löschen
            if (imageListBoxControl.Items.Count > MaxActionItems)
                imageListBoxControl.Items.RemoveAt(imageListBoxControl.Items.Count - 1);
        }

        private delegate void DEnableOrDisableControl(PictureEdit picCh, bool enabled);  // für delegate Ausführung im Thread
        /// <summary>
        /// Off the UI thread the Invoke is skipped when Enabled already has the wanted value; on
        /// the UI thread the value is always assigned.
        /// </summary>
        private void EnableOrDisableControl(Control con, bool enabled)
        {
            if (InvokeRequired)
            {
                if (con.Enabled == enabled)
                    return;
                Invoke(new DEnableOrDisableControl(EnableOrDisableControl), con, enabled);
                return;
            }

            con.Enabled = enabled;
        }

        private delegate void DSetLabelText(LabelControl label, string text);    // für delegate ausführung im thread
        /// <summary>
        /// Always marshals when needed, with no check for an unchanged text.
        /// </summary>
        private void SetLabelText(LabelControl label, string text)
        {
            if (InvokeRequired)
            {
                Invoke(new DSetLabelText(SetLabelText), label, text);
                return;
            }
            label.Text = text;
        }

        
        #endregion Private Methods
    }
}
