using System.Windows.Forms;
using Commons.DataManager;
using DevExpress.XtraEditors;

namespace CleanupPlugin.GUI.UserControls
{
    /// <summary>
    /// The cleanup tile of the start page: whether this edition cleans up.
    /// </summary>
    public class CleanupStatusControl : XtraUserControl
    {
        public CleanupStatusControl()
        {
            var group = new GroupControl { Dock = DockStyle.Fill, Text = StaticLanguageManager.language.GetEntry("StartPage_Cleanup") };
            group.Controls.Add(new LabelControl
            {
                Dock = DockStyle.Fill,
                Text = StaticLanguageManager.language.GetEntry(StaticDataManager.EnableClenup ? "StartPage_FeatureEnabled" : "StartPage_FeatureDisabled")
            });
            Controls.Add(group);
        }
    }
}
