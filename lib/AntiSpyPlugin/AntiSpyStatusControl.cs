using System.Windows.Forms;
using Commons.DataManager;
using DevExpress.XtraEditors;

namespace AntiSpyPlugin.GUI.UserControls
{
    /// <summary>
    /// The anti-spy tile of the start page: whether this edition guards the browsers' settings.
    /// </summary>
    public class AntiSpyStatusControl : XtraUserControl
    {
        public AntiSpyStatusControl()
        {
            var group = new GroupControl { Dock = DockStyle.Fill, Text = StaticLanguageManager.language.GetEntry("StartPage_AntiSpy") };
            group.Controls.Add(new LabelControl
            {
                Dock = DockStyle.Fill,
                Text = StaticLanguageManager.language.GetEntry(StaticDataManager.EnableAntiSpy ? "StartPage_FeatureEnabled" : "StartPage_FeatureDisabled")
            });
            Controls.Add(group);
        }
    }
}
