using System;
using System.IO;
using AbCommons.Enums;
using Commons.AbsStates;
using Commons.DataManager;
using Commons.Encryption;
using Commons.SettingsClasses;
using Commons.StaticSettingsKeeper;
using Microsoft.Win32;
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

        [Fact]
        public void GoogleRadarSettingsShowTracesByDefaultAndASetterKeepsTheOtherStoredFlags()
        {
            string file = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + @"\Google Radar\GoogleRadarStartup.bin";
            if (File.Exists(file))
                File.Delete(file);
            Assert.True(GoogleRadarSettings.ShowTracesFound);
            Assert.True(GoogleRadarSettings.ShowTracesDeleted);

            File.WriteAllLines(file, new[] { "True", "False", "False" });
            GoogleRadarSettings.StartAtLogon = true;
            Assert.Equal(new[] { "True", "False", "True" }, File.ReadAllLines(file));
        }

        [Fact]
        public void StateRulesMatchAWildcardKeyNameWholeAndInAnyCase()
        {
            using (RegistryKey rules = Registry.CurrentUser.CreateSubKey(@"Software\Commons.Tests.Rules"))
            {
                rules.CreateSubKey("Profile1").Close();
                rules.CreateSubKey("MyProfileBackup").Close();
            }
            string key = @"<registrykey type='key'><hive>HKCU</hive><path>Software\Commons.Tests.Rules\{0}</path></registrykey>";
            string file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".snf");
            File.WriteAllText(file, Crypt.EncryptMessage("<statecontroller id='t'><state id='Dirty' concatination='OR'>" + string.Format(key, "Profile*")
                + "</state><action id='Clean'>" + string.Format(key, "profile*") + "</action></statecontroller>", ""));

            var controller = new StateController(file);
            Assert.True(controller.StateExists("Dirty"));
            controller.PerformAction("Clean");
            Assert.False(controller.StateExists("Dirty"));
            Assert.Single(Registry.CurrentUser.OpenSubKey(@"Software\Commons.Tests.Rules").GetSubKeyNames());
            Assert.NotNull(Registry.CurrentUser.OpenSubKey(@"Software\Commons.Tests.Rules\MyProfileBackup"));
            Registry.CurrentUser.DeleteSubKeyTree(@"Software\Commons.Tests.Rules");
            File.Delete(file);
        }

        [Fact]
        public void StateRulesTakeAFilePathAndAKeyNameWithBracketsAsPlainText()
        {
            using (RegistryKey rules = Registry.CurrentUser.CreateSubKey(@"Software\Commons.Tests.Paths\App (x86) 1.0"))
                rules.SetValue("Path", @"C:\Program Files\App\app.exe");
            string file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".snf");
            File.WriteAllText(file, Crypt.EncryptMessage("<statecontroller id='t'><state id='Dirty' concatination='AND'>"
                + @"<registrykey type='value'><hive>HKCU</hive><path>Software\Commons.Tests.Paths\App (x86)*</path>"
                + @"<value><name>Path</name><type>REG_SZ</type><contains casesensitive='no'>program files\app\*.exe</contains></value></registrykey>"
                + "</state></statecontroller>", ""));

            Assert.True(new StateController(file).StateExists("Dirty"));
            Registry.CurrentUser.DeleteSubKeyTree(@"Software\Commons.Tests.Paths");
            File.Delete(file);
        }
    }
}
