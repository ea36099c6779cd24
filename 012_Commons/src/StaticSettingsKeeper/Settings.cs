/*
 * Holds application-wide constants and the application name, and lazily builds one shared
 * XML-backed settings keeper keyed by that name.
 */
using Commons.DataManager;
using AbSettingsKeeper;
using Commons.Updater;

using AbCommons.Helpers;
using AbCommons.Enums;
using AbFlexTrans;


namespace Commons.StaticSettingsKeeper
{
    public class Settings
    {
        public const string protectCookePrefix = "PROTECTED COOKIE: ";
        public const string protectedCookieCategory = "PROTECTED COOKIE";
        public const int DaysUntilLiteVersionUpgradeDialog = 14;
        public const int maxTestingDays = 30;

        /// <summary>
        /// The sk getter reads this name only on first access, so changing it afterwards does not
        /// change which keeper is used.
        /// </summary>
        private static string appname = "Google-Spion";
        public static int UpdateInterval = 15;//days

        public static string ApplicationName
        {
            get { return appname; }
            set { appname = value; }
        }


        public static string BuyFormTestVersionURL
        {
            get
            {
                // Built anew on each read from the current language, the Test license type and the
                // current application name.
                return VersionInfo.VersionInfo.GetBuyURL(Commons.DataManager.StaticLanguageManager.language, LicenseTypeEnum.Test, ApplicationName);
            }
        }

        public static AbSettingsKeeper.SettingsKeeper settingsKeeper;

        public static AbSettingsKeeper.SettingsKeeper sk
        {
            get
            {
                // On first access, when EnableOnlyAntiGooleSpy is set the name switches to
                // "Google-Spion-Weg" before the keeper is built, so both the keeper and later
                // ApplicationName reads use it.
                if (settingsKeeper == null)
                {
                    if (StaticDataManager.EnableOnlyAntiGooleSpy)
                    {
                        ApplicationName = "Google-Spion-Weg";
                    }
                    settingsKeeper = new AbSettingsKeeper.SettingsKeeper(AbSettingsKeeper.Managers.ManagerType.Xml, ApplicationName);
                }
                return settingsKeeper;
            }
        }
    }
}
