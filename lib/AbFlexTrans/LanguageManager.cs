using AbSettingsKeeper;

namespace AbFlexTrans
{
    /// <summary>
    /// The program's current language.
    /// </summary>
    public class LanguageManager
    {
        private static LanguageManager instance;

        public static LanguageManager Instance
        {
            get
            {
                if (instance == null)
                {
                    instance = new LanguageManager();
                    instance.Language = new AbFlexTrans().GetBestLanguageAutoGuess();
                }
                return instance;
            }
        }

        public LanguageInfo Language { get; set; }

        /// <summary>
        /// Chooses the language stored as "&lt;AppName&gt;.languageCulture" / ".languageSubCulture", else the user's.
        /// </summary>
        public static void InitializeLanguageManager(SettingsKeeper settingsKeeper)
        {
            AbFlexTrans flexTrans = new AbFlexTrans();
            SettingEntry culture = settingsKeeper.GetEntry(settingsKeeper.AppName + ".languageCulture");
            SettingEntry subculture = settingsKeeper.GetEntry(settingsKeeper.AppName + ".languageSubCulture");
            LanguageInfo language = culture == null ? null
                : flexTrans.GetLanguage(culture.Value, subculture == null ? "" : subculture.Value, true);
            Instance.Language = language ?? flexTrans.GetBestLanguageAutoGuess();
        }

        /// <summary>
        /// The key's text in the current language, or the default text when it has none.
        /// </summary>
        public string GetTranslation(string key, string defaultText)
        {
            string text;
            return Language.Entries.TryGetValue(key, out text) ? text : defaultText;
        }

        /// <summary>
        /// The key's text in the current language, or the key itself when it has none.
        /// </summary>
        public string GetTranslation(string key)
        {
            return Language.GetEntry(key);
        }
    }
}
