using System;
using System.IO;
using BrowserLibs.Cleanup;
using BrowserLibs.Cleanup.DataManager;
using Commons.DataManager;
using Commons.DataManager.BrowserTypeFinder;
using Xunit;

namespace BrowserTools.Tests
{
    /// <summary>
    /// 002's cleaners on a Firefox profile made in a home folder of its own.
    /// </summary>
    [Collection("Own home")]
    public class FirefoxCleanupTests : OwnHomeTests
    {
        // The history goes but for the bookmarked places and their icons; every cookie goes.
        [Fact]
        public void HistoryAndCookiesOfAFirefoxProfileAreCleaned()
        {
            Directory.CreateDirectory(Path.Combine(home, ".mozilla", "firefox"));
            string profile = Path.Combine(home, ".config", "Mozilla", "Firefox", "Profiles", "q1w2e3.default");
            Directory.CreateDirectory(profile);
            string places = Path.Combine(profile, "places.sqlite");
            string cookies = Path.Combine(profile, "cookies.sqlite");
            Sql(places, "CREATE TABLE moz_places (id INTEGER PRIMARY KEY, url TEXT, favicon_id INTEGER)",
                "CREATE TABLE moz_historyvisits (id INTEGER PRIMARY KEY, place_id INTEGER, visit_date INTEGER)",
                "CREATE TABLE moz_inputhistory (place_id INTEGER, input TEXT)",
                "CREATE TABLE moz_bookmarks (id INTEGER PRIMARY KEY, fk INTEGER)",
                "CREATE TABLE moz_favicons (id INTEGER PRIMARY KEY, url TEXT)",
                "INSERT INTO moz_places VALUES (1, 'http://example.org/', 1), (2, 'http://news.example/', 2)",
                "INSERT INTO moz_historyvisits (place_id, visit_date) VALUES (1, 1), (2, 2)",
                "INSERT INTO moz_inputhistory VALUES (2, 'news')",
                "INSERT INTO moz_bookmarks (fk) VALUES (1)",
                "INSERT INTO moz_favicons VALUES (1, 'http://example.org/favicon.ico'), (2, 'http://news.example/favicon.ico')");
            Sql(cookies, "CREATE TABLE moz_cookies (id INTEGER PRIMARY KEY, name TEXT, host TEXT, path TEXT)",
                "INSERT INTO moz_cookies (name, host, path) VALUES ('sid', 'example.org', '/'), ('NID', '.google.com', '/')");

            // As 044's main window does at its start: the only profile is the one cleaned.
            UserProfileFinder.InitUserProfiles(false);
            Assert.True(HistroyDataManager.isCleanupNeeded(BrowserType.FIREFOX_3));
            HistroyDataManager.DeleteHistroy(BrowserType.FIREFOX_3);
            CookieDataManager.GetCookieProvider(BrowserType.FIREFOX_3).DeleteCookiesList(null);

            Assert.False(HistroyDataManager.isCleanupNeeded(BrowserType.FIREFOX_3));
            Assert.Equal("http://example.org/", Sql(places, "SELECT group_concat(url) FROM moz_places"));
            Assert.Equal("http://example.org/favicon.ico", Sql(places, "SELECT group_concat(url) FROM moz_favicons"));
            Assert.Equal(0L, Sql(places, "SELECT (SELECT COUNT(*) FROM moz_historyvisits) + (SELECT COUNT(*) FROM moz_inputhistory)"));
            Assert.Equal(0L, Sql(cookies, "SELECT COUNT(*) FROM moz_cookies"));
        }

        // A cookie file that can't be read leaves the user's list of protected cookies as it was.
        [Fact]
        public void ProtectedCookiesStayWhenTheCookieFileCannotBeRead()
        {
            Directory.CreateDirectory(Path.Combine(home, ".mozilla", "firefox"));
            string profile = Path.Combine(home, ".config", "Mozilla", "Firefox", "Profiles", "q1w2e3.default");
            Directory.CreateDirectory(profile);
            File.WriteAllText(Path.Combine(profile, "cookies.sqlite"), "This is not an SQLite database file.");
            string chrome = BrowserFinder.GetChromeUserProfilePath("");
            Directory.CreateDirectory(chrome);
            File.WriteAllText(Path.Combine(chrome, "Cookies"), "This is not an SQLite database file.");
            const string protectedCookies = "FIREFOX_3|SID@.google.com\nCHROME|id1@keep.example.net";
            Commons.StaticSettingsKeeper.Settings.Sk.SetEntry("ProtectedCookies", protectedCookies);
            try
            {
                UserProfileFinder.InitUserProfiles(false);
                CookieDataManager.RefreshAndGetCookieLists(BrowserType.FIREFOX_3);
                CookieDataManager.RefreshAndGetCookieLists(BrowserType.CHROME);

                Assert.Equal(protectedCookies, Commons.StaticSettingsKeeper.Settings.Sk.GetEntry("ProtectedCookies").Value);
            }
            finally
            {
                Commons.StaticSettingsKeeper.Settings.Sk.RemoveEntry("ProtectedCookies");
            }
        }
    }
}
