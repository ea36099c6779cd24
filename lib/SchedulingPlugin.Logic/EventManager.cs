using System;
using System.Collections.Generic;
using Commons.DataManager;
using Commons.DataManager.BrowserTypeFinder;
using Commons.Helper;
using SchedulingPlugin.Logic.DataManager.Timing;

namespace SchedulingPlugin.Logic
{
    /// <summary>
    /// The scheduling options the plug-ins offer, and the news of the scheduler: the options list
    /// changed, a scheduling time was set.
    /// </summary>
    public static class EventManager
    {
        public delegate void OptionsListChangeDeleagte();

        public delegate void SchedulingTimeSetDelefate();

        private static readonly List<SchedulingOption> schedulingOptions = new List<SchedulingOption>();

        public static event OptionsListChangeDeleagte OptionsListChanged;
        public static event SchedulingTimeSetDelefate SchedulingTimeSet;

        public static List<SchedulingOption> SchedulingOptions
        {
            get { return new List<SchedulingOption>(schedulingOptions); }
        }

        /// <summary>
        /// Adds the options of a plug-in that offers some (IGenericPlugin.SchedulingOptions).
        /// </summary>
        public static void AddSchedulingOptions(IEnumerable<SchedulingOption> options)
        {
            if (options == null)
                return;
            schedulingOptions.AddRange(options);
            if (OptionsListChanged != null)
                OptionsListChanged();
        }

        /// <summary>
        /// The scheduled job: runs each option that is enabled in its timing point, on the browsers
        /// and profiles chosen there.
        /// </summary>
        public static void ExecuteScheduledOptions()
        {
            StaticDataManager.RunningScheduledTasks = true;
            try
            {
                foreach (SchedulingOption option in SchedulingOptions)
                {
                    TimingPoint point = TimingPoint.LoadTimingPoint(option.Title);
                    if (!point.ScheduleEnabled)
                        continue;
                    try
                    {
                        option.ExecuteSchedulingOption(point.ScheduleEnabled, point.BrowserTypes ?? new List<BrowserType>(), "BackupRecords",
                                                       point.FirefoxUserProfiles, point.NetscapeUserProfiles);
                    }
                    catch (Exception ex)
                    {
                        Logger.LogException(ex);
                    }
                }
            }
            finally
            {
                StaticDataManager.RunningScheduledTasks = false;
            }
        }

        public static void RaiseSchedulingTimeSet()
        {
            if (SchedulingTimeSet != null)
                SchedulingTimeSet();
        }
    }

    /// <summary>
    /// What the cleanup wizard chose for scheduled cleanups.
    /// </summary>
    public class WizardCleanupSettings
    {
    }
}
