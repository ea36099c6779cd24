using System;
using System.IO;
using System.Linq;
using System.Reflection;
using Commons.DataManager;
using DevExpress.XtraEditors;
using SchedulingPlugin.GUI.Controls;
using Xunit;

namespace BrowserTools2.Tests
{
    /// <summary>
    /// 013's task of 016's scheduled backup on Firefox profiles made in a made home folder.
    /// </summary>
    [Collection("Browser tool home")]
    public class SchedulingProfilesTests
    {
        private static readonly string Home = Path.Combine(Path.GetTempPath(), "schedulingprofiles-" + Guid.NewGuid().ToString("N"));

        static SchedulingProfilesTests()
        {
            Environment.SetEnvironmentVariable("HOME", Home);
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Home, ".config"));
        }

        // 013: the task offers each Firefox profile on the program's path to pick from.
        [Fact]
        public void TaskListsTheFirefoxProfiles()
        {
            string profiles = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Mozilla", "Firefox", "Profiles");
            Directory.CreateDirectory(Path.Combine(profiles, "a1b2c3.default"));
            Directory.CreateDirectory(Path.Combine(profiles, "d4e5f6.work"));
            Type backup = typeof(BrowserBackupPlugin.Plugin).Assembly.GetType("BackupSchedulingOption");
            using (var task = new ScheduledTaskControl((SchedulingOption)Activator.CreateInstance(backup, "Browser backup")))
            {
                var list = (CheckedListBoxControl)typeof(ScheduledTaskControl).GetField("checkedListUserProfiles", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(task);
                Assert.Equal(new[] { "[Firefox] default", "[Firefox] work" }, list.Items.Cast<object>().Select(item => item.ToString()).OrderBy(text => text));
            }
        }
    }
}
