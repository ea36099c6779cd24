using System;
using System.Collections.Generic;
using System.Drawing;
using System.Threading;
using System.Windows.Forms;
using AbFlexTrans;
using AbSettingsKeeper;
using DevExpress.XtraEditors;
using DevExpress.XtraScheduler;

namespace AbScheduler
{
    public enum TaskThreadMethodName
    {
        TENTACLEJOBWIZARD,
        TENTACLEJOBWIZARD_MOT
    }

    public enum ImageNames
    {
        HelpExtensive
    }

    /// <summary>
    /// The folders of the settings store the scheduler keeps its jobs in.
    /// </summary>
    public static class SettingsKeeperFolder
    {
        public const string TENTACLE = "Tentacle";
    }

    /// <summary>
    /// The scheduled jobs: the time of day each runs at, kept as "AbScheduler.[folder.]&lt;job&gt;" = "HH:mm".
    /// </summary>
    public static class ScheduleTask
    {
        internal static SettingsKeeper SettingsKeeper;
        internal static string Folder;

        internal static string Key(TaskThreadMethodName job)
        {
            return "AbScheduler." + (Folder == null ? "" : Folder + ".") + job;
        }

        public static bool StaticJobIsScheduled(TaskThreadMethodName job)
        {
            return ScheduledTime(job) != null;
        }

        /// <summary>
        /// The time of day the job runs at, or null.
        /// </summary>
        public static TimeSpan? ScheduledTime(TaskThreadMethodName job)
        {
            TimeSpan time;
            SettingEntry entry = SettingsKeeper == null ? null : SettingsKeeper.GetEntry(Key(job));
            return entry != null && TimeSpan.TryParse(entry.Value, out time) ? time : (TimeSpan?)null;
        }

        public static void Schedule(TaskThreadMethodName job, TimeSpan? time)
        {
            if (time == null)
                SettingsKeeper.RemoveEntry(Key(job));
            else
                SettingsKeeper.SetEntry(Key(job), time.Value.ToString(@"hh\:mm"));
        }

        private static readonly Dictionary<TaskThreadMethodName, ThreadStart> taskMethods = new Dictionary<TaskThreadMethodName, ThreadStart>();
        private static System.Threading.Timer timer;
        private static DateTime lastCheck;

        /// <summary>
        /// The method a job runs at its time, each on a thread of its own, while the program runs:
        /// the clock is looked at every 30 seconds.
        /// </summary>
        public static void RegisterTaskMethod(TaskThreadMethodName job, ThreadStart method)
        {
            taskMethods[job] = method;
            if (timer != null)
                return;
            lastCheck = DateTime.Now;
            timer = new System.Threading.Timer(state => RunDueTasks(DateTime.Now), null, 30000, 30000);
        }

        /// <summary>
        /// Starts the method of each job whose time of day came after the last look and by now.
        /// </summary>
        public static void RunDueTasks(DateTime now)
        {
            foreach (KeyValuePair<TaskThreadMethodName, ThreadStart> task in new List<KeyValuePair<TaskThreadMethodName, ThreadStart>>(taskMethods))
            {
                TimeSpan? time = ScheduledTime(task.Key);
                if (time == null)
                    continue;
                DateTime due = now.Date + time.Value;
                if (due > now)
                    due = due.AddDays(-1);
                if (due > lastCheck)
                    new Thread(task.Value) { IsBackground = true, Name = task.Key.ToString() }.Start();
            }
            lastCheck = now;
        }
    }

    /// <summary>
    /// The wizard that sets when the job runs: every day at a time of day. Finishing it stores the
    /// time and raises TimeWizardFinishedSuccessfully.
    /// </summary>
    public class AbScheduler : XtraUserControl
    {
        private readonly SchedulerControl externalSchedulerControl;
        private readonly LabelControl lblHeader = new LabelControl { Location = new Point(12, 12) };
        private readonly DateTimePicker timePicker = new DateTimePicker { Format = DateTimePickerFormat.Time, ShowUpDown = true, Location = new Point(12, 48) };
        private readonly SimpleButton btnFinish = new SimpleButton { Location = new Point(12, 84), Size = new Size(120, 28) };
        private TaskThreadMethodName job;
        private LanguageInfo language;

        public event EventHandler TimeWizardFinishedSuccessfully;
        public event EventHandler TimeWizardFinishedMotSuccessfully;

        public AbScheduler(SchedulerControl externalSchedulerControl)
        {
            this.externalSchedulerControl = externalSchedulerControl;
            Controls.AddRange(new Control[] { lblHeader, timePicker, btnFinish });
            btnFinish.Click += (s, e) => Finish();
        }

        public void EnableSettingsKeeper(SettingsKeeper settingsKeeper, string folder)
        {
            ScheduleTask.SettingsKeeper = settingsKeeper;
            ScheduleTask.Folder = folder;
        }

        public void InitializeScheduler(SettingsKeeper settingsKeeper, string pluginPath, TaskThreadMethodName job,
                                        TaskThreadMethodName motJob, LanguageInfo language, string header, string label)
        {
            ScheduleTask.SettingsKeeper = settingsKeeper;
            this.job = job;
            this.language = language;
            lblHeader.Text = header;
            btnFinish.Text = language.GetEntry("Finish");
            TimeSpan? time = ScheduleTask.ScheduledTime(job);
            timePicker.Value = DateTime.Today + (time ?? new TimeSpan(12, 0, 0));
            if (externalSchedulerControl != null)
                externalSchedulerControl.Storage = new SchedulerStorage();
        }

        private void Finish()
        {
            ScheduleTask.Schedule(job, timePicker.Value.TimeOfDay);
            EventHandler handler = job == TaskThreadMethodName.TENTACLEJOBWIZARD_MOT ? TimeWizardFinishedMotSuccessfully : TimeWizardFinishedSuccessfully;
            if (handler != null)
                handler(this, EventArgs.Empty);
        }

        /// <summary>
        /// Writes when the job runs into the labels: whether it is scheduled, at what time, when next.
        /// </summary>
        public void GetSchedulingInformation(ref LabelControl scheduled, ref LabelControl time, ref LabelControl next)
        {
            TimeSpan? at = ScheduleTask.ScheduledTime(job);
            scheduled.Text = language == null ? "" : language.GetEntry(at == null ? "Scheduling_NotScheduled" : "Scheduling_Scheduled");
            time.Text = at == null ? "" : at.Value.ToString(@"hh\:mm");
            if (at == null)
            {
                next.Text = "";
                return;
            }
            DateTime nextRun = DateTime.Today + at.Value;
            next.Text = (nextRun > DateTime.Now ? nextRun : nextRun.AddDays(1)).ToString("g");
        }
    }
}
