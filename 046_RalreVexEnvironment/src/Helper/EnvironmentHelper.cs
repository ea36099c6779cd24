using System;
using System.IO;
using System.Reflection;
using System.Text;
using RalreVex.Environment.Configuration;

namespace RalreVex.Environment.Helper
{
    public static class EnvironmentHelper
    {
        /// <summary>
        /// Folder of the running program.
        /// </summary>
        public static string ExecutablePath
        {
            get { return Path.GetDirectoryName((Assembly.GetEntryAssembly() ?? Assembly.GetExecutingAssembly()).Location); }
        }

        public static string GetFullCPSFileName(string fileNameWithoutExt)
        {
            return Constants.PrintJobFolder + fileNameWithoutExt + ".cps";
        }

        /// <summary>
        /// A job name not used yet in the print job folder.
        /// </summary>
        public static string GetNewCPSFileNameWithoutExt()
        {
            string name;
            do
            {
                name = Guid.NewGuid().ToString("N");
            }
            while (File.Exists(GetFullCPSFileName(name)));
            return name;
        }

        /// <summary>
        /// A page file name (without folder) not used yet in the print job folder.
        /// </summary>
        public static string GetNewEMFFileName()
        {
            string name;
            do
            {
                name = Guid.NewGuid().ToString("N") + ".emf";
            }
            while (File.Exists(Constants.PrintJobFolder + name));
            return name;
        }

        public static string GetFileName(string fullFileName)
        {
            return Path.GetFileName(fullFileName);
        }

        /// <summary>
        /// Reads a value of an .ini file like the Windows call of the same name: the section and key
        /// are found without regard to case, and the default is given when either is missing.
        /// Returns the number of characters copied.
        /// </summary>
        public static int GetPrivateProfileString(string section, string key, string defaultValue, StringBuilder returnedString, int size, string fileName)
        {
            string value = ReadIniValue(section, key, fileName) ?? defaultValue ?? "";
            if (value.Length > size - 1)
                value = value.Substring(0, Math.Max(size - 1, 0));
            returnedString.Length = 0;
            returnedString.Append(value);
            return value.Length;
        }

        /// <summary>
        /// Reads the whole number at the start of an .ini value; the default when the key is missing,
        /// 0 when the value starts with no digit.
        /// </summary>
        public static int GetPrivateProfileInt(string section, string key, int defaultValue, string fileName)
        {
            string value = ReadIniValue(section, key, fileName);
            if (value == null)
                return defaultValue;
            int digits = 0;
            while (digits < value.Length && Char.IsDigit(value[digits]))
                digits++;
            int result;
            return Int32.TryParse(value.Substring(0, digits), out result) ? result : 0;
        }

        private static string ReadIniValue(string section, string key, string fileName)
        {
            if (!File.Exists(fileName))
                return null;
            bool inSection = false;
            foreach (string rawLine in File.ReadAllLines(fileName))
            {
                string line = rawLine.Trim();
                if (line.StartsWith("[") && line.EndsWith("]"))
                {
                    inSection = String.Equals(line.Substring(1, line.Length - 2).Trim(), section, StringComparison.OrdinalIgnoreCase);
                    continue;
                }
                int equals = line.IndexOf('=');
                if (inSection && equals > 0 && String.Equals(line.Substring(0, equals).Trim(), key, StringComparison.OrdinalIgnoreCase))
                {
                    string value = line.Substring(equals + 1).Trim();
                    if (value.Length > 1 && value[0] == '"' && value[value.Length - 1] == '"')
                        value = value.Substring(1, value.Length - 2);
                    return value;
                }
            }
            return null;
        }
    }
}
