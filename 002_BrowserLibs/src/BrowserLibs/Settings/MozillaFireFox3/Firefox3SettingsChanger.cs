/*
 * Reads and rewrites Firefox 3 settings text as plain strings to get and set several privacy
 * options. The form-autocomplete, phishing, password and DOM-cookie get/set pairs each forward to
 * the static IsSettingEnabled and SetFeature helpers. Those helpers open the settings files
 * through StaticDataManager, pick the selected profile's reader and search the text for a line
 * made of a fixed prefix, the setting name and a fixed suffix. Changes go back through
 * WriteSettingsFile, using the path stored for that reader in
 * StaticFileFinder.filePathReaderMapping. The user-agent methods differ: they go through every
 * settings reader returned, not only the selected profile. No state is kept between calls, and
 * each call reopens the files.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;
using BrowserLibs.DataManager;
using BrowserLibs.Settings.Interfaces;
using Commons.DataManager;
using Commons.DataManager.BrowserTypeFinder;
using Commons.DataManager.FileFinder;
using Commons.Helper;
using AbProcessManager;

namespace BrowserLibs.Settings.MozillaFireFox3
{
    /// <summary>
    /// Stateless: the constructor does nothing and the instance methods only forward to static
    /// code, so instances can be created freely.
    /// </summary>
    public class Firefox3SettingsChanger : IAnonymizeUserAgent, IAutocompleteFormApi, IDomCookies, IPhishingApi, IRememberPassword
    {
        /// <summary>
        /// Built on each use, using the installed Firefox 3 version when one is found.
        /// </summary>
        string USER_AGENT { get { return getUserAgentForBrowserVersion(); } }

        public Firefox3SettingsChanger()
        {
        }

        public bool isFormAutocompeteEnabled()
        {
            // The default of true is returned when Firefox is running or the setting is absent; a
            // failed file read still gives false.
            return IsSettingEnabled(LookupStrings.dr(1413622530), true);
        }

        public void setFormAutocomplete(bool enabled)
        {
            SetFeature(LookupStrings.dr(1413622530), enabled);
        }

        public bool isPhishingEnabled()
        {
            return IsSettingEnabled(LookupStrings.dr(1413622725), true);
        }

        public void setPhishingFeature(bool enable)
        {
            SetFeature(LookupStrings.dr(1413622725), enable);
        }

        public bool isRememberPasswordSet()
        {
            return IsSettingEnabled(LookupStrings.dr(1413622560), true);
        }

        public void setRememberPassword(bool enable)
        {
            SetFeature(LookupStrings.dr(1413622560), enable);
        }


        #region statics

        /// <summary>
        /// Result rules: returnValueIfNotSet when Firefox is running (the file is not read then),
        /// when the name is nowhere in the text, or when an unexpected exception escapes. It gives
        /// false when opening or reading fails. Otherwise it is true only when the exact enabled
        /// form prefix+name+enabled-suffix occurs, so any other form counts as disabled.
        /// </summary>
        public static bool IsSettingEnabled(string settingName, bool returnValueIfNotSet)
        {
            try
            {
                // A running Firefox returns the caller's default at once, without touching the
                // file.
                if (ProcessChecker.IsActive(KnownProcess.FireFox))
                    return returnValueIfNotSet;

                System.IO.StreamReader reader = null;
                string text;

                try
                {
                    // OpenSettingsFile can yield several readers; only the one matched to the
                    // selected Firefox 3 profile is read.
                    List<StreamReader> readers = BrowserLibs.DataManager.StaticDataManager.OpenSettingsFile(LookupStrings.dr(1413643161), LookupStrings.dr(1413622658));
                    reader = UserProfileFinder.GetReaderForSelectedProfile(readers, BrowserType.FIREFOX_3);
                    text = reader.ReadToEnd();
                }
                catch (NullReferenceException ex)
                {
                    // Reached, for example, when no reader is chosen and ReadToEnd runs on null.
                    // It is logged differently from other failures, but it also yields false.
                    Logger.LogException(ex);
                    return false;
                }
                catch (Exception ex)
                {
                    Logger.LogError(LookupStrings.dr(1413622296) + ex + LookupStrings.dr(1413639686) + ex.StackTrace);
                    return false;
                }
                finally
                {
                    // The reader is closed whether or not the read succeeded; text is used only
                    // after this block.
                    if (reader != null)
                        reader.Close();
                }
                if (!text.Contains(settingName))
                    return returnValueIfNotSet;
                // The enabled form built here is the same string that SetFeature writes for
                // enabled = true.
                return text.Contains(LookupStrings.dr(1413622752) + settingName + LookupStrings.dr(1413622674));
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
                return returnValueIfNotSet;
            }
        }

        /// <summary>
        /// Rewrites the selected profile's file so that settingName carries the enabled or disabled
        /// form. When its key is found, the text from the key to the next ';' is replaced.
        /// Otherwise the new line plus a separator is inserted before a marker text, or before the
        /// last character if the marker is absent. Read failures and empty content return without
        /// writing. Any other exception is logged and never reaches the caller.
        /// </summary>
        public static void SetFeature(string settingName, bool enabled)
        {
            try
            {
                string fileContent;
                Encoding encoding;

                System.IO.StreamReader reader = null;
                try
                {
                    var settingsFile = BrowserLibs.DataManager.StaticDataManager.OpenSettingsFile(LookupStrings.dr(1413643161), LookupStrings.dr(1413622658));
                    reader = UserProfileFinder.GetReaderForSelectedProfile(settingsFile, BrowserType.FIREFOX_3);
                    fileContent = reader.ReadToEnd();
                    // The encoding is kept so the file is saved back with the encoding the reader
                    // reported.
                    encoding = reader.CurrentEncoding;
                }
                catch (Exception ex)
                {
                    Logger.LogError(LookupStrings.dr(1413622492) + ex + LookupStrings.dr(1413639686) + ex.StackTrace);
                    return;
                }
                finally
                {
                    if (reader != null)
                        reader.Close();
                }

                // Empty content stops here, so no file is written.
                if (String.IsNullOrEmpty(fileContent))
                    return;

                // The existing line is located by prefix+name+a third suffix, which differs from
                // both value suffixes used in valueToSet.
                bool contains = fileContent.Contains(LookupStrings.dr(1413622752) + settingName + LookupStrings.dr(1413634328));
                string valueToSet = enabled ? LookupStrings.dr(1413622752) + settingName + LookupStrings.dr(1413622674) : LookupStrings.dr(1413622752) + settingName + LookupStrings.dr(1413622357);

                if (contains)
                {
                    try
                    {
                        // Example: a key at index 100 with the next ';' at 140 gives a length of
                        // 41, so oldValue spans 100 through 140 including the ';'. Replace then
                        // swaps every identical occurrence. If no ';' follows, IndexOf gives -1
                        // and Substring throws; the error is logged and the unchanged text is
                        // still written below.
                        int startIndex = fileContent.IndexOf(LookupStrings.dr(1413622752) + settingName + LookupStrings.dr(1413634328));
                        int endIndex = fileContent.IndexOf(';', startIndex);
                        int length = endIndex - startIndex + 1;
                        string oldValue = fileContent.Substring(startIndex, length);
                        fileContent = fileContent.Replace(oldValue, valueToSet);
                    }
                    catch (Exception ex)
                    {
                        Logger.LogError(LookupStrings.dr(1413622506) + ex + LookupStrings.dr(1413639686) + ex.StackTrace);
                    }
                }
                else
                {
                    try
                    {
                        // If the marker is missing, the insert goes before the last character: a
                        // 500-character file gives index 499.
                        int index = fileContent.IndexOf(LookupStrings.dr(1413622342));
                        if (index < 0)
                            index = fileContent.Length - 1;
                        fileContent = fileContent.Insert(index, valueToSet + LookupStrings.dr(1413622104));
                    }
                    catch (Exception ex)
                    {
                        Logger.LogError(LookupStrings.dr(1413622097) + ex + LookupStrings.dr(1413639686) + ex.StackTrace);
                        // Rethrown after logging, so the outer catch skips the write step.
                        throw;
                    }
                }
                // The closed reader still works as the key for its file path. A reader absent from
                // the map throws KeyNotFoundException, which the outer catch logs.
                string filePath = StaticFileFinder.filePathReaderMapping[reader];
                BrowserLibs.DataManager.StaticDataManager.WriteSettingsFile(filePath, fileContent, encoding);
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }
        }

        #endregion

        public bool DomCookiesEnabled()
        {
            return IsSettingEnabled(LookupStrings.dr(1413622390), true);
        }

        public void SetDomCookiesEnabled(bool enabled)
        {
            SetFeature(LookupStrings.dr(1413622390), enabled);
        }

        /// <summary>
        /// Uses a fixed default when no Firefox 3 install is found or its version is empty.
        /// Otherwise it builds a token from a prefix and the trimmed version. That token replaces a
        /// placeholder inside a fixed user-agent template.
        /// </summary>
        private static string getUserAgentForBrowserVersion()
        {
            string version = LookupStrings.dr(1413622023); //current default

            var ff3 = BrowserFinder.GetBrowserByType(BrowserType.FIREFOX_3);
            if (ff3 != null)
            {
                var ffVersion = ff3.BrowserVersion;
                if (!string.IsNullOrEmpty(ffVersion))
                    version = LookupStrings.dr(1413622068) + ffVersion.Trim();
            }

            return LookupStrings.dr(1413622060).Replace(LookupStrings.dr(1413622208), version);
        }

        /// <summary>
        /// Checks every returned settings file, not just the selected profile. It is true only if
        /// each non-empty file contains the marker text. Empty files are skipped, so no files or
        /// only empty ones give true. Any read error gives false.
        /// </summary>
        public bool IsAnonymized()
        {
            var readers = BrowserLibs.DataManager.StaticDataManager.OpenSettingsFile(LookupStrings.dr(1413643161), LookupStrings.dr(1413622658));
            bool ret = true;
            foreach (var reader in readers)
            {
                try
                {
                    var fileContent = reader.ReadToEnd();
                    reader.Close();

                    if (String.IsNullOrEmpty(fileContent))
                        continue; //empty file - might be overwritten by other instance

                    if (!fileContent.Contains(LookupStrings.dr(1413623062)))
                    {
                        ret = false;
                        break;
                    }
                }
                catch (Exception ex)
                {
                    Logger.LogException(ex);
                    return false;
                }
            }
            return ret;
        }

        public void Anonymize(bool anonymize)
        {
            // The new value is the current user-agent string, a separator and a random number from
            // 1000 up to, but not including, int.MaxValue.
            var newAbUid = USER_AGENT + LookupStrings.dr(1413637795) + new Random(DateTime.Now.Millisecond).Next(1000, int.MaxValue);
            // Fixed leading and trailing text turn the value into the full line written to each
            // file.
            var userAgentPositionAndContent = LookupStrings.dr(1413622260) + newAbUid + LookupStrings.dr(1413622145);

            var readers = BrowserLibs.DataManager.StaticDataManager.OpenSettingsFile(LookupStrings.dr(1413643161), LookupStrings.dr(1413622658));
            // Each file is handled in its own try, so a failure on one is logged and the rest are
            // still processed.
            foreach (var reader in readers)
            {
                try
                {
                    var encoding = reader.CurrentEncoding;
                    string fileContent = reader.ReadToEnd();
                    reader.Close();

                    if (String.IsNullOrEmpty(fileContent))
                        continue; //empty file - might be overwritten by other instance
                    string newFileContent;

                    if (anonymize)
                    {
                        // Every match of the pattern is replaced with the new line; with no match,
                        // the line plus a separator is appended at the end.
                        if (Regex.IsMatch(fileContent, LookupStrings.dr(1413622203)))
                        {
                            newFileContent = Regex.Replace(fileContent, LookupStrings.dr(1413622203), userAgentPositionAndContent);
                        }
                        else
                        {
                            newFileContent = fileContent + userAgentPositionAndContent + LookupStrings.dr(1413622104);
                        }
                    }
                    else
                    {
                        // Switching off removes every match of the same pattern and writes nothing
                        // in its place.
                        newFileContent = Regex.Replace(fileContent, LookupStrings.dr(1413622203), string.Empty);
                    }

                    // The path lookup needs the same reader instance that OpenSettingsFile
                    // returned.
                    var path = StaticFileFinder.filePathReaderMapping[reader];
                    BrowserLibs.DataManager.StaticDataManager.WriteSettingsFile(path, newFileContent, encoding);
                }
                catch (Exception ex)
                {
                    Logger.LogException(ex);
                }
            }
        }
    }
}
