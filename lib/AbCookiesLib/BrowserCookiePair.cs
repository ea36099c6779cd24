using System;
using System.Collections.Generic;
using BrowserLibs.Cleanup;
using BrowserLibs.Cleanup.Interfaces;
using BrowserLibs.DataManager.Cookies;
using Commons.DataManager.BrowserTypeFinder;
using Commons.Helper;

namespace AbCookiesLib
{
    /// <summary>
    /// A cookie as the cookie grids show it: where it came from and what it is.
    /// </summary>
    public class Cookie
    {
        public Cookie(CookieListItem item)
        {
            Item = item;
            CookieSource = item.CookieSource;
            Comment = item.DisplayName;
        }

        public CookieListItem Item { get; private set; }
        public string CookieSource { get; set; }
        public string Comment { get; set; }
    }

    public class BrowserCookiePair
    {
        public BrowserCookiePair(BrowserType browser, Cookie cookie)
        {
            Browser = browser;
            Cookie = cookie;
        }

        public BrowserType Browser { get; private set; }
        public Cookie Cookie { get; private set; }
    }

    /// <summary>
    /// Finds and deletes the cookies of one site family (e.g. "google", "youtube") in every
    /// installed browser. Protected cookies are not listed.
    /// </summary>
    public static class CookieFinder
    {
        public static List<BrowserCookiePair> FindCookies(string siteFamily)
        {
            var pairs = new List<BrowserCookiePair>();
            foreach (BrowserType browser in BrowserFinder.GetInstalledBrowserTypes())
            {
                if (BrowserFinder.IsBrowserIgnored(browser))
                    continue;
                foreach (CookieListItem item in CookieDataManager.RefreshAndGetCookieLists(browser))
                {
                    if (item.CookieSource != null && item.CookieSource.ToLower().Contains(siteFamily)
                        && !CookieDataManager.IsCookieProtected(item))
                        pairs.Add(new BrowserCookiePair(browser, new Cookie(item)));
                }
            }
            return pairs;
        }

        public static void DeleteCookies(List<BrowserCookiePair> pairs)
        {
            var byBrowser = new Dictionary<BrowserType, List<CookieListItem>>();
            foreach (BrowserCookiePair pair in pairs)
            {
                if (!byBrowser.ContainsKey(pair.Browser))
                    byBrowser[pair.Browser] = new List<CookieListItem>();
                byBrowser[pair.Browser].Add(pair.Cookie.Item);
            }
            foreach (KeyValuePair<BrowserType, List<CookieListItem>> entry in byBrowser)
            {
                try
                {
                    ICookieProvider provider = CookieDataManager.GetCookieProvider(entry.Key);
                    if (provider != null)
                        provider.DeleteCookiesList(entry.Value);
                }
                catch (Exception ex)
                {
                    Logger.LogException(ex);
                }
            }
        }
    }
}
