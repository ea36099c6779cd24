/*
 * Reads a tab-separated cookie text file for the selected profile and splits its lines into
 * unprotected and protected cookies. It can also rewrite the file without chosen entries. Lines
 * that are empty or start with 0 are never treated as cookies. Each parsed cookie is keyed as
 * name@host and checked against CookieDataManager's protected set. RefreshCookiesList refills the
 * two lists and publishes both through StaticActionsHub under BrowserType.CHROME. A completed
 * delete makes CleanNeeded return false from then on.
 */
using System;
using System.Collections.Generic;

using BrowserLibs.Cleanup;
using BrowserLibs.Cleanup.Interfaces;
using Commons.DataManager.FileFinder;
using System.IO;
using Commons.Helper;
using Commons.DataManager;
using BrowserLibs.DataManager.Cookies;
using Commons.DataManager.BrowserTypeFinder;
using BrowserLibs.Cleanup.EventManager;
using System.Text;

internal sealed class TextCookieProvider : ICookieProvider
{
    /// <summary>
    /// Unprotected cookies from the last refresh. The Cookies property hands out this same list, so
    /// callers see it cleared and refilled on each refresh.
    /// </summary>
    private readonly List<CookieListItem> cookies = new List<CookieListItem>();
    private readonly List<CookieListItem> protectedCookies = new List<CookieListItem>();
    /// <summary>
    /// Set after any DeleteCookiesList run and never cleared here, so CleanNeeded stays false for
    /// the rest of this instance's life.
    /// </summary>
    private bool deleted;

    #region UI display helper methods

    public List<CookieListItem> Cookies
    {
        get { return cookies; }
    }

    #endregion

    #region ICookies Members

    public void DeleteCookiesList(List<CookieListItem> toBeDeletedList)
    {
        String toBeRewritenFileStr = String.Empty;
        StreamReader readerForSpUser = null;
        List<String> cookieStrings = new List<String>();
        System.Text.Encoding fileEncoding = null;

        try
        {
            // Opens candidate files named Cookies with any extension, while RefreshCookiesList
            // asks for .txt. The profile's reader is then chosen from that list.
            List<StreamReader> oldReader = StaticFileFinder.OpenFile("Cookies", "*");
            if (oldReader.Count > 0)
            {
                readerForSpUser = UserProfileFinder.GetReaderForSelectedProfile(
                    oldReader, BrowserType.CHROME);
                
                if (readerForSpUser != null)
                {
                    fileEncoding = readerForSpUser.CurrentEncoding;
                    while (!readerForSpUser.EndOfStream)
                    {
                        string curLine = readerForSpUser.ReadLine();
                        // Empty lines and lines starting with 0 are copied into the output
                        // unchanged and in their original order. Everything else is held back to
                        // be filtered below.
                        if (curLine.StartsWith("0") || curLine.Length < 1)
                        {
                            toBeRewritenFileStr += curLine + '\n';
                        }
                        else
                        {
                            cookieStrings.Add(curLine);
                        }
                    }
                }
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
                if (readerForSpUser != null)
                    readerForSpUser.Close();
            }
            catch (Exception exp)
            {
                Logger.LogException(exp);
            }
        }

        // Protected entries and entries not in toBeDeletedList are written back; a null list
        // drops every unprotected cookie.
        foreach (string curCookieStr in cookieStrings)
        {
            string[] cookieLines = curCookieStr.Split(new string[] { "\t" },
                StringSplitOptions.None);

            // Field 5 is the cookie's name and field 0 its host, so the key is "name@host", e.g.
            // "sid@.example.com". An entry with fewer than six tab-separated fields throws here,
            // outside any catch, and the file is not written.
            string cpath = cookieLines[5];
            string cname = cookieLines[0];

            CookieListItem item = new CookieListItem(cpath + '@' + cname, BrowserType.CHROME);
            item.CookiePath = cpath + '@' + cname;

            Boolean isprotected = CookieDataManager.IsCookieProtected(item);

            if (isprotected || (toBeDeletedList != null && !toBeDeletedList.Exists(c => c.CookiePath == item.CookiePath)))
            {
                // Kept entries are appended after all copied lines, so the file's original line
                // order is not kept.
                toBeRewritenFileStr += curCookieStr + '\n';
            }
        }

        // Nothing is written unless a reader for the profile was found and its encoding read. The
        // file is rewritten in that same encoding, at the path recorded for that reader.
        if ((readerForSpUser != null) && (fileEncoding != null))
        {
            string filePath = StaticFileFinder.filePathReaderMapping[readerForSpUser];
            StaticFileFinder.WriteFile(filePath, toBeRewritenFileStr, fileEncoding);
        }

        // Refreshing after the write republishes both lists from the rewritten file.
        RefreshCookiesList();
        deleted = true;
    }

