/*
 * Holds the program's current language as a lazily loaded static LanguageInfo and lets callers
 * switch it. Reading the language property runs InitLanguage when nothing is loaded yet.
 * InitLanguage reads the culture and sub-culture entries stored under the application name in the
 * settings keeper, asks AbFlexTrans for that language, and falls back to its auto-guess.
 * SelectLanguageByLanguageName writes those two entries for the chosen language, reloads it, then
 * raises LanguageChanged so subscribers can relocalize.
 */
using System;
using AbFlexTrans;
using AbSettingsKeeper;
using Commons.Helper;

namespace Commons.DataManager
{
    public class StaticLanguageManager
    {
        /// <summary>
        /// Raised only by RelocalizeAllComponents; handlers are expected to re-read their texts for
        /// the newly loaded language.
        /// </summary>
        public static event LanguageChangedDelegate LanguageChanged;
        private static LanguageInfo languageInfo;
        /// <summary>
        /// Language that was loaded before the latest InitLanguage call, kept only so the old and
        /// new culture names can be compared.
        /// </summary>
        private static LanguageInfo languageInfoSave;

        public static LanguageInfo language
        {
            get
            {
                if (languageInfo == null)
                {
                    InitLanguage();
                }
                return languageInfo;
            }
        }

        public static void RelocalizeAllComponents()
        {
            // Invoking an event with no subscribers would throw a NullReferenceException, so the
            // call is skipped when the list is empty.
            if (LanguageChanged != null)
            {
                LanguageChanged();
            }

        }

        /// <summary>
        /// Initialize LanguageManager and set language
        /// </summary>
        public static bool InitLanguage()
        {
            try
            {
                AbFlexTrans.AbFlexTrans tmp = new AbFlexTrans.AbFlexTrans();
                // Clearing the field means that if anything below throws, languageInfo stays null
                // and the next read of the language property retries the load.
                languageInfoSave = languageInfo;
                languageInfo = null;
                SettingEntry setting = StaticSettingsKeeper.Settings.Sk.GetEntry(StaticSettingsKeeper.Settings.ApplicationName + ".languageCulture"); // language attribute eg. "de" , "it" or "en"
                SettingEntry settingSubCultur = StaticSettingsKeeper.Settings.Sk.GetEntry(StaticSettingsKeeper.Settings.ApplicationName + ".languageSubCulture");  // e.g. "AT"

                if (setting != null)
                {
                    string subCult = null;
                    if (settingSubCultur != null)
                    {
                        subCult = settingSubCultur.Value;
                    }
                    // subCult stays null when no sub-culture entry exists; a null result from
                    // GetLanguage falls through to the auto-guess below.
                    languageInfo = tmp.GetLanguage(setting.Value, subCult, true);
                    if (languageInfo == null)
                    {
                        languageInfo = tmp.GetBestLanguageAutoGuess();
                    }
                }
                else
                {
                    languageInfo = tmp.GetBestLanguageAutoGuess();
                    // no setting there
                }
                tmp.CurrentLanguageInfo = languageInfo;

                // The result is true only when a language was loaded before and both culture and
                // sub-culture names are unchanged; the first load, a change or an exception all
                // give false. Example: "de"/"AT" reloaded as "de"/"AT" gives true, "de"/"AT" to
                // "it"/"IT" gives false.
                if (languageInfoSave == null)
                {
                    return false;
                }
                if (languageInfoSave.LanguageCultureName.Equals(languageInfo.LanguageCultureName)
                    && languageInfoSave.LanguageSubcultureName.Equals(languageInfo.LanguageSubcultureName))
                {
                    return true;
                }
                return false;
            }
            catch (Exception ex)
            {
                Logger.HandleFatalException (ex);
                return false;
            }
        }

        /// <summary>
        /// Stores the language of that name as the program's language and loads it
        /// </summary>
        public static void SelectLanguageByLanguageName(string languageName, string applicationName)
        {
            // The name must match exactly, case included; with no match nothing is stored, nothing
            // is reloaded and no event is raised.
            foreach (LanguageInfo info in GetAllLanguages())
            {
                if (info.LanguageName.Equals(languageName))
                {
                    StaticSettingsKeeper.Settings.Sk.SetEntry(applicationName + ".languageCulture", info.LanguageCultureName);
                    StaticSettingsKeeper.Settings.Sk.SetEntry(applicationName + ".languageSubCulture", info.LanguageSubcultureName);
                    // Loading first and raising the event second lets handlers see the new
                    // language when they run.
                    InitLanguage();
                    RelocalizeAllComponents();
                    return;
                }
            }
        }

        /// <summary>
        /// A new AbFlexTrans instance is created per call; after an exception is logged the method
        /// returns null instead of a list.
        /// </summary>
        public static System.Collections.Generic.List<LanguageInfo> GetAllLanguages()
        {
            try
            {
                AbFlexTrans.AbFlexTrans tmp = new AbFlexTrans.AbFlexTrans();
                return tmp.AllLanguages;
            }
            catch (Exception ex)
            {
                Logger.HandleFatalException (ex);
                return null;
            }
        }
    }
}
