using System;
using AbSettingsKeeper;

namespace Commons.DataManager
{
    /// <summary>
    /// Points in time kept in a settings store under a key.
    /// </summary>
    public static class DateTimeHelper
    {
        public static void SaveCurrentDate(string key, SettingsKeeper sk)
        {
            sk.SetEntry(key, DateTime.Now);
        }

        /// <summary>
        /// The stored time, or DateTime.MinValue when none is stored.
        /// </summary>
        public static DateTime GetTimeStamp(string key, SettingsKeeper sk)
        {
            SettingEntry entry = sk.GetEntry(key);
            if (entry == null || entry.DateValue == null)
                return DateTime.MinValue;
            return entry.DateValue.Value;
        }

        /// <summary>
        /// Time since the stored time; zero when none is stored.
        /// </summary>
        public static TimeSpan GetTimeSpan(string key, SettingsKeeper sk)
        {
            DateTime stamp = GetTimeStamp(key, sk);
            if (stamp == DateTime.MinValue)
                return TimeSpan.Zero;
            return DateTime.Now - stamp;
        }
    }
}
