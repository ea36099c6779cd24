using System;
using System.Collections.Generic;
using System.Globalization;
using System.Xml;

namespace AbFlexTrans
{
    /// <summary>
    /// One language file: its name, culture and the text of each key.
    /// File form: &lt;Language name="Deutsch" culture="de" subculture="DE"&gt;&lt;Entry key="..."&gt;text&lt;/Entry&gt;...&lt;/Language&gt;
    /// </summary>
    public class LanguageInfo
    {
        public LanguageInfo()
        {
            Entries = new Dictionary<string, string>();
            LanguageName = "English";
            LanguageCultureName = "en";
            LanguageSubcultureName = "";
        }

        public string LanguageName { get; set; }

        /// <summary>Two-letter culture, e.g. "de".</summary>
        public string LanguageCultureName { get; set; }

        /// <summary>Region, e.g. "AT"; may be empty.</summary>
        public string LanguageSubcultureName { get; set; }

        /// <summary>"de-AT", or "de" without a region.</summary>
        public string LanguageCultureString
        {
            get { return string.IsNullOrEmpty(LanguageSubcultureName) ? LanguageCultureName : LanguageCultureName + "-" + LanguageSubcultureName; }
        }

        public Dictionary<string, string> Entries { get; private set; }

        /// <summary>
        /// The translation of the key, or the key itself when the language has none.
        /// </summary>
        public string GetEntry(string key)
        {
            string text;
            return key != null && Entries.TryGetValue(key, out text) ? text : key;
        }

        /// <summary>
        /// The translation with {0}, {1}... replaced by the arguments.
        /// </summary>
        public string GetEntry(string key, params object[] args)
        {
            string text = GetEntry(key);
            try
            {
                return string.Format(CultureInfo.CurrentCulture, text, args);
            }
            catch (FormatException)
            {
                return text;
            }
        }

        public string GetEntryWithParameter(string key, params object[] args)
        {
            return GetEntry(key, args);
        }

        public static LanguageInfo Load(string path)
        {
            XmlDocument doc = new XmlDocument();
            doc.Load(path);
            XmlElement root = doc.DocumentElement;
            LanguageInfo info = new LanguageInfo();
            info.LanguageName = root.GetAttribute("name");
            info.LanguageCultureName = root.GetAttribute("culture");
            info.LanguageSubcultureName = root.GetAttribute("subculture");
            foreach (XmlElement e in root.SelectNodes("Entry"))
            {
                info.Entries[e.GetAttribute("key")] = e.InnerText;
            }
            return info;
        }

        public void Save(string path)
        {
            XmlDocument doc = new XmlDocument();
            XmlElement root = doc.CreateElement("Language");
            root.SetAttribute("name", LanguageName);
            root.SetAttribute("culture", LanguageCultureName);
            root.SetAttribute("subculture", LanguageSubcultureName);
            doc.AppendChild(root);
            foreach (KeyValuePair<string, string> pair in Entries)
            {
                XmlElement e = doc.CreateElement("Entry");
                e.SetAttribute("key", pair.Key);
                e.InnerText = pair.Value;
                root.AppendChild(e);
            }
            doc.Save(path);
        }

        public override string ToString()
        {
            return LanguageName + " [" + LanguageCultureString + "]";
        }
    }
}
