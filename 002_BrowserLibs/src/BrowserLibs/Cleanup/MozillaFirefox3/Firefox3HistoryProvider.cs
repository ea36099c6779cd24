/*
 * Reads, deletes and checks Firefox 3 browsing history in the profile's places.sqlite database.
 * Each public method first resolves the database path through GetPathToPlacesSqlite and stops
 * early, or returns false, when the file is absent. RefreshHistoryEntries joins visits to places
 * and pushes url and date rows to StaticActionsHub. DeleteHistroy empties the history tables while
 * keeping bookmarked places, reports through StaticActionsHub, and then calls
 * RefreshHistoryEntries so the published list matches the emptied database. CleanNeeded tests the
 * same non-bookmarked-place condition that the delete uses, so it returns true when that delete
 * would remove at least one place row.
 */
using BrowserTypeFinder = Commons.DataManager.BrowserTypeFinder;
using System;
using System.Collections.Generic;
using System.IO;
using AbProcessManager;
using BrowserLibs.Cleanup.EventManager;
using BrowserLibs.Cleanup.Interfaces;
using Commons.DataManager;
using Commons.Helper;
using System.Data.SQLite;

// ReSharper disable CheckNamespace
// ReSharper disable EmptyGeneralCatchClause
// ReSharper disable InconsistentNaming

namespace BrowserLibs.Cleanup.MozillaFirefox3
{
    internal class Firefox3HistoryProvider : IHistoryProvider
    {
        /// <summary>
        /// Builds one three-element array per visit: the place url, the visit_date column as text,
        /// and an empty third slot, so a place visited three times yields three rows. The rows are
        /// copied into a jagged array and passed to StaticActionsHub.RefreshHistoryList. When
        /// places.sqlite is missing, the method returns before that call, so the previously
        /// published list stays as it was.
        /// </summary>
        public void RefreshHistoryEntries()
        {
            try
            {
                List<string[]> entries = new List<string[]>();

                //Find right dir directory
                string placesSqlite = GetPathToPlacesSqlite();
                if (!File.Exists(placesSqlite))
                {
                    return;
                }

                string connectionString = "Data Source=" + placesSqlite;
                SQLiteConnection dbcon = new SQLiteConnection(connectionString);

                // The join on place_id keeps only visits that have a matching moz_places row;
                // there is no ORDER BY, so rows arrive in whatever order SQLite returns them.
                SQLiteCommand cmdsql = new SQLiteCommand("SELECT url, visit_date FROM moz_historyvisits, moz_places WHERE moz_historyvisits.place_id = moz_places.id", dbcon);

                SqLiteHelper.Open(dbcon);
                SQLiteDataReader dataReader = SqLiteHelper.ExecuteReader(cmdsql);
                while (dataReader.Read())
                {
                    string[] fileinfo = new string[3];
                    fileinfo[0] = dataReader[0].ToString(); // site
                    fileinfo[1] = dataReader[1].ToString(); // date of visit
                    fileinfo[2] = "";                       //free

                    entries.Add(fileinfo);
                }
                dbcon.Close();
                string[][] returnentry = new string[entries.Count][];
                for (int i = 0; i < entries.Count; i++)
                    returnentry[i] = entries[i];
                StaticActionsHub.RefreshHistoryList(returnentry);
            }
            catch (TimeoutException e)
            {
                Logger.LogException(e);
            }
            catch (SQLiteException e)
            {
                // SQLite errors go to LogExpectedException, while timeouts and any other exception
                // go through LogException.
                Logger.LogExpectedException(e);
            }
            catch (Exception e)
            {
                Logger.LogException(e);
            }
        }

