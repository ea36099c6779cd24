/*
 * Reads and rewrites boolean user_pref entries in the prefs.js of the selected Firefox 2 profile
 * under APPDATA. Four interface pairs of getters and setters use it: form autocomplete, remembered
 * passwords, safe browsing and DOM storage. Each getter reads the whole file and looks for a
 * user_pref line set to true, falling back to a default when the name is absent. Each setter reads
 * the file, replaces or inserts the user_pref line, and writes the text back. The static
 * lastUsedReader links the read to the write: openSettingsFile must run before writeSettingsFile,
 * because writeSettingsFile looks up the file path from that reader.
 */
using BrowserTypeFinder = Commons.DataManager.BrowserTypeFinder;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using BrowserLibs.DataManager;
using BrowserLibs.Settings.Interfaces;
using Commons.DataManager;
using Commons.DataManager.FileFinder;
using Commons.Helper;

namespace BrowserLibs.Settings.MozillaFireFox2
{
    class Firefox2SettingsChanger : IAutocompleteFormApi, IRememberPassword, IPhishingApi, IDomCookies
    {
        /// <summary>
        /// Holds the reader returned by the latest openSettingsFile call. Because it is static, all
        /// instances share it, and it is used only as the key for finding the path to write back
        /// to.
        /// </summary>
        private static StreamReader lastUsedReader;

        #region Implementation of IAutocompleteFormApi

        public bool isFormAutocompeteEnabled()
        {
            // If the file has no entry for this name, form fill counts as enabled.
            return isSettingEnabled("browser.formfill.enable", defaultSettingsForMSSettingsEnabled: true);
        }

        public void setFormAutocomplete(bool enabled)
        {
            setFeature("browser.formfill.enable", enabled);
        }

        #endregion

        #region Implementation of IRememberPassword

        public bool isRememberPasswordSet()
        {
            return isSettingEnabled("signon.rememberSignons", defaultSettingsForMSSettingsEnabled: true);
        }

        public void setRememberPassword(bool enable)
        {
            setFeature("signon.rememberSignons", enable);
        }

        #endregion

        #region Implementation of IPhishingApi

        public bool isPhishingEnabled()
        {
            return isSettingEnabled("browser.safebrowsing.enabled", defaultSettingsForMSSettingsEnabled: true);
        }

        public void setPhishingFeature(bool enable)
        {
            setFeature("browser.safebrowsing.enabled", enable);
        }

        #endregion


        /// <summary>
        /// Any mention of the name anywhere in the text decides the result. Only the exact text
        /// user_pref("name", true); gives true, so user_pref("name", false); or different spacing
        /// gives false. When the name is absent, the caller's default is returned. A failure while
        /// opening or reading is logged and gives false whatever the default is.
        /// </summary>
        private static bool isSettingEnabled(string settingName, bool defaultSettingsForMSSettingsEnabled)
        {
            StreamReader reader = null;

            string content;
            try
            {
                reader = openSettingsFile();
                content = reader.ReadToEnd();
            }
            catch (Exception ex)
            {

                Logger.LogException(ex);
                return false;
            }
            finally
            {
                // Make sure to close the reader!
                reader?.Close();
            }

            if (content.Contains(settingName))
            {
                return content.Contains("user_pref(\"" + settingName + "\", true);");
            }
            else
            {
                return defaultSettingsForMSSettingsEnabled;
            }
        }

        private static StreamReader openSettingsFile()
        {
            //%APPDATA%\Mozilla\Firefox\Profiles\*\prefs.js
            List<StreamReader> readers = BrowserLibs.DataManager.StaticDataManager.OpenSettingsFile("APPDATA", "\\Mozilla\\Firefox\\Profiles\\*\\prefs.js");
            lastUsedReader = UserProfileFinder.GetReaderForSelectedProfile(readers, BrowserTypeFinder.BrowserType.FIREFOX_2);
            return lastUsedReader;
        }
        

        /// <summary>
        /// Exceptions thrown while opening the file are not caught here. Only read errors are
        /// logged, and in that case nothing is written.
        /// </summary>
        private static void setFeature(string settingName, bool enabled)
        {
            StreamReader reader = openSettingsFile();
            string content;
            Encoding encoding;

            try
            {
                content = reader.ReadToEnd();
                // This is taken after ReadToEnd, so it is the encoding the reader actually used,
                // and the rewrite keeps it.
                encoding = reader.CurrentEncoding;
            }
            catch (Exception ex)
            {

                Logger.LogException(ex);
                return;
            }
            finally
            {
                // Make sure to close the reader!
                reader.Close();
            }

           

            bool isSettingAlreadyPresent = content.Contains("user_pref(\"" + settingName + "\"");
            string newValue = enabled ? "user_pref(\"" + settingName + "\", true);"
                            : "user_pref(\"" + settingName + "\", false);";

            if (isSettingAlreadyPresent)
            {
                //we have user_pref(settingName,*) and set it
                int oldSettingPos = content.IndexOf("user_pref(\"" + settingName + "\"");
                // Example: for user_pref("dom.storage.enabled", false); the span runs from the
                // opening user_pref to the first semicolon after it, and count includes that
                // semicolon. Replace then swaps every identical copy of that span for the new
                // entry.
                int semicolonPos = content.IndexOf(';', oldSettingPos);
                int count = semicolonPos - oldSettingPos + 1;

                string oldSettingString = content.Substring(oldSettingPos, count);
                content = content.Replace(oldSettingString, newValue);
            }
            else
            {
                //add new setting
                int firstSetting = content.IndexOf("user_pref");
                // If there are no user_pref lines at all, the new entry is appended at the end of
                // the text. Otherwise it goes before the first one, followed by a newline.
                if (firstSetting < 0)
                {
                    firstSetting = content.Length;
                }
                content = content.Insert(firstSetting, newValue + "\n");
            }

            writeSettingsFile(content, encoding);
        }

        private static void writeSettingsFile(string content, Encoding encoding)
        {
            // This relies on openSettingsFile having set lastUsedReader earlier in the same
            // setFeature call. The mapping gives the path that reader was opened on.
            string path = StaticFileFinder.filePathReaderMapping[lastUsedReader];
            BrowserLibs.DataManager.StaticDataManager.WriteSettingsFile(path, content, encoding);
        }

        public bool DomCookiesEnabled()
        {
            return isSettingEnabled("dom.storage.enabled", defaultSettingsForMSSettingsEnabled: true);       
        }

        public void SetDomCookiesEnabled(bool enabled)
        {
            setFeature("dom.storage.enabled",enabled);
        }
    }
}
