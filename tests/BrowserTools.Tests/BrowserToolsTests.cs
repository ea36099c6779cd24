using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using AbGoogleLib;
using BrowserLibs.Cleanup;
using BrowserLibs.DataManager.Cookies;
using BrowserLibs.Settings;
using BrowserLibs.Settings.GoogleChorme;
using Commons.DataManager.BrowserTypeFinder;
using Commons.Enums;
using Newtonsoft.Json.Linq;
using Xunit;

namespace BrowserTools.Tests
{
    /// <summary>
    /// The browser tool's jobs on a Chrome profile made in a made home folder.
    /// </summary>
    [Collection("Own home")]
    public class BrowserToolsTests : OwnHomeTests
    {
        private readonly string Profile;

        public BrowserToolsTests()
        {
            Profile = BrowserFinder.GetChromeUserProfilePath("");
            Directory.CreateDirectory(Profile);
        }

        private string ProfileFile(string name)
        {
            return Path.Combine(Profile, name);
        }

        /// <summary>
        /// Starts a task and waits for the state it reports for the action.
        /// </summary>
        private static short RunTask(AgsActions action, Action start, out FeatureStatusType status)
        {
            var done = new ManualResetEvent(false);
            FeatureStatusType reported = FeatureStatusType.NO_INFO;
            short current = -1;
            SettingChangedDelegate handler = (s, a, c, p) =>
            {
                if (a != action) return;
                reported = s;
                current = c;
                done.Set();
            };
            AgsTaskManager.SettingChanged += handler;
            try
            {
                start();
                Assert.True(done.WaitOne(30000), "no state reported for " + action);
            }
            finally
            {
                AgsTaskManager.SettingChanged -= handler;
            }
            status = reported;
            return current;
        }

        [Fact]
        public void ChromeCacheIsCleaned()
        {
            string cache = ProfileFile("Cache");
            Directory.CreateDirectory(cache);
            File.WriteAllText(Path.Combine(cache, "f_000001"), "cached page");

            FeatureStatusType status;
            short current = RunTask(AgsActions.CHROME_CACHE, () => AgsTaskManager.SwapSetting(AgsActions.CHROME_CACHE), out status);

            Assert.False(Directory.Exists(cache) && Directory.GetFiles(cache).Length > 0);
            Assert.Equal(AgsEnum.CleanerSetting.CLEANED, current);
            Assert.Equal(FeatureStatusType.SET_TO_DEFINED, status);
        }

        [Fact]
        public void ChromeHistoryAndDownloadsAreDeleted()
        {
            File.Delete(ProfileFile("History"));
            Sql(ProfileFile("History"), "CREATE TABLE urls (id INTEGER, url TEXT)", "INSERT INTO urls VALUES (1, 'http://example.org/')",
                "CREATE TABLE downloads (id INTEGER, target_path TEXT)", "INSERT INTO downloads VALUES (1, '/tmp/a.zip')");
            File.WriteAllText(ProfileFile("Visited Links"), "x");
            string localState = GoogleChromeSettingsChanger.LocalStateFile;
            File.WriteAllText(localState, "{\"HostReferralList\":[[\"http://a.example/\",[\"http://b.example/\",2.0]]],\"StartupDNSPrefetchList\":[\"http://a.example/\"],\"browser\":{\"last_known_version\":\"1.0\"}}");

            FeatureStatusType status;
            Assert.Equal(1, (long)Sql(ProfileFile("History"), "SELECT COUNT(*) FROM urls"));
            RunTask(AgsActions.CHROME_DOWNLOADS, () => AgsTaskManager.SwapSetting(AgsActions.CHROME_DOWNLOADS), out status);
            Assert.Equal(0, (long)Sql(ProfileFile("History"), "SELECT COUNT(*) FROM downloads"));
            Assert.Equal(1, (long)Sql(ProfileFile("History"), "SELECT COUNT(*) FROM urls"));

            short current = RunTask(AgsActions.CHROME_HISTROY, () => AgsTaskManager.SwapSetting(AgsActions.CHROME_HISTROY), out status);
            Assert.False(File.Exists(ProfileFile("History")));
            Assert.False(File.Exists(ProfileFile("Visited Links")));
            Assert.Equal(AgsEnum.CleanerSetting.CLEANED, current);
            // The DNS lists leave Local State, its other keys stay.
            JObject state = JObject.Parse(File.ReadAllText(localState));
            Assert.Null(state["HostReferralList"]);
            Assert.Null(state["StartupDNSPrefetchList"]);
            Assert.Equal("1.0", (string)state.SelectToken("browser.last_known_version"));
        }

