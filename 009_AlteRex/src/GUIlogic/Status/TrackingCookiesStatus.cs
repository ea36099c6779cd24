/*
 * Turns a list of browser/cookie pairs into display rows. Each row takes an icon for the pair's
 * browser, and uses the cookie's source as its label and the cookie's comment as its comment. An
 * empty list yields a single placeholder row with the Automatic icon and the localized "no cookies
 * found" text, so the returned list is never empty.
 */
using BrowserTypeFinder = Commons.DataManager.BrowserTypeFinder;
using System.Drawing;
using System.Collections.Generic;
using Commons.DataManager;
using Commons.Properties;
using AbCookiesLib;

namespace AlteRex.GUIlogic.Status
{
    class TrackingCookiesStatus
    {
        public Bitmap Icon { get; set; }
        public string Label { get; set; }
        public string Comment { get; set; }
        public static List<TrackingCookiesStatus> GetTrackingCookies(
            List<BrowserCookiePair> pairsList)
        {
            List<TrackingCookiesStatus> retList = new List<TrackingCookiesStatus>();
            // pairsList must not be null: both the foreach and the later Count check dereference
            // it.
            foreach (BrowserCookiePair pair in pairsList)
            {
                // A browser type with no case below, UNKNOWN_BROWSER_TYPE for example, leaves
                // image null, so that row is shown without an icon.
                Bitmap image = null;
                switch (pair.Browser)
                {
                    case BrowserTypeFinder.BrowserType.CHROME:
                        image = Resources.Chrome_small;
                        break;
                    // Both Firefox versions share one icon, and OPERA and OPERA_10 likewise share
                    // one.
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
                }
                // Label and comment are copied straight from the cookie without localization, so
                // they may be null if the cookie's fields are.
                string label = pair.Cookie.CookieSource;
                string comment = pair.Cookie.Comment;
                retList.Add(new TrackingCookiesStatus() { Icon = image, Label = label, Comment = comment });
            }
            // This check runs after the loop, so the placeholder is added only when the loop added
            // nothing, and it is then the sole row.
            if(pairsList.Count == 0)
            {
                Bitmap image = Resources.Automatic;
                string label = StaticLanguageManager.language.GetEntry("AlteRex.GUIlogic.Status.NoCookiesFound");
                // The comment is set to an empty string rather than null, so the placeholder row
                // always has text in every column.
                retList.Add(new TrackingCookiesStatus() { Icon = image, Label = label, Comment = ""});
            }
            return retList;
        }
    }
}
