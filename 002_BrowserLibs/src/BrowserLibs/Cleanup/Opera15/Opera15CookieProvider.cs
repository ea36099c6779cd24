/*
 * Lists and deletes Opera 15 cookies held in the SQLite Cookies database of the Opera Stable
 * folder, falling back to the first folder under AppData\Opera whose name starts with Opera.
 * RefreshCookiesList loads every row into mCookiesList and stores the creation_utc value in
 * CookiePath. DeleteCookiesList uses that value together with host and path to remove the chosen
 * rows, so deletion depends on items from a previous refresh. Deletes run in one transaction
 * followed by VACUUM, and the list is reloaded afterwards. The check and Google-clean methods
 * refresh first and select cookies whose source text contains google.
 */
using BrowserTypeFinder = Commons.DataManager.BrowserTypeFinder;
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using BrowserLibs.Cleanup.Interfaces;
using BrowserLibs.DataManager.Cookies;
using Commons.DataManager;
using Commons.Helper;
using System.Data.SQLite;

// ReSharper disable CheckNamespace
// ReSharper disable InconsistentNaming

namespace BrowserLibs.Cleanup.Opera15
{
    

    public class Opera15CookieProvider : ICookieProvider
    {
        /// <summary>
        /// Cookies from the last RefreshCookiesList; DeleteCookiesList picks its rows from here, so
        /// this list must be filled before a delete.
        /// </summary>
        private readonly List<CookieListItem> mCookiesList = new List<CookieListItem>();

        #region ICookieProvider Members

        public List<CookieListItem> Cookies
        {
            get
            {
                return mCookiesList;
            }
        }
        #endregion ICookieProvider Members

        #region ICookieProvider Members

        /// <summary>
        /// A null list selects every loaded cookie, while an empty list returns at once without
        /// touching the database or refreshing. Otherwise each requested item selects the loaded
        /// cookies with the same BrowserType and CookieSource. Items built here carry OPERA_10, and
        /// a request that matches nothing deletes nothing.
        /// </summary>
        public void DeleteCookiesList(List<CookieListItem> cookiesDeleteList)
        {
            var filteredCookies = new List<CookieListItem>();

            //remove all COOKIES with list.count == 0 OR list is null
            if (cookiesDeleteList == null)
            {
                // filteredCookies refers to mCookiesList itself, not a copy; it is only read until
                // RefreshCookiesList clears it after the delete.
                filteredCookies = mCookiesList;
            }
            else
            {
                if (cookiesDeleteList.Count == 0)
                {
                    return;
                }

                foreach (CookieListItem aCookieToDelete in cookiesDeleteList)
                {
                    foreach (CookieListItem anExistingCookie in mCookiesList)
                    {
                        if (anExistingCookie.BrowserType == aCookieToDelete.BrowserType)
                        {
                            if (anExistingCookie.CookieSource.Equals(aCookieToDelete.CookieSource))
                            {
                                filteredCookies.Add(anExistingCookie);
                            }
                        }
                    }
                }
            }

            // When GetPathToCookies returns null, the concatenation yields a bare "Data Source=".
            // If Open fails, the method returns without refreshing the list.
            string connectionString = "Data Source=" + GetPathToCookies();
                using (SQLiteConnection dbcon = new SQLiteConnection(connectionString))
                {
                    dbcon.DefaultTimeout = 10000;

                    //just gather one database connection. Please ensure using a connection for using multi threads!!!
                    try
                    {
                        dbcon.Open();
                    }
                    catch (Exception ex)
                    {
                        return;
                    }

                    SQLiteTransaction transaction = dbcon.BeginTransaction();

                    // With nothing selected, the transaction is neither used nor committed, and
                    // the using block disposes the connection.
                    if (filteredCookies.Count > 0)
                    {
                        foreach (CookieListItem aCookieToDelete in filteredCookies)
                        {
                            string domain = aCookieToDelete.Host;
                            string path = aCookieToDelete.Path;
                            var cmd = dbcon.CreateCommand();
                            cmd.CommandType = CommandType.Text;

                            // Rows are matched on host, path and creation time, so only the
                            // selected cookie is removed.
                            cmd.CommandText = "DELETE FROM cookies WHERE host_key = @host AND path = @path AND creation_utc = @creation";
                            cmd.Parameters.AddWithValue("@host", domain ?? "");
                            cmd.Parameters.AddWithValue("@path", path ?? "");
                            // CookiePath holds the creation_utc text read by RefreshCookiesList,
                            // and it is bound here as the creation value.
                            cmd.Parameters.AddWithValue("@creation", aCookieToDelete.CookiePath);

                            cmd.ExecuteNonQuery();
                        }
                        try
                        {
                            // VACUUM runs only after a successful commit. Commit and VACUUM share
                            // one catch, so if the commit throws, VACUUM is skipped and the
                            // exception goes unreported.
                            transaction.Commit();
                                SQLiteCommand cmd = dbcon.CreateCommand();
                                cmd.CommandType = CommandType.Text;
                                cmd.CommandText = "VACUUM";
                                cmd.Connection = dbcon;
                                cmd.ExecuteNonQuery();

                        }
                        catch (Exception ex)
                        {
                            
                        }

                        dbcon.Close();
                    }
                }
            RefreshCookiesList();
        }

