/*
 * Parses registry paths written as root\key\subkey, optionally followed by a double backslash and
 * a value name, and opens, reads or deletes the key or value they name. Three private regex
 * helpers split a path into a root hive, a key path and a value name, and every public member
 * calls them again on each use instead of caching the parts. An instance holds only the raw path
 * string, so a malformed path is reported by the first member that parses it, not by the
 * constructor.
 */
using System;
using Microsoft.Win32;
using System.Text.RegularExpressions;

namespace RalreVex.Environment.Helper
{
    public class RegistryHelper
    {
        /// <summary>
        /// The raw path is not checked when stored, so parse errors appear only when a member first
        /// uses it.
        /// </summary>
        private string _Path;
        private RegistryHelper() {}

        public RegistryHelper(string Path)
        {
            _Path = Path;
        }

        public RegistryKey RootKey
        {
            get
            {
                return GetRootKey(_Path);
            }
        }

        public RegistryKey SubKey
        {
            get
            {
                return OpenSubKey(_Path);
            }
        }

        public string ValueName
        {
            get
            {
                return GetValueName(_Path);
            }
        }

        public string FriendlyPath
        {
            get
            {
                RegistryKey root = GetRootKey(_Path);
                string path = GetPath(_Path);
                // For example, "HKCU\Software\App\\Mode" gives
                // "HKEY_CURRENT_USER\Software\App\@=Mode"; without a value name, the "@=" part is
                // left off.
                return root.Name + "\\" + path + (GetValueName(_Path) != null ? "@=" + GetValueName(_Path) : String.Empty);
            }
        }

        public void DeleteTree()
        {
            try
            {
                // Empties the key first, then removes the key itself. Any exception, including one
                // for a missing key, is swallowed, so a failed delete gives no signal.
                ClearSubKeyTree();
                GetRootKey(_Path).DeleteSubKeyTree(GetPath(_Path));
            }
            catch {}
        }

        public void ClearSubKeyTree()
        {
            // Only the key path is used, so a value name in the path is ignored and the key itself
            // is kept. Each child or value deletion below ignores its own failure.
            RegistryKey subKey = GetRootKey(_Path).OpenSubKey(GetPath(_Path), true);
            if (subKey == null) throw new ArgumentException("Key not found '" + FriendlyPath + "'");

            foreach (string keyName in subKey.GetSubKeyNames())
            {
                try
                {
                    subKey.DeleteSubKeyTree(keyName); 
                }
                catch {}
            }

            string[] names = subKey.GetValueNames();
            foreach (string valueName in names)
            {
                try
                {
                    subKey.DeleteValue(valueName, false);
                }
                catch {}
            }
        }

        public void DeleteValue()
        {
            RegistryKey subKey = GetRootKey(_Path).OpenSubKey(GetPath(_Path), true);
            if (subKey == null) throw new ArgumentException("Key not found '" + FriendlyPath + "'");
            // Throws when the named value does not exist in the key.
            subKey.DeleteValue(ValueName);

        }

        public string GetValue()
        {
            RegistryKey subKey = GetRootKey(_Path).OpenSubKey(GetPath(_Path), false);
            if (subKey == null) throw new ArgumentException("Key not found '" + FriendlyPath + "'");
            // A missing value yields an empty string, because "" is passed as the default.
            return subKey.GetValue(ValueName, "").ToString();
        }

        public static RegistryKey OpenSubKey(string Path)
        {
            return OpenSubKey(Path, false);
        }

        public static RegistryKey OpenSubKey(string Path, bool Writable)
        {
            RegistryKey root = GetRootKey(Path);
            string path = GetPath(Path);

            return root.OpenSubKey(path, Writable);
        }

        public static object GetValue(string Path, object DefaultValue)
        {
            RegistryKey subKey = OpenSubKey(Path);
            if (subKey == null)
                return DefaultValue;

            // A null value name, which comes from a path without a double backslash, reads the
            // key's unnamed default value.
            return subKey.GetValue(GetValueName(Path), DefaultValue);
        }

        public static bool IsKeyExist(string Path)
        {
            if (Path == null || Path == String.Empty)
                return false;

            RegistryKey key = null;
            // Parse errors and access failures are both treated as a missing key.
            try { key = OpenSubKey(Path); }
            catch {}

            if (key == null)
                return false;
            else 
                return true;
        }

        public static bool IsValueExist(string Path)
        {
            // Unlike IsKeyExist, this lets parse errors propagate. A missing key and a missing
            // value both give false.
            object val = GetValue(Path, null);
            if (val == null) 
                return false; 
            else
                return true;
        }
        
        private static RegistryKey GetRootKey(string Path)
        {
            if (Path == String.Empty || Path == null)
                throw new ArgumentException("Path is String.Empty or null.");

            // Group 1 is the text before the first backslash, for example "HKLM" from
            // "HKLM\Software". A path with no backslash fails to match.
            Match m = Regex.Match(Path, "(.*?)(?:\\\\.*)", RegexOptions.Compiled);
            if (!m.Success)
                throw new ArgumentException(@"Can't match path with specified pattern Path=""" + Path + @"""");

            RegistryKey root;

            switch (m.Groups[1].Value)
            {
                case "HKCR":
                case "HKEY_CLASSES_ROOT": root = Registry.ClassesRoot; break;

                case "HKCU":
                case "HKEY_CURRENT_USER": root = Registry.CurrentUser; break;

                case "HKLM":
                case "HKEY_LOCAL_MACHINE": root = Registry.LocalMachine; break;

                case "HKU":
                case "HKEY_USERS": root = Registry.Users; break;

                case "HKCC":
                case "HKEY_CURRENT_CONFIG": root = Registry.CurrentConfig; break;

                case "HKDD":
                case "HKEY_DYN_DATA": root = Registry.DynData; break;

                case "HKPD":
                case "HKEY_PERFORMANCE_DATA": root = Registry.PerformanceData; break;

                default: throw new ArgumentException(@"Unknown root key name. Path=""" + Path + @"""");
            }

            return root;
        }

        private static string GetPath(string Path)
        {
            // After the root, the first branch needs a double backslash and captures the key path
            // up to it, keeping the trailing backslash: "HKLM\Software\App\\Ver" gives
            // "Software\App\". Otherwise the second branch takes everything after the root:
            // "HKLM\Software\App" gives "Software\App".
            Match m = Regex.Match(Path, @".*?\\(?:(?:(?<PATH>(?:.*\\)*)\\(?:.*))|(?<PATH>(?:.*\\)*.*))", RegexOptions.Compiled);
            if (!m.Success)
                throw new ArgumentException();

            return m.Groups["PATH"].Value;
        }

        private static string GetValueName(string Path)
        {
            // The value name is the text after a double backslash, up to the next backslash. It is
            // null when the path has no double backslash.
            Match m = Regex.Match(Path, @"\\\\([^\\]*)", RegexOptions.Compiled);
            if (!m.Success)
                return null;

            return m.Groups[1].Value;
        }
    }
}
