using System.Windows.Forms;
using Commons.DataManager;
using DevExpress.XtraEditors;

/// <summary>
/// The backup plug-in's entry in the host's menu.
/// </summary>
sealed partial class BackupMenuControl
{
    private LabelControl lblTitle;

    private void InitializeComponent()
    {
        lblTitle = new LabelControl { Dock = DockStyle.Top, Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold) };
        lblTitle.Text = StaticLanguageManager.language.GetEntry("BrowserBackupPlugin.MenuTitle");
        Controls.Add(lblTitle);
        Name = "BackupMenuControl";
        Size = new System.Drawing.Size(200, 60);
    }
}
