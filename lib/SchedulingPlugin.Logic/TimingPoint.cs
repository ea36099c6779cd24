using System;
using System.Collections.Generic;
using AbSettingsKeeper;
using Commons.DataManager.BrowserTypeFinder;

namespace SchedulingPlugin.Logic.DataManager.Timing
{
    public enum TimingEvent
    {
        NO_EVENT,
        LOGIN,
        LOGOUT,
        SHUTDOWN
    }

    /// <summary>
    /// When and on what a scheduling option runs, kept in the settings store under
    /// "SchedulingPlugin.&lt;option title&gt;.": its wording, whether it is enabled, the browsers and the
    /// Firefox and Netscape profiles it runs on, its interval, week days and system event.
    /// </summary>
    public class TimingPoint
    {
        private const string PREFIX = "SchedulingPlugin.";

        public string InWords = string.Empty;
        public bool ScheduleEnabled;
        public List<BrowserType> BrowserTypes;
        public List<string> FirefoxUserProfiles;
        public List<string> NetscapeUserProfiles;
        public int HoursInterval;
        public int MinutesInterval;
        public List<DayOfWeek> Days = new List<DayOfWeek>();
        public TimingEvent TimingEvent = TimingEvent.NO_EVENT;

        private static SettingsKeeper Sk
        {
            get { return Commons.StaticSettingsKeeper.Settings.Sk; }
        }

        public static TimingPoint LoadTimingPoint(string title)
        {
            string key = PREFIX + title + ".";
            var point = new TimingPoint
            {
                InWords = Sk.GetValue(key + "InWords", string.Empty),
                ScheduleEnabled = Sk.GetValue(key + "Enabled", false),
                FirefoxUserProfiles = Split(Sk.GetValue(key + "FirefoxProfiles", string.Empty)),
                NetscapeUserProfiles = Split(Sk.GetValue(key + "NetscapeProfiles", string.Empty)),
                HoursInterval = Sk.GetValue(key + "HoursInterval", 0),
                MinutesInterval = Sk.GetValue(key + "MinutesInterval", 0),
                TimingEvent = (TimingEvent)Sk.GetValue(key + "TimingEvent", 0)
            };
            foreach (string day in Split(Sk.GetValue(key + "Days", string.Empty)))
                point.Days.Add((DayOfWeek)Enum.Parse(typeof(DayOfWeek), day));
            string browsers = Sk.GetValue<string>(key + "Browsers", null);
            if (browsers != null)
            {
                point.BrowserTypes = new List<BrowserType>();
                foreach (string browser in Split(browsers))
                    point.BrowserTypes.Add((BrowserType)Enum.Parse(typeof(BrowserType), browser));
            }
            return point;
        }

        public void SaveTimingPoint(string title, bool enabled, List<BrowserType> browserTypes)
        {
            string key = PREFIX + title + ".";
            ScheduleEnabled = enabled;
            BrowserTypes = browserTypes;
            Sk.SetEntry(key + "InWords", InWords);
            Sk.SetEntry(key + "Enabled", enabled);
            Sk.SetEntry(key + "Browsers", string.Join(",", browserTypes ?? new List<BrowserType>()));
            Sk.SetEntry(key + "FirefoxProfiles", string.Join(",", FirefoxUserProfiles ?? new List<string>()));
            Sk.SetEntry(key + "NetscapeProfiles", string.Join(",", NetscapeUserProfiles ?? new List<string>()));
            Sk.SetEntry(key + "HoursInterval", HoursInterval);
            Sk.SetEntry(key + "MinutesInterval", MinutesInterval);
            Sk.SetEntry(key + "Days", string.Join(",", Days));
            Sk.SetEntry(key + "TimingEvent", (int)TimingEvent);
        }

        public void SetScheduleEnabled(bool enabled, string title)
        {
            ScheduleEnabled = enabled;
            Sk.SetEntry(PREFIX + title + ".Enabled", enabled);
        }

        private static List<string> Split(string list)
        {
            return new List<string>(list.Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries));
        }
    }
}
