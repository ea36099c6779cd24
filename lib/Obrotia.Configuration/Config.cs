using System;
using System.IO;
using AbSettingsKeeper;
using AbSettingsKeeper.Managers;

namespace Obrotia.Configuration
{
    /// <summary>
    /// Settings and paths of the money manager ("MiveNor"). The data folder is the local application
    /// data folder, unless MiveNor.ini (there or in the program folder) names another one:
    /// DATAPATH=SELF for a "Data" folder beside the program, DATAPATH="path" for a folder of one's own.
    /// </summary>
    public static class Config
    {
        private const string InternName = "MiveNor";

        private static SettingsKeeper settingsKeeper;
        private static Language language;

        private static SettingsKeeper Settings
        {
            get
            {
                if (settingsKeeper == null)
                {
                    settingsKeeper = new SettingsKeeper(ManagerType.XML, InternName);
                }
                return settingsKeeper;
            }
        }

        public static Language Language
        {
            get
            {
                if (language == null)
                {
                    language = new Language(Settings);
                }
                return language;
            }
        }

        private static string LocalAppData
        {
            get { return Path.Combine(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Obrotia"), InternName); }
        }

        private static string GetAppDirectory()
        {
            return Path.GetDirectoryName(typeof(Config).Assembly.Location);
        }

        public static string SettingFolderPath
        {
            get
            {
                foreach (string dir in new[] { LocalAppData, GetAppDirectory() })
                {
                    string ini = Path.Combine(dir, InternName + ".ini");
                    if (!File.Exists(ini))
                    {
                        continue;
                    }
                    foreach (string line in File.ReadAllLines(ini))
                    {
                        if (line.StartsWith("DATAPATH=", StringComparison.OrdinalIgnoreCase))
                        {
                            string value = line.Substring("DATAPATH=".Length).Trim().Trim('"');
                            if (value.Equals("SELF", StringComparison.OrdinalIgnoreCase))
                            {
                                return Path.Combine(GetAppDirectory(), "Data");
                            }
                            if (value.Length > 0)
                            {
                                return value;
                            }
                        }
                    }
                }
                return LocalAppData;
            }
        }

        /// <summary>The list of profiles (Profiles.xml).</summary>
        public static string ProfileFile
        {
            get { return Path.Combine(SettingFolderPath, "Profiles.xml"); }
        }

        /// <summary>Holds one folder per profile: its database, bank contacts and summary views.</summary>
        public static string ProfileFolder
        {
            get { return Path.Combine(SettingFolderPath, "Profiles"); }
        }

        public static string RatingsFile
        {
            get { return Path.Combine(SettingFolderPath, "Rates.xml"); }
        }

        public static string BankFolderName
        {
            get { return "Bank"; }
        }

        public static string SummaryViewsFolderName
        {
            get { return "SummaryViews"; }
        }

        public static string getBankFolder(string profileName)
        {
            return Path.Combine(Path.Combine(ProfileFolder, profileName), BankFolderName);
        }

        public static string getSummaryViewsFolder(string profileName)
        {
            return Path.Combine(Path.Combine(ProfileFolder, profileName), SummaryViewsFolderName);
        }
    }
}
