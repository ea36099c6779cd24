/*
 * Lists and deletes Netscape Navigator cookies stored in the tab-separated cookies.txt files of
 * the Navigator profiles. RefreshCookiesList reads every profile's file, builds a name@host key
 * for each cookie line, and sorts the cookies into unprotected and protected lists, both published
 * through StaticActionsHub. DeleteCookiesList rewrites only the file of the profile chosen by
 * UserProfileFinder and then refreshes, so the lists follow the file on disk. CleanNeeded,
 * PrefCookiesCleanNeeded and CleanGoogleCookies all refresh first and then work on the unprotected
 * list.
 */
using BrowserTypeFinder = Commons.DataManager.BrowserTypeFinder;
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using BrowserLibs.Cleanup.EventManager;
using BrowserLibs.Cleanup.Interfaces;
using BrowserLibs.DataManager.Cookies;
using Commons.DataManager;
using Commons.DataManager.FileFinder;
using Commons.Helper;

// ReSharper disable CheckNamespace

namespace BrowserLibs.Cleanup.NetscapeNavigator
{
    internal class NavigatorCookieProvider : ICookieProvider
    {
        /// <summary>
        /// Unprotected cookies from all profiles; Cookies returns this list, and the clean checks
        /// inspect it.
        /// </summary>
        private readonly List<CookieListItem> cookiesList = new List<CookieListItem>();
        /// <summary>
        /// Cookies that CookieDataManager reports as protected, kept apart from cookiesList.
        /// </summary>
        private readonly List<CookieListItem> protectedCookiesList = new List<CookieListItem>();

        #region ICookieProvider Members

        public List<CookieListItem> Cookies
        {
            get
            {
                return cookiesList;
            }
        }
        #endregion ICookieProvider Members

        #region ICookieProvider Members

        /// <summary>
        /// Comment and blank lines are collected first, so in the rewritten file they all come
        /// ahead of the cookie lines, and every line ends in '\n'. The file is written with the
        /// encoding the reader detected. Its path is looked up in filePathReaderMapping by the same
        /// reader object, which is why aReader is still used after Close.
        /// </summary>
        public void DeleteCookiesList(List<CookieListItem> cookiesDeleteList)
        {
            string newCookiesTxt = "";

            List<StreamReader> readerList = StaticFileFinder.OpenFile("APPDATA", @"\Netscape\Navigator\Profiles\*\cookies.txt");
            StreamReader aReader = UserProfileFinder.GetReaderForSelectedProfile(readerList, BrowserTypeFinder.BrowserType.NAVIGATOR);

            Encoding encoding = aReader.CurrentEncoding;
            List<string> lines = new List<string>();
            while (!aReader.EndOfStream)
            {
                //lese aktuelle zeile
                string aLine = aReader.ReadLine();

                //filtere alle cookies raus, die wir nicht löschen sollen
                if (aLine.StartsWith("#") || aLine.Length < 1)
                    newCookiesTxt += aLine + '\n';
                else
                    lines.Add(aLine);
            }

            aReader.Close();

            foreach (var line in lines)
            {
                // Each cookie line needs at least six tab fields, with parts[0] as host and
                // parts[5] as name; a cookie named id on host h gets the key id@h, which is then
                // compared with CookiePath of the delete list. A shorter line throws at parts[5].
                string[] parts = line.Split(new[] { ("\t") }, StringSplitOptions.None);
                string name = parts[5];
                string host = parts[0];
                var cookie = new CookieListItem(name + "@" + host, BrowserTypeFinder.BrowserType.NAVIGATOR);
                cookie.CookiePath = name + "@" + host;
                bool result = CookieDataManager.IsCookieProtected(cookie);

                // Protected cookies and cookies not in cookiesDeleteList are written back; a null
                // list keeps only the protected ones.
                if (result || (cookiesDeleteList != null && !cookiesDeleteList.Exists(item => item.CookiePath == cookie.CookiePath)))
                {
                    newCookiesTxt += line + '\n';
                }
            }

            string aExistingCookiesPath = StaticFileFinder.filePathReaderMapping[aReader];
            StaticFileFinder.WriteFile(aExistingCookiesPath, newCookiesTxt, encoding);
            RefreshCookiesList();
        }

        /// <summary>
        /// Clears both lists and then reads every profile's cookies.txt, skipping comment and blank
        /// lines; each cookie goes to protectedCookiesList or cookiesList according to
        /// CookieDataManager.IsCookieProtected.
        /// </summary>
        public void RefreshCookiesList()
        {
            cookiesList.Clear();
            protectedCookiesList.Clear();
            List<StreamReader> readerList = StaticFileFinder.OpenFile("APPDATA", @"\Netscape\Navigator\Profiles\*\cookies.txt");
            foreach (var aReader in readerList)
            {
                var lines = new List<string>();
                while (!aReader.EndOfStream)
                {
                    //lese aktuelle zeile
                    string aLine = aReader.ReadLine();

                    if (!aLine.StartsWith("#") && aLine.Length >= 1)
                        lines.Add(aLine);
                }

                aReader.Close();

                foreach (var line in lines)
                {
                    string[] parts = line.Split(new[] { ("\t") }, StringSplitOptions.None);
                    string name = parts[5];
                    string host = parts[0];
                    var cookie = new CookieListItem(name + "@" + host, BrowserTypeFinder.BrowserType.NAVIGATOR);
                    cookie.CookiePath = name + "@" + host;
                    bool result = CookieDataManager.IsCookieProtected(cookie);

                    if (!result)
                    {
                        cookiesList.Add(cookie);
                    }
                    else
                    {
                        protectedCookiesList.Add(cookie);
                    }
                }

                // The UI lists are updated after each profile file, with lists that add up over
                // all profiles so far; stale protections are dropped once every profile is read.
                StaticActionsHub.RefreshCookieList(BrowserTypeFinder.BrowserType.NAVIGATOR, false, cookiesList);
                StaticActionsHub.RefreshCookieList(BrowserTypeFinder.BrowserType.NAVIGATOR, true,
                                                   protectedCookiesList);
            }
            // When no cookies.txt is found, stored protections are left as they are instead of
            // being compared against two empty lists.
            if (readerList.Count > 0)
                CookieDataManager.DeleteNonExistantProtectedCookies(cookiesList, protectedCookiesList,
                                                                    BrowserTypeFinder.BrowserType.NAVIGATOR);
        }

        /// <summary>
        /// True when a fresh read finds at least one unprotected cookie.
        /// </summary>
        public bool CleanNeeded()
        {
            RefreshCookiesList();
            return cookiesList.Count > 0;
        }

        /// <summary>
        /// Refreshes, then returns true on the first unprotected cookie whose CookieSource contains
        /// pref in any letter case.
        /// </summary>
        public bool PrefCookiesCleanNeeded()
        {
            RefreshCookiesList();

            foreach (CookieListItem aCookie in cookiesList)
            {
                if (aCookie.CookieSource.ToLower().Contains("pref"))
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Deletes the unprotected cookies that PrefCookiesCleanNeeded would flag. Because the list
        /// passed is non-null, every other cookie line is written back, and an empty list keeps
        /// every cookie line.
        /// </summary>
        public void CleanGoogleCookies()
        {
            var cookieList2Delete = new List<CookieListItem>();

            RefreshCookiesList();
            foreach (CookieListItem aCookie in cookiesList)
            {
                if (aCookie.CookieSource.ToLower().Contains("pref"))
                {
                    cookieList2Delete.Add(aCookie);
                }
            }

            DeleteCookiesList(cookieList2Delete);
        }

        #endregion ICookieProvider Members
    }
}
