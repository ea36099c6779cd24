/*
 * Contract for toggling the Google Analytics setting, with variants that take a warn flag. It also
 * checks for a hosts backup, reads its date and restores it.
 */
using System;

namespace BrowserLibs.Settings.Interfaces
{
    public interface IGoogleAnalyticsSettingsChanger
    {
        bool IsGoogleAnalyticsEnabled();

        void SetGoogleAnalyticsEnabled(bool enabled);

        void SetGoogleAnalyticsEnabled(bool enabled, bool warn);

        bool IsHostsBackupAvailable();
        DateTime GetDateOfHostsBackupFile();

        void RestoreBackup();
        void RestoreBackup(bool warn);
    }
}
