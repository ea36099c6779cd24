using System;
using System.Collections.Generic;
using System.Data.SQLite;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using AbGoogleLib;
using BrowserBackupPlugin.BrowserFunktions;
using BrowserBackupPlugin.GUI.Forms;
using BrowserBackupPlugin.GUI.Menus;
using Commons.DataManager;
using Commons.DataManager.BrowserTypeFinder;
using Commons.Enums;
using SchedulingPlugin.GUI.Controls;
using SchedulingPlugin.Logic;
using SchedulingPlugin.Logic.DataManager.Timing;
using Xunit;

namespace BrowserTools2.Tests
{
    /// <summary>
    /// The browser tool's plug-ins, mask and radar on a Chrome profile made in a made home folder.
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

        private static T Field<T>(object target, string name)
        {
            return (T)target.GetType().GetField(name, BindingFlags.Instance | BindingFlags.NonPublic).GetValue(target);
        }

        // 016: a backup of the made profile into an encrypted zip, and its restore.
        [Fact]
        public void BackupOfAProfileIsRestored()
        {
            File.WriteAllText(Path.Combine(Profile, "Bookmarks"), "{\"roots\":{}}");
            Directory.CreateDirectory(Path.Combine(Profile, "Extensions", "abc"));
            File.WriteAllText(Path.Combine(Profile, "Extensions", "abc", "manifest.json"), "{}");
            string backups = Path.Combine(Home, "backups");

            new LoadSaveAllForm().SaveAll(backups, false, "True", "secret");
            string zip = Path.Combine(backups, "Chrome.zip");
            File.Delete(Path.Combine(Profile, "Bookmarks"));
            Directory.Delete(Path.Combine(Profile, "Extensions"), true);

            basic.password = null;
            Assert.Throws<Exception>(() => basic.dezipp(zip));
            basic.password = "secret";
            basic.dezipp(zip);
            Assert.Equal("Chrome", basic.BrowserName);
            using (var form = new LoadBackupForm())
                Call(form, "btnSelectPath_Click", form, EventArgs.Empty);

            Assert.Equal("{\"roots\":{}}", File.ReadAllText(Path.Combine(Profile, "Bookmarks")));
            Assert.True(File.Exists(Path.Combine(Profile, "Extensions", "abc", "manifest.json")));
        }

        private class RecordingOption : SchedulingOption
        {
            public List<BrowserType> Browsers;

            public RecordingOption() : base("Recording " + Guid.NewGuid().ToString("N"))
            {
            }

            public override List<BrowserType> ExecuteSchedulingOption(bool browserStatus, List<BrowserType> installedBrowsers, string browserDirectory,
                                                                      List<string> firefoxProfiles, List<string> netscapeProfiles)
            {
                Browsers = new List<BrowserType>(installedBrowsers);
                return installedBrowsers;
            }
        }

        // 013: the page lists the options the plug-ins offer, and one runs on the browsers chosen.
        [Fact]
        public void SchedulingPageListsAndRunsTheOptions()
        {
            var option = new RecordingOption();
            EventManager.AddSchedulingOptions(new[] { option });
            Type pageType = typeof(ScheduledTaskControl).Assembly.GetType("SchedulerMenuControl");
            using (var page = (Control)Activator.CreateInstance(pageType, true))
            {
                ScheduledTaskControl control = Field<List<ScheduledTaskControl>>(page, "scheduledTaskControls").Last();
                Field<DevExpress.XtraEditors.CheckEdit>(control, "checkChrome").Checked = true;
                Call(control, "buttonExecuteClick", control, EventArgs.Empty);
            }
            Assert.Equal(new[] { BrowserType.CHROME }, option.Browsers.ToArray());
            Assert.Equal(new[] { BrowserType.CHROME }, TimingPoint.LoadTimingPoint(option.Title).BrowserTypes.ToArray());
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

        // 023: the page offers to start the mask while it does not run, and to stop it while it runs.
        [Fact]
        public void MaskPageFollowsTheRunningMask()
        {
            using (var page = new BrowserMaskPlugin.GUI.RightMenu())
            {
                Call(page, "RightMenu_Load", page, EventArgs.Empty);
                Call(page, "TimerWatchRunningBrowserMaskTick", page, EventArgs.Empty);
                Call(page, "TimerWatchRunningBrowserMaskTick", page, EventArgs.Empty);
                Assert.True(Field<Vista_Api.CommandLink>(page, "btnEnableBrowserMask").Enabled);

                var running = new ManualResetEvent(false);
                var stop = new ManualResetEvent(false);
                var mask = new Thread(() =>
                {
                    using (new Mutex(true, BrowserMaske.StaticVariables.APPLICATION_MUTEX_NAME))
                    {
                        running.Set();
                        stop.WaitOne();
                    }
                });
                mask.Start();
                running.WaitOne();
                Call(page, "TimerWatchRunningBrowserMaskTick", page, EventArgs.Empty);
                stop.Set();
                mask.Join();

                Assert.False(Field<Vista_Api.CommandLink>(page, "btnEnableBrowserMask").Enabled);
                Assert.True(Field<Vista_Api.CommandLink>(page, "btnDisableBrowserMask").Enabled);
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
                Assert.Empty((List<AgsActions>)Call(radar, "CheckForTraces"));
                StaticDataManager.StopAll = false;
                var found = (List<AgsActions>)Call(radar, "CheckForTraces");
                Assert.Contains(AgsActions.GOOGLE_TRACKING_COOKIES, found);
                Assert.Empty((List<AgsActions>)Call(radar, "CheckForTraces"));
            }
        }

        // 008: the host's start page and about box open.
        [Fact]
        public void StartPageAndInfoFormOpen()
        {
            using (var form = new Form())
            using (var info = new AntiBrowserSpy.GUI.InfoForm())
            {
                form.Controls.Add(new AntiBrowserSpy.GUI.WelcomePage { Dock = DockStyle.Fill });
                form.Show();
                info.Show();
                Application.DoEvents();
                Assert.True(form.Controls[0].Visible && info.Visible);
            }
        }
    }
}
