/*
 * Part of the Menu user control that launches GoogleRadar.exe and restarts it, keeps the index.dat
 * checkbox in step with a stored setting, and handles info dialogs, tab focus and one timer.
 * RunningGoogleRadar holds the last started process, and StartGoogleRadar checks it to decide
 * whether to signal through a named mutex first. RestartingGoogleRadar is set by
 * RestartGoogleRadar and cleared ten seconds later by a background thread. The changingCheckboxes
 * flag stops the CheckedChanged handler from reacting to changes made by CheckIndexDatCheckboxes.
 */
using Commons;
using Commons.GUI;
using System;
using AbLiteRegistration;
using DevExpress.XtraTab;
using System.Windows.Forms;
using PSTaskDialog;
using AlteRex.GUI;
using Vista_Api;


namespace AlteRex.GUI.Menus
{
    public partial class Menu : DevExpress.XtraEditors.XtraUserControl
    {
        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            // Owned components are disposed only on an explicit Dispose, but the base class is
            // always called.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void StartGoogleRadar()
        {
            // A process recorded by an earlier start means an instance may be running. The method
            // then creates the named mutex "StopGoogleCleanMutex", asking for initial ownership,
            // and disposes it after two seconds. Any exception is logged, and the new start still
            // goes ahead.
            if (RunningGoogleRadar != null)
            {
                try
                {
                    using (System.Threading.Mutex m = new System.Threading.Mutex(true, "StopGoogleCleanMutex"))
                    {
                        // This sleep blocks the calling thread for the full two seconds, so a
                        // UI-thread caller freezes for that time.
                        System.Threading.Thread.Sleep(2000);
                    }
                }
                catch (Exception e)
                {
                    Commons.Helper.Logger.LogException(e);
                }
            }

            linkEnableGoogleRadar.Visible = false;
            pictureBox1.Enabled = false;

            AbSettingsKeeper.SettingEntry settingClean
                = Commons.StaticSettingsKeeper.Settings.Sk.GetEntry("GoogleRadar.DontAskAgain.Checked.CleanFinished");
            AbSettingsKeeper.SettingEntry settingDontAsk
                = Commons.StaticSettingsKeeper.Settings.Sk.GetEntry("GoogleRadar.DontAskAgain.Checked");

            // Both entries are written as "true" if either one is missing. If both exist, their
            // stored values are left unchanged.
            if (settingClean == null || settingDontAsk == null)
            {
                Commons.StaticSettingsKeeper.Settings.Sk.SetEntry("GoogleRadar.DontAskAgain.Checked.CleanFinished", "true");
                Commons.StaticSettingsKeeper.Settings.Sk.SetEntry("GoogleRadar.DontAskAgain.Checked", "true");
            }
            try
            {
                System.Diagnostics.ProcessStartInfo info = new System.Diagnostics.ProcessStartInfo();
                // The executable is expected next to the application's startup directory. If the
                // file is missing, Start throws and the catch below clears RunningGoogleRadar.
                info.FileName = System.Windows.Forms.Application.StartupPath + "\\GoogleRadar.exe";
                System.Diagnostics.Process p = new System.Diagnostics.Process();
                p.StartInfo = info;

                p.EnableRaisingEvents = true;
                p.Start();

                // Recording the process is what makes the next call take the mutex branch above.
                RunningGoogleRadar = p;
            }
            catch (Exception e)
            {
                Commons.Helper.Logger.LogException(e);
                // A failed start leaves no recorded process, so the next call skips the mutex
                // step.
                RunningGoogleRadar = null;
            }
        }

        private void RestartGoogleRadar(object sender, EventArgs e)
        {
            // The flag is raised before the start and dropped about ten seconds later, whether or
            // not the start succeeded.
            RestartingGoogleRadar = true;
            StartGoogleRadar();

            System.Threading.Thread t = new System.Threading.Thread(new System.Threading.ThreadStart(t_DisableRestartFlag));
            t.Priority = System.Threading.ThreadPriority.Lowest;
            // A background thread does not keep the application alive if it exits during the
            // ten-second wait.
            t.IsBackground = true;
            t.Start();
        }

        private void t_DisableRestartFlag()
        {
            System.Threading.Thread.Sleep(10000);
            RestartingGoogleRadar = false;
        }

        private void linkLabelWhatIsGoogleRadar_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            AlteRex.GUI.InfoForms.GoogleRadarInfoForm f = new AlteRex.GUI.InfoForms.GoogleRadarInfoForm();
            f.ShowDialog();
        }

