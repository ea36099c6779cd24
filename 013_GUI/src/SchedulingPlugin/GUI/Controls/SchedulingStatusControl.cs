using System.Windows.Forms;
using AbScheduler;
using Commons.DataManager;
using DevExpress.XtraEditors;

namespace SchedulingPlugin.GUI.Controls
{
    /// <summary>
    /// The scheduling tile of the start page: whether the scheduled job is set, and its time.
    /// </summary>
    public class SchedulingStatusControl : XtraUserControl
    {
        private readonly GroupControl group = new GroupControl { Dock = DockStyle.Fill };
        private readonly LabelControl lblStatus = new LabelControl { Dock = DockStyle.Fill };

        public SchedulingStatusControl()
        {
            group.Text = StaticLanguageManager.language.GetEntry("SchedulingPlugin.Title");
            group.Controls.Add(lblStatus);
            Controls.Add(group);
            System.TimeSpan? time = ScheduleTask.ScheduledTime(TaskThreadMethodName.TENTACLEJOBWIZARD);
            lblStatus.Text = time == null ? StaticLanguageManager.language.GetEntry("Scheduling_NotScheduled")
                                          : StaticLanguageManager.language.GetEntry("Scheduling_Scheduled") + " " + time.Value.ToString(@"hh\:mm");
        }
    }
}
