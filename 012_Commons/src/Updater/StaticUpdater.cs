/*
 * Starts update checks: one shows a manual update dialog on demand, the other shows an automatic
 * update form only when no check date is stored or the last one is older than the update interval,
 * and then records the current date.
 */
using Commons.DataManager;
using VelroRix;
using Commons.StaticSettingsKeeper;
using System;
using VelroRix.GUI;

namespace Commons.Updater
{
    public class StaticUpdater
    {
        public static void RunUpdateComponent()
        {
            var lanuageInfo = Commons.DataManager.StaticLanguageManager.language;
            string appName = Commons.StaticSettingsKeeper.Settings.ApplicationName;

            float curVers;
            curVers = VersionInfo.VersionInfo.ApplicationVersion;
            // When IsForZalneTia is true, the name passed to the checker gets a " CB" suffix.
            if (Commons.Encryption.Crypt.IsForZalneTia)
            {
                appName += " CB";
            }

            ManualUpdateCheck muc = new ManualUpdateCheck(appName, curVers,Commons.Encryption.Crypt.CreateLowerRoundRectangle(),
                lanuageInfo, Commons.StaticSettingsKeeper.Settings.sk);
            GuiBasedUpdateCheck uc = new GuiBasedUpdateCheck(muc, lanuageInfo)
            {
                StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            };
            uc.ShowDialog();
        }


        public static void CheckForAutoUpdate()
        {
            string dateID = "UpdateCheck";

            if(Commons.DataManager.StaticDataManager.EnableOnlyAntiGooleSpy)
            {
                // A separate key in this mode keeps its check date apart from the one stored under
                // the plain key.
                dateID += "Google-Spion-Weg";
            }

                TimeSpan currentTimeSpan = DateTimeHelper.GetTimeSpan(dateID, StaticSettingsKeeper.Settings.sk);

                // A zero span means no date was stored yet; with UpdateInterval 15, a check 15.5
                // days ago shows the form and one 14 days ago does not.
                if (currentTimeSpan.TotalMilliseconds == 0 || currentTimeSpan.TotalDays > StaticSettingsKeeper.Settings.UpdateInterval)
                {
                    GUI.SplashScreen.CloseForm();
                    new Commons.GUI.AutoUpdateForm().ShowDialog();
                    // The date is saved only after the dialog closes, so each shown form restarts
                    // the interval.
                    DateTimeHelper.SaveCurrentDate(dateID, StaticSettingsKeeper.Settings.sk);
                }
        }
    }
}
