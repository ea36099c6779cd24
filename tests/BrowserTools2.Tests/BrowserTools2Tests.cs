using System;
using System.Collections.Generic;
using System.Data.SQLite;
using System.IO;
using System.Linq;
using System.Reflection;
using Commons.DataManager;
using Commons.DataManager.BrowserTypeFinder;
using Commons.Enums;
using Xunit;

namespace BrowserTools2.Tests
{
    /// <summary>
    /// The browser mask and the radar on a Chrome profile made in a made home folder.
    /// </summary>
    [Collection("Browser tool home")]
    public class BrowserTools2Tests
    {
        private static readonly string Home = Path.Combine(Path.GetTempPath(), "browsertools2-" + Guid.NewGuid().ToString("N"));
        private static readonly string Profile;

        static BrowserTools2Tests()
        {
            Environment.SetEnvironmentVariable("HOME", Home);
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Home, ".config"));
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(Home, ".local", "share"));
            Profile = BrowserFinder.GetChromeUserProfilePath("");
            Directory.CreateDirectory(Profile);
        }

        private static object Call(object target, string method, params object[] args)
        {
            Type type = target as Type ?? target.GetType();
            return type.GetMethod(method, BindingFlags.Instance | BindingFlags.Static | BindingFlags.NonPublic | BindingFlags.Public,
                                  null, args.Select(a => a.GetType()).ToArray(), null)
                       .Invoke(target is Type ? null : target, args);
        }

        // 017: -enable and -disable switch the browsers' user agents.
        [Fact]
        public void MaskIsEnabledAndDisabled()
        {
            Type program = typeof(BrowserMaske.StaticVariables).Assembly.GetType("BrowserMaske.Program");
            var chrome = BrowserLibs.DataManager.StaticDataManager.ChromeUserAgentAnonymizer;

            Call(program, "Main", (object)new[] { "-enable" });
            Assert.True(chrome.IsAnonymized());
            Call(program, "Main", (object)new[] { "-disable" });
            Assert.False(chrome.IsAnonymized());
        }

        // 017: the watch panel switched off before it shows (045's window does so while the mask is off) leaves a running
        // browser's user agent as it is; a copy of sleep named chrome plays the browser.
        [Fact]
        public void MaskPanelSwitchedOffLeavesARunningBrowserAlone()
        {
            var chrome = BrowserLibs.DataManager.StaticDataManager.ChromeUserAgentAnonymizer;
            chrome.Anonymize(false);
            string browser = Path.Combine(Home, "chrome");
            File.Copy("/bin/sleep", browser, true);
            using (var host = new System.Windows.Forms.Form())
            {
                var panel = new BrowserMaske.BrowserMaskUserControl { Active = false };
                host.Controls.Add(panel);
                host.Show();
                var label = (DevExpress.XtraEditors.LabelControl)typeof(BrowserMaske.BrowserMaskUserControl)
                    .GetField("lblRunningCH", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(panel);
                string notRunning = label.Text;
                Func<int, Func<bool>, bool> within = (seconds, done) =>
                {
                    for (DateTime end = DateTime.Now.AddSeconds(seconds); !done() && DateTime.Now < end; System.Threading.Thread.Sleep(50))
                        System.Windows.Forms.Application.DoEvents();
                    return done();
                };
                using (var process = System.Diagnostics.Process.Start(browser, "60"))
                {
                    Assert.True(within(10, () => label.Text != notRunning));
                    bool anonymized = within(1, chrome.IsAnonymized);
                    process.Kill();
                    Assert.True(within(10, () => label.Text == notRunning));
                    Assert.False(anonymized);
                }
            }
        }

        /// <summary>
        /// The radar's look for traces, made once more where Mono's process list lost a process that ended while
        /// it was read (in the program the observer's tick logs that, and the next closed browser looks again).
        /// </summary>
        private static List<AgsActions> CheckForTraces(GoogleRadar.GRadar radar)
        {
            try
            {
                return (List<AgsActions>)Call(radar, "CheckForTraces");
            }
            catch (TargetInvocationException ex) when (ex.InnerException is InvalidOperationException)
            {
                return (List<AgsActions>)Call(radar, "CheckForTraces");
            }
        }

        // 045: the radar finds Google's cookies in the made profile and deletes them.
        [Fact]
        public void RadarFindsAndDeletesGoogleTraces()
        {
            string cookies = Path.Combine(Profile, "Cookies");
            File.Delete(cookies);
            using (var connection = new SQLiteConnection("Data Source=" + cookies))
            {
                connection.Open();
                foreach (string sql in new[] { "CREATE TABLE cookies (creation_utc INTEGER, host_key TEXT, name TEXT, value TEXT, path TEXT)",
                                               "INSERT INTO cookies VALUES (1, '.google.com', 'NID', 'v', '/')" })
                    using (var command = new SQLiteCommand(sql, connection))
                        command.ExecuteNonQuery();
            }
            using (var radar = new GoogleRadar.GRadar())
            {
                StaticDataManager.StopAll = true;
                Assert.Empty(CheckForTraces(radar));
                StaticDataManager.StopAll = false;
                Assert.Contains(AgsActions.GOOGLE_TRACKING_COOKIES, CheckForTraces(radar));
                Assert.Empty(CheckForTraces(radar));
            }
        }
    }
}
