using System;
using System.Collections.Generic;
using System.Globalization;

namespace Ralvenor.VoyagerLibrary.Core.Tools.Storage
{
    /// <summary>
    /// A store of text values by key.
    /// </summary>
    public interface IPersistentPairStorage
    {
        void SetValue(string key, string value);

        /// <summary>Returns null for a key that was never set.</summary>
        string GetValue(string key);
    }

    public static class PersistanceHelper
    {
        /// <summary>
        /// The storage used where no storage is passed; it keeps the values for the running program.
        /// </summary>
        public static IPersistentPairStorage Storage { get; set; } = new MemoryPairStorage();

        /// <summary>
        /// Numbers are written in the invariant culture, so they read back the same under any locale.
        /// </summary>
        public static void SaveValue(IPersistentPairStorage storage, string key, object value)
        {
            storage.SetValue(key, Convert.ToString(value, CultureInfo.InvariantCulture));
        }

        public static object RestoreValue(IPersistentPairStorage storage, string key, object fallback)
        {
            return storage.GetValue(key) ?? fallback;
        }

        private sealed class MemoryPairStorage : IPersistentPairStorage
        {
            private readonly Dictionary<string, string> _values = new Dictionary<string, string>();

            public void SetValue(string key, string value)
            {
                lock (_values) _values[key] = value;
            }

            public string GetValue(string key)
            {
                lock (_values) return _values.TryGetValue(key, out var value) ? value : null;
            }
        }
    }
}
