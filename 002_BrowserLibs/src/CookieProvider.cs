/*
 * Lists, filters and deletes entries in a text settings file found through StaticFileFinder,
 * treating each non-comment, non-blank line as one cookie keyed by its sixth and first
 * space-separated fields. RefreshCookiesList fills two lists split by the protection check and
 * announces both. DeleteCookiesList rewrites the file and then refreshes, and the query and
 * host-filter methods all refresh first, so they work from the current file contents.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using Commons.DataManager;
using Commons.DataManager.BrowserTypeFinder;
using Commons.DataManager.FileFinder;
using Commons.Helper;
using BrowserLibs.Cleanup.Interfaces;
using BrowserLibs.DataManager.Cookies;

internal sealed class CookieProvider : ICookieProvider
{
    /// <summary>
    /// Holds the unprotected entries; this same instance is handed out by Cookies and passed to
    /// events, then cleared and refilled on every refresh.
    /// </summary>
    private readonly List<CookieListItem> cookieList = new List<CookieListItem>();

    private readonly List<CookieListItem> cookieListProtected = new List<CookieListItem>();

    public CookieProvider()
    {
    }

    public List<CookieListItem> Cookies { get { return cookieList; } }

    /// <summary>
    /// Rewrites the file keeping comments, blank lines, protected entries and entries not in
    /// cookies; a null list drops every unprotected entry.
    /// </summary>
    public void DeleteCookiesList(List<CookieListItem> cookies)
    {
        string buff = string.Empty;
        List<StreamReader> readers = StaticFileFinder.OpenFile("%appdata%", @"\Macromedia\Flash Player\macromedia.com\support\flashplayer\sys\settings.sol");
        StreamReader reader = UserProfileFinder.GetReaderForSelectedProfile(readers,BrowserType.INTERNET_EXPLORER);
        Encoding enc = reader.CurrentEncoding;
        var list = new List<string>();

        while (!reader.EndOfStream)
        {
            string s = reader.ReadLine();
            // Comment and blank lines go into the output buffer straight away, so after a rewrite
            // they all sit ahead of the kept entries.
            if (s.StartsWith("#") || s.Length < 1)
            {
                buff += s + '\n';
                continue;
            }
            list.Add(s);
        }
        reader.Close();


        foreach (string s2 in list)
        {
            // Splits on single spaces without removing empty entries, so each data line needs at
            // least six fields; "a b c d e f" yields the key f@a.
            string[] domain = s2.Split(new[] { " " }, StringSplitOptions.None);
            string browserName = domain[5];
            string cookieName = domain[0];
            var cuItem = new CookieListItem(browserName + '@' + cookieName, BrowserType.INTERNET_EXPLORER);
            cuItem.CookiePath = browserName + '@' + cookieName;

            bool keep = BrowserLibs.Cleanup.CookieDataManager.IsCookieProtected(cuItem);
            if (keep || (cookies != null && !cookies.Exists(item => item.CookiePath == cuItem.CookiePath)))
            {
                buff += s2 + '\n';
            }
        }

        // Only the file behind the selected profile's reader is rewritten, using its detected
        // encoding and \n line endings.
        string filePath = StaticFileFinder.filePathReaderMapping[reader];
        StaticFileFinder.WriteFile(filePath, buff, enc);
        RefreshCookiesList();
    }

    public void RefreshCookiesList()
    {
        cookieList.Clear();
        cookieListProtected.Clear();

        List<StreamReader> readers = StaticFileFinder.OpenFile("%appdata%", @"\Macromedia\Flash Player\macromedia.com\support\flashplayer\sys\settings.sol");

        // The lists are not cleared between files, so with several files each pair of events
        // carries all entries read so far.
        foreach(StreamReader reader in readers)
        {
            var list = new List<string>();
            while (!reader.EndOfStream)
            {
                string s = reader.ReadLine();
                if (!s.StartsWith("#") && s.Length >= 1)
                {
                    list.Add(s);
                }
            }
            reader.Close();

            foreach (string s2 in list)
            {
                string[] domain = s2.Split(new[] {" "}, StringSplitOptions.None);
                string browserName = domain[5];
                string cookieName = domain[0];
                CookieListItem cuItem = new CookieListItem(browserName + '@' + cookieName, BrowserType.INTERNET_EXPLORER);
                cuItem.CookiePath = browserName + '@' + cookieName;

                bool keep = BrowserLibs.Cleanup.CookieDataManager.IsCookieProtected(cuItem);
                if (!keep)
                {
                    cookieList.Add(cuItem);
                }
                else
                {
                    cookieListProtected.Add(cuItem);
                }
            }
            BrowserLibs.Cleanup.EventManager.StaticActionsHub.RefreshCookieList(BrowserType.INTERNET_EXPLORER, false, cookieList);
            BrowserLibs.Cleanup.EventManager.StaticActionsHub.RefreshCookieList(BrowserType.INTERNET_EXPLORER, true, cookieListProtected);
        }
        // Stale protections are dropped once every file is read.
        if (readers.Count > 0)
            BrowserLibs.Cleanup.CookieDataManager.DeleteNonExistantProtectedCookies(cookieList, cookieListProtected, BrowserType.INTERNET_EXPLORER);
    }

    public bool CleanNeeded()
    {
        // Refreshing here re-reads the file and raises the list events as a side effect.
        RefreshCookiesList();

        return cookieList.Count > 0;
    }

    public bool PrefCookiesCleanNeeded()
    {
        RefreshCookiesList();
        foreach (CookieListItem temp in cookieList)
        {
            // The source is lowercased before the substring test, so the host match ignores case.
            if (temp.CookieSource.ToLower().Contains("www.google.com"))
            {
                return true;
            }
        }
        return false;
    }


    public void CleanGoogleCookies()
    {
        var cookiestoDelete = new List<CookieListItem>();
        RefreshCookiesList();
        foreach (CookieListItem temp in cookieList)
        {
            if (temp.CookieSource.ToLower().Contains("www.google.com"))
            {
                cookiestoDelete.Add(temp);
            }
        }
        // A non-null list keeps every entry not in it; an empty list still rewrites the file but
        // removes nothing.
        DeleteCookiesList(cookiestoDelete);
    }
}
