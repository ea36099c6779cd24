using System.Collections.Generic;
using System.IO;
using AbGoogleLib;
using BrowserLibs.Settings.GoogleChorme;
using Commons.DataManager.BrowserTypeFinder;
using Commons.Enums;
using Newtonsoft.Json.Linq;
using Xunit;

namespace BrowserTools.Tests
{
    /// <summary>
    /// 009's "Protect everything now" and Chrome's history cleanup on Chrome's Local State, in a home folder of its own.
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

        // The history cleanup takes the DNS lists out of Local State and keeps its other keys.
        [Fact]
        public void HistoryCleanupTakesTheDnsListsOutOfLocalState()
        {
            string localState = GoogleChromeSettingsChanger.LocalStateFile;
            Directory.CreateDirectory(BrowserFinder.GetChromeUserProfilePath(""));
            File.WriteAllText(BrowserFinder.GetChromeUserProfilePath("Shortcuts"), "");
            File.WriteAllText(localState, "{\"HostReferralList\":[[\"http://a.example/\",[\"http://b.example/\",2.0]]],\"StartupDNSPrefetchList\":[\"http://a.example/\"],\"browser\":{\"last_known_version\":\"1.0\"}}");

            AgsTaskManager.SetAllSettingsToPreferences(new List<AgsActions> { AgsActions.CHROME_HISTROY });

            JObject state = JObject.Parse(File.ReadAllText(localState));
            Assert.Null(state["HostReferralList"]);
            Assert.Null(state["StartupDNSPrefetchList"]);
            Assert.Equal("1.0", (string)state.SelectToken("browser.last_known_version"));
        }
    }
}
