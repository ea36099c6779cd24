using System;
using System.IO;
using AbBugReporter;
using AbCommons.Enums;
using AbFlexTrans;
using AbLiteRegistration;
using AbSettingsKeeper;
using AbSettingsKeeper.Managers;
using AbSingleInstance;
using Xunit;

namespace InHouseLibs.Tests
{
    public class ProgramServicesTests
    {
        [Fact]
        public void RegistrationIsRefusedEvenWithAStoredRegistration()
        {
            SettingsKeeper keeper = new SettingsKeeper(ManagerType.XML, Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"), "s.xml"));
            LiteRegistrationManager manager = new LiteRegistrationManager(new LanguageInfo(), keeper, "partner");

            Assert.False(manager.IsRegistered());
            keeper.SetEntry(keeper.AppName + ".Registration.EMail", "user@example.org");
            keeper.SetEntry(keeper.AppName + ".Registration.Code", "ABCD-1234");
            Assert.False(manager.IsRegistered(true, null, true));
        }

        [Fact]
        public void ASecondLockOfTheSameNameFindsTheFirst()
        {
            string name = "InHouseLibsTest" + Guid.NewGuid().ToString("N");
            using (ProcessLock first = new ProcessLock(name))
            using (ProcessLock second = new ProcessLock(name))
            {
                Assert.False(first.AlreadyExists);
                Assert.True(second.AlreadyExists);
            }
            using (ProcessLock again = new ProcessLock(name))
            {
                Assert.False(again.AlreadyExists);
            }
        }

        [Fact]
        public void ABugReportIsWrittenWithTheProgramsDetails()
        {
            StaticBugReporter.InitBugReportManager("InHouseLibsTest", "1.2", LicenseTypeEnum.LITE, new LanguageInfo(), null, false);
            string file = StaticBugReporter.ReportBug(new InvalidOperationException("broken"));
            string report = File.ReadAllText(file);
            File.Delete(file);
            Assert.Contains("InHouseLibsTest 1.2 (LITE)", report);
            Assert.Contains("System.InvalidOperationException: broken", report);
        }
    }
}
