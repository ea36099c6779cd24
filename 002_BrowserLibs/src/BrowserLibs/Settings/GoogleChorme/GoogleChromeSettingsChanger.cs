using System.IO;
using BrowserLibs.Settings.Interfaces;
using Commons.DataManager.BrowserTypeFinder;
using Newtonsoft.Json.Linq;

namespace BrowserLibs.Settings.GoogleChorme
{
    /// <summary>
    /// Chrome's privacy settings, kept in the JSON files "Preferences" of the default profile and
    /// "Local State" of the user data folder. A missing setting has Chrome's default (on).
    /// </summary>
    public class GoogleChromeSettingsChanger : IRememberPassword, IPhishingApi, IUserStatisticsApi,
                                               IAutocompleteFormApi, IDnsPrefetch, IAnonymizeUserAgent,
                                               IDnsPrefetchHistory, IStartupUrlList
    {
        private const string USER_AGENT_SETTING = "Chrome.UserAgentAnonymized";

        public static string PreferencesFile
        {
            get { return BrowserFinder.GetChromeUserProfilePath("Preferences"); }
        }

        public static string LocalStateFile
        {
            get { return Path.Combine(BrowserFinder.GetChromeUserDataPath(), "Local State"); }
        }

        public static bool Get(string file, string path)
        {
            if (!File.Exists(file))
                return true;
            JToken token = JObject.Parse(File.ReadAllText(file)).SelectToken(path);
            return token == null || token.Type != JTokenType.Boolean || (bool)token;
        }

        public static void Set(string file, string path, bool value)
        {
            if (!File.Exists(file))
                return;
            JObject root = JObject.Parse(File.ReadAllText(file));
            JObject parent = root;
            string[] names = path.Split('.');
            for (int i = 0; i < names.Length - 1; i++)
            {
                if (!(parent[names[i]] is JObject))
                    parent[names[i]] = new JObject();
                parent = (JObject)parent[names[i]];
            }
            parent[names[names.Length - 1]] = value;
            File.WriteAllText(file, root.ToString(Newtonsoft.Json.Formatting.None));
        }

        public bool isRememberPasswordSet()
        {
            return Get(PreferencesFile, "profile.password_manager_enabled");
        }

        public void setRememberPassword(bool enable)
        {
            Set(PreferencesFile, "profile.password_manager_enabled", enable);
        }

        public bool isPhishingEnabled()
        {
            return Get(PreferencesFile, "safebrowsing.enabled");
        }

        public void setPhishingFeature(bool enable)
        {
            Set(PreferencesFile, "safebrowsing.enabled", enable);
        }

        public bool isStatisticsEnabled()
        {
            return File.Exists(LocalStateFile) && Get(LocalStateFile, "user_experience_metrics.reporting_enabled");
        }

        public void setStatisticsSetting(bool enable)
        {
            Set(LocalStateFile, "user_experience_metrics.reporting_enabled", enable);
        }

        public bool isFormAutocompeteEnabled()
        {
            return Get(PreferencesFile, "autofill.enabled");
        }

        public void setFormAutocomplete(bool enabled)
        {
            Set(PreferencesFile, "autofill.enabled", enabled);
        }

        public bool IsDnsPrefechSet()
        {
            return Get(PreferencesFile, "dns_prefetching.enabled");
        }

        public void SetDnsPrefetch(bool enabled)
        {
            Set(PreferencesFile, "dns_prefetching.enabled", enabled);
        }

        public bool IsDnsPrefetchHistoryExisting()
        {
            return HasItems("dns_prefetching.host_referral_list") || HasItems("dns_prefetching.startup_list");
        }

        public void DeleteDnsPrefetchHistory()
        {
            Remove("dns_prefetching.host_referral_list");
            Remove("dns_prefetching.startup_list");
        }

        public bool IsUrlStartupListExisting()
        {
            return HasItems("session.urls_to_restore_on_startup");
        }

        public void DeleteUrlStartupList()
        {
            Remove("session.urls_to_restore_on_startup");
        }

        public static bool HasItems(string path)
        {
            return HasItems(PreferencesFile, path);
        }

        /// <summary>
        /// True when the JSON file holds the setting with a value in it: a plain value that is not
        /// empty, or a list or object with items.
        /// </summary>
        public static bool HasItems(string file, string path)
        {
            if (!File.Exists(file))
                return false;
            JToken token = JObject.Parse(File.ReadAllText(file)).SelectToken(path);
            return token != null && (token is JValue ? token.ToString() != "" : token.HasValues);
        }

        public static void Remove(string path)
        {
            Remove(PreferencesFile, path);
        }

        public static void Remove(string file, string path)
        {
            if (!File.Exists(file))
                return;
            JObject root = JObject.Parse(File.ReadAllText(file));
            JToken token = root.SelectToken(path);
            if (token == null)
                return;
            token.Parent.Remove();
            File.WriteAllText(file, root.ToString(Newtonsoft.Json.Formatting.None));
        }

        /// <summary>
        /// Chrome keeps no user-agent preference: the choice is kept in the program's settings for
        /// the browser mask that applies it while Chrome runs.
        /// </summary>
        public bool IsAnonymized()
        {
            var entry = Commons.StaticSettingsKeeper.Settings.Sk.GetEntry(USER_AGENT_SETTING);
            return entry != null && entry.Value == bool.TrueString;
        }

        public void Anonymize(bool anonymize)
        {
            Commons.StaticSettingsKeeper.Settings.Sk.SetEntry(USER_AGENT_SETTING, anonymize.ToString());
        }
    }
}
