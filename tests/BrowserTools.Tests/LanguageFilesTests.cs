using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using Commons.DataManager;
using Xunit;

namespace BrowserTools.Tests
{
    /// <summary>
    /// The language files beside the program give 045's settings their texts, in English and, after the switch, in German.
    /// </summary>
    public class LanguageFilesTests
    {
        private static string[] CheckBoxTexts()
        {
            using (var form = new GoogleRadar.ConfigGoogleRadarForm())
            {
                return All(form).OfType<CheckBox>().Select(c => c.Text).OrderBy(t => t).ToArray();
            }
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

        [Fact]
        public void RadarSettingsShowTheirTextsInEnglishAndAfterTheSwitchInGerman()
        {
            Assert.NotNull(Commons.StaticSettingsKeeper.Settings.Sk);
            string application = Commons.StaticSettingsKeeper.Settings.ApplicationName;
            try
            {
                StaticLanguageManager.SelectLanguageByLanguageName("English", application);
                Assert.Equal(new[] { "Start Google Radar when I log on to Windows", "Tell me when Google traces are found",
                                     "Tell me when Google traces have been deleted" }, CheckBoxTexts());

                StaticLanguageManager.SelectLanguageByLanguageName("Deutsch", application);
                Assert.Equal(new[] { "Google Radar bei der Anmeldung an Windows starten", "Melden, wenn Google-Spuren gefunden werden",
                                     "Melden, wenn Google-Spuren gelöscht wurden" }, CheckBoxTexts());
            }
            finally
            {
                StaticLanguageManager.SelectLanguageByLanguageName("English", application);
            }
        }
    }
}