        /// <summary>
        /// The statements run inside a using block, so the connection is disposed even when Open
        /// fails. Failures of individual statements are only logged, so the report passed to
        /// StaticActionsHub is true whenever execution reaches it, and the list is then reloaded
        /// from the database.
        /// </summary>
        public void DeleteHistroy()
        {
            try
            {
                string placesSqlite = GetPathToPlacesSqlite();
                if (!File.Exists(placesSqlite))
                {
                    return;
                }

                string connectionString = "Data Source=" + placesSqlite;

                using (SQLiteConnection dbcon = new SQLiteConnection(connectionString))
                {
                    List<SQLiteCommand> cmdSqlList = new List<SQLiteCommand>();

                    // Order matters: visits are deleted before places, and a place is removed only
                    // when no bookmark's fk points to it. Favicons are pruned after places, so
                    // icons used only by places just deleted are freed too. VACUUM runs last to
                    // shrink the file after all deletes.
                    cmdSqlList.Add(new SQLiteCommand("DELETE FROM moz_inputhistory", dbcon));
                    cmdSqlList.Add(new SQLiteCommand("DELETE FROM moz_historyvisits", dbcon));
                    cmdSqlList.Add(new SQLiteCommand("DELETE FROM moz_places WHERE ID not in ( SELECT fk from moz_bookmarks where fk IS not null)", dbcon));
                    cmdSqlList.Add(new SQLiteCommand("DELETE FROM moz_favicons WHERE ID not in ( SELECT favicon_id from moz_places where favicon_id IS not null)", dbcon));
                    cmdSqlList.Add(new SQLiteCommand("VACUUM", dbcon));

                    try
                    {
                        SqLiteHelper.Open(dbcon);
                        foreach (SQLiteCommand cmdSql in cmdSqlList)
                        {
                            // Each statement has its own try, so a failure in one is logged and
                            // the remaining statements still run.
                            try
                            {
                                SqLiteHelper.ExecuteNonQuery(cmdSql);
                            }
                            catch (Exception ex)
                            {
                                Logger.LogException(ex);
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        Logger.LogException(ex);
                    }
                    finally
                    {
                        dbcon.Close();
                    }
                }

                StaticActionsHub.DeleteHistry(true, BrowserTypeFinder.BrowserType.FIREFOX_3);
                RefreshHistoryEntries();
            }
            catch (TimeoutException e)
            {
                Logger.LogException(e);
            }
            catch (SQLiteException e)
            {
                Logger.LogExpectedException(e);
            }
            catch (Exception e)
            {
                // The exception is not logged only when scheduled tasks are running and a Firefox
                // process is active; in every other case it is logged.
                bool showException = true;
                if (StaticDataManager.RunningScheduledTasks && ProcessChecker.IsActive(KnownProcess.FireFox))
                {
                    showException = false;
                }
                if (showException)
                {
                    Logger.LogException(e);
                }
            }
        }

        /// <summary>
        /// Returns true on the first moz_places row that no bookmark references. It returns false
        /// when there is no such row, when the file is missing, or when any exception occurs.
        /// </summary>
        public bool CleanNeeded()
        {
            try
            {
                string placesSqlite = GetPathToPlacesSqlite();
                if (!File.Exists(placesSqlite))
                {
                    return false;
                }

                string connectionString = "Data Source=" + placesSqlite;
                using (SQLiteConnection dbcon = new SQLiteConnection(connectionString))
                {
                    using (SQLiteCommand cmdsql = new SQLiteCommand("SELECT id FROM moz_places WHERE ID not in ( SELECT fk from moz_bookmarks where fk IS not null)", dbcon))
                    {
                        SqLiteHelper.Open(dbcon);
                        SQLiteDataReader dataReader = SqLiteHelper.ExecuteReader(cmdsql);
                        while (dataReader.Read())
                        {
                            // The reader is closed first: an open reader keeps its read lock on the file after the
                            // connection is closed, and the history delete that follows would wait for it.
                            dataReader.Close();
                            dbcon.Close();
                            return true;
                        }
                        dataReader.Close();
                        dbcon.Close();
                    }
                }
                return false;
            }
            catch (TimeoutException e)
            {
                Logger.LogException(e);
                return false;
            }
            catch (Exception e)
            {
                Logger.LogException(e);
                return false;
            }
        }

        /// <summary>
        /// Joins the Mozilla profile directory from UserProfileFinder with places.sqlite; the path
        /// is not checked here, because callers test File.Exists themselves.
        /// </summary>
        private static string GetPathToPlacesSqlite()
        {
            string placesSqlite = Path.Combine(UserProfileFinder.GetMozillaProfileDir(), "places.sqlite");
            return placesSqlite;
        }

        /// <summary>
        /// Returns the roaming application data folder with a trailing backslash, so a folder
        /// ending in \Roaming becomes \Roaming\ and a name can be appended directly.
        /// </summary>
        private static string GetAppDataFolder()
        {
            string s = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);

            //append a trailing backslash if there is none already
            if (!s.EndsWith(@"\"))
                s += @"\";

            return s;
        }

        /// <summary>
        /// Returns the first subdirectory of path, with a trailing backslash, whose name contains
        /// any entry of UserProfileFinder.enabledFirefoxProfileNames; for example, a folder
        /// abcd.default matches the entry default. Directory order decides which of several matches
        /// wins, and an empty string comes back when path does not exist or nothing matches.
        /// </summary>
        private static string GetNextFolder(string path)
        {
            if (!Directory.Exists(path))
            {
                return "";
            }
            DirectoryInfo info = new DirectoryInfo(path);
            DirectoryInfo[] dirs = info.GetDirectories();

            foreach (DirectoryInfo dir in dirs)
            {
                List<string> enabledFirefoxProfileNames = UserProfileFinder.enabledFirefoxProfileNames;
                foreach (string profileName in enabledFirefoxProfileNames)
                {
                    if (dir.Name.Contains(profileName))
                    {
                        return dir + @"\";
                    }
                }
            }

            return "";
        }
    }
}
