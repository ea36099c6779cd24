using System;
using System.Globalization;

namespace AbSettingsKeeper
{
    /// <summary>
    /// One stored setting.
    /// </summary>
    public class SettingEntry
    {
        public SettingEntry(string key, string value)
        {
            Key = key;
            Value = value;
        }

        public string Key { get; private set; }

        public string Value { get; private set; }

        /// <summary>
        /// The value read as a date, or null when it holds none.
        /// </summary>
        public DateTime? DateValue
        {
            get
            {
                DateTime date;
                if (DateTime.TryParse(Value, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind, out date))
                {
                    return date;
                }
                return null;
            }
        }
    }
}
