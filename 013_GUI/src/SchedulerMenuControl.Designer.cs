using System.Drawing;
using System.Windows.Forms;
using AbScheduler;
using Commons.DataManager;
using DevExpress.XtraEditors;
using SchedulingPlugin.GUI.Controls;
using SchedulingPlugin.Logic;

/// <summary>
/// The scheduling page: when the scheduled job runs (the "enabled" box and the scheduler window),
/// and one control per scheduling option the plug-ins offer.
/// </summary>
internal sealed partial class SchedulerMenuControl
{
    private void InitializeComponent()
    {
        components = new System.ComponentModel.Container();
        schedulerControl = new DevExpress.XtraScheduler.SchedulerControl { Visible = false };
        schedulerStorage = new DevExpress.XtraScheduler.SchedulerStorage(components);
        schedulerControl.Storage = schedulerStorage;
        titleLabel = new LabelControl { Location = new Point(12, 8), Font = new Font("Tahoma", 12F, FontStyle.Bold) };
        schedulingGroup = new GroupControl { Dock = DockStyle.Top, Height = 110 };
        schedulingInfoLabel1 = new LabelControl { Location = new Point(12, 28) };
        schedulingInfoLabel2 = new LabelControl { Location = new Point(12, 48) };
        schedulingInfoLabel3 = new LabelControl { Location = new Point(12, 68) };
        enabledCheckEdit = new CheckEdit { Location = new Point(300, 26), Width = 250 };
        actionButton = new SimpleButton { Location = new Point(300, 60), Size = new Size(200, 28) };
        schedulingGroup.Controls.AddRange(new Control[] { schedulingInfoLabel1, schedulingInfoLabel2, schedulingInfoLabel3, enabledCheckEdit, actionButton });
        tasksGroup = new GroupControl { Dock = DockStyle.Fill };
        contentPanel = new Panel { Dock = DockStyle.Fill, AutoScroll = true };
        tasksGroup.Controls.Add(contentPanel);
        refreshTimer = new Timer(components) { Interval = 60000 };
        refreshTimer.Tick += (s, e) => UpdateSchedulingInformation();
        enabledCheckEdit.CheckedChanged += (s, e) => EnableScheduling(enabledCheckEdit.Checked);
        actionButton.Click += (s, e) => schedulerForm.Show();
        Controls.Add(tasksGroup);
        Controls.Add(schedulingGroup);
        Controls.Add(schedulerControl);
        Size = new Size(892, 686);
        Localize();
    }

    private void Localize()
    {
        titleLabel.Text = StaticLanguageManager.language.GetEntry("SchedulingPlugin.Title");
        schedulingGroup.Text = StaticLanguageManager.language.GetEntry("SchedulingPlugin.SchedulingGroup");
        tasksGroup.Text = StaticLanguageManager.language.GetEntry("SchedulingPlugin.TasksGroup");
        enabledCheckEdit.Text = StaticLanguageManager.language.GetEntry("SchedulingPlugin.EnableScheduling");
        actionButton.Text = StaticLanguageManager.language.GetEntry("SchedulingPlugin.ChangeSchedulingTime");
    }

    private bool IsSchedulingEnabled()
    {
        return StaticDataManager.EnableScheduling && ScheduleTask.StaticJobIsScheduled(TaskThreadMethodName.TENTACLEJOBWIZARD);
    }

    /// <summary>
    /// Switching on asks for the time in the scheduler window, unless one is set; switching off
    /// removes the job's time.
    /// </summary>
    private void EnableScheduling(bool enable)
    {
        if (enable == IsSchedulingEnabled())
            return;
        if (enable)
            schedulerForm.Show();
        else
            ScheduleTask.Schedule(TaskThreadMethodName.TENTACLEJOBWIZARD, null);
        UpdateSchedulingInformation();
    }

    private void UpdateSchedulingInformation()
    {
        if (InvokeRequired)
        {
            Invoke(new MethodInvoker(UpdateSchedulingInformation));
            return;
        }
        Localize();
        schedulerForm.schedulerControl.GetSchedulingInformation(ref schedulingInfoLabel1, ref schedulingInfoLabel2, ref schedulingInfoLabel3);
        if (scheduledTaskControls.Count != EventManager.SchedulingOptions.Count)
            InitializeTaskGrid();
        if (enabledCheckEdit.Checked != IsSchedulingEnabled() && !schedulerForm.Visible)
            enabledCheckEdit.Checked = IsSchedulingEnabled();
    }

    /// <summary>
    /// One control per scheduling option, in the order the plug-ins offered them.
    /// </summary>
    private void InitializeTaskGrid()
    {
        contentPanel.Controls.Clear();
        scheduledTaskControls.Clear();
        foreach (Commons.DataManager.SchedulingOption option in EventManager.SchedulingOptions)
        {
            var control = new ScheduledTaskControl(option) { Dock = DockStyle.Top };
            scheduledTaskControls.Add(control);
            contentPanel.Controls.Add(control);
            control.BringToFront();
        }
    }
}