        [Fact]
        public void ChromeCookiesAreDeletedExceptProtectedOnes()
        {
            Sql(ProfileFile("Cookies"), "CREATE TABLE cookies (creation_utc INTEGER, host_key TEXT, name TEXT, value TEXT, path TEXT)",
                "INSERT INTO cookies VALUES (0, 'example.org', 'id0', 'v', '/')", "INSERT INTO cookies VALUES (1, 'keep.example.net', 'id1', 'v', '/')",
                "INSERT INTO cookies VALUES (2, 'keep.example.net', 'id2', 'v', '/')");
            CookieListItem keep = CookieDataManager.RefreshAndGetCookieLists(BrowserType.CHROME).Single(c => c.CookieSource == "id1@keep.example.net");
            // The user's list of protected cookies, as the cookie providers read it.
            Commons.StaticSettingsKeeper.Settings.Sk.SetEntry("ProtectedCookies", keep.BrowserType + "|" + keep.CookieSource);
            try
            {
                FeatureStatusType status;
                short current = RunTask(AgsActions.CHROME_COOKIES, () => AgsTaskManager.SwapSetting(AgsActions.CHROME_COOKIES), out status);

                Assert.Equal(0, (long)Sql(ProfileFile("Cookies"), "SELECT COUNT(*) FROM cookies WHERE host_key = 'example.org'"));
                Assert.Equal(1, (long)Sql(ProfileFile("Cookies"), "SELECT COUNT(*) FROM cookies WHERE host_key = 'keep.example.net'"));
                // Of the two cookies with the same host and path, the protected one stays.
                Assert.Equal("id1", Sql(ProfileFile("Cookies"), "SELECT name FROM cookies WHERE host_key = 'keep.example.net'"));
                Assert.Equal(AgsEnum.CleanerSetting.CLEANED, current);
            }
            finally
            {
                Commons.StaticSettingsKeeper.Settings.Sk.RemoveEntry("ProtectedCookies");
            }
        }

        // 009's ticked "delete cookies" box saves CLEANED as the wish, which "Protect everything now" cleans as it does ON.
        [Fact]
        public void GoogleCookiesTickedInTheMenuAreDeleted()
        {
            Sql(ProfileFile("Cookies"), "CREATE TABLE cookies (creation_utc INTEGER, host_key TEXT, name TEXT, value TEXT, path TEXT)",
                "INSERT INTO cookies VALUES (1, '.google.com', 'NID', 'v', '/')");
            PreferencesManager.SavePreference(AgsActions.GOOGLE_TRACKING_COOKIES, AgsEnum.CleanerSetting.CLEANED);
            try
            {
                FeatureStatusType status;
                RunTask(AgsActions.GOOGLE_TRACKING_COOKIES,
                        () => AgsTaskManager.SetAllSettingsToPreferences(new List<AgsActions> { AgsActions.GOOGLE_TRACKING_COOKIES }), out status);
                Assert.Equal(0, (long)Sql(ProfileFile("Cookies"), "SELECT COUNT(*) FROM cookies"));
            }
            finally
            {
                Commons.StaticSettingsKeeper.Settings.Sk.RemoveEntry("AGS.Preference.GOOGLE_TRACKING_COOKIES");
            }
        }

