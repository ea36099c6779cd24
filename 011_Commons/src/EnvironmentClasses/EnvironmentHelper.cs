using System;
using System.Data;
using System.Diagnostics;
using System.IO;
using System.Windows.Forms;
using System.Text.RegularExpressions;
using System.Resources;

namespace Commons.EnvironmentClasses
{
    public static class EnvironmentHelper
    {
        #region Public Methods

        /// <summary>
        /// expands environment variables in a path
        /// </summary>
        /// <param name="path"></param>
        /// <returns></returns>
        public static string ExpandEnvironmentVariables(string path)
        {
            string translatedPath = path;

            // now we have to replace internal variables like %DESKTOP%
            translatedPath = Environment.ExpandEnvironmentVariables(translatedPath);

            // now do other Environment.SpecialPaths

            // MyDocuments
            try
            {
                translatedPath = Regex.Replace(translatedPath, "%MYDOCUMENTS%",
                        Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData),
                        RegexOptions.IgnoreCase | RegexOptions.Compiled);
            }
            catch (Exception)
            {
            }

            // History
            try
            {
                translatedPath = Regex.Replace(translatedPath, "%HISTORY%",
                        Environment.GetFolderPath(Environment.SpecialFolder.History),
                        RegexOptions.IgnoreCase | RegexOptions.Compiled);
            }
            catch (Exception)
            {
            }

            // InternetCache
            try
            {
                translatedPath = Regex.Replace(translatedPath, "%INTERNETCACHE%",
                        Environment.GetFolderPath(Environment.SpecialFolder.InternetCache),
                        RegexOptions.IgnoreCase | RegexOptions.Compiled);
            }
            catch (Exception)
            {
            }

            // RecentDocuments
            try
            {
                translatedPath = Regex.Replace(translatedPath, "%RECENTDOCUMENTS%",
                        Environment.GetFolderPath(Environment.SpecialFolder.Recent),
                        RegexOptions.IgnoreCase | RegexOptions.Compiled);
            }
            catch (Exception)
            {
            }

            // 64Bit Program Files
            try
            {
                translatedPath = Regex.Replace(translatedPath, "%PROGRAMFILES64%",
                        (string)RegistryHelper.GetValue(@"HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\ProgramFilesDir", "%PROGRAMFILES64%"),
                        RegexOptions.IgnoreCase | RegexOptions.Compiled);
            }
            catch (Exception)
            {
            }

            // 64Bit Program Files (x86)
            try
            {
                translatedPath = Regex.Replace(translatedPath, "%PROGRAMFILES64X86%",
                        (string)RegistryHelper.GetValue(@"HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\ProgramFilesDir (x86)", "%PROGRAMFILES64X86%"),
                        RegexOptions.IgnoreCase | RegexOptions.Compiled);
            }
            catch (Exception)
            {
            }

            // default: all paths that have been directly entered are OK

            return translatedPath;
        }

        /// <summary>
        /// path to the executable
        /// </summary>
        public static string ExecutablePath
        {
            get
            {
                string exec = Application.ExecutablePath;

                // ntvdm pfad rausschneiden
                string ret = Regex.Replace(exec, @"\\??ntvdm*$", "", RegexOptions.Compiled);

                return ret;
            }
        }

        public static DataTable GetPrioritiesForComboBox()
        {
            DataTable table = new DataTable();
            table.Columns.Add(new DataColumn("priority", typeof(ProcessPriorityClass)));
            table.Columns.Add(new DataColumn("title", typeof(string)));
            table.Rows.Add(
                ProcessPriorityClass.High,
                AbFlexTrans.LanguageManager.Instance.GetTranslation("mainForm/menuStrip/itemEinstellungen/panelObere/comboBoxitemOberePrioritat", "High")
            );

            if (SysInfoHelper.IsNTOrHigher(SysInfoHelper.SystemVersion))
            {
                table.Rows.Add(
                    ProcessPriorityClass.AboveNormal,
                    AbFlexTrans.LanguageManager.Instance.GetTranslation("mainForm/menuStrip/itemEinstellungen/panelObere/comboBoxitemObereAuberhalbDesNormals", "Above normal")
                );
            }

            table.Rows.Add(
                ProcessPriorityClass.Normal,
                AbFlexTrans.LanguageManager.Instance.GetTranslation("mainForm/menuStrip/itemEinstellungen/panelObere/comboBoxitemObereNormal", "Normal")
            );

            if (SysInfoHelper.IsNTOrHigher(SysInfoHelper.SystemVersion))
            {
                table.Rows.Add(
                   ProcessPriorityClass.BelowNormal,
                        AbFlexTrans.LanguageManager.Instance.GetTranslation("mainForm/menuStrip/itemEinstellungen/panelObere/comboBoxitemObereUnterhalbDesNormals", "Below normal")
                );
            }

            table.Rows.Add(
                        ProcessPriorityClass.Idle,
                        AbFlexTrans.LanguageManager.Instance.GetTranslation("mainForm/menuStrip/itemEinstellungen/panelObere/comboBoxitemObereSehrNiedrig", "Low")
                );

            return table;
        }

        /// <summary>
        /// breaks too long given strings to the given length with "..." in the middle of the given string
        /// </summary>
        /// <param name="cutString"></param>
        /// <param name="length"></param>
        /// <returns></returns>
        public static string CutMiddleOfString(string cutString, int length)
        {
            if (cutString.Length <= length)
                return cutString;

            string replString = " ... ";

            string retString = null;
            int cutLength = (length - 9) / 2;
            string startString, endString;
            startString = cutString.Substring(0, cutLength);
            endString = cutString.Substring(cutString.Length - cutLength, cutLength);
            retString = string.Format("{0}{1}{2}", startString, replString, endString);

            return retString;
        }

        public static bool OpenHelpFile(string path)
        {
            try
            {
                Process proc = new Process();
                proc.StartInfo.FileName = path;
                proc.Start();
                return true;
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// checks wether the given Drive is OK, or possibly corrupt
        /// </summary>
        /// <param name="di"></param>
        /// <returns></returns>
        public static bool IsDriveOK(DriveInfo di)
        {
            try
            {
                var driveFormat = di.DriveFormat;
                var driveSize = di.TotalSize;
            }
            catch
            {
                // read error
                return false;
            }

            return true;
        }

        #endregion Public Methods
    }
}
