/*
 * Reads, reports and deletes Firefox 3 cookies in the current profile's cookies.sqlite, and clears
 * the DOM storage in webappsstore.sqlite along with a few related profile files.
 * RefreshCookiesList is the hub: it refills two in-place lists, unprotected and protected, and
 * pushes both to StaticActionsHub. It runs before and after each cookie deletion so the lists
 * follow the database. Deletions match rows by host, path and row id, either one statement per
 * cookie inside a transaction or as batched statements.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SQLite;
using System.IO;
using BrowserLibs.DataManager.Cookies;
using Commons.DataManager;
using Commons.DataManager.BrowserTypeFinder;
using Commons.Helper;
using BrowserLibs.Cleanup.EventManager;
using BrowserLibs.Cleanup.Interfaces;

namespace BrowserLibs.Cleanup.MozillaFirefox3
{
    /// <summary>
    /// Per-instance state is two cookie lists, a cleaned flag and a lock. Only the DOM storage
    /// methods take that lock; the cookie-list methods run unlocked.
    /// </summary>
    internal class Firefox3CookieProvider : ICookieProvider,
                                            ICleanDomCookies,
                                            ICleanGoogleCookies
    {
        /// <summary>
        /// Returned as is by Cookies, so anyone holding that reference sees each refresh clear and
        /// refill it.
        /// </summary>
        private readonly List<CookieListItem> _cookiesList = new List<CookieListItem>();
        /// <summary>
        /// Cookies judged protected at read time. They are kept apart so they are reported
        /// separately and never enter a delete target list.
        /// </summary>
        private readonly List<CookieListItem> _protectedCookiesList = new List<CookieListItem>();
        /// <summary>
        /// Set after a delete pass finishes and never reset here, so CleanNeeded stays false for
        /// the rest of this instance's life.
        /// </summary>
        private bool _cookiesAlreadyCleaned;
        /// <summary>
        /// Serialises DomCookiesExist and DeleteDomCookies only.
        /// </summary>
        private readonly object _syncLock = new object();
        #region ICookieProvider Members

        public List<CookieListItem> Cookies
        {
            get { return _cookiesList; }
        }

        /// <summary>
        /// A null argument means delete every unprotected cookie and also runs the batched method
        /// afterwards; a list limits deletion to matching cookies. The refresh at the start reloads
        /// current row ids. When the browser is ignored or running, the refresh empties the lists
        /// and the call ends.
        /// </summary>
        public void DeleteCookiesList(List<CookieListItem> cookiesDeleteList)
        {
            bool useOldMethod = (cookiesDeleteList == null);

            Logger.Log("FF3CP: DeleteCookiesList: useOldMethod = " + useOldMethod);

            try
            {
                // Skip deletion while the browser is ignored or running
                if (BrowserFinder.IsBrowserIgnored(BrowserType.FIREFOX_3) ||
                    BrowserFinder.IsBrowserRunning(BrowserType.FIREFOX_3))
                {
                    // The lists stay empty here, because the refresh clears them before bailing
                    // out for the same reason.
                    RefreshCookiesList();
                    return;
                }
                RefreshCookiesList();

                List<CookieListItem> cookiesList = new List<CookieListItem>();
                if (cookiesDeleteList == null)
                {
                    // With no argument both locals point to the live _cookiesList, so the matching
                    // step below is skipped and every unprotected cookie just read becomes a
                    // target.
                    cookiesList = cookiesDeleteList = _cookiesList;
                }

                if (cookiesDeleteList == null)
                {
                    Logger.Log("FF3CP: DeleteCookiesList: cookiesDeleteList is null");
                    DeleteCookiesFiles();
                    _cookiesAlreadyCleaned = true;
                    RefreshCookiesList();
                    return;
                }
                // An empty target skips the database and only removes the side files. It arises
                // from an empty caller list or from finding no unprotected cookies.
                // CleanGoogleCookies with no Google cookies ends here.
                if (cookiesDeleteList.Count == 0)
                {
                    Logger.Log("FF3CP: DeleteCookiesList: cookiesDeleteList is empty");
                    DeleteCookiesFiles();
                    _cookiesAlreadyCleaned = true;
                    RefreshCookiesList();
                    return;
                }

                // Only reached for a caller's list. Its items are matched against the fresh read
                // by browser type and source (name@host), which picks up current row ids. One
                // source can match several rows: 'SID@.google.com' at paths '/' and '/mail' gives
                // two targets.
                if (cookiesList.Count == 0)
                {
                    foreach (CookieListItem item in cookiesDeleteList)
                    {
                        foreach (CookieListItem current in _cookiesList)
                        {
                            if (current.BrowserType == item.BrowserType
                                && current.CookieSource.Equals(item.CookieSource))
                            {
                                cookiesList.Add(current);
                            }
                        }
                    }
                }


                string connectionString = @"Data Source=" + GetPathToCookies();
                SQLiteConnection conn;
                conn = new SQLiteConnection(connectionString);
                conn.DefaultTimeout = 10000;
                try
                {
                    conn.Open();
                }
                catch (Exception conex)
                {
                    Logger.LogException(conex);
                    // This return skips the final refresh, the side-file deletion and the cleaned
                    // flag.
                    return;
                }

                // All per-cookie deletes share one transaction, so they take effect together at
                // the commit.
                SQLiteTransaction transaction = conn.BeginTransaction();
                try
                {
                if (cookiesList.Count > 0)
                {
                    foreach (CookieListItem item in cookiesList)
                    {
                        // A protected cookie is left in place even when it appears in the target
                        // list.
                        bool isProtected = CookieDataManager.IsCookieProtected(item);
                        if (isProtected == false)
                        {
                            string host = item.Host;
                            string path = item.Path;

                            // Remove cookie file
                            SQLiteCommand command = conn.CreateCommand();
                            command.CommandType = CommandType.Text;
                            // Deletes the cookie with this row id, so other cookies sharing its
                            // host and path stay.
                            command.CommandText =
                                "DELETE FROM moz_cookies WHERE host = @host AND path = @path AND id = @id";
                            command.Parameters.AddWithValue("@host", host);
                            command.Parameters.AddWithValue("@path", path);
                            // CookiePath holds the moz_cookies row id, as filled in by
                            // RefreshCookiesList.
                            command.Parameters.AddWithValue("@id", item.CookiePath);

                            Logger.Log("FF3CP: DeleteCookiesList: Command: " + command.CommandText);
                            command.ExecuteNonQuery();
                        }
                    }

                    try
                    {
                        transaction.Commit();

                        // VACUUM runs only after the commit, since SQLite refuses VACUUM inside an
                        // open transaction.
                        SQLiteCommand vacuumCommand = conn.CreateCommand();
                        vacuumCommand.CommandType = CommandType.Text;
                        vacuumCommand.CommandText = "VACUUM";
                        vacuumCommand.Connection = conn;
                        vacuumCommand.ExecuteNonQuery();
                    }
                    catch (SQLiteException sqlex)
                    {
                        string logText = sqlex.ToString().ToLower();
                        if (logText.Contains("malformed"))
                        {
                            Logger.LogException(sqlex);
                        }
                        else if (logText.Contains("no such table"))
                        {
                            Logger.LogException(sqlex);
                        }
                        else
                        {
                            Logger.LogException(sqlex);
                        }
                    }
                    catch (TimeoutException tex)
                    {
                        Logger.LogException(tex);
                    }
                    conn.Close();
                }
                }
                finally
                {
                    // Releases the transaction and the connection whether or not the deletes or
                    // the commit threw.
                    transaction.Dispose();
                    conn.Close();
                }

            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }

            // Also reached after the outer catch has logged an exception, so the refresh, the
            // batched pass, the side files and the flag are still processed.
            RefreshCookiesList();

            if (useOldMethod)
            {
                // The batched method works from the list just refreshed, so it targets whichever
                // unprotected cookies survived the per-row pass.
                DeleteCookiesList();
            }
            DeleteCookiesFiles();
            _cookiesAlreadyCleaned = true;
        }

        /// <summary>
        /// Deletes every unprotected cookie in _cookiesList with batched statements, then
        /// refreshes. Conditions are joined with OR, and a new DELETE starts after every ten. For
        /// 25 cookies the text holds three DELETEs with 10, 10 and 5 conditions, followed by
        /// VACUUM, all run as one command.
        /// </summary>
        public void DeleteCookiesList()
        {
            Logger.Log("FF3CP: DeleteCookiesList (old) started");
            string connectionString =
                @"Data Source=" +
                GetPathToCookies();

            SQLiteConnection conn = new SQLiteConnection(connectionString);

            if (_cookiesList != null)
            {
                Logger.Log("FF3CP: DeleteCookiesList (old): cookiesList =! null");
                if (_cookiesList.Count > 0)
                {
                    Logger.Log("FF3CP: DeleteCookiesList (old): cookiesList.Count = " + _cookiesList.Count);
                    SqLiteHelper.Open(conn);

                    string deleteQuery = "WHERE ";
                    string and = "";
                    int deleteCounter = 0;
                    List<SQLiteParameter> parameters = new List<SQLiteParameter>();
                    foreach (CookieListItem item in _cookiesList)
                    {
                        bool isProtected = CookieDataManager.IsCookieProtected(item);
                        if (isProtected == false)
                        {
                            string host = item.Host;
                            string path = item.Path;
                            // deleteCounter counts only the cookies actually added, so parameter
                            // names such as @host0 and @host1 stay unique across every statement
                            // in the command.
                            if (deleteCounter > 0 && deleteCounter % 10 == 0)
                            {
                                and = "; DELETE FROM moz_cookies WHERE ";
                            }
                            deleteQuery += and +
                                           "(host = @host" +
                                           deleteCounter +
                                           " AND path = @path" +
                                           deleteCounter +
                                           " AND id = @id" +
                                           deleteCounter +
                                           ")";
                            parameters.Add(new SQLiteParameter("@host" + deleteCounter, host));
                            parameters.Add(new SQLiteParameter("@path" + deleteCounter, path));
                            parameters.Add(new SQLiteParameter("@id" + deleteCounter, item.CookiePath));
                            and = " OR ";
                            deleteCounter++;
                        }
                    }
                    string delete = "DELETE FROM moz_cookies " + deleteQuery + "; VACUUM";
                    SQLiteCommand deleteCommand = new SQLiteCommand(delete, conn);
                    deleteCommand.Parameters.AddRange(parameters.ToArray());
                    Logger.LogDebug("DELETE FROM moz_cookies " + deleteQuery);
                    try
                    {
                        SqLiteHelper.ExecuteNonQuery(deleteCommand);
                        // Perhaps there is no other choice to relax the FF process
                        System.Threading.Thread.Sleep(20);
                    }
                    catch (SQLiteException sqlex)
                    {
                        if (sqlex.ToString().ToLower().Contains("malformed"))
                        {
                            Logger.LogException(sqlex);
                        }
                        else
                        {
                            Logger.LogException(sqlex);
                        }
                    }
                    catch (TimeoutException tex)
                    {
                        Logger.LogException(tex);
                    }
                    conn.Close();
                }
            }
            RefreshCookiesList();
        }

        /// <summary>
        /// Clearing comes first, so an ignored or running browser, or a failed read, leaves both
        /// lists empty. A missing moz_cookies table counts as a successful empty read and is still
        /// reported. A timeout or any other error returns before the hub is notified.
        /// </summary>
        public void RefreshCookiesList()
        {
            _cookiesList.Clear();
            _protectedCookiesList.Clear();

            if (BrowserFinder.IsBrowserIgnored(BrowserType.FIREFOX_3) ||
                BrowserFinder.IsBrowserRunning(BrowserType.FIREFOX_3))
                return;

            string connectionString =
                @"Data Source=" +
                GetPathToCookies();


            bool readFailed = false;
            using (SQLiteConnection conn = new SQLiteConnection(connectionString))
            {
                try
                {
                    SqLiteHelper.Open(conn);
                    string query = "SELECT id, name, host, path FROM moz_cookies";
                    using (SQLiteCommand command = new SQLiteCommand(query, conn))
                    {
                        SQLiteDataReader reader = SqLiteHelper.ExecuteReader(command);
                        while (reader.Read())
                        {
                            string idResult = reader[0].ToString();
                            string nameResult = reader[1].ToString();
                            string hostResult = reader[2].ToString();
                            string pathResult = reader[3].ToString();
                            // Name 'SID', host '.example.com' and path '/' give source
                            // 'SID@.example.com' and display name 'SID@.example.com/'. The row id
                            // goes into CookiePath for later deletes.
                            CookieListItem cookieItem = new CookieListItem(nameResult + "@" + hostResult, BrowserType.FIREFOX_3);
                            cookieItem.DisplayName = nameResult + "@" + hostResult + pathResult;
                            cookieItem.CookiePath = idResult;
                            cookieItem.Host = hostResult;
                            cookieItem.Path = pathResult;

                            bool isProtected = CookieDataManager.IsCookieProtected(cookieItem);
                            if (isProtected == false)
                            {
                                _cookiesList.Add(cookieItem);
                            }
                            else
                            {
                                _protectedCookiesList.Add(cookieItem);
                            }
                        }
                    }
                }
                catch (TimeoutException tex)
                {
                    readFailed = true;
                    Logger.LogException(tex);
                }
                catch (Exception ex)
                {
                    if (ex.ToString().ToLower().Contains("no such table"))
                    {
                        Logger.LogExpectedException(ex);
                    }
                    else
                    {
                        readFailed = true;
                        Logger.LogException(ex);
                    }
                }
                finally
                {
                    try
                    {
                        conn.Close();
                    }
                    catch (Exception ex)
                    {
                        Logger.LogExpectedException(ex);
                    }
                }
            }

            if (readFailed)
                return;

            // The unprotected list is sent with false and the protected one with true.
            StaticActionsHub.RefreshCookieList(BrowserType.FIREFOX_3, false, _cookiesList);
            StaticActionsHub.RefreshCookieList(BrowserType.FIREFOX_3, true, _protectedCookiesList);

            CookieDataManager.DeleteNonExistantProtectedCookies(_cookiesList, _protectedCookiesList, BrowserType.FIREFOX_3);
        }

        /// <summary>
        /// Re-reads the database on each call unless a delete pass already ran, and returns true
        /// when at least one unprotected cookie exists.
        /// </summary>
        public bool CleanNeeded()
        {
            if (_cookiesAlreadyCleaned)
            {
                return false;
            }
            RefreshCookiesList();

            return (_cookiesList.Count > 0);
        }

        /// <summary>
        /// Tests the source text 'name@host' without regard to case, so 'google' in either the
        /// cookie name or its host counts. The loop does not stop at the first hit.
        /// </summary>
        public bool PrefCookiesCleanNeeded()
        {
            RefreshCookiesList();
            bool isDeleteCookie = false;
            foreach (var current in _cookiesList)
            {
                if (current.CookieSource.ToLower().Contains("google")) isDeleteCookie = true;
            }
            return isDeleteCookie;
        }

        /// <summary>
        /// Passes a non-null list, so only the per-row transactional path runs and the batched
        /// method is skipped. With no matches the list is empty and the side files are removed
        /// instead.
        /// </summary>
        public void CleanGoogleCookies()
        {
            List<CookieListItem> removeList = new List<CookieListItem>();
            RefreshCookiesList();
            foreach (var current in _cookiesList)
            {
                if (current.CookieSource.ToLower().Contains("google")) removeList.Add(current);
            }
            DeleteCookiesList(removeList);
        }

        // delete cookie files
        private static void DeleteCookiesFiles()
        {
            // Only the ignore setting is checked here, not whether the browser is running. Errors
            // are logged and swallowed.
            try
            {
                Logger.Log("DeleteCookiesFiles : Deleting files");
                if (BrowserFinder.IsBrowserIgnored(BrowserType.FIREFOX_3))
                {
                    return;
                }

                string profileDir = UserProfileFinder.GetMozillaProfileDir();

                StaticDataManager.DeleteFile(profileDir + "\\\\cookies-1.txt");

                StaticDataManager.DeleteFile(profileDir + "\\\\hostperm.1");

                StaticDataManager.DeleteFile(profileDir + "\\\\permissions.sqlite");

            }
            catch (Exception ex)
            {
                Logger.Log("DeleteCookiesFiles : Error while deleting files");
                Logger.LogException(ex);
            }
        }

        // path to cookies
        private static string GetPathToCookies()
        {
            // Resolves the current profile again on each call.
            string cookiesPath = Path.Combine(UserProfileFinder.GetMozillaProfileDir(), "cookies.sqlite");

            return cookiesPath;
        }

        private static string GetPathToDomCookies()
        {
            string domCookiesPath = Path.Combine(UserProfileFinder.GetMozillaProfileDir(), "webappsstore.sqlite");

            return domCookiesPath;
        }

        /// <summary>
        /// Returns false when the browser is ignored, the file is missing or the query fails;
        /// otherwise it returns whether webappsstore2 has any row. The finally closes the
        /// connection before the value from inside the reader block is handed back.
        /// </summary>
        public bool DomCookiesExist()
        {
            lock (_syncLock)
            {
                if (BrowserFinder.IsBrowserIgnored(BrowserType.FIREFOX_3))
                {
                    return (false);
                }

                string pathToDomCookies = GetPathToDomCookies();
                if (File.Exists(pathToDomCookies) == false)
                    return (false);

                string connectionString =
                    @"Data Source=" +
                    pathToDomCookies;

                using (SQLiteConnection conn = new SQLiteConnection(connectionString))
                {
                    // The open sits outside the try, so any exception it throws leaves the method
                    // uncaught.
                    SqLiteHelper.Open(conn);
                    using (SQLiteCommand command = new SQLiteCommand("SELECT * FROM webappsstore2;", conn))
                    {
                        try
                        {
                            using (SQLiteDataReader reader = SqLiteHelper.ExecuteReader(command))
                            {
                                return (reader.HasRows);
                            }
                        }
                        catch (Exception ex)
                        {
                            Logger.LogException(ex);
                        }
                        finally
                        {
                            try
                            {
                                conn.Close();
                            }
                            catch (Exception ex)
                            {
                                Logger.LogException(ex);
                            }
                        }
                    }
                }
                return (false);
            }
        }

        /// <summary>
        /// Removes every row of webappsstore2 and compacts the file in one command, under the same
        /// lock and guards as DomCookiesExist. It does not check whether the browser is running.
        /// </summary>
        public void DeleteDomCookies()
        {
            lock (_syncLock)
            {
                if (BrowserFinder.IsBrowserIgnored(BrowserType.FIREFOX_3))
                {
                    return;
                }
                string pathToDomCookies = GetPathToDomCookies();
                if (File.Exists(pathToDomCookies) == false)
                    return;

                string connectionString =
                    @"Data Source=" +
                    pathToDomCookies;

                using (SQLiteConnection conn = new SQLiteConnection(connectionString))
                {
                    SqLiteHelper.Open(conn);
                    using (SQLiteCommand deleteDomCookiesCmd = new SQLiteCommand("DELETE FROM webappsstore2; VACUUM;", conn))
                    {
                        try
                        {
                            SqLiteHelper.ExecuteNonQuery(deleteDomCookiesCmd);
                        }
                        catch (Exception ex)
                        {
                            Logger.LogException(ex);
                        }
                        finally
                        {
                            try
                            {
                                conn.Close();
                            }
                            catch (Exception ex)
                            {
                                Logger.LogException(ex);
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Deletes straight from moz_cookies without the ignore or running checks and without
        /// looking at protection, so protected cookies matching the pattern are removed too.
        /// SQLite's LIKE ignores ASCII case and treats '_' as any single character, so '%_utm%'
        /// matches names with 'utm' after at least one character.
        /// </summary>
        public void DeleteGoogleTrackingCookies()
        {

            string connectionString =
                @"Data Source=" +
                GetPathToCookies();

            SQLiteConnection conn = new SQLiteConnection(connectionString);

            SqLiteHelper.Open(conn);
            SQLiteCommand command =
                new SQLiteCommand(
                    "DELETE FROM moz_cookies WHERE host LIKE '%google%' OR name LIKE '%_utm%' OR name LIKE '%google%' OR name='PREF'; VACUUM",
                    conn);
            try
            {
                SqLiteHelper.ExecuteNonQuery(command);
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }
            finally
            {
                try
                {
                    conn.Close();
                }
                catch (Exception ex)
                {
                    Logger.LogException(ex);
                }

                // Placed in the finally so the lists reload even when the delete failed.
                RefreshCookiesList();
            }
        }

        #endregion
    }
}