        [Fact]
        public void ChromeSettingIsSwitchedAndIgnoredOnesAreLeftAlone()
        {
            File.WriteAllText(ProfileFile("Preferences"), "{\"autofill\":{\"enabled\":true},\"safebrowsing\":{\"enabled\":true}}");

            FeatureStatusType status;
            short current = RunTask(AgsActions.CHROME_AUTOCOMPLETE_FORMS, () => AgsTaskManager.SwapSetting(AgsActions.CHROME_AUTOCOMPLETE_FORMS), out status);
            Assert.False((bool)JObject.Parse(File.ReadAllText(ProfileFile("Preferences"))).SelectToken("autofill.enabled"));
            Assert.Equal(AgsEnum.CleanerSetting.OFF, current);
            Assert.Equal(FeatureStatusType.SET_TO_DEFINED, status);

            PreferencesManager.SavePreference(AgsActions.CHROME_PHISHING_FILTER, AgsEnum.CleanerSetting.IGNORE);
            try
            {
                RunTask(AgsActions.CHROME_PHISHING_FILTER,
                        () => AgsTaskManager.SetAllSettingsToPreferences(new List<AgsActions> { AgsActions.CHROME_PHISHING_FILTER }), out status);
                Assert.True((bool)JObject.Parse(File.ReadAllText(ProfileFile("Preferences"))).SelectToken("safebrowsing.enabled"));
                Assert.Equal(FeatureStatusType.IGNORED, status);
            }
            finally
            {
                PreferencesManager.SavePreference(AgsActions.CHROME_PHISHING_FILTER, AgsEnum.CleanerSetting.OFF);
            }
        }

        // 009's "Protect everything now" removes Chrome's id, which Local State keeps as a plain string value.
        [Fact]
        public void ChromeIdInLocalStateIsRemoved()
        {
            string localState = GoogleChromeSettingsChanger.LocalStateFile;
            File.WriteAllText(localState, "{\"user_experience_metrics\":{\"client_id2\":\"5a8b1c2d-0000-4000-8000-123456789abc\"}}");

            AgsTaskManager.SetAllSettingsToPreferences(new List<AgsActions> { AgsActions.CHROME_CLEAN_ID });

            Assert.Null(JObject.Parse(File.ReadAllText(localState)).SelectToken("user_experience_metrics.client_id2"));
        }

