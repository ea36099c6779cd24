/*
 * Records and reads the program's install time as a date stored in the settings keeper under
 * AppName plus ".InstalledOn". InstallIfNeeded writes the current time only when no entry exists,
 * and ProgramIsInstalledFor subtracts the stored date from the current time.
 */
using System;
using AbCommons;
using AbSettingsKeeper;

namespace DalsaBex.Controls.RemainingTime
{
    public class RemainingTime
    {
        #region Public Methods

        public static TimeSpan ProgramIsInstalledFor(SettingsKeeper settingsKeeper)
        {
            DateTime installedOn = ProgramIsInstalledOn(settingsKeeper);
            DateTime now = DateTime.Now;
            TimeSpan result = now.Subtract(installedOn);
            return result;
        }

        public static DateTime ProgramIsInstalledOn(SettingsKeeper settingsKeeper)
        {
            // Falls back to the current time when the entry is missing or has no date, so
            // ProgramIsInstalledFor then returns nearly zero instead of failing.
            DateTime result = DateTime.Now;

            SettingEntry settingEntry = settingsKeeper.GetEntry(
                settingsKeeper.AppName + ".InstalledOn");
            if ((object)settingEntry != null && settingEntry.DateValue.HasValue)
            {
                result = settingEntry.DateValue.Value;
            }

            return result;
        }

        /// <summary>
        /// Зафиксировать дату и время установки программы
        /// </summary>
        public static void Install(SettingsKeeper settingsKeeper, DateTime dateTime)
        {
            settingsKeeper.SetEntry(
                settingsKeeper.AppName + ".InstalledOn", dateTime);
        }

        public static bool IsInstalled(SettingsKeeper settingsKeeper)
        {
            SettingEntry settingEntry = settingsKeeper.GetEntry(
                settingsKeeper.AppName + ".InstalledOn");
            // Any existing entry counts as installed, even one whose DateValue is empty, which
            // ProgramIsInstalledOn treats as not set.
            return !((object)settingEntry == null);
        }

        public static bool InstallIfNeeded(SettingsKeeper settingsKeeper)
        {
            if (!IsInstalled(settingsKeeper))
            {
                Install(settingsKeeper, DateTime.Now);
                // True tells the caller the install time was just written.
                return true;
            }
            return false;
        }

        #endregion  Public Methods
    }
}
