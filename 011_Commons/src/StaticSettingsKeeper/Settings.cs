/*
 * Static access point for application-wide settings: two lazily created registry-backed settings
 * keepers, the application name that labels the main keeper, setting-key constants, and a few
 * typed properties backed by the main keeper. The first read of Sk fixes the keeper to the
 * application name at that moment, after swapping the name first if
 * StaticDataManager.EnableOnlyAntiGooleSpy is set. Later changes to ApplicationName do not rename
 * the existing keeper.
 */
using AbCommons.Enums;
using AbSettingsKeeper;
using Commons.DataManager;
using VersionInfo;

namespace Commons.StaticSettingsKeeper
{
    /// <summary>
    /// This class stores generell application's settings.
    /// It's static, so any classes can access the values it holds
    /// </summary>
    public class Settings
    {
        public static SettingsKeeper settingsKeeper;
        private static string _appN = "Anti-Browser-Spy";
        public static string ApplicationName
        {
            get { return _appN; }
            set { _appN = value; }
        }

// ReSharper disable InconsistentNaming
        public const string DONT_SHOW_SETTINGS_WIZARD_GOOGLECLEAN = "SettingsWizard.DontShow.GC3.0";
        public const string DONT_SHOW_SETTINGS_WIZARD_ANTIBROWSERSPY = "SettingsWizard.DontShow.ABS3.0";
// ReSharper restore InconsistentNaming

        public const string protectCookePrefix = "PROTECTED COOKIE: ";
        public const string protectedCookieCategory = "PROTECTED COOKIE";

        public const int DaysUntilLiteVersionUpgradeDialog = 14;

        public static SettingsKeeper _skIndexDatFileDeleter;

	    public const int maxTestingDays = 30;

        /// <summary>
        /// Number of days between automatic update checks; the updater compares the time since the
        /// last check against it.
        /// </summary>
        public static int UpdateInterval = 15;

        public static SettingsKeeper SkIndexDatFileDeleter
        {
            get
            {
                // Created on first use under its own fixed registry name, separate from Sk.
                if (_skIndexDatFileDeleter == null)
                    _skIndexDatFileDeleter = new SettingsKeeper(AbSettingsKeeper.Managers.ManagerType.Registry, "index.dat Deleter");
                return _skIndexDatFileDeleter;
            }
        }

        public static SettingsKeeper Sk
        {
            get
            {
                if (settingsKeeper == null)
                {
                    // This runs only on the first access to Sk. The new name also affects
                    // everything that reads ApplicationName afterwards, such as the buy URL and
                    // the update check.
                    if (StaticDataManager.EnableOnlyAntiGooleSpy)
                        ApplicationName = "Google Spy";

                    settingsKeeper = new SettingsKeeper(AbSettingsKeeper.Managers.ManagerType.Registry, ApplicationName);
                }

                return settingsKeeper;
            }
        }

        /// <summary>
        /// True only for the ZalneTia build while the stored flag is missing or true. The setter
        /// writes the flag in either build.
        /// </summary>
        public static bool RunBelvoviaWizadNeeded
        {
            get
            {
                var isForCb = Encryption.Crypt.IsForZalneTia;
                return isForCb && Sk.GetValue("ZalnetiaWizardNeeded", true);
            }
            set { Sk.SetEntry("ZalnetiaWizardNeeded", value); }
        }

        public static string BuyFormTestVersionURL
        {
            // Built from the current language, the testing-days license type and ApplicationName,
            // so the result depends on whether Sk has already replaced the name.
            get { return VersionInfo.VersionInfo.GetBuyURL(StaticLanguageManager.language,LicenseTypeEnum.ByTestingDays, ApplicationName); }
        }

        public static bool KillBrowserProcesses
        {
            // False when no entry is stored.
            get { return Sk.GetValue("KillBrowserProcesses", false); }
            set { Sk.SetEntry("KillBrowserProcesses", value); }
        }
    }
}
