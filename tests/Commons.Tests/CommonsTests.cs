using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using AbCommons.Enums;
using Commons.DataManager;
using Commons.DataManager.BrowserTypeFinder;
using Commons.Encryption;
using Commons.Helper;
using Commons.StaticSettingsKeeper;
using Xunit;

namespace Commons.Tests
{
    public class CommonsTests
    {
        static CommonsTests()
        {
            // The tests' own registry store, so no store of the program is touched.
            Settings.ApplicationName = "Commons.Tests";
        }

        private static string MakeDir()
        {
            string dir = Path.Combine(Path.GetTempPath(), "commons-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            return dir;
        }

        [Fact]
        public void LoggerWritesItsLog()
        {
            Logger.LogfileFolder = "Commons.Tests";
            File.Delete(Logger.LogfilePath);
            Logger.LogError("disk full");
            Logger.LogException(new InvalidOperationException("broken"));
            string log = File.ReadAllText(Logger.LogfilePath);
            Assert.Contains("ERROR disk full", log);
            Assert.Contains("EXCEPTION System.InvalidOperationException: broken", log);
        }

        [Fact]
        public void StaticDataManagerDeletesAFolderTreeButWhatItKeeps()
        {
            string root = MakeDir();
            Directory.CreateDirectory(Path.Combine(root, "a", "b"));
            File.WriteAllText(Path.Combine(root, "a", "b", "cache.bin"), "x");
            File.WriteAllText(Path.Combine(root, "a", "keep.txt"), "x");
            File.WriteAllText(Path.Combine(root, "top.txt"), "x");
            File.SetAttributes(Path.Combine(root, "top.txt"), FileAttributes.ReadOnly);

            StaticDataManager.RecursivelyDeleteFilesOrDirectories(root, new List<string> { "keep.txt" });
            Assert.Equal(new[] { Path.Combine(root, "a", "keep.txt") }, Directory.GetFileSystemEntries(root, "*", SearchOption.AllDirectories)
                                                                          .Where(File.Exists));
            Assert.False(Directory.Exists(Path.Combine(root, "a", "b")));

            StaticDataManager.RecursivelyDeleteFilesOrDirectories(root);
            Assert.False(Directory.Exists(root));
        }

        [Fact]
        public void BrowserFinderAndUserProfileFinderFindTheProfilesOfAMadeHome()
        {
            string home = MakeDir();
            string oldHome = Environment.GetEnvironmentVariable("HOME");
            string oldConfig = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME");
            string profile = Path.Combine(home, ".mozilla", "firefox", "x1y2z3.default-release");
            Directory.CreateDirectory(profile);
            File.WriteAllText(Path.Combine(profile, "compatibility.ini"), "[Compatibility]\nLastVersion=115.3.1_20230912/20230912\n");
            Directory.CreateDirectory(Path.Combine(home, ".config", "google-chrome", "Default"));
            File.WriteAllText(Path.Combine(home, ".config", "google-chrome", "Last Version"), "120.0.6099.71");
            try
            {
                Environment.SetEnvironmentVariable("HOME", home);
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(home, ".config"));

                Assert.Equal(new List<BrowserType> { BrowserType.FIREFOX_3, BrowserType.CHROME }, BrowserFinder.GetInstalledBrowserTypes());
                Assert.True(BrowserFinder.IsBrowserVersionInstalled(BrowserType.FIREFOX_3, true, 115, 3));
                Assert.False(BrowserFinder.IsBrowserVersionInstalled(BrowserType.FIREFOX_3, false, 115, 2));
                Assert.False(BrowserFinder.IsBrowserVersionInstalled(BrowserType.CHROME, true, 121));
                Assert.Equal(Path.Combine(home, ".config", "google-chrome", "Default", "History"), BrowserFinder.GetChromeUserProfilePath("History"));

                Assert.Equal(new List<string> { "default-release" }, UserProfileFinder.GetProfiles(BrowserFinder.GetFirefoxDataPath()));
            }
            finally
            {
                Environment.SetEnvironmentVariable("HOME", oldHome);
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", oldConfig);
                Directory.Delete(home, true);
            }
        }

        [Fact]
        public void SettingsStoreKeepsAValue()
        {
            Settings.KillBrowserProcesses = true;
            Settings.settingsKeeper = null;
            Assert.True(Settings.KillBrowserProcesses);
            Settings.Sk.RemoveEntry("KillBrowserProcesses");
            Assert.False(Settings.KillBrowserProcesses);
        }

        [Fact]
        public void CryptRoundTripsAMessage()
        {
            string encrypted = Crypt.EncryptMessage("Grüße, Welt", "secret");
            Assert.NotEqual("Grüße, Welt", encrypted);
            Assert.Equal("Grüße, Welt", Crypt.DecryptMessage(encrypted, "secret"));
        }

        [Fact]
        public void EditionCheckStopsTheProgramWhenNoChecksumMatches()
        {
            StaticDataManager.StopAll = false;
            Assert.Equal(LicenseTypeEnum.STANDARD, Crypt.CreateLowerRoundRectangle());
            Assert.True(StaticDataManager.StopAll);
            Assert.False(Crypt.IsForZalneTia);
        }

        [Fact]
        public void TrialDaysCountFromTheFirstStartAndCatchAStartDateInTheFuture()
        {
            Settings.Sk.RemoveEntry("startup_datetime");
            Assert.Equal(0, Crypt.DaysSinceInstallation());
            Settings.Sk.SetEntry("startup_datetime", DateTime.Now.AddDays(-12));
            Assert.Equal(12, Crypt.DaysSinceInstallation());
            Settings.Sk.SetEntry("startup_datetime", DateTime.Now.AddYears(1));
            Assert.Equal(999, Crypt.DaysSinceInstallation());
            Settings.Sk.RemoveEntry("startup_datetime");
        }
    }
}
