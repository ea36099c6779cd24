/*
 * Shows a panel that reports whether the separate AntiBrowserSpyBrowserMaske program is running
 * and lets the user enable or disable it. A one-second timer checks the program's named mutex and
 * updates the buttons, gears icon and status label from the result. The enable and disable clicks
 * hand the work to thread-pool threads, which launch the executable with command-line switches and
 * sleep between steps. While that work runs, the timer interval is raised to 10 seconds. The next
 * tick hides the progress indicators and puts the interval back. Every control change from a
 * background thread goes through the Invoke-based helpers, so it runs on the UI thread.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Threading;
using Commons.DataManager;
using Commons.Helper;
using Vista_Api;

namespace BrowserMaskPlugin.GUI
{
    public partial class RightMenu : DevExpress.XtraEditors.XtraUserControl
    {
        /// <summary>
        /// Baseline tick interval captured in RightMenu_Load. The tick restores it after Start or
        /// Stop raises the interval to 10000 ms.
        /// </summary>
        private int _timerInterval;
        /// <summary>
        /// Localized status texts cached by Localize, so the tick can choose between them without
        /// looking them up again each second.
        /// </summary>
        private string _browserMaskNotRunningStr;
        private string _browserMaskIsRunningStr;

        public RightMenu()
        {
            InitializeComponent();
        }

        #region SafeInvoke

        #region Controls

        private delegate void DEnableOrDisableCommandLink(CommandLink com, bool enabled);

        /// <summary>
        /// Sets Enabled on the UI thread. Off that thread it returns early if the value already
        /// matches, so each tick does not pay for a blocking Invoke when nothing changes.
        /// </summary>
        private void EnableOrDisableCommandLink(CommandLink com, bool enabled)
        {
            if (InvokeRequired)
            {
                if (com.Enabled == enabled)
                    return;
                Invoke(new DEnableOrDisableCommandLink(EnableOrDisableCommandLink), new object[] { com, enabled });
                return;
            }
            com.Enabled = enabled;
        }

        private delegate void DEnableOrDisableControl(DevExpress.XtraEditors.PictureEdit picCh, bool enabled);

        /// <summary>
        /// Same pattern as EnableOrDisableCommandLink, used for the gears picture.
        /// </summary>
        private void EnableOrDisableControl(System.Windows.Forms.Control con, bool enabled)
        {
            if (InvokeRequired)
            {
                if (con.Enabled == enabled)
                    return;
                Invoke(new DEnableOrDisableControl(EnableOrDisableControl), new object[] { con, enabled });
                return;
            }
            con.Enabled = enabled;
        }

        private delegate void DShowOrHideControl(System.Windows.Forms.Control con, bool enabled);

        /// <summary>
        /// Same pattern for Visible. The tick uses it to hide both progress indicators, and Start
        /// and Stop use it to show one.
        /// </summary>
        private void ShowOrHideControl(System.Windows.Forms.Control con, bool visible)
        {
            if (InvokeRequired)
            {
                if (con.Visible == visible)
                    return;
                Invoke(new DShowOrHideControl(ShowOrHideControl), new object[] { con, visible });
                return;
            }
            con.Visible = visible;
        }

        #endregion
        private delegate void DSetLabelText(System.Windows.Forms.Label label, string text);

        /// <summary>
        /// Unlike the other helpers, this marshals every off-thread call, even when the text is
        /// unchanged.
        /// </summary>
        private void SetLabelText(System.Windows.Forms.Label label, string text)
        {
            if (InvokeRequired)
            {
                Invoke(new DSetLabelText(SetLabelText), new object[] { label, text });
                return;
            }
            label.Text = text;
        }

        #region Timer

        private delegate void DSetTimerInterval(int milliseconds);

        /// <summary>
        /// Start and Stop call this from pool threads, so the change of interval is marshalled to
        /// the UI thread.
        /// </summary>
        private void SetTimerInterval(int milliseconds)
        {
            if (InvokeRequired)
            {
                Invoke(new DSetTimerInterval(SetTimerInterval), new object[] { milliseconds });
                return;
            }
            timerWatchRunningBrowserMask.Interval = milliseconds;
        }

        #endregion

        #endregion

        #region Status

        /// <summary>
        /// The timer starts before Interval is read, so _timerInterval holds the designer value of
        /// 1000 ms.
        /// </summary>
        private void RightMenu_Load(object sender, EventArgs e)
        {
            timerWatchRunningBrowserMask.Start();
            _timerInterval = timerWatchRunningBrowserMask.Interval;
            Localize();
        }

        private void Localize()
        {
            try
            {
                headlineControl1.HeadlineText = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.BrowserMask.Title", "StealthBrowser");
                groupControl28.Text = StaticLanguageManager.language.GetEntry("WhatIsStealthBrowser", "What is StealthBrowser?");

                lblFingerprints.Text = StaticLanguageManager.language.GetEntry("HeadLineFingerPrints", "Websites can identify Browser Fingerprints");
                lblFingerprintsDesc.Text = StaticLanguageManager.language.GetEntry("HeadLineFingerPrintsDesc", "SWebsites can identify Browser Fingerprints");

                lblCleanFingerprints.Text = StaticLanguageManager.language.GetEntry("HeadLineCleanFingerPrints", "StelthBrowser automatically changes the Browser Fingerprints");
                lblCleanFingerprintsDesc.Text = StaticLanguageManager.language.GetEntry("EnableStralthBrowserDesc", "StelthBrowser automatically changes the Browser Fingerprints");

                btnEnableBrowserMask.Text = StaticLanguageManager.language.GetEntry("EnableStralthBrowser", "Enable StralthBrowser");
                btnEnableBrowserMask.Description = StaticLanguageManager.language.GetEntry("EnableStralthBrowserDesc", "Start the StealthBrowser program and enable it to start automatically with Windows.");

                btnDisableBrowserMask.Text = StaticLanguageManager.language.GetEntry("DisableStealthBrowser", "Disable StealthBrowser");
                btnDisableBrowserMask.Description = StaticLanguageManager.language.GetEntry("DisableStealthBrowserDesc", "Turn off StealthBrowser and disable its automatic start.");

                // Each chained assignment stores the string in its field and also writes it to
                // lblIsRunning. The next timer tick replaces the label with the text that matches
                // the current state.
                _browserMaskNotRunningStr = lblIsRunning.Text = StaticLanguageManager.language.GetEntry("StralthBrowserNotRunning", "StealthBrowser is not running at the moment.");
                _browserMaskIsRunningStr = lblIsRunning.Text = StaticLanguageManager.language.GetEntry("StralthBrowserRunning", "StealthBrowser is running at the moment.");
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }
        }

        private void TimerWatchRunningBrowserMaskTick(object sender, EventArgs e)
        {
            bool isRunning;
            bool createdNew;
            // Running is detected through the named mutex. If this call creates the mutex
            // (createdNew is true), no other process holds it, so the program is not running. In
            // that case the ownership taken here is released before disposal, so it is not left
            // held. If the mutex already exists, this thread gets no ownership and nothing is
            // released.
            using (var mutex = new Mutex(true, BrowserMaske.StaticVariables.APPLICATION_MUTEX_NAME, out createdNew))
            {
                isRunning = !createdNew;
                if (createdNew)
                    mutex.ReleaseMutex();
            }

            // Exactly one of the two buttons is enabled, and it is the one that changes the
            // current state.
            EnableOrDisableCommandLink(btnEnableBrowserMask, !isRunning);
            EnableOrDisableCommandLink(btnDisableBrowserMask, isRunning);
            EnableOrDisableControl(picGears, isRunning);

            // Both indicators are hidden on every tick. An indicator shown by Start or Stop
            // therefore stays visible only until the first tick after the raised interval.
            ShowOrHideControl(picEnable, false);
            ShowOrHideControl(pictDisable, false);

            SetLabelText(lblIsRunning, isRunning ? _browserMaskIsRunningStr : _browserMaskNotRunningStr);

            // After a click the interval is 10000. It is greater than the 1000 baseline, so this
            // tick brings it back to 1000.
            if (timerWatchRunningBrowserMask.Interval > _timerInterval)
            {
                SetTimerInterval(_timerInterval);
            }
        }
        #endregion

        private void BtnEnableBrowserMaskClick(object sender, EventArgs e)
        {
            // The clicked button is disabled at once, before the slow launch on the pool thread,
            // so the user cannot queue a second start.
            EnableOrDisableCommandLink(btnEnableBrowserMask, false);
            ThreadPool.QueueUserWorkItem(StartBrowserMaskApplication);
        }

        private void BtnDisableBrowserMaskClick(object sender, EventArgs e)
        {
            EnableOrDisableCommandLink(btnDisableBrowserMask, false);
            ThreadPool.QueueUserWorkItem(StopBrowserMaskApplication);
        }

        /// <summary>
        /// This runs on a pool thread so the sleeps do not freeze the UI. The program is launched
        /// with -enable, then four seconds later launched again with no arguments.
        /// </summary>
        private void StartBrowserMaskApplication(object o)
        {
            SetTimerInterval(10000);
            ShowOrHideControl(picEnable, true);
            StartBrowserMaskApplication("-enable");
            Thread.Sleep(4000);
            StartBrowserMaskApplication(null);
        }

        /// <summary>
        /// The executable is looked for in the host application's startup folder. If it is missing,
        /// the method returns without launching anything or logging.
        /// </summary>
        private void StartBrowserMaskApplication(string parameter)
        {
            try
            {
                var startInfo = new ProcessStartInfo
                                    {
                                        FileName = Path.Combine(System.Windows.Forms.Application.StartupPath, "AntiBrowserSpyBrowserMaske.exe")
                                    };

                if (!File.Exists(startInfo.FileName))
                    return;
                // A null or empty parameter leaves Arguments unset, so the program starts plain.
                if (!string.IsNullOrEmpty(parameter))
                {
                    startInfo.Arguments = parameter;
                }
                var proc = new Process { StartInfo = startInfo, EnableRaisingEvents = true };
                proc.Start();
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }
        }

        /// <summary>
        /// If the mutex check finds the program not running, this returns early. The indicator and
        /// the 10-second interval then stay in place until the next tick clears them.
        /// </summary>
        private void StopBrowserMaskApplication(object o)
        {
            SetTimerInterval(10000);
            ShowOrHideControl(pictDisable, true);
            bool isRunning;
            bool createdNew;
            using (var mutex = new Mutex(true, BrowserMaske.StaticVariables.APPLICATION_MUTEX_NAME, out createdNew))
            {
                isRunning = !createdNew;
                if (createdNew)
                    mutex.ReleaseMutex();
            }
            if (!isRunning)
                return;

            // Sends -disable, waits briefly, then queues the exit and forced kill on another pool
            // thread.
            StartBrowserMaskApplication("-disable");
            Thread.Sleep(500);

            ThreadPool.QueueUserWorkItem(d =>
                                             {
                                                 try
                                                 {
                                                     StartBrowserMaskApplication("-exit");
                                                     // The program gets three seconds to handle -exit.
                                                     // After that, any remaining processes with that name
                                                     // are killed.
                                                     Thread.Sleep(3000);
                                                     KillBrowserMaskProcesses();
                                                 }
                                                 catch (Exception ex)
                                                 {
                                                     Logger.LogException(ex);
                                                 }
                                             });
        }

        /// <summary>
        /// Each Kill has its own try, so a failure on one process is logged and the loop goes on to
        /// the others.
        /// </summary>
        private static void KillBrowserMaskProcesses()
        {
            var procs = Process.GetProcessesByName("AntiBrowserSpyBrowserMaske");
            foreach (var process in procs)
            {
                try
                {
                    process.Kill();
                }
                catch (Exception ex)
                {
                    Logger.LogException(ex);
                }
            }
        }

    }
}
