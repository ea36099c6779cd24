using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using AbSettingsKeeper.Managers;

namespace AbSettingsKeeper
{
    /// <summary>
    /// Key/value settings of one application, kept in the store the caller chooses.
    /// Every change is written at once.
    /// </summary>
    public class SettingsKeeper
    {
        public class Constants
        {
            public readonly string SLASH = Path.DirectorySeparatorChar.ToString();
        }

        public readonly Constants constants = new Constants();

        private readonly Manager manager;
        private readonly object locker = new object();

        public SettingsKeeper(ManagerType type, string name) : this(type, name, false) { }

        /// <param name="name">Application name, or the path of the store file.</param>
        /// <param name="create">Create the store now rather than on the first change.</param>
        public SettingsKeeper(ManagerType type, string name, bool create)
        {
            AppName = name;
            manager = Manager.Create(type, name);
            if (create)
            {
                manager.Create();
            }
        }

        public string AppName { get; private set; }

        public SettingEntry GetEntry(string key)
        {
            lock (locker)
            {
                string value = manager.Get(key);
                return value == null ? null : new SettingEntry(key, value);
            }
        }

        /// <summary>
        /// The stored value converted to the type of the default, or the default when none is stored or it does not convert.
        /// </summary>
        public T GetValue<T>(string key, T defaultValue)
        {
            SettingEntry entry = GetEntry(key);
            if (entry == null)
            {
                return defaultValue;
            }
            try
            {
                return (T)Convert.ChangeType(entry.Value, typeof(T), CultureInfo.InvariantCulture);
            }
            catch (Exception)
            {
                return defaultValue;
            }
        }

        public void SetEntry(string key, object value)
        {
            lock (locker)
            {
                manager.Set(key, ToText(value));
            }
        }

        /// <summary>
        /// Sets the part subKey of the entry key, stored as "key.subKey".
        /// </summary>
        public void SetEntry(string key, string subKey, object value)
        {
            SetEntry(key + "." + subKey, value);
        }

        public void RemoveEntry(string key)
        {
            lock (locker)
            {
                manager.Remove(key);
            }
        }

        /// <summary>
        /// All entries whose key starts with the prefix.
        /// </summary>
        public List<SettingEntry> GetAllEntries(string prefix)
        {
            List<SettingEntry> result = new List<SettingEntry>();
            lock (locker)
            {
                foreach (KeyValuePair<string, string> pair in manager.GetAll())
                {
                    if (pair.Key.StartsWith(prefix, StringComparison.Ordinal))
                    {
                        result.Add(new SettingEntry(pair.Key, pair.Value));
                    }
                }
            }
            return result;
        }

        private static string ToText(object value)
        {
            if (value is DateTime)
            {
                return ((DateTime)value).ToString("o", CultureInfo.InvariantCulture);
            }
            return Convert.ToString(value, CultureInfo.InvariantCulture) ?? string.Empty;
        }
    }
}
