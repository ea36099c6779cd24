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
        private static string Store(ManagerType type)
        {
            return type == ManagerType.Registry ? "InHouseLibsTest" + Guid.NewGuid().ToString("N")
                : Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"), "settings");
        }

        [Theory]
        [InlineData(ManagerType.XML)]
        [InlineData(ManagerType.INI)]
        [InlineData(ManagerType.Registry)]
        [InlineData(ManagerType.MSAccess)]
        public void AnEntryWrittenIsReadBackByTheNextKeeper(ManagerType type)
        {
            string store = Store(type);
            new SettingsKeeper(type, store, true).SetEntry("Main.Text", "a\\nb\nc=d");
            new SettingsKeeper(type, store).SetEntry("Main.Width", 640);

            SettingsKeeper keeper = new SettingsKeeper(type, store);
            Assert.Equal("a\\nb\nc=d", keeper.GetEntry("Main.Text").Value);
            Assert.Equal(640, keeper.GetValue("Main.Width", 0));
            Assert.Equal(2, keeper.GetAllEntries("Main.").Count);
            keeper.RemoveEntry("Main.Text");
            Assert.Null(new SettingsKeeper(type, store).GetEntry("Main.Text"));
            if (type == ManagerType.Registry)
            {
                Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(@"Software\" + store);
            }
        }

        private static void RunAffiliateWriter(params string[] args)
        {
            Assembly.Load("AbAffiliateWriter").GetType("AbAffiliateWriter.Program").GetMethod("Main", BindingFlags.Static | BindingFlags.NonPublic)
                .Invoke(null, new object[] { args });
        }

        [Fact]
        public void AffiliateWriterStoresTheIdAfterTheLastDash()
        {
            string store = Store(ManagerType.XML);
            RunAffiliateWriter(store, "xml", Path.Combine("downloads", "setup-v2-1234.exe"));
            Assert.Equal("1234", new SettingsKeeper(ManagerType.XML, store).GetValue("Affiliate", "unset"));

            RunAffiliateWriter(store, "xml", "setup.exe");
            Assert.Equal("", new SettingsKeeper(ManagerType.XML, store).GetValue("Affiliate", "unset"));
        }
    }
}
