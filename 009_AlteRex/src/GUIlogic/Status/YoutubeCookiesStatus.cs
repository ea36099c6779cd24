/*
 * Builds display rows for YouTube cookie pairs in the same way as
 * TrackingCookiesStatus.GetTrackingCookies, and returns TrackingCookiesStatus objects so both
 * results have the same shape. There are two differences. UNKNOWN_BROWSER_TYPE gets a YouTube
 * image from the AlteRex project resources instead of no icon. An empty list gives one placeholder
 * row using the NoYoutubeCookiesFound language entry.
 */
using BrowserTypeFinder = Commons.DataManager.BrowserTypeFinder;
using System.Drawing;
using System.Collections.Generic;
using Commons.DataManager;
using Commons.Properties;
using AbCookiesLib;

namespace AlteRex.GUIlogic.Status
{
    class YoutubeCookiesStatus
    {
        public Bitmap Icon { get; set; }
        public string Label { get; set; }
        public string Comment { get; set; }

        public static List<TrackingCookiesStatus> GetYoutubeCookies(
            List<BrowserCookiePair> pairsList)
        {
            List<TrackingCookiesStatus> retList = new List<TrackingCookiesStatus>();
            // pairsList must not be null, because both the loop and the Count check dereference
            // it.
            foreach (BrowserCookiePair pair in pairsList)
            {
                // Any browser type without a case below leaves this null, and that row then has no
                // icon.
                Bitmap image = null;
                switch (pair.Browser)
                {
                    case BrowserTypeFinder.BrowserType.CHROME:
                        image = Resources.Chrome_small;
                        break;
                    case BrowserTypeFinder.BrowserType.FIREFOX_3:
                        image = Resources.Firefox_small;
                        break;
                    case BrowserTypeFinder.BrowserType.FIREFOX_2:
                        image = Resources.Firefox_small;
                        break;
                    case BrowserTypeFinder.BrowserType.INTERNET_EXPLORER:
                        image = Resources.IE_small;
                        break;
                    case BrowserTypeFinder.BrowserType.NAVIGATOR:
                        image = Resources.Netscape_small;
                        break;
                    case BrowserTypeFinder.BrowserType.OPERA:
                        image = Resources.Opera_small;
                        break;
                    case BrowserTypeFinder.BrowserType.OPERA_10:
                        image = Resources.Opera_small;
                        break;
                    case BrowserTypeFinder.BrowserType.SAFARI:
                        image = Resources.Safari_small;
                        break;
                    // Pairs with an unknown browser still get an icon here, taken from
                    // AlteRex.Properties rather than the Commons.Properties resources used by the
                    // other cases.
                    case BrowserTypeFinder.BrowserType.UNKNOWN_BROWSER_TYPE:
                        image = AlteRex.Properties.Resources.Google_YouTube_40;
                        break;
                }
                string label = pair.Cookie.CookieSource;
                string comment = pair.Cookie.Comment;
                // Rows are built as TrackingCookiesStatus, so the Icon, Label and Comment
                // properties declared on this class are not set by this method.
                retList.Add(new TrackingCookiesStatus() { Icon = image, Label = label, Comment = comment});
            }
            // The placeholder row is added only after the loop has added nothing, so callers
            // always receive at least one row.
            if(pairsList.Count == 0)
            {
                Bitmap image = Resources.Automatic;
                string label = StaticLanguageManager.language.GetEntry("AlteRex.GUIlogic.Status.NoYoutubeCookiesFound");
                retList.Add(new TrackingCookiesStatus() { Icon = image, Label = label, Comment = "" });
            }
            return retList;
        }
    }
}
