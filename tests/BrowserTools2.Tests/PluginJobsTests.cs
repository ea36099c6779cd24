using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.Serialization;
using System.Threading;
using System.Windows.Forms;
using AbScheduler;
using BrowserBackupPlugin.BrowserFunktions;
using BrowserBackupPlugin.GUI.Forms;
using Commons.DataManager;
using Commons.DataManager.BrowserTypeFinder;
using DevExpress.XtraEditors;
using DevExpress.XtraTab;
using SchedulingPlugin.GUI.Controls;
using SchedulingPlugin.Logic;
using Xunit;

namespace BrowserTools2.Tests
{
    /// <summary>
    /// The jobs of the browser tool's plug-ins as their host joins them: the scheduler's page, the
    /// backup screen, the StealthBrowser page and the start page's tiles, on a Chrome profile made
    /// in a made home folder.
    /// </summary>
    [Collection("Browser tool home")]
    public class PluginJobsTests
    {
        private static readonly string Home = Path.Combine(Path.GetTempPath(), "pluginjobs-" + Guid.NewGuid().ToString("N"));
        private static readonly string Profile;

        static PluginJobsTests()
        {
            Environment.SetEnvironmentVariable("HOME", Home);
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Home, ".config"));
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(Home, ".local", "share"));
            Profile = BrowserFinder.GetChromeUserProfilePath("");
            Directory.CreateDirectory(Profile);
        }

        private static object Call(object target, string method, params object[] args)
        {
            return target.GetType().GetMethod(method, BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public)
                         .Invoke(target, args);
        }

        private static T Field<T>(object target, string name)
        {
            Type type = target as Type ?? target.GetType();
            return (T)type.GetField(name, BindingFlags.Instance | BindingFlags.Static | BindingFlags.NonPublic | BindingFlags.Public)
                          .GetValue(target is Type ? null : target);
        }

        /// <summary>
        /// The control as its constructor leaves it after Commons' edition check, which ends the program here
        /// (and, in a test process, every window after it).
        /// </summary>
        private static Control BehindTheEditionCheck(Type type)
        {
            var control = (Control)FormatterServices.GetUninitializedObject(type);
            type.BaseType.GetConstructor(Type.EmptyTypes).Invoke(control, null);
            Call(control, "InitializeComponent");
            Call(control, "LoadBrowserData");
            return control;
        }

        private class CleanerOption : SchedulingOption
        {
            public readonly ManualResetEvent Ran = new ManualResetEvent(false);
            public List<BrowserType> Browsers;

            public CleanerOption() : base("Chrome cache cleaner " + Guid.NewGuid().ToString("N"))
            {
            }

            public override List<BrowserType> ExecuteSchedulingOption(bool browserStatus, List<BrowserType> installedBrowsers, string browserDirectory,
                                                                      List<string> firefoxProfiles, List<string> netscapeProfiles)
            {
                Browsers = installedBrowsers;
                Ran.Set();
                return installedBrowsers;
            }
        }

        // 013: the cleaner enabled on the page for Chrome runs when the time set in the scheduler window comes, and
        // at once from its button.
        [Fact]
        public void ScheduleSetOnThePageRunsTheCleanerAtItsTime()
        {
            var cleaner = new CleanerOption();
            using (var host = new Form())
            {
                Control page = new SchedulingPlugin.Plugin().RighMenuControl;
                host.Controls.Add(page);
                host.Show();
                EventManager.AddSchedulingOptions(new[] { cleaner });
                ScheduledTaskControl task = Field<List<ScheduledTaskControl>>(page, "scheduledTaskControls")
                    .Single(c => Field<SchedulingOption>(c, "schedulingOption") == cleaner);
                Field<CheckEdit>(task, "schedulingEnabledCheck").Checked = true;
                Field<CheckEdit>(task, "checkChrome").Checked = true;

                DateTime at = DateTime.Now.AddMinutes(2);
                Field<SimpleButton>(page, "actionButton").PerformClick();
                var scheduler = Field<SchedulingPlugin.GUI.Wizards.AbSchedulerForm>(page, "schedulerForm");
                Field<DateTimePicker>(scheduler.schedulerControl, "timePicker").Value = at;
                Field<SimpleButton>(scheduler.schedulerControl, "btnFinish").PerformClick();
                Assert.False(scheduler.Visible);

                ScheduleTask.RunDueTasks(DateTime.Now);
                Assert.False(cleaner.Ran.WaitOne(500));
                ScheduleTask.RunDueTasks(at.AddMinutes(1));
                Assert.True(cleaner.Ran.WaitOne(10000));
                Assert.Equal(new[] { BrowserType.CHROME }, cleaner.Browsers.ToArray());

                // The task's own button runs it at once.
                cleaner.Ran.Reset();
                Field<SimpleButton>(task, "buttonExecute").PerformClick();
                Assert.True(cleaner.Ran.WaitOne(0));
            }
        }

        // 016: the screen backs the made profile up with a password; a wrong password is reported, the right one
        // lets LoadBackupForm restore it.
        [Fact]
        public void BackupMadeOnTheScreenIsRestoredWithItsPassword()
        {
            File.WriteAllText(Path.Combine(Profile, "Bookmarks"), "{\"roots\":{}}");
            Directory.CreateDirectory(Path.Combine(Profile, "Extensions", "abc"));
            File.WriteAllText(Path.Combine(Profile, "Extensions", "abc", "manifest.json"), "{}");
            string backups = Path.Combine(Home, "backups");
            Type screenType = typeof(LoadBackupForm).Assembly.GetType("BrowserSelectionControl");
            using (Control screen = BehindTheEditionCheck(screenType))
            {
                Field<XtraTabControl>(screen, "browserTabControl").SelectedTabPage = Field<XtraTabPage>(screen, "chromePage");
                Field<TextEdit>(screen, "pathEdit").Text = backups;
                Field<TextEdit>(screen, "commentEdit").Text = "before the trip";
                Field<CheckEdit>(screen, "optionCheck").Checked = true;
                Field<TextEdit>(screen, "passwordEdit").Text = "secret";
                Call(screen, "Backup");
                string zip = Path.Combine(backups, "Chrome.zip");
                File.Delete(Path.Combine(Profile, "Bookmarks"));
                Directory.Delete(Path.Combine(Profile, "Extensions"), true);

                Field<TextEdit>(screen, "passwordEdit").Text = "wrong";
                // About one wrong password in 256 passes the zip's one-byte check and fails later, in the data, with
                // another message than "Invalid password"; either way it is refused and its message shown.
                Assert.False((bool)Call(screen, "OpenBackup", zip));
                Assert.NotEmpty(Field<string>(screenType, "LastErrorMessage"));
                Field<TextEdit>(screen, "passwordEdit").Text = "secret";
                Assert.True((bool)Call(screen, "OpenBackup", zip));
            }
            using (var form = new LoadBackupForm())
            {
                Assert.Equal("before the trip", Field<LabelControl>(form, "lblCommentValue").Text);
                Call(form, "btnSelectPath_Click", form, EventArgs.Empty);
            }
            Assert.Equal("Restore", Field<string>(screenType, "LastErrorMessage"));
            Assert.Equal("{\"roots\":{}}", File.ReadAllText(Path.Combine(Profile, "Bookmarks")));
            Assert.True(File.Exists(Path.Combine(Profile, "Extensions", "abc", "manifest.json")));
        }

        // 023: the page's links start the mask program beside the host: with -enable, which masks the browsers' user
        // agents, and with -disable, which unmasks them, and -exit while it runs. The short -enable and -disable runs
        // are seen by what they leave in the registry, as a look at the processes can miss them.
        [Fact]
        public void MaskPageStartsTheMaskWithItsSwitches()
        {
            Assert.DoesNotContain("-exit", MaskStartsFrom("enable"));
            Assert.Equal("True", ChromeUserAgentAnonymized());
            Assert.Contains("-exit", MaskStartsFrom("disable"));
            Assert.Equal("False", ChromeUserAgentAnonymized());
        }

        /// <summary>
        /// The mask's record of Chrome's user agent, as the mask program wrote it in the made home folder.
        /// </summary>
        private static string ChromeUserAgentAnonymized()
        {
            string values = Path.Combine(Home, ".mono", "registry", "CurrentUser", "software", "anti-browser-spy", "values.xml");
            return System.Xml.Linq.XElement.Load(values).Elements("value")
                         .Single(value => (string)value.Attribute("name") == "Chrome.UserAgentAnonymized").Value;
        }

        /// <summary>
        /// The switches that the mask program (017) is seen to be started with by MaskPageDriver, which plays the host
        /// and clicks the page's link.
        /// </summary>
        private static string[] MaskStartsFrom(string link)
        {
            string bin = Path.GetDirectoryName(typeof(PluginJobsTests).Assembly.Location);
            string mask = Path.Combine(bin, "AntiBrowserSpyBrowserMaske.exe");
            var seen = new HashSet<string>();
            var switches = new List<string>();
            var start = new ProcessStartInfo("mono", "\"" + Path.Combine(bin, "MaskPageDriver.exe") + "\" " + link) { UseShellExecute = false };
            start.EnvironmentVariables["HOME"] = Home;
            using (Process driver = Process.Start(start))
            {
                while (!driver.WaitForExit(10))
                {
                    foreach (string process in Directory.GetDirectories("/proc"))
                    {
                        string[] command;
                        string status;
                        try
                        {
                            command = File.ReadAllText(Path.Combine(process, "cmdline")).Split('\0');
                            status = File.ReadAllText(Path.Combine(process, "status"));
                        }
                        catch (Exception ex) when (ex is IOException || ex is UnauthorizedAccessException)
                        {
                            continue;
                        }
                        int at = Array.IndexOf(command, mask);
                        if (at >= 0 && status.Contains("\nPPid:\t" + driver.Id + "\n") && seen.Add(process))
                            switches.Add(command[at + 1]);
                    }
                }
            }
            return switches.ToArray();
        }

        private static string TileText<T>(Control page) where T : Control
        {
            T tile = page.Controls.OfType<T>().Single();
            Assert.True(tile.Visible);
            return tile.Controls[0].Controls.OfType<LabelControl>().Single().Text;
        }

        // 008: the start page shows the tiles of the scheduling and mask plug-ins with their state.
        [Fact]
        public void StartPageShowsThePluginsStatusTiles()
        {
            new SchedulingPlugin.Plugin();
            ScheduleTask.Schedule(TaskThreadMethodName.TENTACLEJOBWIZARD, new TimeSpan(7, 30, 0));
            using (var host = new Form())
            {
                var page = new AntiBrowserSpy.GUI.WelcomePage { Dock = DockStyle.Fill };
                host.Controls.Add(page);
                host.Show();
                Assert.Equal(StaticLanguageManager.language.GetEntry("Scheduling_Scheduled") + " 07:30", TileText<SchedulingStatusControl>(page));
                Assert.Equal(StaticLanguageManager.language.GetEntry("StralthBrowserNotRunning"), TileText<BrowserMaskPlugin.GUI.BrowserMaskStatusControl>(page));
            }
        }
    }
}