    #endregion

    public void RefreshCookiesList()
    {
        cookies.Clear();
        protectedCookies.Clear();

        List<StreamReader> openFile = StaticFileFinder.OpenFile("Cookies", ".txt");

        // A null result is logged, and the method returns with both lists already cleared and
        // nothing published.
        if (openFile == null)
        {
            Logger.LogError("Opened file was considered NULL");
            return;
        }

        StreamReader readerForSpUser = UserProfileFinder.GetReaderForSelectedProfile(openFile, BrowserType.CHROME);

        if (readerForSpUser == null)
        {
            Logger.LogError("readerForSpUser null aaaaaaaa");
            return;
        }

        List<String> cookieStrings = new List<String>();
        try
        {
            while (!readerForSpUser.EndOfStream)
            {
                string curLine = readerForSpUser.ReadLine();
                if (!curLine.StartsWith("0") && curLine.Length >= 1)
                {
                    cookieStrings.Add(curLine);
                }
            }
        }
        catch (Exception ex)
        {
            Logger.LogException(ex);
        }
        readerForSpUser.Close();
        foreach (string curCookieStr in cookieStrings)
        {
            // A line with fewer than six fields throws on indexing. Here that is caught per line,
            // so the line is skipped and the rest are still read.
            try
            {
                string[] cookieLines = curCookieStr.Split(new string[] { "\t" },
                    StringSplitOptions.None);

                string cpath = cookieLines[5];
                string cname = cookieLines[0];

                CookieListItem ret = new CookieListItem(cpath + '@' + cname, BrowserType.CHROME);
                ret.CookiePath = cpath + '@' + cname;
                var isProtected = CookieDataManager.IsCookieProtected(ret);
                if (!isProtected)
                {
                    cookies.Add(ret);
                }
                else
                {
                    protectedCookies.Add(ret);
                }
            }
            catch (System.Exception excEx)
            {
                Logger.LogException(excEx);
            }
        }

        StaticActionsHub.RefreshCookieList(BrowserType.CHROME, false, cookies);
        StaticActionsHub.RefreshCookieList(BrowserType.CHROME, true, protectedCookies);
        CookieDataManager.DeleteNonExistantProtectedCookies(cookies, protectedCookies, BrowserType.CHROME);
	}

    /// <inheritdoc />
    public Boolean CleanNeeded()
    {
        if (deleted)
        {
            return false;
        }

        // Refreshing here also republishes both lists to the interface.
        RefreshCookiesList();

        return cookies.Count > 0;
    }

    /// <inheritdoc />
    public Boolean PrefCookiesCleanNeeded()
    {
        RefreshCookiesList();

        // Only unprotected cookies are checked; the match is a lower-cased substring test against
        // Encryptor.GoogleAnalyticsUrl.
        foreach (CookieListItem clI in cookies)
        {
            if (clI.CookieSource.ToLower().Contains(Encryptor.GoogleAnalyticsUrl))
            {
                return true;
            }
        }
        return false;
    }

    /// <inheritdoc />
    public void CleanGoogleCookies()
    {
        List<CookieListItem> tempCookie = new List<CookieListItem>();
        // Refreshed first. The delete then rewrites the file from what is on disk, dropping the
        // entries of tempCookie.
        this.RefreshCookiesList();

        // Because the list passed on is not null, every unprotected cookie outside tempCookie is
        // written back, and only the matches are dropped.
        foreach (CookieListItem clI in cookies)
        {
            if (clI.CookieSource.ToLower().Contains(Encryptor.GoogleAnalyticsUrl))
            {
                tempCookie.Add(clI);
            }
        }

        DeleteCookiesList(tempCookie);
    }
}
