using System;
using System.IO;
using AbFlexTrans;
using AbSettingsKeeper;
using AbSettingsKeeper.Managers;
using Xunit;

namespace InHouseLibs.Tests
{
    public class TranslationTests
    {
        [Fact]
        public void TheStoredLanguageTranslatesAndMissingKeysFallBack()
        {
            SettingsKeeper keeper = new SettingsKeeper(ManagerType.XML, Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"), "s.xml"));
            keeper.SetEntry(keeper.AppName + ".languageCulture", "de");
            keeper.SetEntry(keeper.AppName + ".languageSubCulture", "AT");
            LanguageManager.InitializeLanguageManager(keeper);

            LanguageInfo language = LanguageManager.Instance.Language;
            Assert.Equal("de-DE", language.LanguageCultureString);
            Assert.Equal("Die Sicherung läuft.", LanguageManager.Instance.GetTranslation(Tips.backup_is_running, "running"));
            Assert.Equal("Not translated", LanguageManager.Instance.GetTranslation("No.Such.Key", "Not translated"));
            Assert.Equal("Der Ordner /tmp existiert nicht und wird angelegt.", language.GetEntry(Tips.directory_doesnt_exist_create, "/tmp"));
            Assert.Equal("No.Such.Key", language.GetEntry("No.Such.Key", "x"));
        }
    }
}
