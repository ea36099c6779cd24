/*
 * Removes Chrome browsing traces from disk. DeleteHistroy deletes history-related files from the
 * profile and user data folders, strips two list entries from the "Local State" JSON, clears DNS
 * prefetch and startup URL data through settings objects, and finally empties the listed tables of
 * the History database. CleanNeeded probes many of the same files and tables and returns true on
 * the first sign of leftover data, so a caller can ask it before cleaning. Most steps sit in their
 * own try/catch that logs and moves on, so one failed step does not stop the later ones.
 * RefreshHistoryEntries has an empty body.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;
using Commons.DataManager;
using Commons.DataManager.BrowserTypeFinder;
using Commons.Helper;
using BrowserLibs.Cleanup.Interfaces;
using BrowserLibs.DataManager;
using BrowserLibs.Settings.GoogleChorme;
using BrowserLibs.Settings.Interfaces;
using StaticDataManager = Commons.DataManager.StaticDataManager;

namespace BrowserLibs.Cleanup.GoogleChrome
{
    internal class ChromeHistoryProvider : IHistoryProvider
    {
        /// <summary>
        /// Tables of the History database, used in this order both by DeleteHistroy, which deletes
        /// their rows, and by CleanNeeded, which returns true if any of them has a row.
        /// </summary>
        private readonly IList<string> _histroyDbTables = new List<string>
            {
                "visits",
                "visit_source",
                "urls",
                "segments",
                "segment_usage",
                "presentation",
                "keyword_search_terms"
            };
        /// <summary>
        /// Static, so every provider instance shares this one settings object; it and the field
        /// below are separate GoogleChromeSettingsChanger instances, each seen through a different
        /// interface.
        /// </summary>
        private static readonly IDnsPrefetchHistory prefetchHistroy = new GoogleChromeSettingsChanger();
        private static readonly IStartupUrlList startupUrlList = new GoogleChromeSettingsChanger();

        /// <summary>
        /// Empty body, so calling it has no effect.
        /// </summary>
        public void RefreshHistoryEntries()
        {
        }

        /// <summary>
        /// Runs every step even when earlier ones fail; only the row deletion at the end is outside
        /// any try/catch.
        /// </summary>
        public void DeleteHistroy()
        {
            try
            {
                // An empty file name is used here to get the profile folder itself, whose files
                // are then listed.
                string dbFilesPath = BrowserFinder.GetChromeUserProfilePath("");
                foreach (var dbFilePath in Directory.GetFiles(dbFilesPath))
                {
                    // Per-file try, so a file that cannot be deleted is logged as an expected
                    // exception and the loop goes on to the next file.
                    try
                    {
                        var file = new FileInfo(dbFilePath);
                        // Case-insensitive prefix match, so "History", "History-journal" and
                        // "History Provider Cache" all match, while "Archived History" does not
                        // and is deleted by name further down.
                        if(!file.Name.ToLower().StartsWith("history")) continue;
                        StaticDataManager.DeleteFile(dbFilePath);
                    }
                    catch (Exception cex)
                    {
                        Logger.LogExpectedException(cex);
                    }
                }
            }
            catch (Exception ex)
            {
                // Reached when the profile path lookup or the folder listing fails; the prefix
                // loop is skipped, but the named deletions below still run.
                Logger.LogException(ex);
            }

            #region New
            // Each named file gets its own try/catch, so a missing or locked file is logged and
            // the next one is still attempted.
            try
            {
                string chromeShortcutsDbFile = BrowserFinder.GetChromeUserProfilePath("Shortcuts");
                StaticDataManager.DeleteFile(chromeShortcutsDbFile);
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }

            try
            {
                string chromeShortcutsDbFile = BrowserFinder.GetChromeUserProfilePath("Shortcuts-journal");
                StaticDataManager.DeleteFile(chromeShortcutsDbFile);
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }
            try
            {
                string chromeShortcutsDbFile = BrowserFinder.GetChromeUserProfilePath("Web Data-journal");
                StaticDataManager.DeleteFile(chromeShortcutsDbFile);
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }


            try
            {
                string chromeShortcutsDbFile = BrowserFinder.GetChromeUserProfilePath("Favicons");
                StaticDataManager.DeleteFile(chromeShortcutsDbFile);
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }
            try
            {
                string chromeShortcutsDbFile = BrowserFinder.GetChromeUserProfilePath("Top Sites");
                StaticDataManager.DeleteFile(chromeShortcutsDbFile);
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }
            try
            {
                string chromeShortcutsDbFile = BrowserFinder.GetChromeUserProfilePath("Top Sites-journal");
                StaticDataManager.DeleteFile(chromeShortcutsDbFile);
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }
            try
            {
                string chromeShortcutsDbFile = BrowserFinder.GetChromeUserProfilePath("Favicons-journal");
                StaticDataManager.DeleteFile(chromeShortcutsDbFile);
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }

            try
            {
                var temporaryHistory = BrowserFinder.GetChromeUserProfilePath("Archived History");
                StaticDataManager.DeleteFile(temporaryHistory);
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }
            try
            {
                var temporaryHistory = BrowserFinder.GetChromeUserProfilePath("Archived History-journal");
                StaticDataManager.DeleteFile(temporaryHistory);
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }

            try
            {
                var temporaryHistory = BrowserFinder.GetChromeUserProfilePath("Visited Links");
                StaticDataManager.DeleteFile(temporaryHistory);
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }

            try
            {
                var temporaryHistory = BrowserFinder.GetChromeUserProfilePath("Last Session");
                StaticDataManager.DeleteFile(temporaryHistory);
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }
            try
            {
                var temporaryHistory = BrowserFinder.GetChromeUserProfilePath("Current Session");
                StaticDataManager.DeleteFile(temporaryHistory);
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }

            try
            {
                var temporaryHistory = BrowserFinder.GetChromeUserProfilePath("Last Tabs");
                StaticDataManager.DeleteFile(temporaryHistory);
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }
            try
            {
                var temporaryHistory = BrowserFinder.GetChromeUserProfilePath("Current Tabs");
                StaticDataManager.DeleteFile(temporaryHistory);
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }
            try
            {
                var temporaryHistory = BrowserFinder.GetChromeUserProfilePath("Archived History");
                StaticDataManager.DeleteFile(temporaryHistory);
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }
            try
            {
                var temporaryHistory = BrowserFinder.GetChromeUserProfilePath("Visited Links");
                StaticDataManager.DeleteFile(temporaryHistory);
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }
            try
            {
                var temporaryHistory = BrowserFinder.GetChromeUserProfilePath("Last Session");
                StaticDataManager.DeleteFile(temporaryHistory);
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }
            try
            {
                var temporaryHistory = BrowserFinder.GetChromeUserProfilePath("Current Session");
                StaticDataManager.DeleteFile(temporaryHistory);
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }

            try
            {
                var temporaryHistory = BrowserFinder.GetChromeUserProfilePath("Safe Browsing Bloom_new");
                StaticDataManager.DeleteFile(temporaryHistory);
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }

            try
            {
                var temporaryHistory = BrowserFinder.GetChromeUserProfilePath("Bookmarks.bak");
                StaticDataManager.DeleteFile(temporaryHistory);
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }

            try
            {
                var temporaryHistory = BrowserFinder.GetChromeUserProfilePath("Top Sites");
                StaticDataManager.DeleteFile(temporaryHistory);
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }

            try
            {
                var temporaryHistory = BrowserFinder.GetChromeUserProfilePath("chrome_shutdown_ms.txt");
                StaticDataManager.DeleteFile(temporaryHistory);
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }

            try
            {
                // Same file name as the step above, but looked up in the user data folder instead
                // of the profile folder.
                var temporaryHistory = Path.Combine(BrowserFinder.GetChromeUserDataPath(), "chrome_shutdown_ms.txt");
                StaticDataManager.DeleteFile(temporaryHistory);
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }

            try
            {
                var temporaryHistory = BrowserFinder.GetChromeUserProfilePath("chrome_shutdown_ms.txt");
                StaticDataManager.DeleteFile(temporaryHistory);
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }

            try
            {
                // Local State is edited rather than deleted; any exception thrown inside
                // CleanLocalStateFile ends up here.
                CleanLocalStateFile();
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }

            try
            {
                var temporaryHistory = BrowserFinder.GetChromeUserProfilePath("Network Action Predictor");
                StaticDataManager.DeleteFile(temporaryHistory);
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }

            try
            {
                var temporaryHistory = BrowserFinder.GetChromeUserProfilePath("Network Action Predictor-journal");
                StaticDataManager.DeleteFile(temporaryHistory);
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }

            try
            {
                // Deletion is only attempted when the settings object reports that prefetch
                // history exists.
                if(prefetchHistroy.IsDnsPrefetchHistoryExisting())
                    prefetchHistroy.DeleteDnsPrefetchHistory();
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }


            try
            {
                if (startupUrlList.IsUrlStartupListExisting())
                    startupUrlList.DeleteUrlStartupList();
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }
            #endregion

            #region s
            // delete rows
            string chromeHistoryDbFile = BrowserFinder.GetChromeUserProfilePath("History");

            // No try/catch here, so an exception from TableOperationHelper or the path lookup
            // above propagates to the caller of DeleteHistroy.
            foreach(string dbTableName in _histroyDbTables)
                TableOperationHelper.DeleteTableRows(chromeHistoryDbFile, dbTableName);
            #endregion
        }

        /// <summary>
        /// Reads the whole Local State file, removes each "HostReferralList" or
        /// "StartupDNSPrefetchList" key together with its array value, and writes the text back in
        /// its original encoding. It returns without writing if the file is missing, the reader is
        /// null, the content is empty, or neither key is found.
        /// </summary>
        private void CleanLocalStateFile()
        {
            //check if "local state" file exists
            string localStateFilepath = Path.Combine(BrowserFinder.GetChromeUserDataPath(), "Local State");
            // Returns early, so no reader is opened and nothing is written.
            if (!File.Exists(localStateFilepath)) return;

            StreamReader sr = BrowserLibs.DataManager.StaticDataManager.OpenSettingsFileNoWildcard("LOCALAPPDATA", localStateFilepath);
            if (sr == null) return;
            string content = sr.ReadToEnd();
            // Read after ReadToEnd, because a StreamReader's CurrentEncoding reflects the encoding
            // detected from the data only once reading has started; the write at the end reuses
            // it.
            Encoding encoding = sr.CurrentEncoding;
            // The reader is closed before the file is written back, so the file is not held open
            // during the write.
            sr.Close();
            if (string.IsNullOrEmpty(content)) return;
            
            //clean for existing list entries
            var regex = new Regex("\\\"\\s*(HostReferralList|StartupDNSPrefetchList)\\s*\\\"\\s*:\\s*\\[");
            // Without a match the method returns before the write, so the file stays untouched.
            if (!regex.IsMatch(content)) return;//not found

            // The matches come from the text as it was before this loop, while content shrinks
            // with each removal, so positions from the match objects would be stale; each match is
            // therefore found again by its text.
            foreach (var match in regex.Matches(content))
            {
                // IndexOf finds the first occurrence of the matched text in the current content,
                // for example "\"HostReferralList\": [".
                int refferalListOpenBracketPos = content.IndexOf(match.ToString());
                // IndexOf gives -1 when that text no longer occurs, for example after an identical
                // earlier match has already been removed.
                if (refferalListOpenBracketPos < 0 || refferalListOpenBracketPos >= content.Length) continue;//not found

                //find closing bracket
                int refferalListCloseBracketPos = GetClosingBracketPosition(content, refferalListOpenBracketPos, '[', ']');
                // Skips the match when no closing bracket was found: the int.MinValue sentinel is
                // always at or below the start position and fails this check.
                if (refferalListCloseBracketPos <= refferalListOpenBracketPos || refferalListCloseBracketPos >= content.Length) continue;
                
                //remove bracked content
                if (content.Length > (refferalListCloseBracketPos - 1))
                {
                    // Takes in a comma that directly follows ']', so removing "\"A\":[1,2]," from
                    // "{\"A\":[1,2],\"B\":3}" leaves "{\"B\":3}"; a comma after whitespace, or one
                    // before the key, is kept.
                    if(content[refferalListCloseBracketPos+1].Equals(','))
                        refferalListCloseBracketPos++;
                }
                // Removes the inclusive span from the key's opening quote through the closing
                // bracket (or its comma). With open 10 and close 25, 16 characters are removed,
                // indices 10 to 25.
                content = content.Remove(refferalListOpenBracketPos,
                                                 (refferalListCloseBracketPos - refferalListOpenBracketPos) + 1);
            }

            //save settings file
            BrowserLibs.DataManager.StaticDataManager.WriteSettingsFile("LOCALAPPDATA", localStateFilepath,
                                                content,
                                                encoding);
        }

        /// <summary>
        /// Returns the index of the closing bracket that balances the first opening bracket at or
        /// after matchStartPosition, or int.MinValue if none does. Closing brackets before the
        /// first opening one are ignored. Brackets inside JSON string values are counted like any
        /// other.
        /// </summary>
        private int GetClosingBracketPosition(string content, int matchStartPosition, char openingBracket, char closingBracket)
        {
            bool openingBracketFound = false;
            int nestedCounter = 0;

            // Tracing "x[a,[b]]" from 0: '[' at 1 gives depth 1, '[' at 4 gives depth 2, ']' at 6
            // gives depth 1, and ']' at 7 gives depth 0, so 7 is returned.
            for (int i = matchStartPosition; i < content.Length; i++)
            {
                char character = content[i];
                if (character.Equals(openingBracket))
                {
                    openingBracketFound = true;
                    nestedCounter++;
                }
                else if (openingBracketFound && character.Equals(closingBracket))
                {
                    nestedCounter--;
                    if (nestedCounter == 0)
                        return i;
                }
            }

            // Sentinel for an opening bracket that is missing or never balanced; callers must
            // compare against the start position, not against -1.
            return int.MinValue;
        }

        /// <summary>
        /// Returns true on the first leftover found and false only when every check comes up empty.
        /// An exception inside either try block is logged and treated as nothing found there, so
        /// the checks go on. The checks outside the try blocks let exceptions reach the caller.
        /// </summary>
        public bool CleanNeeded()
        {
            // Outside any try, so an exception from the path lookup or File.Exists propagates to
            // the caller.
            if(File.Exists(BrowserFinder.GetChromeUserProfilePath("Shortcuts")))
                return true;

            if (File.Exists(BrowserFinder.GetChromeUserProfilePath("Shortcuts-journal")))
                return true;

            
            // An exception anywhere in this block, including from HasTableRows, skips the
            // remaining table and file checks in it and goes on to the named-file checks below.
            try
            {
                string chromeHistoryDbFile = BrowserFinder.GetChromeUserProfilePath("History");
                foreach (string tableName in _histroyDbTables)
                    if (TableOperationHelper.HasTableRows(chromeHistoryDbFile, tableName))
                        return true;

                string dbFilesPath = BrowserFinder.GetChromeUserProfilePath("");
                foreach (var dbFilePath in Directory.GetFiles(dbFilesPath))
                {
                    try
                    {
                        var file = new FileInfo(dbFilePath);
                        // A narrower prefix than the "history" prefix used for deletion, so files
                        // such as "History-journal" alone do not trigger a clean here.
                        if (!file.Name.ToLower().StartsWith("history index")) continue;
                        return true;
                    }
                    catch (Exception cex)
                    {
                        // One file that cannot be inspected is logged and the listing goes on with
                        // the next file.
                        Logger.LogExpectedException(cex);
                    }
                }
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }



            try
            {
                if (File.Exists(BrowserFinder.GetChromeUserProfilePath("Web Data-journal")))
                    return true;

                if (File.Exists(BrowserFinder.GetChromeUserProfilePath("Top Sites")))
                    return true;

                if (File.Exists(BrowserFinder.GetChromeUserProfilePath("Top Sites-journal")))
                    return true;

                if (File.Exists(BrowserFinder.GetChromeUserProfilePath("Favicons")))
                    return true;

                if (File.Exists(BrowserFinder.GetChromeUserProfilePath("Favicons-journal")))
                    return true;

                // Chrome browser history:
                if (File.Exists(BrowserFinder.GetChromeUserProfilePath("Archived History")))
                    return true;

                if (File.Exists(BrowserFinder.GetChromeUserProfilePath("Archived History-journal")))
                    return true;

                if (File.Exists(BrowserFinder.GetChromeUserProfilePath("Visited Links")))
                    return true;

                if (File.Exists(BrowserFinder.GetChromeUserProfilePath("Last Session")))
                    return true;

                if (File.Exists(BrowserFinder.GetChromeUserProfilePath("Current Session")))
                    return true;

                if (File.Exists(BrowserFinder.GetChromeUserProfilePath("Safe Browsing Bloom_new")))
                    return true;

                if (File.Exists(BrowserFinder.GetChromeUserProfilePath("Bookmarks.bak")))
                    return true;

                if (File.Exists(BrowserFinder.GetChromeUserProfilePath("Top Sites")))
                    return true;

                if (File.Exists(BrowserFinder.GetChromeUserProfilePath("chrome_shutdown_ms.txt")))
                    return true;


                // The user data folder, checked in addition to the profile folder just above.
                string dataPath = BrowserFinder.GetChromeUserDataPath();
                string filecontent = Path.Combine(dataPath, "chrome_shutdown_ms.txt");
                if(File.Exists(filecontent))
                    return true;

                if (File.Exists(BrowserFinder.GetChromeUserProfilePath("Network Action Predictor")))
                    return true;

                if (File.Exists(BrowserFinder.GetChromeUserProfilePath("Network Action Predictor-journal")))
                    return true;
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }

            // Outside any try, so an exception from either settings check propagates to the caller
            // instead of being logged.
            if (prefetchHistroy.IsDnsPrefetchHistoryExisting())
                return true;

            if (startupUrlList.IsUrlStartupListExisting())
                return true;

            return false;
        }
    }
}
