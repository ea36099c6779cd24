using Commons.DataManager.BrowserTypeFinder;

namespace BrowserLibs.DataManager.Cookies
{
    /// <summary>
    /// One cookie of a browser as the cookie lists show it. CookieSource is the text it was made
    /// from ("name@host" and the like); CookiePath where the browser keeps it (a file, a row id or
    /// the same text).
    /// </summary>
    public class CookieListItem
    {
        public CookieListItem(string cookieSource, BrowserType browserType)
        {
            CookieSource = cookieSource;
            DisplayName = cookieSource;
            CookiePath = cookieSource;
            BrowserType = browserType;
        }

        public string CookieSource { get; set; }
        public string DisplayName { get; set; }
        public string CookiePath { get; set; }
        public string Host { get; set; }
        public string Path { get; set; }
        public BrowserType BrowserType { get; set; }

        public override string ToString()
        {
            return DisplayName;
        }
    }
}
