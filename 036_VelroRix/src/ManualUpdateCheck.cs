using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Net;
using AbCommons.Enums;
using AbFlexTrans;
using AbSettingsKeeper;
using VelroRix.Model.Enums;

namespace VelroRix
{
    /// <summary>
    /// Asks the update server what the newest version of a program is. The server answers with
    /// "Key=Value" lines: Version (e.g. 3.2), SettingsVersion (a whole number) and DownloadURL.
    /// </summary>
    public class ManualUpdateCheck
    {
        /// <summary>The update server: the app setting UpdateServerURL of the running program.</summary>
        public static string UpdateServerURL = System.Configuration.ConfigurationManager.AppSettings["UpdateServerURL"];

        private const string SETTINGS_VERSION_KEY = "VelroRix.SettingsVersion";

        private readonly string appName;
        private readonly float currentVersion;
        private readonly LicenseTypeEnum licence;
        private readonly SettingsKeeper settingsKeeper;
        private Dictionary<string, string> info = new Dictionary<string, string>();

        public ManualUpdateCheck(string appName, float currentVersion, LicenseTypeEnum licence, LanguageInfo language, SettingsKeeper settingsKeeper)
        {
            this.appName = appName;
            this.currentVersion = currentVersion;
            this.licence = licence;
            this.settingsKeeper = settingsKeeper;
            Language = language;
            Phase = PhaseEnum.CONNECT;
        }

        public LanguageInfo Language { get; private set; }

        public PhaseEnum Phase { get; private set; }

        public string AppName
        {
            get { return appName; }
        }

        public void DownloadUpdateInfo()
        {
            Phase = PhaseEnum.DOWNLOAD;
            info = new Dictionary<string, string>();
            try
            {
                using (var client = new WebClient())
                {
                    string answer = client.DownloadString(UpdateServerURL + Uri.EscapeDataString(appName) + "?licence=" + licence);
                    foreach (string line in answer.Split('\n'))
                    {
                        int eq = line.IndexOf('=');
                        if (eq > 0)
                            info[line.Substring(0, eq).Trim()] = line.Substring(eq + 1).Trim();
                    }
                }
                Phase = HasMajorUpdate() ? PhaseEnum.READY_SUCCESS_MAJOR
                      : HasSettingsUpdate() ? PhaseEnum.READY_SUCCESS_MINOR : PhaseEnum.READY_SUCCESS_NOTHING_FOUND;
            }
            catch (Exception)
            {
                Phase = PhaseEnum.READY_FAILURE;
            }
        }

        /// <summary>A newer program version is to be had.</summary>
        public bool HasMajorUpdate()
        {
            float version;
            string text;
            return info.TryGetValue("Version", out text)
                   && float.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, out version)
                   && version > currentVersion;
        }

        /// <summary>Newer settings than those last taken are to be had.</summary>
        public bool HasSettingsUpdate()
        {
            int version;
            string text;
            return info.TryGetValue("SettingsVersion", out text) && int.TryParse(text, out version)
                   && version > settingsKeeper.GetValue(SETTINGS_VERSION_KEY, 0);
        }

        /// <summary>
        /// Downloads the update to the temp folder and returns its path; a settings update is
        /// taken as done.
        /// </summary>
        public string DownloadUpdate()
        {
            Phase = PhaseEnum.UPDATE;
            string url;
            string file = null;
            if (HasMajorUpdate() && info.TryGetValue("DownloadURL", out url))
            {
                file = Path.Combine(Path.GetTempPath(), Path.GetFileName(new Uri(url).LocalPath));
                using (var client = new WebClient())
                    client.DownloadFile(url, file);
            }
            if (HasSettingsUpdate())
                settingsKeeper.SetEntry(SETTINGS_VERSION_KEY, info["SettingsVersion"]);
            return file;
        }
    }
}
