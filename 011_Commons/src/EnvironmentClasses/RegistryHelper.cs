using System;
using System.Text.RegularExpressions;
using Microsoft.Win32;

namespace Commons.EnvironmentClasses
{
    public class RegistryHelper
    {
        #region Variables


        private string TopPath;

        #endregion


        #region Constructors


        public RegistryHelper(string Path)
        {
            TopPath = Path;
        }


        #endregion


        #region Properties


        public RegistryKey RootKey
        {
            get
            {
                return GetHive(TopPath);
            }
        }


        public RegistryKey SubKey
        {
            get
            {
                return GetHive(TopPath).OpenSubKey(GetKeyPath(TopPath));
            }
        }


        public string ValueName
        {
            get
            {
                return GetValueName(TopPath);
            }
        }


        public string FriendlyPath
        {
            get
            {
                RegistryKey Root = GetHive(TopPath);


                return (Root.Name + "\\" + GetKeyPath(TopPath) + (GetValueName(TopPath) != null ? "\\" + GetValueName(TopPath) : string.Empty));
            }
        }


        #endregion


        #region Methods


        /// <summary>
        /// Löscht einen Registry-Schlüssel
        /// </summary>
        public void DeleteTree()
        {
            try
            {
                ClearSubKeyTree();
                GetHive(TopPath).DeleteSubKeyTree(GetKeyPath(TopPath));
            }
            catch (Exception ex)
            {
                Commons.Helper.Logger.LogException(ex);
            }
        }

        public void ClearSubKeyTree()
        {
            RegistryKey Sub = GetHive(TopPath).OpenSubKey(GetKeyPath(TopPath), true);


            if (Sub == null)
                throw new ArgumentException("The RegistryKey Entry at " + FriendlyPath + " does not exist");

            foreach (string Name in Sub.GetSubKeyNames())
            {
                try
                {
                    Sub.DeleteSubKeyTree(Name);
                }
                catch
                {
                }
            }
            foreach (string Name in Sub.GetValueNames())
            {
                try
                {
                    Sub.DeleteValue(Name, false);
                }
                catch
                {
                }
            }
        }

        /// <summary>
        /// Löscht einen Registry-Wert
        /// </summary>
        public void DeleteValue()
        {
            RegistryKey Sub = GetHive(TopPath).OpenSubKey(GetKeyPath(TopPath), true);


            if (Sub == null)
                throw new ArgumentException("The RegistryKey Entry at " + FriendlyPath + " does not exist");


            Sub.DeleteValue(ValueName);
        }

        /// <summary>
        /// Gibt den Wert des gerade betrachteten Wertes des Schlüssels zurück.
        /// </summary>
        public string GetValue()
        {
            RegistryKey Sub = GetHive(TopPath).OpenSubKey(GetKeyPath(TopPath), false);


            if (Sub == null)
                throw new ArgumentException("The RegistryKey Entry at " + FriendlyPath + " does not exist");


            return Sub.GetValue(ValueName, string.Empty).ToString();
        }

        /// <summary>
        /// Gibt den RegistrySchlüssel zurück.
        /// </summary>
        public static RegistryKey OpenSubKey(string Path)
        {
            return OpenSubKey(Path, false);
        }

        /// <summary>
        /// Gibt den RegistrySchlüssel zurück.
        /// </summary>
        public static RegistryKey OpenSubKey(string Path, bool Writable)
        {
            RegistryKey Root = GetHive(Path);
            string SubKey = GetKeyPath(Path);


            Root = Root.OpenSubKey(SubKey, Writable);


            return Root;
        }

        /// <summary>
        /// Gibt den Wert des Schlüssels zurück.
        /// </summary>
        public static object GetValue(string Path, object DefaultValue)
        {
            RegistryKey Key = OpenSubKey(Path);


            if (Key == null)
                return DefaultValue;


            return Key.GetValue(GetValueName(Path), DefaultValue);
        }

        public static bool IsKeyExist(string Path)
        {
            if (Path == null || Path == string.Empty)
                return false;
            RegistryKey key = null;
            try
            {
                key = RegistryHelper.OpenSubKey(Path);
            }
            catch
            {
            }
            if (key == null)
                return false;
            return true;
        }

        public static bool IsValueExist(string Path)
        {
            object val = RegistryHelper.GetValue(Path, null);
            if (val == null)
                return false;
            return true;
        }
        #endregion


        #region Private

        private static RegistryKey GetHive(string Path)
        {
            if (Path == string.Empty || Path == null)
                throw new ArgumentException("The Path must be filled");
            Match M = Regex.Match(Path, @"^([a-zA-Z0-9_]*)\\?(.*?)\\?([a-zA-Z0-9_]*)$", RegexOptions.Compiled);
            if (!M.Success)
                throw new ArgumentException("The path " + Path + " could not be resolved to a valid RegistryHive");
            else
            {
                switch (M.Groups[1].Value)
                {
                    case @"HKEY_CLASSES_ROOT":
                    case @"HKCR":
                        return Registry.ClassesRoot;
                    case @"HKEY_CURRENT_USER":
                    case @"HKCU":
                        return Registry.CurrentUser;
                    case @"HKEY_LOCAL_MACHINE":
                    case @"HKLM":
                        return Registry.LocalMachine;
                    case @"HKEY_USERS":
                    case @"HKU":
                        return Registry.Users;
                    case @"HKEY_CURRENT_CONFIG":
                    case @"HKCC":
                        return Registry.CurrentConfig;
                    case @"HKEY_DYN_DATA":
                    case @"HKDD":
                        return Registry.DynData;
                    case @"HKEY_PERFORMANCE_DATA":
                    case @"HKPD":
                        return Registry.PerformanceData;
                    default:
                        throw new ArgumentException(@"The path " + Path + " could not be resolved to a valid RegistryHive");
                }
            }
        }

        private static string GetKeyPath(string Path)
        {
            Match M2 = Regex.Match(Path, @"^([a-zA-Z0-9_]*)\\?(.*?)\\?([a-zA-Z0-9_]*)$", RegexOptions.Compiled);
            if (!M2.Success)
                throw new ArgumentException();
            else
                return M2.Groups[2].Value;
        }

        private static string GetValueName(string Path)
        {
            Match M3 = Regex.Match(Path, @"^(?<TopKey>[a-zA-Z0-9_\s]+?)\\(?<SubKeys>.*?)(\\(?<ValueName>[^\\]+))?$", RegexOptions.Compiled);
            if (!M3.Success)
                return null;
            else
                return M3.Groups[1].Value;
        }

        #endregion

    }
}
