/*
 * Runs update checks for the application, either manually through a modal check dialog or
 * automatically on a thread-pool thread. Both paths build the same checker from the application
 * name, version, language and the main settings keeper. The automatic path can skip the check
 * based on a stored last-check date and on connectivity. It opens its dialog only when a major or
 * settings update exists.
 */
using System.Threading;
using AbFlexTrans;
using VelroRix;
using VelroRix.GUI;
using Commons.DataManager;
using Commons.Encryption;
using Commons.GUI;
using Commons.StaticSettingsKeeper;
using AbCommons.Internet;

namespace Commons.Updater
{
    public class StaticUpdater
    {
        /// <summary>
        /// Cached so the same delegate is reused for each queued check.
        /// </summary>
        static WaitCallback _runUpdater;

        #region Public methods

        /// <summary>
        /// true while the update dialog is open
        /// </summary>
        public static bool Updating { get; private set; }

        public static void RunUpdateComponent()
        {
            LanguageInfo nLanguageInfo = DataManager.StaticLanguageManager.language;
            var updater = getCurrentUpdater(nLanguageInfo);
            var updForm = new GuiBasedUpdateCheck(updater, nLanguageInfo);
            updForm.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            // ShowDialog blocks until the form closes, so Updating stays true while the dialog is
            // open.
            Updating = true;
            updForm.ShowDialog();
            Updating = false;
        }

        /// <summary>
        /// ZalneTia builds append " CB" so the update check uses a separate application name.
        /// </summary>
        private static ManualUpdateCheck getCurrentUpdater(LanguageInfo nLanguageInfo)
        {
            string app = Settings.ApplicationName;
            float currentVersion = VersionInfo.VersionInfo.ApplicationVersion;
            if (Crypt.IsForZalneTia)
            {
                app += " CB";
            }
            var updater = new ManualUpdateCheck(app, currentVersion,
                                                        Crypt.CreateLowerRoundRectangle(), nLanguageInfo,
                                                        Settings.Sk);
            return updater;
        }

        public static void CheckForAutoUpdate()
        {
            if (_runUpdater == null)
                _runUpdater = checkForAutoUpdate;
            // Returns at once; the check, including any dialog it opens, runs on a thread-pool
            // thread.
            ThreadPool.QueueUserWorkItem(_runUpdater);
        }

        private static void checkForAutoUpdate(object state)
        {
            if (DataManager.StaticDataManager.EnableOnlyAntiGooleSpy)
            {
                var ts = DateTimeHelper.GetTimeSpan("LastUpdateCheck", Settings.Sk);

                // Skips the check when a nonzero span since the last stored check is within
                // UpdateInterval days. With the default of 15, a check 10 days ago skips and one
                // 16 days ago proceeds; a zero span never skips.
                if ((ts.TotalMilliseconds != 0) && (ts.TotalDays <= Settings.UpdateInterval))
                {
                    return;
                }
            }
            // When offline, the method returns without changing the stored date.
            if (!InternetTools.IsOnline())
                return;
            LanguageInfo nLanguageInfo = DataManager.StaticLanguageManager.language;
            var updater = getCurrentUpdater(nLanguageInfo);

            updater.DownloadUpdateInfo();
            // Other kinds of update do not open the dialog.
            bool majorUpdateAvail = updater.HasMajorUpdate() || updater.HasSettingsUpdate();
            if (!majorUpdateAvail)
                return;

            // The splash screen is closed before the modal update form opens on this background
            // thread.
            SplashScreen.CloseForm();
            var aUpdateForm = new AutoUpdateForm();
            aUpdateForm.ShowDialog();

            // The date is saved only here, after the dialog closes. Runs that return early leave
            // it unchanged, so the next call checks again.
            if (DataManager.StaticDataManager.EnableOnlyAntiGooleSpy)
                DateTimeHelper.SaveCurrentDate("LastUpdateCheck", Settings.Sk);
        }

        #endregion
    }
}