        private void SetGUpdateUserId(object sender, EventArgs e)
        {
            // Each of these three handlers passes one fixed AgsActions value to SwapSetting.
            AbGoogleLib.AgsTaskManager.SwapSetting(Commons.Enums.AgsActions.UPDATE_USERID);
        }
        private void SetGupdateStatistics(object sender, EventArgs e)
        {
            AbGoogleLib.AgsTaskManager.SwapSetting(Commons.Enums.AgsActions.UPDATE_STATISTICS);
        }
        private void SetGUpdateAutoupdate(object sender, EventArgs e)
        {
            AbGoogleLib.AgsTaskManager.SwapSetting(Commons.Enums.AgsActions.UPDATE_AUTOUPDATE);
        }
        private void linkPredifinedQuestion_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            string msg = Commons.DataManager.StaticLanguageManager.language
                .GetEntry("GoogleClean.WhatArePredefinedValues.Mbox.Text");
            string caption = Commons.DataManager.StaticLanguageManager.language
                .GetEntry("GoogleClean.WhatArePredefinedValues.Mbox.Caption");
            // The message box text and caption come from the language table. The same text is also
            // shown by labelControl1_Click.
            Commons.Helper.Logger.Log("Showing Message Box (35).");
            System.Windows.Forms.MessageBox.Show(msg, caption,
                System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
        }

        private void checkEditIndexFilex1_CheckedChanged(object sender, EventArgs e)
        {
            // The guard is true only while CheckIndexDatCheckboxes sets the checkbox, so that
            // change does not call back into it.
            if (!changingCheckboxes)
            {
                CheckIndexDatCheckboxes(checkEditIndexFiles.Checked);
            }
        }

        private void CheckIndexDatCheckboxes(bool check)
        {
            changingCheckboxes = true;

            // Checked is assigned only when it differs, which avoids a needless CheckedChanged
            // event.
            if (checkEditIndexFiles.Checked != check) { checkEditIndexFiles.Checked = check; }

            changingCheckboxes = false;

            // The setting is saved on every call, including when the checkbox was already in the
            // requested state. For example, true is stored as "True" lowered to "true", which is
            // the form LoadIndexDatCheckboxState compares against.
            Commons.StaticSettingsKeeper.Settings.Sk.SetEntry("IndexDatCheckboxState", check.ToString().ToLower());
        }

        private void LoadIndexDatCheckboxState()
        {
            AbSettingsKeeper.SettingEntry setting = Commons.StaticSettingsKeeper.Settings.Sk.GetEntry("IndexDatCheckboxState");
            // A missing entry defaults to checked and also writes "true" back to the settings.
            if (setting == null) { CheckIndexDatCheckboxes(true); return; }

            // The match is exact, so any other stored value, such as "True" or an empty string,
            // loads as unchecked.
            if (setting.Value.Equals("true"))
            {
                CheckIndexDatCheckboxes(true);
            }
            else
            {
                CheckIndexDatCheckboxes(false);
            }
        }

        private void labelControl1_Click(object sender, EventArgs e)
        {
            string msg = Commons.DataManager.StaticLanguageManager.language
                .GetEntry("GoogleClean.WhatArePredefinedValues.Mbox.Text");
            string caption = Commons.DataManager.StaticLanguageManager.language
                .GetEntry("GoogleClean.WhatArePredefinedValues.Mbox.Caption");
            Commons.Helper.Logger.Log("Showing Message Box (36).");
            System.Windows.Forms.MessageBox.Show(msg, caption,
                System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Asterisk);
        }

        private void tabControl_SelectedPageChanged(object sender, DevExpress.XtraTab.TabPageChangedEventArgs e)
        {
            // Focus moves to the main command link of the newly selected tab. Any other page
            // leaves the focus as it was.
            if (e.Page == tabOverview)
            {
                commandLinkSetAll.Focus();
            }

            if (e.Page == tabPageGoogleCookies)
            {
                commandLinkDeleteTrackingCookies.Focus();
            }

            if (e.Page == tabYoutube)
            {
                commandLinkDeleteYoutubeCookies.Focus();
            }
        }

        private void linkIndexDatQuestion_Click(object sender, EventArgs e)
        {
            InfoForms.IndexDatInfoForm i = new InfoForms.IndexDatInfoForm();
            i.ShowDialog();
        }

        private void timerSetBackCookieDeleteButton_Tick(object sender, EventArgs e)
        {
            stateIconControlDeleting.Visible = false;
            lblDeleting.Visible = false;
            commandLinkDeleteTrackingCookies.Enabled = true;
            // Stopping the timer here makes it fire once per Start. It hides the deleting
            // indicator and label and re-enables the cookie delete button.
            timerSetBackCookieDeleteButton.Stop();
        }

        private void CheckForUpdates(object sender, EventArgs e)
        {
            Commons.Updater.StaticUpdater.RunUpdateComponent();
        }
    }
}
