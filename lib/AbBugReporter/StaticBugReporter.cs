using System;
using System.IO;
using System.Text;
using System.Windows.Forms;
using AbCommons.Enums;
using AbFlexTrans;
using AbSettingsKeeper;

namespace AbBugReporter
{
    /// <summary>
    /// Writes a report of an unexpected error into &lt;local application data&gt;/&lt;program&gt;/BugReports and tells the user.
    /// </summary>
    public static class StaticBugReporter
    {
        private static string applicationName = "Application";
        private static string version = "";
        private static LicenseTypeEnum license;
        private static LanguageInfo language = new LanguageInfo();
        private static bool showMessage;

        public static void InitBugReportManager(string appName, string appVersion, LicenseTypeEnum licenseType,
            LanguageInfo languageInfo, SettingsKeeper settingsKeeper, bool showMessageToUser)
        {
            applicationName = appName;
            version = appVersion;
            license = licenseType;
            language = languageInfo ?? language;
            showMessage = showMessageToUser;
        }

        public static string ReportBug(Exception exception)
        {
            return ReportBug(exception.ToString());
        }

        /// <summary>
        /// Writes the report and returns its path.
        /// </summary>
        public static string ReportBug(string error)
        {
            string folder = Path.Combine(Path.Combine(
                Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), applicationName), "BugReports");
            Directory.CreateDirectory(folder);
            string file = Path.Combine(folder, DateTime.Now.ToString("yyyyMMdd-HHmmss-fff") + ".txt");
            StringBuilder report = new StringBuilder();
            report.AppendLine(applicationName + " " + version + " (" + license + ")");
            report.AppendLine("Language: " + language.LanguageCultureString);
            report.AppendLine("OS: " + Environment.OSVersion);
            report.AppendLine(error);
            File.WriteAllText(file, report.ToString());
            if (showMessage)
            {
                MessageBox.Show(language.GetEntry("AbBugReporter.Message", file), applicationName,
                    MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            return file;
        }
    }
}
