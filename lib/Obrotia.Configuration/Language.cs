using System.Collections.Generic;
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
    
        /// <summary>
        /// Stores the culture (e.g. "de" or "de-AT") that the program speaks from its next start.
        /// </summary>
        public void setCultureString(string culture)
        {
            string[] parts = culture.Split('-');
            settings.SetEntry(settings.AppName + ".languageCulture", parts[0]);
            settings.SetEntry(settings.AppName + ".languageSubCulture", parts.Length > 1 ? parts[1] : "");
        }

        /// <summary>The names of the languages the program has files for.</summary>
        public List<string> GetSupportedLanguages()
        {
            List<string> names = new List<string>();
            foreach (LanguageInfo info in new AbFlexTrans.AbFlexTrans().AllLanguages)
            {
                names.Add(info.LanguageName);
            }
            return names;
        }

        /// <summary>The name of the current language; setting a name switches to that language and stores it.</summary>
        public string CurrentLanguageName
        {
            get { return LanguageInfo.LanguageName; }
            set
            {
                foreach (LanguageInfo info in new AbFlexTrans.AbFlexTrans().AllLanguages)
                {
                    if (info.LanguageName == value)
                    {
                        LanguageManager.Instance.Language = info;
                        setCultureString(info.LanguageCultureString);
                    }
                }
            }
        }
    }
}
