using System;
using System.Data.SQLite;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using AbGoogleLib;
using Commons.DataManager;
using Commons.Enums;
using Xunit;

namespace BrowserTools.Tests
{
    [CollectionDefinition("Own home", DisableParallelization = true)]
    public class OwnHomeCollection
    {
    }

    /// <summary>
    /// A test class whose tests run in a home folder of their own, set for the whole process while they run.
    /// </summary>
    public abstract class OwnHomeTests : IDisposable
    {
        protected readonly string home = Path.Combine(Path.GetTempPath(), "ownhome-" + Guid.NewGuid().ToString("N"));
        private readonly string[] saved = { Environment.GetEnvironmentVariable("HOME"), Environment.GetEnvironmentVariable("XDG_CONFIG_HOME") };

        protected OwnHomeTests()
        {
            Environment.SetEnvironmentVariable("HOME", home);
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(home, ".config"));
        }

        public void Dispose()
        {
            Environment.SetEnvironmentVariable("HOME", saved[0]);
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", saved[1]);
            if (Directory.Exists(home))
                Directory.Delete(home, true);
        }

        /// <summary>
        /// Makes a Firefox profile of the given folder name and returns its folder: Firefox is found by its folder,
        /// and the profile finder looks for its profiles in the application data folder.
        /// </summary>
        protected string FirefoxProfile(string name)
        {
            Directory.CreateDirectory(Path.Combine(home, ".mozilla", "firefox"));
            return Directory.CreateDirectory(Path.Combine(home, ".config", "Mozilla", "Firefox", "Profiles", name)).FullName;
        }

        /// <summary>Runs the statements on an SQLite file; the last one's first value is returned.</summary>
        protected static object Sql(string file, params string[] statements)
        {
            object result = null;
            using (var connection = new SQLiteConnection("Data Source=" + file))
            {
                connection.Open();
                foreach (string statement in statements)
                    using (var command = new SQLiteCommand(statement, connection))
                        result = command.ExecuteScalar();
            }
            return result;
        }
    }

    /// <summary>
    /// 044's language choice and 009's cookie tile on a Firefox profile, in a home folder of their own.
    /// </summary>
    [Collection("Own home")]
    public class BrowserCleanJobsTests : OwnHomeTests
    {

        private static object Call(object target, string method)
        {
            return target.GetType().GetMethod(method, BindingFlags.Instance | BindingFlags.NonPublic).Invoke(target, new object[] { target, EventArgs.Empty });
        }

        private static T Field<T>(object target, string name)
        {
            return (T)target.GetType().GetField(name, BindingFlags.Instance | BindingFlags.NonPublic).GetValue(target);
        }

        [Fact]
        public void ChosenLanguageIsLoadedAtTheNextStart()
        {
            // As 044 starts: the Google-only edition's settings store.
            StaticDataManager.EnableOnlyAntiGooleSpy = true;
            Commons.StaticSettingsKeeper.Settings.settingsKeeper = null;
            string[] keys = { Commons.StaticSettingsKeeper.Settings.Sk.AppName + ".languageCulture", Commons.StaticSettingsKeeper.Settings.Sk.AppName + ".languageSubCulture" };
            Array.ForEach(keys, Commons.StaticSettingsKeeper.Settings.Sk.RemoveEntry);
            try
            {
                using (var form = new GoogleClean.GUI.Config.SettingsForm())
                {
                    var list = Field<DevExpress.XtraEditors.CheckedListBoxControl>(form, "checkedList");
                    list.Items.Cast<DevExpress.XtraEditors.Controls.CheckedListBoxItem>().Single(i => i.ToString() == "Deutsch").CheckState = CheckState.Checked;
                    Call(form, "btnSelectLang_Click");
                }

                // The next start reads the store anew.
                Commons.StaticSettingsKeeper.Settings.settingsKeeper = null;
                StaticLanguageManager.InitLanguage();
                Assert.Equal("de", StaticLanguageManager.language.LanguageCultureName);
            }
            finally
            {
                Array.ForEach(keys, Commons.StaticSettingsKeeper.Settings.Sk.RemoveEntry);
                StaticLanguageManager.InitLanguage();
            }
        }

        [Fact]
        public void GoogleCookiesOfAFirefoxProfileAreDeletedByTheCookieTile()
        {
            string profile = FirefoxProfile("x1y2z3.default");
            string cookies = Path.Combine(profile, "cookies.sqlite");
            Sql(cookies, "CREATE TABLE moz_cookies (id INTEGER PRIMARY KEY, name TEXT, host TEXT, path TEXT)",
                "INSERT INTO moz_cookies (name, host, path) VALUES ('NID', '.google.com', '/'), ('sid', 'example.org', '/'), ('SID', '.google.com', '/')");
            // The user protected one Google cookie; it shares host and path with the one deleted.
            Commons.StaticSettingsKeeper.Settings.Sk.SetEntry("ProtectedCookies", "FIREFOX_3|SID@.google.com");

            var cleaned = new ManualResetEvent(false);
            SettingChangedDelegate handler = (status, action, current, preset) =>
            {
                if (action == AgsActions.GOOGLE_TRACKING_COOKIES && current == AgsEnum.CleanerSetting.CLEANED)
                    cleaned.Set();
            };
            AgsTaskManager.SettingChanged += handler;
            try
            {
                using (var form = new GoogleClean.MainForm())
                {
                    var menu = Field<Control>(form, "panel").Controls.OfType<AlteRex.GUI.Menus.Menu>().Single();
                    Call(menu, "commandLinkDeleteTrackingCookies_Click");
                    Assert.True(cleaned.WaitOne(30000), "the cookies were not reported deleted");
                }
            }
            finally
            {
                AgsTaskManager.SettingChanged -= handler;
                Commons.StaticSettingsKeeper.Settings.Sk.RemoveEntry("ProtectedCookies");
            }

            using (var connection = new SQLiteConnection("Data Source=" + cookies))
            {
                connection.Open();
                using (var command = new SQLiteCommand("SELECT host FROM moz_cookies", connection))
                    Assert.Equal("example.org", command.ExecuteScalar());
            }
            Assert.Equal("sid,SID", Sql(cookies, "SELECT group_concat(name) FROM moz_cookies"));
        }
    }
}