        /// <summary>
        /// Reloads every row of the cookies table with the key name@host, CookiePath set to
        /// creation_utc, and Host and Path kept for the delete. A missing database leaves the list
        /// empty. Any exception ends the read silently and keeps the rows added so far.
        /// </summary>
        public void RefreshCookiesList()
        {
            mCookiesList.Clear();

                try
                {
                    string pathToCookies = GetPathToCookies();
                    if (string.IsNullOrEmpty(pathToCookies))
                    {
                        return;
                    }

                    string connectionString = "Data Source=" + pathToCookies;
                    SQLiteConnection dbcon = new SQLiteConnection(connectionString);

                    SQLiteCommand cmdsql = new SQLiteCommand(
                        "SELECT creation_utc, name, host_key, path FROM cookies", dbcon);

                    SqLiteHelper.Open(dbcon);
                    SQLiteDataReader dataReader = SqLiteHelper.ExecuteReader(cmdsql);

                    while (dataReader.Read())
                    {
                        string file = dataReader[0].ToString();
                        string name = dataReader[1].ToString();
                        string host = dataReader[2].ToString();
                        string path = dataReader[3].ToString();
                        var peaceCookie = new CookieListItem(name + '@' + host, BrowserTypeFinder.BrowserType.OPERA_10)
                        {
                            CookiePath = file,
                            Host = host,
                            Path = path
                        };                        

                        mCookiesList.Add(peaceCookie);
                    }
                    dbcon.Close();
                }
                catch (Exception ex)
                {
                }
        }

        /// <summary>
        /// True when the refreshed list holds at least one cookie; there is no protected split
        /// here, so every row counts.
        /// </summary>
        public bool CleanNeeded()
        {
            RefreshCookiesList();
            return mCookiesList.Count > 0;
        }

        /// <summary>
        /// Returns true on the first cookie whose CookieSource contains google in any letter case.
        /// </summary>
        public bool PrefCookiesCleanNeeded()
        {
            RefreshCookiesList();

            foreach (CookieListItem aCookie in mCookiesList)
            {
                if (aCookie.CookieSource.ToLower().Contains("google"))
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Deletes the cookies that PrefCookiesCleanNeeded would flag; when there are none,
        /// DeleteCookiesList returns early on the empty list.
        /// </summary>
        public void CleanGoogleCookies()
        {
            var cookieList2Delete = new List<CookieListItem>();

            RefreshCookiesList();
            foreach (CookieListItem aCookie in mCookiesList)
            {
                if (aCookie.CookieSource.ToLower().Contains("google"))
                {
                    cookieList2Delete.Add(aCookie);
                }
            }

            DeleteCookiesList(cookieList2Delete);
        }

        #endregion ICookieProvider Members

        /// <summary>
        /// Prefers AppData\Opera Software\Opera Stable and otherwise uses GetRegexOperaDir. Returns
        /// the Cookies path inside that folder when the name exists as a file or a folder, and null
        /// otherwise.
        /// </summary>
        private static string GetPathToCookies()
        {
            string appDataPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
            string operaParentFolder = Path.Combine(appDataPath, @"Opera Software\Opera Stable\");

            if (!Directory.Exists(operaParentFolder))
            {
                operaParentFolder = GetRegexOperaDir();
            }

          

            if (Directory.Exists(operaParentFolder))
            {
                if (string.IsNullOrEmpty("Cookies"))
                {
                    return operaParentFolder;
                }
                string operaChildFolder = Path.Combine(operaParentFolder, "Cookies");
                if (Directory.Exists(operaChildFolder) || File.Exists(operaChildFolder))
                {
                    return operaChildFolder;
                }
            }
            return null;
        }

        /// <summary>
        /// Returns the first subfolder of AppData\Opera, in Directory.GetDirectories order, whose
        /// name starts with Opera. Because dir is already a full path, Path.Combine returns dir
        /// unchanged. Null comes back when the root folder is missing, nothing matches, or an
        /// exception is thrown.
        /// </summary>
        private static string GetRegexOperaDir()
        {
            try
            {
                string appDataPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
                string operaRootFolder = Path.Combine(appDataPath, "Opera\\");
                if (!Directory.Exists(operaRootFolder))
                {
                    return null;
                }

                foreach (string dir in Directory.GetDirectories(operaRootFolder))
                {
                    try
                    {
                        var dirInfo = new DirectoryInfo(dir);
                        if (dirInfo.Name.StartsWith("Opera"))
                        {
                            return Path.Combine(operaRootFolder, dir);
                        }
                    }
                    catch (Exception)
                    {

                    }
                }
            }
            catch (Exception)
            {
            }
            return null;
        }
    }
}
