/*
 * Keeps two lists built from an XML cookie file, one entry per cookies element: unprotected
 * cookies, and those CookieDataManager marks protected. Each cookie's CookiePath is the text of
 * its domain property, and deletion matches on that same domain, so entries taken from the Cookies
 * list line up with their XML elements. RefreshCookiesList rebuilds and publishes both lists.
 * DeleteCookiesList removes matching elements, saves the file, refreshes, and sets the flag that
 * makes CleanNeeded return false afterwards.
 */
using System;

using BrowserLibs.Cleanup;
using BrowserLibs.Cleanup.Interfaces;
using Commons.DataManager.BrowserTypeFinder;
using System.Collections.Generic;
using System.Linq;
using System.IO;
using Commons.Helper;
using BrowserLibs.DataManager.Cookies;
using System.Xml;
using BrowserLibs.Cleanup.EventManager;


/// <summary>
/// Reads cookies from Opera\Cookies4.xml in roaming app data and reports them to the user interface
/// under BrowserType.SAFARI.
/// </summary>
[System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming",
    "CA1704:IdentifiersShouldBeSpelledCorrectly", MessageId = "Histro")]
internal sealed class XmlCookieProvider : ICookieProvider
{
    private readonly List<CookieListItem> cookies = new List<CookieListItem>();
    private readonly List<CookieListItem> protectedCookies = new List<CookieListItem>();
    /// <summary>
    /// Set by DeleteCookiesList and never cleared here. Once set, CleanNeeded returns false without
    /// reading the file.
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
        string cookieFilePath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) +
            @"\Opera\Cookies4.xml";

        // The conversion runs before the existence check, so it is attempted even when the file
        // does not exist.
        PlConverter.ConvertPlistFile(cookieFilePath);

        XmlDocument xmlDocument = new XmlDocument();
        if (!File.Exists(cookieFilePath))
        {
            return;
        }

        // Load is not in a try here, so a malformed file throws to the caller, unlike in
        // RefreshCookiesList.
        xmlDocument.Load(cookieFilePath);
        XmlNodeList xnList = xmlDocument.SelectNodes("/collection/cookies");

        if (xnList != null)
        {
            // The matches are copied to a list first, so removing an element from its parent does
            // not change the sequence being walked.
            foreach (XmlNode xn in xnList.Cast<XmlNode>().ToList())
            {
                if (!xn.Name.Equals("cookies"))
                {
                    continue;
                }

                string domainValue = string.Empty;

                foreach (XmlNode node in xn.SelectNodes("prop"))
                {
                    if (node.InnerText.Equals("domain"))
                    {
                        XmlNode item1 = node.SelectSingleNode("valstr");
                        domainValue = item1.InnerText;
                    }
                }

                // A null list throws here. Protected items are skipped. The first unprotected item
                // whose CookiePath equals the element's domain removes the element and ends the
                // inner loop.
                foreach (CookieListItem item in toBeDeletedList)
                {
                    bool isprotected = CookieDataManager.IsCookieProtected(item);

                    if (isprotected)
                    {
                        continue;
                    }

                    if (domainValue.Equals(item.CookiePath))
                    {
                        try
                        {
                            xn.ParentNode.RemoveChild(xn);
                            break;
                        }
                        catch (Exception ex)
                        {
                            Logger.LogException(ex);
                        }
                    }
                }
            }
        }

        // The file is saved even when nothing was removed.
        xmlDocument.Save(cookieFilePath);
        RefreshCookiesList();

        deleted = true;
    }

    #endregion

    public void RefreshCookiesList()
    {
        cookies.Clear();
        protectedCookies.Clear();
        string cookieFilePath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) +
                                      @"\Opera\Cookies4.xml";

        XmlDocument xmlDocument = new XmlDocument();
        try
        {
            // A nonexistent or unreadable file makes the method return with both lists cleared and
            // nothing published.
            if (!File.Exists(cookieFilePath))
            {
                return;
            }

            xmlDocument.Load(cookieFilePath);
        }
        catch
        {
            return;
        }

        XmlNodeList xnList = xmlDocument.SelectNodes("/collection/cookies");
        if (xnList != null)
        {
            foreach (XmlNode xn in xnList)
            {
                // Properties absent from an element stay as empty strings, so every element still
                // yields an item.
                string expDate = string.Empty, session = string.Empty, domain = string.Empty;

                if (xn != null)
                {
                    foreach (XmlNode node in xn.SelectNodes("prop"))
                    {
                        if (node.InnerText.Equals("domain"))
                        {
                            XmlNode item1 = node.SelectSingleNode("valstr");
                            domain = item1.InnerText;
                        }
                        else if (node.InnerText.Equals("session"))
                        {
                            XmlNode item2 = node.SelectSingleNode("valstr");
                            session = item2.InnerText;
                        }
                        else if (node.InnerText.Equals("expires"))
                        {
                            XmlNode item3 = node.SelectSingleNode("valstr");
                            expDate = item3.InnerText;
                        }
                    }
                }

                // The item is built from expires@session and given the domain as its CookiePath.
                // For example, an element with domain .example.com, session 1 and expires 2 gives
                // 2@1 and CookiePath .example.com.
                CookieListItem ret = new CookieListItem(expDate + '@' + session, BrowserType.SAFARI);
                ret.CookiePath = domain;
                bool isProtected = CookieDataManager.IsCookieProtected(ret);

                if (!isProtected)
                {
                    cookies.Add(ret);
                }
                else
                {
                    protectedCookies.Add(ret);
                }
            }
        }

        StaticActionsHub.RefreshCookieList(BrowserType.SAFARI, false, cookies);
        StaticActionsHub.RefreshCookieList(BrowserType.SAFARI, true, protectedCookies);
        CookieDataManager.DeleteNonExistantProtectedCookies(cookies, protectedCookies, BrowserType.SAFARI);
    }

    /// <inheritdoc />
    public Boolean CleanNeeded()
    {
        if (deleted)
        {
            return false;
        }

        RefreshCookiesList();

        return cookies.Count > 0;
    }

    /// <inheritdoc />
    public Boolean PrefCookiesCleanNeeded()
    {
        RefreshCookiesList();

        // Only unprotected cookies are checked, with a lower-cased substring test against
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
        this.RefreshCookiesList();

        // Matched items carry their domain as CookiePath, which is what DeleteCookiesList compares
        // against each element's domain.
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
