using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Text.RegularExpressions;
using System.Xml;
using Microsoft.Win32;

namespace AbSettingsKeeper.Managers
{
    /// <summary>
    /// Storage behind a SettingsKeeper: plain text values by key.
    /// </summary>
    internal abstract class Manager
    {
        public abstract string Get(string key);
        public abstract void Set(string key, string value);
        public abstract void Remove(string key);
        public abstract Dictionary<string, string> GetAll();

        /// <summary>Creates the empty store if it does not exist.</summary>
        public abstract void Create();

        public static Manager Create(ManagerType type, string name)
        {
            switch (type)
            {
                case ManagerType.Registry:
                    return new RegistryManager(name);
                case ManagerType.INI:
                    return new IniManager(FilePath(name, ".ini"));
                default:
                    return new XmlManager(FilePath(name, ".xml"));
            }
        }

        /// <summary>
        /// A rooted name is the file itself; a plain name is a file in its own folder under the user's application data.
        /// </summary>
        private static string FilePath(string name, string extension)
        {
            if (Path.IsPathRooted(name))
            {
                return name;
            }
            return Path.Combine(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), name), name + extension);
        }
    }

    /// <summary>
    /// A file read once and written again after each change.
    /// </summary>
    internal abstract class FileManager : Manager
    {
        protected readonly string path;
        protected readonly Dictionary<string, string> entries = new Dictionary<string, string>();

        protected FileManager(string path)
        {
            this.path = path;
            if (File.Exists(path))
            {
                Load();
            }
        }

        protected abstract void Load();
        protected abstract void Save();

        public override string Get(string key)
        {
            string value;
            return entries.TryGetValue(key, out value) ? value : null;
        }

        public override void Set(string key, string value)
        {
            entries[key] = value;
            Write();
        }

        public override void Remove(string key)
        {
            if (entries.Remove(key))
            {
                Write();
            }
        }

        public override Dictionary<string, string> GetAll()
        {
            return new Dictionary<string, string>(entries);
        }

        public override void Create()
        {
            if (!File.Exists(path))
            {
                Write();
            }
        }

        private void Write()
        {
            string dir = Path.GetDirectoryName(Path.GetFullPath(path));
            Directory.CreateDirectory(dir);
            Save();
        }
    }

    internal class XmlManager : FileManager
    {
        public XmlManager(string path) : base(path) { }

        protected override void Load()
        {
            XmlDocument doc = new XmlDocument();
            doc.Load(path);
            foreach (XmlElement e in doc.DocumentElement.SelectNodes("Entry"))
            {
                entries[e.GetAttribute("key")] = e.InnerText;
            }
        }

        protected override void Save()
        {
            XmlDocument doc = new XmlDocument();
            XmlElement root = doc.CreateElement("Settings");
            doc.AppendChild(root);
            foreach (KeyValuePair<string, string> pair in entries)
            {
                XmlElement e = doc.CreateElement("Entry");
                e.SetAttribute("key", pair.Key);
                e.InnerText = pair.Value;
                root.AppendChild(e);
            }
            doc.Save(path);
        }
    }

    internal class IniManager : FileManager
    {
        private const string SECTION = "[Settings]";

        public IniManager(string path) : base(path) { }

        protected override void Load()
        {
            foreach (string line in File.ReadAllLines(path, Encoding.UTF8))
            {
                int eq = line.IndexOf('=');
                if (eq > 0 && !line.StartsWith(";"))
                {
                    entries[line.Substring(0, eq)] = Regex.Replace(line.Substring(eq + 1), @"\\(.)", m => m.Groups[1].Value == "n" ? "\n" : m.Groups[1].Value);
                }
            }
        }

        protected override void Save()
        {
            StringBuilder sb = new StringBuilder(SECTION).AppendLine();
            foreach (KeyValuePair<string, string> pair in entries)
            {
                sb.Append(pair.Key).Append('=').AppendLine(pair.Value.Replace("\\", "\\\\").Replace("\n", "\\n"));
            }
            File.WriteAllText(path, sb.ToString(), Encoding.UTF8);
        }
    }

    /// <summary>
    /// String values under HKEY_CURRENT_USER\Software\&lt;name&gt;.
    /// </summary>
    internal class RegistryManager : Manager
    {
        private readonly string subKey;

        public RegistryManager(string name)
        {
            subKey = @"Software\" + name;
        }

        public override string Get(string key)
        {
            using (RegistryKey reg = Registry.CurrentUser.OpenSubKey(subKey))
            {
                object value = reg == null ? null : reg.GetValue(key);
                return value == null ? null : value.ToString();
            }
        }

        public override void Set(string key, string value)
        {
            using (RegistryKey reg = Registry.CurrentUser.CreateSubKey(subKey))
            {
                reg.SetValue(key, value);
            }
        }

        public override void Remove(string key)
        {
            using (RegistryKey reg = Registry.CurrentUser.OpenSubKey(subKey, true))
            {
                if (reg != null)
                {
                    reg.DeleteValue(key, false);
                }
            }
        }

        public override void Create()
        {
            Registry.CurrentUser.CreateSubKey(subKey).Close();
        }

        public override Dictionary<string, string> GetAll()
        {
            Dictionary<string, string> all = new Dictionary<string, string>();
            using (RegistryKey reg = Registry.CurrentUser.OpenSubKey(subKey))
            {
                if (reg != null)
                {
                    foreach (string name in reg.GetValueNames())
                    {
                        all[name] = Convert.ToString(reg.GetValue(name));
                    }
                }
            }
            return all;
        }
    }
}
