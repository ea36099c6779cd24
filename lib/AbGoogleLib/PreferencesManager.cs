using System.Collections.Generic;
using AbSettingsKeeper;
using Commons.Enums;

namespace AbGoogleLib
{
    /// <summary>
    /// What the user wants for each feature (AgsEnum.CleanerSetting ON, OFF or IGNORE, or CLEANED
    /// for a cleaner, as the menu's cookie boxes save it, which asks for a clean as ON does), kept in
    /// the settings store as "AGS.Preference.&lt;action&gt;". Without an entry a trace is to be
    /// cleaned and a setting to be off.
    /// </summary>
    public static class PreferencesManager
    {
        private const string PREFIX = "AGS.Preference.";

        public static SettingsKeeper SettingsKeeper { get; set; }

        private static SettingsKeeper Sk
        {
            get { return SettingsKeeper ?? Commons.StaticSettingsKeeper.Settings.Sk; }
        }

        public static short GetPreference(AgsActions action)
        {
            SettingEntry entry = Sk.GetEntry(PREFIX + action);
            short value;
            if (entry != null && short.TryParse(entry.Value, out value))
                return value;
            return AgsEnumHelper.IsCleaner(action) ? AgsEnum.CleanerSetting.ON : AgsEnum.CleanerSetting.OFF;
        }

        /// <summary>Whether a cleaner's preference asks for a clean: ON, or CLEANED as the menu saves it.</summary>
        public static bool AsksForClean(short preset)
        {
            return preset == AgsEnum.CleanerSetting.ON || preset == AgsEnum.CleanerSetting.CLEANED;
        }

        public static void SavePreference(AgsActions action, short value)
        {
            Sk.SetEntry(PREFIX + action, value.ToString());
        }

        /// <summary>
        /// The first-run choices for Chrome: delete the stored passwords and stop storing them,
        /// and, for a single user, clean Chrome's cookies; then Chrome is set accordingly.
        /// </summary>
        public static void ApplyChromeSettings(bool deletePasswords, bool singleUser)
        {
            SavePreference(AgsActions.CHROME_PASSWORD_CACHING, deletePasswords ? AgsEnum.CleanerSetting.OFF : AgsEnum.CleanerSetting.IGNORE);
            SavePreference(AgsActions.CHROME_COOKIES, singleUser ? AgsEnum.CleanerSetting.ON : AgsEnum.CleanerSetting.IGNORE);
            AgsTaskManager.SetAllSettingsToPreferences(new List<AgsActions> { AgsActions.CHROME_PASSWORD_CACHING, AgsActions.CHROME_COOKIES });
        }
    }
}
