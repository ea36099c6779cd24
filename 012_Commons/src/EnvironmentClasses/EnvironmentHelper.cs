/*
 * Small stand-alone helpers that keep no state: expanding path placeholders, mapping a tools path
 * to the head binaries path, building a translated process-priority table for combo boxes,
 * shortening strings in the middle, starting a file with its associated program and probing
 * whether a drive is readable.
 */
using System;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using System.Data;
using System.Diagnostics;

namespace Commons.EnvironmentClasses
{
    public static class  EnvironmentHelper
    {
        public static string ExpandEnvironmentVariables(string path)
        {
            string expanded = path;
            // Standard environment variables are expanded first, so a custom token below only
            // matches if no environment variable of that name existed.
            expanded = Environment.ExpandEnvironmentVariables(expanded);
            try
            {
                // Each replacement sits in its own try block so one failing folder lookup leaves
                // the other tokens processed. Tokens match case-insensitively.
                expanded = Regex.Replace(expanded, "%USERPROFILE%", Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), RegexOptions.IgnoreCase | RegexOptions.Compiled);
            }
            catch (Exception)
            {
            }
            try
            {
                expanded = Regex.Replace(expanded, "%HISTORY%", Environment.GetFolderPath(Environment.SpecialFolder.History), RegexOptions.IgnoreCase | RegexOptions.Compiled);
            }
            catch (Exception)
            {
            }
            try
            {
                expanded = Regex.Replace(expanded, "%TEMPORARY INTERNET FILE%", Environment.GetFolderPath(Environment.SpecialFolder.InternetCache), RegexOptions.IgnoreCase | RegexOptions.Compiled);
            }
            catch (Exception)
            {
            }
            try
            {
                expanded = Regex.Replace(expanded, "%RECENT%", Environment.GetFolderPath(Environment.SpecialFolder.Recent), RegexOptions.IgnoreCase | RegexOptions.Compiled);
            }
            catch (Exception)
            {
            }
            try
            {
                // The fallback value is the token itself, so a missing registry value replaces the
                // token with itself and leaves the path unchanged.
                expanded = Regex.Replace(expanded, "%PROVIDERTYPE%", (string)RegistryHelper.GetValue(@"HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\ProgramFilesPath", "%PROVIDERTYPE%"), RegexOptions.IgnoreCase | RegexOptions.Compiled);
            }
            catch (Exception)
            {
            }
            try
            {
                expanded = Regex.Replace(expanded, @"%COMMONPROGRAMFILES%", (string)RegistryHelper.GetValue(@"HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\CommonFilesDir", @"%COMMONPROGRAMFILES%"), RegexOptions.IgnoreCase | RegexOptions.Compiled);
            }
            catch (Exception)
            {
            }
            return expanded;
        }

        public static string ExecutablePath
        {
            get
            {
                // Every "\Tools" (case-sensitive) becomes "\Head\bin": "C:\App\Tools\x.exe" gives
                // "C:\App\Head\bin\x.exe".
                return Regex.Replace(Application.ExecutablePath, @"\\Tools", @"\Head\bin", RegexOptions.Compiled);
            }
        }


        /// <summary>
        /// The rows pair a ProcessPriorityClass value with its translated text, ordered from High
        /// to Idle. AboveNormal and BelowNormal are only added on NT or later.
        /// </summary>
        public static DataTable GetPrioritiesForComboBox()
        {
            DataTable dt = new DataTable();
            dt.Columns.Add(new DataColumn("Value", typeof(ProcessPriorityClass)));
            dt.Columns.Add(new DataColumn("Text", typeof(string)));
            dt.Rows.Add(new object[] { ProcessPriorityClass.High, AbFlexTrans.LanguageManager.Instance.GetTranslation("Processes priority", "High") });
            if (SysInfoHelper.IsNTOrHigher(SysInfoHelper.SystemVersion))
            {
                dt.Rows.Add(new object[] { ProcessPriorityClass.AboveNormal, AbFlexTrans.LanguageManager.Instance.GetTranslation("Processes priority", "Above normal") });
            }
            dt.Rows.Add(new object[] { ProcessPriorityClass.Normal, AbFlexTrans.LanguageManager.Instance.GetTranslation("Processes priority", "Normal") });
            if (SysInfoHelper.IsNTOrHigher(SysInfoHelper.SystemVersion))
            {
                dt.Rows.Add(new object[] { ProcessPriorityClass.BelowNormal, AbFlexTrans.LanguageManager.Instance.GetTranslation("Processes priority", "Below normal") });
            }
            dt.Rows.Add(new object[] { ProcessPriorityClass.Idle, AbFlexTrans.LanguageManager.Instance.GetTranslation("Processes priority", "Idle") });
            return dt;
        }

        public static string CutMiddleOfString(string cutString, int length)
        {
            if (cutString.Length <= length)
            {
                return cutString;
            }
            string del = "<...>";
            string cutStringResult = null;
            // Example: length 29 gives (29-9)/2 = 10, so 10 leading characters, "<...>" and 10
            // trailing ones make a 25-character result. A length of 9 or 10 gives only "<...>",
            // and a length below 9 makes preLen negative, so Substring throws
            // ArgumentOutOfRangeException.
            int preLen = (length - 9) / 2;
            string firstPart = cutString.Substring(0, preLen);
            string lastPart = cutString.Substring(cutString.Length - preLen, preLen);
            cutStringResult = string.Format("{0}{1}{2}", firstPart, del, lastPart);
            return cutStringResult;
        }


		public static bool OpenHelpFile(string path)
		{
			try
			{
				// Only a file name is set, so the system decides which program opens it; any
				// failure to start gives false.
				Process prPageForHelp = new Process();
				prPageForHelp.StartInfo.FileName = path;

				prPageForHelp.Start();
				return true;
			}
			catch
			{
				return false;
			}
		}
        public static bool IsDriveOK(System.IO.DriveInfo di)
        {
            try
            {
                // Both properties throw for a drive that is not ready or not readable; reading
                // them is the whole test.
                string ftype = di.DriveFormat;
                long sizeInBytes = di.TotalSize;
            }
            catch
            {
                return false;
            }
            return true;
        }
    }
}
