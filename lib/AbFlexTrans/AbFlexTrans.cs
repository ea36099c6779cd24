using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;

namespace AbFlexTrans
{
    /// <summary>
    /// The language files in the "Languages" folder beside the program.
    /// </summary>
    public class AbFlexTrans
    {
        public static string LanguageFolder
        {
            get { return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Languages"); }
        }

        public List<LanguageInfo> AllLanguages
        {
            get
            {
                List<LanguageInfo> all = new List<LanguageInfo>();
                if (Directory.Exists(LanguageFolder))
                {
                    foreach (string file in Directory.GetFiles(LanguageFolder, "*.xml"))
                    {
                        all.Add(LanguageInfo.Load(file));
                    }
                }
                return all;
            }
        }

        /// <summary>
        /// The program's current language (the one LanguageManager translates with).
        /// </summary>
        public LanguageInfo CurrentLanguageInfo
        {
            get { return LanguageManager.Instance.Language; }
            set { LanguageManager.Instance.Language = value; }
        }

        /// <summary>
        /// The language of the culture and region; with anySubculture, failing that one of the culture with any region.
        /// Null when there is none.
        /// </summary>
        public LanguageInfo GetLanguage(string culture, string subculture, bool anySubculture)
        {
            LanguageInfo sameCulture = null;
            foreach (LanguageInfo info in AllLanguages)
            {
                if (string.Equals(info.LanguageCultureName, culture, StringComparison.OrdinalIgnoreCase))
                {
                    if (string.Equals(info.LanguageSubcultureName, subculture ?? "", StringComparison.OrdinalIgnoreCase))
                    {
                        return info;
                    }
                    if (sameCulture == null)
                    {
                        sameCulture = info;
                    }
                }
            }
            return anySubculture ? sameCulture : null;
        }

        /// <summary>
        /// The language of the user's culture, else English, else an empty language (texts fall back).
        /// </summary>
        public LanguageInfo GetBestLanguageAutoGuess()
        {
            CultureInfo culture = CultureInfo.CurrentUICulture;
            string region = culture.Name.Contains("-") ? culture.Name.Substring(culture.Name.IndexOf('-') + 1) : "";
            return GetLanguage(culture.TwoLetterISOLanguageName, region, true)
                ?? GetLanguage("en", "", true)
                ?? new LanguageInfo();
        }
    }
}
