using System;
using System.IO;
using System.Reflection;
using AbSettingsKeeper;
using AbSettingsKeeper.Managers;
using Xunit;

namespace InHouseLibs.Tests
{
    public class SettingsKeeperTests
    {
        private static void RunAffiliateWriter(params string[] args)
        {
            Assembly.Load("AbAffiliateWriter").GetType("AbAffiliateWriter.Program").GetMethod("Main", BindingFlags.Static | BindingFlags.NonPublic)
                .Invoke(null, new object[] { args });
        }

        [Fact]
        public void AffiliateWriterStoresTheIdAfterTheLastDash()
        {
            string store = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"), "settings");
            RunAffiliateWriter(store, "xml", Path.Combine("downloads", "setup-v2-1234.exe"));
            Assert.Equal("1234", new SettingsKeeper(ManagerType.XML, store).GetValue("Affiliate", "unset"));

            RunAffiliateWriter(store, "xml", "setup.exe");
            Assert.Equal("", new SettingsKeeper(ManagerType.XML, store).GetValue("Affiliate", "unset"));
        }
    }
}
