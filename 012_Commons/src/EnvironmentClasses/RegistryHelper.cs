/*
 * Wraps a registry path string of the form root\subkey\...\name and uses regular expressions to
 * split it into a root key, a subkey path and a value name. Instance members work on the path
 * given to the constructor; static members take a path per call. The last segment is always taken
 * as the value name, so members that open keys work on the path without it, and need at least
 * root, one subkey and a last segment. Root names may be short (HKLM) or long (HKEY_LOCAL_MACHINE)
 * but must match case exactly.
 */
using System;
using System.Text.RegularExpressions;
using Microsoft.Win32;
using System.Security.AccessControl;
using Commons.Helper;
using System.Security.Principal;

namespace Commons.EnvironmentClasses
{
    public class RegistryHelper
    {
        private string path;  
        public RegistryHelper (string Path)
        {
            this.path = Path;
        }

        public RegistryKey RootKey
        {
            get
            {
                return GetRootKeyFromPath(this.path);
            }
        }

        public RegistryKey SubKey
        {
            get
            {
                // Returns null when the key does not exist; an unparsable path throws
                // ArgumentException.
                return GetRootKeyFromPath(this.path).OpenSubKey(GetSubKeyFromPath(this.path));
            }
        }

        public string ValueName
        {
            get
            {
                return GetValueNameFromPath(this.path);
            }
        }

        public string FriendlyPath
        {
            get
            {
                RegistryKey rootKey = GetRootKeyFromPath(this.path);
                // rootKey.Name is the full root name, so a path given as "HKLM\..." is shown
                // starting with "HKEY_LOCAL_MACHINE".
                return rootKey.Name + @"\" + GetSubKeyFromPath(this.path) +
                    (GetValueNameFromPath(this.path) != null ? "\\" + GetValueNameFromPath(this.path) : string.Empty);
            }
        }

        /// <summary>
        /// Löscht Pfad und untergeordnete Schlüssel/Values
        /// </summary>
        public void DeleteTree()
        {
            try
            {
                // When the key is missing, ClearSubKeyTree throws, the exception is logged, and
                // DeleteSubKeyTree is never reached.
                ClearSubKeyTree();
                GetRootKeyFromPath(this.path).DeleteSubKeyTree(GetSubKeyFromPath(this.path));
            }
            catch (Exception ex)
            {
                Logger.LogException (ex);
            }
        }

        /// <summary>
        /// löscht alle Untergeordneten Schlüssel und Values
        /// </summary>
        public void ClearSubKeyTree()
        {
            // The key opened is the path minus its last segment: for "HKCU\Software\App\X" it is
            // Software\App under the current user.
            RegistryKey subKey = GetRootKeyFromPath(this.path).OpenSubKey(GetSubKeyFromPath(this.path), true);
            if (subKey == null)
            {
                throw new ArgumentException("The registry path " + this.FriendlyPath + " could not be found!");
            }
            // Each child tree and each value is deleted separately, and failures are ignored so
            // one protected entry does not stop the rest.
            foreach (string subkeyname in subKey.GetSubKeyNames())
            {
                try
                {
                    subKey.DeleteSubKeyTree(subkeyname);
                }
                catch
                {
                }
            }
            foreach (string valuename in subKey.GetValueNames())
            {
                try
                {
                    subKey.DeleteValue(valuename, false);
                }
                catch
                {
                }
            }
        }

        /// <summary>
        /// Löscht Value
        /// </summary>
        public void DeleteValue()
        {
            RegistryKey subKey = GetRootKeyFromPath(this.path).OpenSubKey(GetSubKeyFromPath(this.path), true);
            if (subKey == null)
            {
                throw new ArgumentException("The registry path " + this.FriendlyPath + " could not be found!");
            }
            // Throws when the value does not exist, since no throw-on-missing flag is passed.
            subKey.DeleteValue(this.ValueName);
        }


        /// <summary>
        /// liest den wert eines keys aus
        /// </summary>
        public string GetValue()
        {
            RegistryKey subKey = GetRootKeyFromPath(this.path).OpenSubKey(GetSubKeyFromPath(this.path), false);
            if (subKey == null)
            {
                throw new ArgumentException("The registry path " + this.FriendlyPath + " could not be found!");
            }
            // An absent value returns an empty string; a present one returns its ToString text.
            return subKey.GetValue(this.ValueName, (object)string.Empty).ToString();
        }

