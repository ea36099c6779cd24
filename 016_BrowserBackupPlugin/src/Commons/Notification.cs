using System.Windows.Forms;
using Commons.DataManager;

namespace Commons.GUI.Notification
{
    /// <summary>
    /// Short news in the tray, e.g. that a scheduled backup runs.
    /// </summary>
    public static class NotifyTool
    {
        private static NotifyIcon notifyIcon;

        public static void ShowNotification(string title, string text)
        {
            if (notifyIcon == null)
                notifyIcon = new NotifyIcon { Icon = System.Drawing.Icon.FromHandle(new System.Drawing.Bitmap(16, 16).GetHicon()) };
            notifyIcon.Visible = true;
            notifyIcon.ShowBalloonTip(5000, title, text, ToolTipIcon.Info);
        }
    }

    /// <summary>
    /// A message the user answers; a warning offers to try again.
    /// </summary>
    public static class NotifiactionForm
    {
        public enum NotifiactionFormType
        {
            Information,
            Warning
        }

        /// <summary>
        /// True when the user wants to try again.
        /// </summary>
        public static bool ShowNotifiactionForm(string text, NotifiactionFormType type)
        {
            string title = StaticSettingsKeeper.Settings.ApplicationName;
            if (type == NotifiactionFormType.Warning)
                return MessageBox.Show(text, title, MessageBoxButtons.RetryCancel, MessageBoxIcon.Warning) == DialogResult.Retry;
            MessageBox.Show(text, title, MessageBoxButtons.OK, MessageBoxIcon.Information);
            return false;
        }
    }

}
