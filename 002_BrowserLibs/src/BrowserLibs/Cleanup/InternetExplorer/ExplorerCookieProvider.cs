/*
 * Builds Internet Explorer cookie lists by scanning the Windows Cookies special folder and
 * splitting files whose names contain "@" into an unprotected list and a protected list, as judged
 * by CookieDataManager.IsCookieProtected. RefreshCookiesList picks one of two scans based on the
 * installed IE version and then publishes both lists through StaticActionsHub. CleanNeeded,
 * PrefCookiesCleanNeeded and CleanGoogleCookies each rescan before looking at the lists.
 * DeleteCookiesList removes the file at each given item's CookiePath. The two lists are
 * per-instance state that every scan clears and refills.
 */
using System;
using System.Collections.Generic;
using System.IO;
using BrowserLibs.Cleanup.EventManager;
using BrowserLibs.Cleanup.Interfaces;
using BrowserLibs.DataManager.Cookies;
using Commons.DataManager;
using Commons.DataManager.BrowserTypeFinder;
using Commons.Helper;

namespace BrowserLibs.Cleanup.InternetExplorer
{
    /// <summary>
    /// Provides cookies for IE
    /// </summary>
    internal class ExplorerCookieProvider : ICookieProvider
    {
        /// <summary>
        /// Unprotected cookies from the last scan; Cookies returns this same list object, so
        /// callers see it change on every refresh.
        /// </summary>
        private readonly List<CookieListItem> cookiesList;
        private readonly List<CookieListItem> protectedCookiesList;

        /// <summary>
        /// Initializes a new instance of the <see cref="ExplorerCookieProvider"/> class.
        /// </summary>
        public ExplorerCookieProvider()
        {
            cookiesList = new List<CookieListItem>();
            protectedCookiesList = new List<CookieListItem>();
        }

        /// <summary>
        /// Actualizes the cookies list
        /// </summary>
        public void RefreshCookiesList()
        {
            // The version-8 check picks the scan: the newer one also reads one level of subfolders
            // and prefixes each name with the subfolder, while the older one reads only files
            // directly in the folder.
            if (BrowserFinder.IsBrowserVersionInstalled(BrowserType.INTERNET_EXPLORER, true, 8))
            {
                //IE 8 or higher
                RefreshCookiesListV8();
            }
            else
            {
                //Is lower
                RefreshCookiesListV7lower();
            }
            // Both lists are published even when a scan returned early, so an aborted scan
            // republishes the previous contents; false marks the unprotected list and true the
            // protected one.
            StaticActionsHub.RefreshCookieList(BrowserType.INTERNET_EXPLORER, false, cookiesList);
            StaticActionsHub.RefreshCookieList(BrowserType.INTERNET_EXPLORER, true, protectedCookiesList);
        }

        /// <summary>
        /// Checks whether cleaning of cookies list is needed
        /// </summary>
        /// <returns>true if cleaning is needed</returns>
        public bool CleanNeeded()
        {
            RefreshCookiesList();
            // Only unprotected cookies count, so a folder holding only protected cookies reports
            // no cleaning needed.
            return cookiesList.Count > 0;
        }

        /// <summary>
        /// Checks if prefered cookies cleanup is needed
        /// </summary>
        /// <returns>True if prefered cookie clean is needed</returns>
        public bool PrefCookiesCleanNeeded()
        {
            RefreshCookiesList();
            foreach (CookieListItem item in cookiesList)
            {
                // Case-insensitive substring test, so sources such as "Google" or "googleads" both
                // match; the first match returns.
                if (item.CookieSource.ToLower().Contains("google"))
                {
                    return true;
                }
            }
            return false;
        }
        /// <summary>
        /// Cleans the google cookies
        /// </summary>
        public void CleanGoogleCookies()
        {
            // Only cookiesList is searched, so protected cookies are never collected for deletion
            // here.
            List<CookieListItem> googleCookies = new List<CookieListItem>();
            RefreshCookiesList();
            foreach (CookieListItem item in cookiesList)
            {
                if (item.CookieSource.ToLower().Contains("google"))
                {
                    googleCookies.Add(item);
                }
            }
            DeleteCookiesList(googleCookies);
        }

