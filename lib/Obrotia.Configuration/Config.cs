using System;
using System.IO;
using AbCommons.Enums;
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

        public static SettingsKeeper SettingsKeeper
        {
            get { return Settings; }
        }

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

        public static string LocalAppData
        {
            get { return Path.Combine(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Obrotia"), InternName); }
        }

        public static string GetAppDirectory()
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
    
        public const string InternApplicationName = InternName;
        public const string InternVersion = "1.0";
        public const float UpdateVersion = 1.0f;
        /// <summary>Version of the profile database that this program creates (see DBManager's upgrades).</summary>
        public const double ProfileVersion = 3.0d;

        public static string ApplicationNameWithoutVersion
        {
            get { return InternName; }
        }

        public static string ApplicationName
        {
            get { return ApplicationNameWithoutVersion + " " + InternVersion; }
        }

        /// <summary>The edition; the program sets it at its start.</summary>
        public static LicenseTypeEnum License { get; set; }

        /// <summary>The edition without online banking.</summary>
        public static bool BankingLite
        {
            get { return false; }
        }

        /// <summary>True when the program speaks German: German users get the online-banking account editor.</summary>
        public static bool isGerman
        {
            get { return Language.LanguageInfo.LanguageCultureName == "de"; }
        }

        /// <summary>Folder of the running program.</summary>
        public static string StartPath { get; set; }

        /// <summary>Start of the trial.</summary>
        public static DateTime? Installed
        {
            get
            {
                SettingEntry entry = Settings.GetEntry(InternName + ".installed");
                return entry == null ? null : entry.DateValue;
            }
            set { Settings.SetEntry(InternName + ".installed", value.Value); }
        }

        /// <summary>Version whose trial runs; 0 before the first recorded run.</summary>
        public static decimal InstVersion
        {
            get { return Settings.GetValue(InternName + ".instVersion", 0m); }
            set { Settings.SetEntry(InternName + ".instVersion", value); }
        }

        /// <summary>Look for a new version at the start.</summary>
        public static bool Update
        {
            get { return Settings.GetValue(InternName + ".update", true); }
            set { Settings.SetEntry(InternName + ".update", value); }
        }

        public static bool DownloadCurrencyRates
        {
            get { return Settings.GetValue(InternName + ".downloadCurrencyRates", false); }
            set { Settings.SetEntry(InternName + ".downloadCurrencyRates", value); }
        }

        public static bool NoChristmas
        {
            get { return Settings.GetValue(InternName + ".noChristmas", false); }
            set { Settings.SetEntry(InternName + ".noChristmas", value); }
        }

        /// <summary>What the main window shows at its start: 0 the overview, 1 the transactions, 2 the reports.</summary>
        public static int ShowTransactionsAtStart
        {
            get { return Settings.GetValue(InternName + ".showTransactionsAtStart", 0); }
            set { Settings.SetEntry(InternName + ".showTransactionsAtStart", value); }
        }

        /// <summary>The saved layout of the transactions grid.</summary>
        public static string TransactionLayoutFile
        {
            get { return Path.Combine(SettingFolderPath, "TransactionLayout.xml"); }
        }

        /// <summary>The PDF manual beside the program.</summary>
        public static string Manual
        {
            get { return Path.Combine(GetAppDirectory(), isGerman ? "Handbuch.pdf" : "Manual.pdf"); }
        }

        /// <summary>The website.</summary>
        public const string SupportUrl = "http://www.shop.example/";

        /// <summary>The page to buy the full edition.</summary>
        public const string UpgradeURL = "http://www.shop.example/upgrade";
    }
}
