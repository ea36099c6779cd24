using System;
using System.Collections.Generic;
using BrowserLibs.Cleanup.GoogleChrome;
using BrowserLibs.Cleanup.Interfaces;
using BrowserLibs.Cleanup.MozillaFirefox3;
using BrowserLibs.DataManager.Cookies;
using Commons.DataManager.BrowserTypeFinder;
using Commons.Helper;

namespace BrowserLibs.Cleanup
{
    /// <summary>
    /// The cookie providers of the browsers and the list of cookies the user protected from
    /// cleaning. A protected cookie is kept as "browser|source" in the setting ProtectedCookies.
    /// </summary>
    public class CookieDataManager
    {
        private const string PROTECTED_COOKIES_KEY = "ProtectedCookies";
        private const char SEPARATOR = '\n';

        private static readonly Dictionary<BrowserType, ICookieProvider> providers = new Dictionary<BrowserType, ICookieProvider>();

        public static ICookieProvider GetCookieProvider(BrowserType browserType)
        {
            lock (providers)
            {
                if (!providers.ContainsKey(browserType))
                {
                    switch (browserType)
                    {
                        case BrowserType.FIREFOX_3:
                            providers[browserType] = new Firefox3CookieProvider();
                            break;
                        case BrowserType.CHROME:
                            providers[browserType] = new ChromeCookieProvider();
                            break;
                        case BrowserType.FIREFOX_2:
                            providers[browserType] = new MozillaFirefox2.Firefox2CookieProvider();
                            break;
                        case BrowserType.INTERNET_EXPLORER:
                            providers[browserType] = new InternetExplorer.ExplorerCookieProvider();
                            break;
                        case BrowserType.OPERA:
                            providers[browserType] = new Opera.OperaCookieProvider();
                            break;
                        case BrowserType.OPERA_10:
                            providers[browserType] = new Opera15.Opera15CookieProvider();
                            break;
                        case BrowserType.NAVIGATOR:
                            providers[browserType] = new NetscapeNavigator.NavigatorCookieProvider();
                            break;
                        case BrowserType.SAFARI:
                            providers[browserType] = new AppleSafari.SafariCookieProvider();
                            break;
                        default:
                            return null;
                    }
                }
                return providers[browserType];
            }
        }

        private static List<string> LoadProtected()
        {
            var entry = Commons.StaticSettingsKeeper.Settings.Sk.GetEntry(PROTECTED_COOKIES_KEY);
            var list = new List<string>();
            if (entry != null && !string.IsNullOrEmpty(entry.Value))
                list.AddRange(entry.Value.Split(SEPARATOR));
            return list;
        }

        private static void SaveProtected(List<string> list)
        {
            Commons.StaticSettingsKeeper.Settings.Sk.SetEntry(PROTECTED_COOKIES_KEY, string.Join(SEPARATOR.ToString(), list.ToArray()));
        }

        private static string Key(CookieListItem item)
        {
            return item.BrowserType + "|" + item.CookieSource;
        }

        public static bool IsCookieProtected(CookieListItem item)
        {
            return LoadProtected().Contains(Key(item));
        }

        /// <summary>
        /// Drops from the protected list the browser's entries that no longer stand in its cookies.
        /// </summary>
        public static void DeleteNonExistantProtectedCookies(List<CookieListItem> cookies, List<CookieListItem> protectedCookies, BrowserType browserType)
        {
            List<string> list = LoadProtected();
            var found = new List<string>();
            foreach (CookieListItem item in protectedCookies)
                found.Add(Key(item));
            int removed = list.RemoveAll(k => k.StartsWith(browserType + "|") && !found.Contains(k));
            if (removed > 0)
                SaveProtected(list);
        }

        public static List<CookieListItem> RefreshAndGetCookieLists(BrowserType browserType)
        {
            ICookieProvider provider = GetCookieProvider(browserType);
            if (provider == null)
                return new List<CookieListItem>();
            try
            {
                provider.RefreshCookiesList();
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }
            return provider.Cookies ?? new List<CookieListItem>();
        }

        public bool isCleanupNeeded(BrowserType browserType)
        {
            ICookieProvider provider = GetCookieProvider(browserType);
            return provider != null && provider.CleanNeeded();
        }

        public bool DomCookiesExist()
        {
            var provider = GetCookieProvider(BrowserType.FIREFOX_3) as ICleanDomCookies;
            return provider != null && provider.DomCookiesExist();
        }
    }
}
