using System;
using System.IO;
using System.Reflection;
using AbBugReporter;
using AbCommons.Enums;
using AbFlexTrans;
using AbLiteRegistration;
using AbSettingsKeeper;
using RalreVex.Info;

namespace RalreVex.Environment.Configuration
{
    public static class ProgramManager
    {
        public static void CreateFolders()
        {
            Directory.CreateDirectory(Constants.PrintJobFolder);
            Directory.CreateDirectory(Constants.FormFolder);
        }

        /// <summary>
        /// Stores the day of the first start, from which the test period runs.
        /// </summary>
        public static void CreateRegistryEntries()
        {
            SettingsKeeper settingsKeeper = RalreVexSettings.Instance.SettingsKeeper;
            if (settingsKeeper.GetEntry(settingsKeeper.AppName + ".InstalledOn") == null)
                settingsKeeper.SetEntry(settingsKeeper.AppName + ".InstalledOn", DateTime.Now);
        }

        public static TimeSpan ProgramIsInstalledFor(SettingsKeeper settingsKeeper)
        {
            SettingEntry entry = settingsKeeper.GetEntry(settingsKeeper.AppName + ".InstalledOn");
            DateTime installedOn = entry != null && entry.DateValue.HasValue ? entry.DateValue.Value : DateTime.Now;
            return DateTime.Now.Subtract(installedOn);
        }

        public static bool IsRegistered()
        {
            return new LiteRegistrationManager(LanguageManager.Instance.Language, RalreVexSettings.Instance.SettingsKeeper, VersionInfo.VersionInfo.Affiliate).IsRegistered();
        }

        public static bool IsGerman(LanguageInfo language)
        {
            return language != null && language.LanguageCultureName == "de";
        }

        public static string PriceFull(LanguageInfo language, SettingsKeeper settingsKeeper)
        {
            return IsGerman(language) ? LicenseInfo.fullPrice : LicenseInfo.fullPriceDollar;
        }

        public static string GetBuyURL()
        {
            return VersionInfo.VersionInfo.GetBuyURL(LanguageManager.Instance.Language, LicenseTypeEnum.full, "RalreVex");
        }

        public static void BugreportManagerCall(Exception e)
        {
            StaticBugReporter.InitBugReportManager("RalreVex", Assembly.GetExecutingAssembly().GetName().Version.ToString(),
                IsRegistered() ? LicenseTypeEnum.full : LicenseTypeEnum.Free, LanguageManager.Instance.Language, RalreVexSettings.Instance.SettingsKeeper, true);
            StaticBugReporter.ReportBug(e);
        }
    }
}
