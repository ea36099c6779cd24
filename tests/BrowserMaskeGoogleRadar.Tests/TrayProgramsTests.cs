using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;
using Commons.DataManager;
using Microsoft.Win32;
using Xunit;

namespace BrowserMaskeGoogleRadar.Tests
{
    /// <summary>
    /// The mask's tray start and its end through CloseAbs, and the radar's settings window, each through its Main.
    /// </summary>
    public class TrayProgramsTests
    {
        private static readonly string Home = Path.Combine(Path.GetTempPath(), "BrowserMaskeGoogleRadar.Tests-" + Guid.NewGuid().ToString("N"));

        static TrayProgramsTests()
        {
            // Settings, logs and the emulated registry go to a new home folder.
            Environment.SetEnvironmentVariable("HOME", Home);
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Home, ".config"));
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(Home, ".local", "share"));
        }

        private static T Field<T>(object owner, string name)
        {
            return (T)owner.GetType().GetField(name, BindingFlags.Instance | BindingFlags.NonPublic).GetValue(owner);
        }

        private static MethodInfo Main(string assembly, string type)
        {
            return Assembly.Load(assembly).GetType(type).GetMethod("Main", BindingFlags.Static | BindingFlags.NonPublic);
        }

        /// <summary>
        /// Runs a program's Main on a thread of its own, as its process would; drive looks at its windows every 100 ms
        /// on that thread until it returns true. Main must end within 30 s.
        /// </summary>
        private static void RunMain(string assembly, string type, string[] args, Func<Form[], bool> drive)
        {
            Exception error = null;
            Thread thread = new Thread(() =>
            {
                try
                {
                    bool done = false;
                    System.Windows.Forms.Timer timer = new System.Windows.Forms.Timer { Interval = 100 };
                    timer.Tick += delegate
                    {
                        if (!done)
                            done = drive(Application.OpenForms.Cast<Form>().ToArray());
                    };
                    timer.Start();
                    Main(assembly, type).Invoke(null, new object[] { args });
                    timer.Dispose();
                }
                catch (Exception e)
                {
                    error = e;
                }
            });
            thread.SetApartmentState(ApartmentState.STA);
            thread.Start();
            Assert.True(thread.Join(30000), "Main did not end");
            Assert.Null(error);
        }

        private static IEnumerable<Control> All(Control parent)
        {
            foreach (Control child in parent.Controls)
            {
                yield return child;
                foreach (Control grandChild in All(child))
                    yield return grandChild;
            }
        }

        // 017 started without an argument, then 019 (CloseAbs) as the uninstaller runs it: its exit signal ends 017's Main.
        [Fact]
        public void MaskRunsHiddenInTheTrayUntilCloseAbsTellsItToEnd()
        {
            bool inTray = false;
            BrowserMaske.BrowserMask mask = null;
            Thread closeAbs = new Thread(() => Main("CloseAbs", "CloseAbs.Program").Invoke(null, new object[] { new string[0] }));
            // Mono lists no hidden window, and the mask may hide before a look finds it: it is taken when Mono adds it.
            EventInfo formAdded = typeof(Application).GetEvent("FormAdded", BindingFlags.Static | BindingFlags.NonPublic);
            EventHandler taken = (sender, e) => mask = mask ?? sender as BrowserMaske.BrowserMask;
            formAdded.GetAddMethod(true).Invoke(null, new object[] { taken });
            RunMain("AntiBrowserSpyBrowserMaske", "BrowserMaske.Program", new string[0], forms =>
            {
                // Shown first, then hidden to the tray.
                if (mask == null || mask.Visible || mask.ShowInTaskbar)
                    return false;
                inTray = Field<NotifyIcon>(mask, "notifyIcon1").Visible;
                closeAbs.Start();
                return true;
            });
            formAdded.GetRemoveMethod(true).Invoke(null, new object[] { taken });

            Assert.True(inTray);
        }

        // 045 started with CONFIG: the user switches each of the three choices.
        [Fact]
        public void RadarSettingsWindowSavesTheThreeChoicesAndRegistersTheStartAtLogon()
        {
            var chosen = new Dictionary<string, bool>();
            RunMain("GoogleRadar", "GoogleRadar.Program", new[] { "CONFIG" }, forms =>
            {
                GoogleRadar.ConfigGoogleRadarForm form = forms.OfType<GoogleRadar.ConfigGoogleRadarForm>().SingleOrDefault();
                if (form == null || !form.Visible)
                    return false;
                foreach (CheckBox box in All(form).OfType<CheckBox>())
                {
                    box.Checked = !box.Checked;
                    chosen[box.Text] = box.Checked;
                }
                form.Close();
                return true;
            });

            Func<string, string> choice = key => chosen[StaticLanguageManager.language.GetEntry("GoogleRadar.ConfigureDialog." + key)].ToString();
            // The stored order: traces found, traces deleted, start at logon.
            string stored = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Google Radar", "GoogleRadarStartup.bin");
            Assert.Equal(new[] { choice("ShowTracesFound"), choice("ShowTracesDeleted"), choice("StartAtLogon") }, File.ReadAllLines(stored));
            using (RegistryKey run = Registry.CurrentUser.OpenSubKey(@"SOFTWARE\Microsoft\Windows\CurrentVersion\Run"))
                Assert.EndsWith("GoogleRadar.exe\"", (string)run.GetValue("GoogleRadar"));
        }
    }
}
