/*
 * Settings window that switches the browser mask on or off and steps aside while another process
 * holds the shared application mutex. Load copies GoogleRadarSettings.BrowserMaskEnabled into the
 * check box and user control, then starts a one-second timer whose ticks probe the mutex and set
 * the warning label, check box and user control from the result and the stored setting.
 */
using System;
using System.Threading;
using System.Windows.Forms;
using BrowserMaske;
using Commons.DataManager;
using Commons.SettingsClasses;
using DevExpress.XtraEditors;

namespace GoogleRadar {
    public partial class BrowserMask : XtraForm {

        #region Constructors and Destructors

        public BrowserMask() {
            InitializeComponent();
        }

        #endregion

        #region Event-Handling

        /// <summary>
        /// _initializing wraps the assignments so the CheckedChanged raised by setting
        /// checkActivate.Checked returns early instead of writing the setting back. The timer
        /// starts only once this initial state is in place.
        /// </summary>
        private void BrowserMask_Load(object sender, EventArgs e) {
            _initializing = true;

            Localize();

            checkActivate.Checked = GoogleRadarSettings.BrowserMaskEnabled;
            browserMaskUserControl1.Enabled = GoogleRadarSettings.BrowserMaskEnabled;
            browserMaskUserControl1.Active = GoogleRadarSettings.BrowserMaskEnabled;

            _initializing = false;

            timerCheckForAbs.Start();
        }

        private void Localize() {
            try {
                Text = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.BrowserMask.Title");
                lblWhatsBrowserMask.Text = StaticLanguageManager.language.GetEntry("WhatIsStealthBrowser");
                checkActivate.Text = StaticLanguageManager.language.GetEntry("ActivateBrowserMask");
                lblAbsRunning.Text = StaticLanguageManager.language.GetEntry("BrowserMaskOfAbsIsActive");
            }
            catch {
            }

        }

        /// <summary>
        /// A close by the user is cancelled and the form hidden, so the same instance can be shown
        /// again. Closes for any other reason go ahead.
        /// </summary>
        private void BrowserMask_FormClosing(object sender, FormClosingEventArgs e) {
            if (e.CloseReason == CloseReason.UserClosing) {
                e.Cancel = true;
                Hide();
                return;
            }
        }

        private void LblWhatsBrowserMaskClick(object sender, EventArgs e) {
            using (Form form = new WhatIsBrowserMaskForm())
                form.ShowDialog();
        }

        /// <summary>
        /// While the timer keeps the check box disabled, the stored setting is left alone and the
        /// user control is only re-synced from it.
        /// </summary>
        private void CheckActivateCheckedChanged(object sender, EventArgs e) {
            if (_initializing)
                return;

            if (checkActivate.Enabled)
                GoogleRadarSettings.BrowserMaskEnabled = checkActivate.Checked;

            browserMaskUserControl1.Enabled = GoogleRadarSettings.BrowserMaskEnabled;
            browserMaskUserControl1.Active = browserMaskUserControl1.Enabled;
        }

        private void TimerCheckForAbsTick(object sender, EventArgs e) {
            // check if ABS is running. In this case we don't need the StealthBrowser of GoogleRadar
            bool result;
            bool isRunningAbs;
            // initiallyOwned is true, so when the mutex is newly created this thread owns it and
            // must release it before disposal. When the name already exists, createdNew is false,
            // no ownership is granted and nothing is released.
            using (var mutex = new Mutex(true, StaticVariables.APPLICATION_MUTEX_NAME, out result)) {
                // if can create own mutex then ABS is not started
                isRunningAbs = !result;
                if (result)
                    mutex.ReleaseMutex();
            }

            ShowOrHideControl(lblAbsRunning, isRunningAbs);
            EnableOrDisableControl(checkActivate, !isRunningAbs);
            EnableOrDisableControl(browserMaskUserControl1, !isRunningAbs && GoogleRadarSettings.BrowserMaskEnabled);
            browserMaskUserControl1.Active = !isRunningAbs && GoogleRadarSettings.BrowserMaskEnabled;
        }

        /// <summary>
        /// Off the UI thread the change is marshalled with Invoke and skipped when the control
        /// already has that value. On the UI thread, where the Forms timer ticks, the property is
        /// set directly.
        /// </summary>
        private void ShowOrHideControl(Control con, bool visible) {
            if (InvokeRequired) {
                if (con.Visible != visible)
                    Invoke(new DShowOrHideControl(ShowOrHideControl), new object[] { con, visible });
            }
            else
                con.Visible = visible;
        }

        private void EnableOrDisableControl(Control con, bool enabled) {
            if (InvokeRequired) {
                if (con.Enabled != enabled)
                    Invoke(new DEnableOrDisableControl(EnableOrDisableControl), new object[] { con, enabled });
            }
            else
                con.Enabled = enabled;
        }

        #endregion
    }
}
