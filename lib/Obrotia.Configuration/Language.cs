using AbFlexTrans;
using AbSettingsKeeper;

namespace Obrotia.Configuration
{
    /// <summary>
    /// The program's language (AbFlexTrans), chosen from the culture stored in the settings or,
    /// failing that, from the user's.
    /// </summary>
    public class Language
    {
        private readonly SettingsKeeper settings;

        internal Language(SettingsKeeper settings)
        {
            this.settings = settings;
            LanguageManager.InitializeLanguageManager(settings);
        }

        public LanguageInfo LanguageInfo
        {
            get { return LanguageManager.Instance.Language; }
        }

        public string GetTranslation(string key, string defaultText)
        {
            return LanguageManager.Instance.GetTranslation(key, defaultText);
        }

        /// <summary>
        /// The culture stored in the settings (e.g. "de"), or null when none is set.
        /// </summary>
        public string getCultureString()
        {
            SettingEntry entry = settings.GetEntry(settings.AppName + ".languageCulture");
            return entry == null ? null : entry.Value;
        }
    }
}