        /// <summary>
        /// Refreshes the cookies list for vista and win7
        /// </summary>
        private void RefreshCookiesListV8()
        {
            // Runs before the lists are cleared, so it receives the lists from the previous scan.
            CookieDataManager.DeleteNonExistantProtectedCookies(cookiesList, protectedCookiesList, BrowserType.INTERNET_EXPLORER);
            List<DirectoryInfo> folders;
            string cookieFolder;
            try
            {
                cookieFolder = Environment.GetFolderPath(Environment.SpecialFolder.Cookies);
                DirectoryInfo cookieDir = new DirectoryInfo(cookieFolder);
                // GetDirectories is not recursive, so only direct subfolders are read, and the
                // root folder is added last.
                DirectoryInfo[] internetExplorerCookieDirs = cookieDir.GetDirectories();
                folders = new List<DirectoryInfo>();
                folders.AddRange(internetExplorerCookieDirs);
                folders.Add(cookieDir);
            }
            catch(ArgumentException ex)
            {
                Logger.LogExpectedException(ex);
                // On failure, the lists are left as the previous scan filled them.
                return;
            }
            //clear the cookies list
            cookiesList.Clear();
            protectedCookiesList.Clear();
            foreach (DirectoryInfo folder in folders)
            {
                try
                {
                    //calc user string
                    String user = folder.FullName.Replace(cookieFolder, "");
                    user = user.Replace("\\", "");
                    foreach (FileInfo file in folder.GetFiles())
                    {
                        try
                        {
                            String filename = file.FullName;
                            int domainStart = filename.LastIndexOf('\\');
                            int length = filename.Length;
                            String domain = user + "." + filename.Substring(domainStart + 1, length - domainStart - 1);
                            if (domain.Contains("@"))
                            {
                                // Replace removes every ".txt" in the string, not only a trailing
                                // one.
                                domain = domain.Replace(".txt", "");
                                CookieListItem cookie = new CookieListItem(domain, BrowserType.INTERNET_EXPLORER);
                                cookie.CookiePath = filename;
                                // The cookie's protection status decides which of the two lists it
                                // joins.
                                bool cookieProtected = CookieDataManager.IsCookieProtected(cookie);
                                if (!cookieProtected)
                                {
                                    //normal domain
                                    cookiesList.Add(cookie);
                                }
                                else
                                {
                                    //protected domain
                                    protectedCookiesList.Add(cookie);
                                }

                            }
                        }
                        catch (ArgumentException ex)
                        {
                            Logger.LogExpectedException(ex);
                            //Not interested into this.
                        }
                    }
                }
                catch (ArgumentException ex)
                {
                    // A folder that cannot be listed is logged and skipped, and the scan moves on
                    // to the next folder.
                    Logger.LogExpectedException(ex);
                }
                catch (Exception ex)
                {
                    // Any other exception from listing a folder, such as a denied access, is
                    // logged as unexpected, and the loop continues.
                    Logger.LogException(ex);
                    //Not interested into this.
                }
            }

        }
        /// <summary>
        /// Reads all cookies from the cookies folder
        /// </summary>
        public void RefreshCookiesListV7lower()
        {
            // This text is what the error log shows if the failure comes before the folder path is
            // read.
            string cookieFolder = "Cookie folder not set";
            try
            {
                // Unlike the newer scan, this call sits inside the try, so an ArgumentException
                // from it skips the whole scan.
                CookieDataManager.DeleteNonExistantProtectedCookies(cookiesList, protectedCookiesList, BrowserType.INTERNET_EXPLORER);
                cookieFolder = Environment.GetFolderPath(Environment.SpecialFolder.Cookies);
                cookiesList.Clear();
                protectedCookiesList.Clear();
                String[] cookiesArray = Directory.GetFiles(cookieFolder);
                foreach (String path in cookiesArray)
                {
                    try
                    {
                        //Extract domain
                        int domainStart = path.LastIndexOf('\\');
                        int length = path.Length;
                        String domain = path.Substring(domainStart + 1, length - domainStart - 1);
                        //If not a cookie -> continue
                        if (!domain.Contains("@"))
                        {
                            continue;
                        }
                        domain = domain.Replace(".txt", "");
                        CookieListItem cookie = new CookieListItem(domain, BrowserType.INTERNET_EXPLORER);
                        cookie.CookiePath = path;
                        bool cookieProtected = CookieDataManager.IsCookieProtected(cookie);
                        if (!cookieProtected)
                        {
                            //normal domain
                            cookiesList.Add(cookie);
                        }
                        else
                        {
                            //protected domain
                            protectedCookiesList.Add(cookie);
                        }
                    }
                    catch (ArgumentException ex)
                    {
                        Logger.LogExpectedException(ex);
                    }
                }
            }
            catch (ArgumentException ex)
            {
                // This path is reached when an ArgumentException ends the scan; if it is thrown
                // after the clears, both lists stay empty.
                Logger.LogError("ExplorerCookieProvieder: Error (1) : " + ex + " : " + ex.StackTrace + " : Coolke Folder : " + cookieFolder);
            }
        }
        #region ICookieProvider Members

        /// <summary>
        /// Gets the cookies.
        /// </summary>
        /// <value>The cookies.</value>
        public List<CookieListItem> Cookies
        {
            // Returns the live field rather than a copy.
            get { return cookiesList; }
        }


        /// <summary>
        /// Deletes cookies unprotected from cookie that have been found by RefreshCookiesList in the 
        /// given list
        /// </summary>
        /// <param name="cookiesDeleteList">The cookies list.</param>
        public void DeleteCookiesList(List<CookieListItem> cookiesDeleteList)
        {
            // Protection is not checked here; every listed item whose file still exists is
            // deleted. The lists are not rescanned afterwards, so deleted items stay in
            // cookiesList until the next refresh.
            foreach (CookieListItem item in cookiesDeleteList)
            {
                string cookiePath = item.CookiePath;
                if (File.Exists(cookiePath))
                {
                    StaticDataManager.DeleteFile(cookiePath);
                }
            }
        }

        #endregion
    }
}
