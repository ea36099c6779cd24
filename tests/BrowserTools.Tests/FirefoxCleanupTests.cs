using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using BrowserLibs.Cleanup;
using BrowserLibs.Cleanup.Interfaces;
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
            string profile = FirefoxProfile("q1w2e3.default");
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

        // A full cookie delete while Firefox runs deletes nothing and leaves its cookies to clean
        // once it is closed. The full edition's provider is made anew, as the shared one may be
        // cleaned already; ignoring Firefox stands in for its process, as both make the refresh
        // read nothing.
        [Fact]
        public void CookiesStayToCleanAfterADeleteWhileFirefoxRuns()
        {
            string profile = FirefoxProfile("q1w2e3.default");
            string cookies = Path.Combine(profile, "cookies.sqlite");
            Sql(cookies, "CREATE TABLE moz_cookies (id INTEGER PRIMARY KEY, name TEXT, host TEXT, path TEXT)",
                "INSERT INTO moz_cookies (name, host, path) VALUES ('sid', 'example.org', '/')");
            UserProfileFinder.InitUserProfiles(false);
            var provider = (ICookieProvider)Activator.CreateInstance(CookieDataManager.GetCookieProvider(BrowserType.FIREFOX_3).GetType(), true);
            var ignored = (List<BrowserType>)typeof(BrowserFinder).GetField("ignoredBrowserTypes", BindingFlags.Static | BindingFlags.NonPublic).GetValue(null);
            bool googleOnly = Commons.DataManager.StaticDataManager.EnableOnlyAntiGooleSpy;
            Commons.DataManager.StaticDataManager.EnableOnlyAntiGooleSpy = false;
            BrowserFinder.AddIgnoredBrowserType(BrowserType.FIREFOX_3);
            try
            {
                provider.DeleteCookiesList(null);
            }
            finally
            {
                ignored.Remove(BrowserType.FIREFOX_3);
                Commons.DataManager.StaticDataManager.EnableOnlyAntiGooleSpy = googleOnly;
            }

            Assert.True(provider.CleanNeeded());
            Assert.Equal(1L, Sql(cookies, "SELECT COUNT(*) FROM moz_cookies"));
        }

        // With two Netscape profiles, the cookies the user protected in each stay protected.
        [Fact]
        public void ProtectedCookiesOfEveryNetscapeProfileStay()
        {
            string profiles = Path.Combine(home, ".config", "Netscape", "Navigator", "Profiles");
            Directory.CreateDirectory(Path.Combine(profiles, "a1b2.default"));
            Directory.CreateDirectory(Path.Combine(profiles, "c3d4.work"));
            File.WriteAllText(Path.Combine(profiles, "a1b2.default", "cookies.txt"),
                "# Netscape HTTP Cookie File\n.one.example\tTRUE\t/\tFALSE\t2000000000\tid1\tv1\n.two.example\tTRUE\t/\tFALSE\t2000000000\tsid\tv2\n");
            File.WriteAllText(Path.Combine(profiles, "c3d4.work", "cookies.txt"),
                "# Netscape HTTP Cookie File\n.three.example\tTRUE\t/\tFALSE\t2000000000\tid3\tv3\n");
            const string protectedCookies = "NAVIGATOR|id1@.one.example\nNAVIGATOR|id3@.three.example";
            Commons.StaticSettingsKeeper.Settings.Sk.SetEntry("ProtectedCookies", protectedCookies);
            try
            {
                List<BrowserLibs.DataManager.Cookies.CookieListItem> listed = CookieDataManager.RefreshAndGetCookieLists(BrowserType.NAVIGATOR);

                Assert.Equal("sid@.two.example", Assert.Single(listed).CookieSource);
                Assert.Equal(protectedCookies, Commons.StaticSettingsKeeper.Settings.Sk.GetEntry("ProtectedCookies").Value);
            }
            finally
            {
                Commons.StaticSettingsKeeper.Settings.Sk.RemoveEntry("ProtectedCookies");
            }
        }

        // A cookie file that can't be read leaves the user's list of protected cookies as it was.
        [Fact]
        public void ProtectedCookiesStayWhenTheCookieFileCannotBeRead()
        {
            string profile = FirefoxProfile("q1w2e3.default");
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
