using System;
using System.IO;
using AbFlexTrans;
using AbLiteRegistration;
using AbSettingsKeeper;
using AbSettingsKeeper.Managers;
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
    }
}