        // 009's "Protect everything now" whose tasks outlast the 30 s watchdog: the watchdog ends the run on the UI thread.
        [Fact]
        public void SetAllRunOutlastingItsWatchdogIsEndedOnTheUiThread()
        {
            var release = new ManualResetEvent(false);
            TaskStartedDelegate slowTask = action => release.WaitOne(60000);
            Func<object, string, object> field = (o, name) => o.GetType().GetField(name, BindingFlags.Instance | BindingFlags.NonPublic).GetValue(o);
            Commons.DataManager.StaticDataManager.NormalProgramStart = true;
            Commons.StaticSettingsKeeper.Settings.Sk.SetEntry("ShowQuickstartHint", false);
            var form = new System.Windows.Forms.Form();
            var menu = new AlteRex.Plugin().RighMenuControl;
            try
            {
                form.Controls.Add(menu);
                form.Show();
                // The status checks stop and their tasks end, so the pool has threads for the run.
                ((System.Windows.Forms.Timer)field(menu, "statusTimer")).Stop();
                var watch = System.Diagnostics.Stopwatch.StartNew();
                int free, io, max;
                do
                {
                    System.Windows.Forms.Application.DoEvents();
                    ThreadPool.GetAvailableThreads(out free, out io);
                    ThreadPool.GetMaxThreads(out max, out io);
                } while (free < max && watch.Elapsed.TotalSeconds < 10);
                AgsTaskManager.TaskStarted += slowTask;
                var button = (System.Windows.Forms.Control)field(menu, "commandLinkSetAll");
                var worker = (System.ComponentModel.BackgroundWorker)field(menu, "backgroundWorker1");
                int uiThread = Thread.CurrentThread.ManagedThreadId, enabledOn = 0;
                var held = new ManualResetEvent(false);
                button.EnabledChanged += (s, e) =>
                {
                    if (!button.Enabled) return;
                    enabledOn = Thread.CurrentThread.ManagedThreadId;
                    // A call off the UI thread is held here, before it hides the wait form, which hangs Mono's windows.
                    if (enabledOn != uiThread) held.WaitOne();
                };

                menu.GetType().GetMethod("CommandLinkSetAllClick", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(menu, new object[] { button, EventArgs.Empty });
                watch.Restart();
                while (enabledOn == 0 && watch.Elapsed.TotalSeconds < 40)
                    System.Windows.Forms.Application.DoEvents();
                release.Set();
                while (enabledOn == uiThread && worker.IsBusy && watch.Elapsed.TotalSeconds < 70)
                    System.Windows.Forms.Application.DoEvents();

                Assert.Equal(uiThread, enabledOn);
                Assert.False(((System.Windows.Forms.Form)field(menu, "waitForm")).Visible);
            }
            finally
            {
                release.Set();
                AgsTaskManager.TaskStarted -= slowTask;
                AgsTaskManager.SettingChanged -= (SettingChangedDelegate)Delegate.CreateDelegate(typeof(SettingChangedDelegate), menu, "SettingStatusChanged");
                AgsTaskManager.TaskStarted -= (TaskStartedDelegate)Delegate.CreateDelegate(typeof(TaskStartedDelegate), menu, "TaskStarted");
                AgsTaskManager.TrackingCookiesFound -= (CookiesFoundDelegate)Delegate.CreateDelegate(typeof(CookiesFoundDelegate), menu, "TrackingCookieFound");
                AgsTaskManager.YoutubeCookiesFound -= (CookiesFoundDelegate)Delegate.CreateDelegate(typeof(CookiesFoundDelegate), menu, "YoutubeCookieFound");
                form.Dispose();
                Commons.DataManager.StaticDataManager.NormalProgramStart = false;
                // The entries that the menu's boxes saved as it loaded go too, as the store is the user's own.
                foreach (string entry in new[] { "ShowQuickstartHint", "checkEditDeleteCookies_status", "checkEditDeleteYoutubeCookies_status", "IndexDatCheckboxState",
                                                 "AGS.Preference.GOOGLE_TRACKING_COOKIES", "AGS.Preference.GOOGLE_YOUTUBE_COOKIES" })
                    Commons.StaticSettingsKeeper.Settings.Sk.RemoveEntry(entry);
            }
        }

        // 009's gauge takes 10 off for each kind of cookie that the latest report found, and none once they are deleted.
        [Fact]
        public void GaugeFollowsTheLatestCookieReports()
        {
            var found = new List<AbCookiesLib.BrowserCookiePair> { new AbCookiesLib.BrowserCookiePair(BrowserType.FIREFOX_3, new AbCookiesLib.Cookie(new CookieListItem("NID@.google.com", BrowserType.FIREFOX_3))) };
            using (var menu = new AlteRex.GUI.Menus.Menu())
            {
                var gauge = (AbGauge.AbGaugeControl)menu.GetType().GetField("abGaugeControl1", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(menu);
                Action<string, List<AbCookiesLib.BrowserCookiePair>> report = (handler, pairs) =>
                    menu.GetType().GetMethod(handler, BindingFlags.Instance | BindingFlags.NonPublic).Invoke(menu, new object[] { pairs });

                report("TrackingCookieFound", found);
                report("YoutubeCookieFound", found);
                Assert.Equal(80, gauge.Percent);
                report("TrackingCookieFound", new List<AbCookiesLib.BrowserCookiePair>());
                report("YoutubeCookieFound", new List<AbCookiesLib.BrowserCookiePair>());
                Assert.Equal(100, gauge.Percent);
            }
        }

        // 009's Google Analytics switch blocks the analytics servers in the hosts file (through 010).
        [Fact]
        public void GoogleAnalyticsIsBlockedInTheHostsFile()
        {
            string hosts = Path.Combine(home, "hosts");
            File.WriteAllText(hosts, "127.0.0.1 localhost\n");
            GoogleAnalyticsSettings.HostsFilePath = hosts;

            FeatureStatusType status;
            short current;
            using (var control = new AlteRex.GUI.Menus.GoogleAnalyticsUserControl())
                current = RunTask(AgsActions.GOOGLE_ANALYTICS_DISABLE, () => control.GetType()
                    .GetMethod("SwapGoogleAnalyticsSetting", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(control, new object[] { control, EventArgs.Empty }), out status);

            Assert.Contains("127.0.0.1 google-analytics.com", File.ReadAllText(hosts));
            Assert.Equal(AgsEnum.CleanerSetting.OFF, current);
        }
    }
}
