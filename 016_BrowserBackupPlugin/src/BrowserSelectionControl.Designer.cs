using System.Windows.Forms;
using BrowserBackupPlugin.BrowserFunktions;
using Commons.DataManager;
using Commons.GUI;
using DevExpress.XtraEditors;
using DevExpress.XtraTab;

/// <summary>
/// The backup page: an overview of the installed browsers and one tab per browser, enabled when it
/// is installed.
/// </summary>
internal sealed partial class BrowserSelectionControl
{
    private void InitializeComponent()
    {
        browserTabControl = new XtraTabControl { Dock = DockStyle.Fill };
        overviewPage = Page("_Overview");
        chromePage = Page("Chrome");
        firefoxPage = Page("Firefox");
        iePage = Page("Internet Explorer");
        safariPage = Page("Safari");
        operaPage = Page("Opera");
        maxthonPage = Page("Maxthon");
        operaNewPage = Page("Opera 10");
        overviewPage.PageEnabled = true;
        browsersGroup = new GroupControl { Dock = DockStyle.Fill, Text = StaticLanguageManager.language.GetEntry("StartPage_installedBrowsers") };
        installedBrowsers = new InstalledBrowsers { Dock = DockStyle.Fill };
        browserComboBox = new ComboBoxEdit { Dock = DockStyle.Top };
        browsersGroup.Controls.Add(installedBrowsers);
        overviewPage.Controls.Add(browsersGroup);
        overviewPage.Controls.Add(browserComboBox);
        browserTabControl.TabPages.AddRange(new[] { overviewPage, chromePage, firefoxPage, iePage, safariPage, operaPage, maxthonPage, operaNewPage });
        Controls.Add(browserTabControl);
        Size = new System.Drawing.Size(892, 686);
    }

    private static XtraTabPage Page(string text)
    {
        return new XtraTabPage { Text = StaticLanguageManager.language.GetEntry(text), PageEnabled = false };
    }

    /// <summary>
    /// The browsers that can be saved: those installed.
    /// </summary>
    private void LoadBrowserData()
    {
        browserComboBox.Properties.Items.Clear();
        foreach (basic browser in basic.GetBrowserFunktions())
        {
            if (browser.IsInstalled)
                browserComboBox.Properties.Items.Add(browser.CurrentBrowserName);
        }
    }
}
