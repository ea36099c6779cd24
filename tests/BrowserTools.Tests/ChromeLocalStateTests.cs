using System.Collections.Generic;
using System.IO;
using AbGoogleLib;
using BrowserLibs.Settings.GoogleChorme;
using Commons.Enums;
using Newtonsoft.Json.Linq;
using Xunit;

namespace BrowserTools.Tests
{
    /// <summary>
    /// 009's "Protect everything now" on Chrome's Local State, in a home folder of its own.
    /// </summary>
    [Collection("Own home")]
    public class ChromeLocalStateTests : OwnHomeTests
    {
        // Chrome keeps its id as a plain string value.
        [Fact]
        public void ChromeIdInLocalStateIsRemoved()
        {
            string localState = GoogleChromeSettingsChanger.LocalStateFile;
            Directory.CreateDirectory(Path.GetDirectoryName(localState));
            File.WriteAllText(localState, "{\"user_experience_metrics\":{\"client_id2\":\"5a8b1c2d-0000-4000-8000-123456789abc\"}}");

            AgsTaskManager.SetAllSettingsToPreferences(new List<AgsActions> { AgsActions.CHROME_CLEAN_ID });

            Assert.Null(JObject.Parse(File.ReadAllText(localState)).SelectToken("user_experience_metrics.client_id2"));
        }
    }
}
