using System.Windows.Forms;
using Commons.DataManager;
using DevExpress.XtraEditors;

/// <summary>
/// The backup plug-in's page: its title above the browser selection.
/// </summary>
sealed partial class BackupMenuControl
{
    private LabelControl lblTitle;
    private BrowserSelectionControl browserSelection;

    private void InitializeComponent()
    {
        lblTitle = new LabelControl { Dock = DockStyle.Top, Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold) };
        lblTitle.Text = StaticLanguageManager.language.GetEntry("BrowserBackupPlugin.MenuTitle");
        browserSelection = new BrowserSelectionControl { Dock = DockStyle.Fill };
        Controls.Add(browserSelection);
        Controls.Add(lblTitle);
        Name = "BackupMenuControl";
        Size = new System.Drawing.Size(892, 686);
    }
}