        public static RegistryKey OpenSubKey(string Path)
        {
            return OpenSubKey(Path, false);
        }

        public static RegistryKey OpenSubKey(string Path, bool Writable)
        {
            RegistryKey rk = GetRootKeyFromPath(Path);
            string sk = GetSubKeyFromPath(Path);
            // Returns null when the subkey does not exist; an unparsable path throws
            // ArgumentException.
            rk = rk.OpenSubKey(sk, Writable);
            return rk;
        }


        public static object GetValue(string Path, object DefaultValue)
        {
            RegistryKey rk = OpenSubKey(Path);
            if (rk == null)
            {
                return DefaultValue;
            }
            // The default is returned both when the key is missing and when the value is absent.
            return rk.GetValue(GetValueNameFromPath(Path), DefaultValue);
        }

        #region helper functions
        public static bool IsKeyExist(string Path)
        {
            if (Path == null || Path == string.Empty)
            {
                return false;
            }
            RegistryKey rk = null;
            try
            {
                // This checks whether the key above the last segment opens; an unparsable path
                // counts as not existing.
                rk = OpenSubKey(Path);
            }
            catch
            {
                
            }
            if (rk == null)
            {
                return false;
            }

            return true;
        }

        public static bool IsValueExist(string Path)
        {
            // No try block here, so an unparsable path throws instead of returning false.
            object obj = GetValue(Path, null);
            if (obj == null)
            {
                return false;
            }
            return true;
        }

        private static RegistryKey GetRootKeyFromPath(string Path)
        {
            if (Path == string.Empty || Path == null)
            {
                throw new ArgumentException("Empty path cannot be resolved to a valid registry path.");
            }
            // Lazy match up to the first backslash: "HKLM\Software\X" gives "HKLM". A path without
            // a backslash fails the match.
            Match match = Regex.Match(Path, @"(.+?)(?=\\)", RegexOptions.Compiled);
            if (!match.Success)
            {
                throw new ArgumentException("The given path \"" + Path + "\" is invalid.");
            }
            RegistryKey rKey = null;
            switch ((match.Groups[1].Value))
            {
                case "HKCR":
                case "HKEY_CLASSES_ROOT":
                    rKey = Registry.ClassesRoot;
                    break;

                case "HKCU":
                case "HKEY_CURRENT_USER":
                    rKey = Registry.CurrentUser;
                    break;

                case "HKLM":
                case "HKEY_LOCAL_MACHINE":
                    rKey = Registry.LocalMachine;
                    break;

                case "HKU":
                case "HKEY_USERS":
                    rKey = Registry.Users;
                    break;

                case "HKCC":
                case "HKEY_CURRENT_CONFIG":
                    rKey = Registry.CurrentConfig;
                    break;

                case @"HKDD":
                case @"HKEY_DYN_DATA":
                    rKey = Registry.DynData;
                    break;

                case @"HKPD":
                case @"HKEY_PERFORMANCE_DATA":
                    rKey = Registry.PerformanceData;
                    break;

                default:
                    throw new ArgumentException("The given path \"" + Path + "\" is invalid.");
            }
            return rKey;
        }

        private static string GetSubKeyFromPath(string Path)
        {
            // Greedy match from the first backslash up to the last one: "HKLM\Software\App\Val"
            // gives "Software\App", while "HKLM\Software" has no match and throws.
            Match match = Regex.Match(Path, @"\\(?<subkey>.+)(?=\\.+?$)", RegexOptions.Compiled);
            if (!match.Success)
            {
                throw new ArgumentException();
            }
            return match.Groups["subkey"].Value;
        }

        private static string GetValueNameFromPath(string Path)
        {
            // Takes the text after the last backslash: "HKLM\Software\Val" gives "Val". A path
            // without a backslash gives null.
            Match match = Regex.Match(Path, @"\\([^\\]+?$|@)", RegexOptions.Compiled);
            if (!match.Success)
            {
                return null;
            }
            return match.Groups[1].Value;
        }
        #endregion
    }
}
