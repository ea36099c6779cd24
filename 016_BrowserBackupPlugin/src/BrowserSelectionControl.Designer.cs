using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using BrowserBackupPlugin;
using BrowserBackupPlugin.BrowserFunktions;
using BrowserBackupPlugin.GUI.Forms;
using BrowserBackupPlugin.GUI.Menus;
using Commons.DataManager;
using Commons.DataManager.BrowserTypeFinder;
using Commons.Encryption;
using Commons.GUI;
using Commons.Helper;
using DevExpress.XtraEditors;
using DevExpress.XtraTab;
using Sk = Commons.StaticSettingsKeeper.Settings;

/// <summary>
/// The backup page: an overview of the installed browsers and one tab per browser, enabled when it
/// is installed. The tab of a browser holds its backup: the profile (Firefox), the folder, a
/// comment and a password; and the restore of a backup through LoadBackupForm.
/// </summary>
internal sealed partial class BrowserSelectionControl
{
    private TextEdit passwordEdit;
    private SimpleButton restoreButton;

    private void InitializeComponent()
    {
        components = new System.ComponentModel.Container();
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
        browsersGroup = new GroupControl { Dock = DockStyle.Fill, Text = Entry("StartPage_installedBrowsers") };
        installedBrowsers = new InstalledBrowsers { Dock = DockStyle.Fill };
        browsersGroup.Controls.Add(installedBrowsers);
        overviewPage.Controls.Add(browsersGroup);

        contentPanel = new PanelControl { Dock = DockStyle.Fill };
        backupGroup = new GroupControl { Location = new Point(8, 8), Size = new Size(620, 250), Text = Entry("_BackupGroup") };
        profileLabel = new LabelControl { Location = new Point(12, 32), Text = Entry("_BackupProfile") };
        profileComboBox = new ComboBoxEdit { Location = new Point(170, 29), Width = 230 };
        profileComboBox.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
        chooseAProfileControl = new ChooseAProfileControl { Location = new Point(410, 29), Size = new Size(200, 20) };
        pathLabel = new LabelControl { Location = new Point(12, 62), Text = Entry("_BackupFolder") };
        pathEdit = new TextEdit { Location = new Point(170, 59), Width = 330 };
        browseButton = new SimpleButton { Location = new Point(510, 57), Size = new Size(100, 24), Text = Entry("_Browse") };
        commentLabel = new LabelControl { Location = new Point(12, 92), Text = Entry("_RestoreMenuComment") };
        commentEdit = new TextEdit { Location = new Point(170, 89), Width = 330 };
        optionCheck = new CheckEdit { Location = new Point(12, 120), Width = 150, Text = Entry("_EncryptBackup") };
        passwordEdit = new TextEdit { Location = new Point(170, 119), Width = 230 };
        passwordEdit.Properties.PasswordChar = '*';
        copyAllCheck = new CheckEdit { Location = new Point(12, 150), Width = 600, Text = Entry("_ScheduledBackupOfAllBrowsers") };
        startButton = new SimpleButton { Location = new Point(12, 190), Size = new Size(200, 28), Text = Entry("_StartBackup") };
        backupGroup.Controls.AddRange(new Control[] { profileLabel, profileComboBox, chooseAProfileControl, pathLabel, pathEdit, browseButton,
                                                      commentLabel, commentEdit, optionCheck, passwordEdit, copyAllCheck, startButton });
        restoreGroup = new GroupControl { Location = new Point(8, 268), Size = new Size(620, 80), Text = Entry("_RestoreGroup") };
        restoreButton = new SimpleButton { Location = new Point(12, 36), Size = new Size(200, 28), Text = Entry("_RestoreMenuRestore") };
        restoreGroup.Controls.Add(restoreButton);
        resultLabel = new LabelControl { Location = new Point(8, 360), Width = 620, AutoSizeMode = LabelAutoSizeMode.Vertical };
        contentPanel.Controls.AddRange(new Control[] { backupGroup, restoreGroup, resultLabel });

        browserTabControl.TabPages.AddRange(new[] { overviewPage, chromePage, firefoxPage, iePage, safariPage, operaPage, maxthonPage, operaNewPage });
        browserTabControl.SelectedPageChanged += (s, e) => ShowBrowserPage();
        profileComboBox.SelectedIndexChanged += (s, e) => SelectProfile();
        browseButton.Click += (s, e) => BrowseFolder();
        startButton.Click += (s, e) => Backup();
        restoreButton.Click += (s, e) => ChooseBackupToRestore();
        Controls.Add(browserTabControl);
        Size = new Size(892, 686);
    }

    private static string Entry(string key)
    {
        return StaticLanguageManager.language.GetEntry(key);
    }

    private static XtraTabPage Page(string text)
    {
        return new XtraTabPage { Text = Entry(text), PageEnabled = false };
    }

    /// <summary>
    /// The profiles to choose from, and the folder, encryption and scheduled backup that the
    /// scheduled backup uses too.
    /// </summary>
    private void LoadBrowserData()
    {
        profileComboBox.Properties.Items.Clear();
        profileComboBox.Properties.Items.AddRange(new FireFox3().GetProfiles());
        AbSettingsKeeper.SettingEntry folder = Sk.Sk.GetEntry(CommonPluginSettings.SavedProfileDirectory.key);
        pathEdit.Text = folder != null ? folder.Value : Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "BrowserBackup");
        AbSettingsKeeper.SettingEntry all = Sk.Sk.GetEntry(CommonPluginSettings.EnableEverything.key);
        copyAllCheck.Checked = all != null && all.Value == CommonPluginSettings.on;
    }

    /// <summary>
    /// The tab of a browser shows its backup; only Firefox asks for a profile.
    /// </summary>
    private void ShowBrowserPage()
    {
        XtraTabPage page = browserTabControl.SelectedTabPage;
        if (page == null || page == overviewPage)
            return;
        page.Controls.Add(contentPanel);
        currentBrowserName = page.Text;
        profileLabel.Visible = profileComboBox.Visible = page == firefoxPage;
        chooseAProfileControl.Visible = page == firefoxPage && profileComboBox.SelectedItem == null;
    }

    private void SelectProfile()
    {
        selectedProfilePath = Convert.ToString(profileComboBox.SelectedItem);
        basic.CurrentProfileName = selectedProfilePath;
        chooseAProfileControl.Visible = string.IsNullOrEmpty(selectedProfilePath);
    }

    private XtraTabPage PageOf(BrowserType type)
    {
        switch (type)
        {
            case BrowserType.CHROME: return chromePage;
            case BrowserType.FIREFOX_3: return firefoxPage;
            case BrowserType.INTERNET_EXPLORER: return iePage;
            case BrowserType.SAFARI: return safariPage;
            case BrowserType.OPERA: return operaPage;
            case BrowserType.OPERA_10: return operaNewPage;
            default: return null;
        }
    }

    /// <summary>
    /// The installed browser of the tab shown.
    /// </summary>
    private basic SelectedBrowser()
    {
        foreach (basic browser in basic.GetBrowserFunktions())
        {
            if (browser.IsInstalled && PageOf(browser.BrowserType) == browserTabControl.SelectedTabPage)
                return browser;
        }
        return null;
    }

    private void BrowseFolder()
    {
        using (var dialog = new FolderBrowserDialog { SelectedPath = pathEdit.Text })
        {
            if (dialog.ShowDialog(this) == DialogResult.OK)
                pathEdit.Text = dialog.SelectedPath;
        }
    }

    /// <summary>
    /// Saves the browser of the tab into &lt;folder&gt;\&lt;browser&gt;.zip, with the password when
    /// encryption is chosen, and keeps the choices for the scheduled backup.
    /// </summary>
    private void Backup()
    {
        basic browser = SelectedBrowser();
        if (browser == null || isProcessing)
            return;
        isProcessing = true;
        try
        {
            basic.CurrentComment = commentEdit.Text;
            Directory.CreateDirectory(pathEdit.Text);
            string zip = Path.Combine(pathEdit.Text, browser.CurrentBrowserName + ".zip");
            browser.SaveBackup(zip, optionCheck.Checked ? passwordEdit.Text : null);
            Sk.Sk.SetEntry(CommonPluginSettings.SavedProfileDirectory.key, pathEdit.Text);
            Sk.Sk.SetEntry(CommonPluginSettings.encryptasbackup.key, Crypt.EncryptMessage(optionCheck.Checked.ToString(), CommonPluginSettings.encryptasbackup.key));
            Sk.Sk.SetEntry(CommonPluginSettings.encryptpassword.key, optionCheck.Checked ? passwordEdit.Text : string.Empty);
            Sk.Sk.SetEntry(CommonPluginSettings.EnableEverything.key, copyAllCheck.Checked ? CommonPluginSettings.on : "off");
            resultLabel.Text = StaticLanguageManager.language.GetEntry("_BackupCreated", zip);
        }
        catch (Exception ex)
        {
            Logger.LogException(ex);
            LastErrorMessage = resultLabel.Text = ex.Message;
        }
        finally
        {
            isProcessing = false;
        }
    }

    /// <summary>
    /// A backup chosen and unpacked is restored through LoadBackupForm.
    /// </summary>
    private void ChooseBackupToRestore()
    {
        using (var dialog = new OpenFileDialog { InitialDirectory = pathEdit.Text, Filter = "*.zip|*.zip" })
        {
            if (dialog.ShowDialog(this) != DialogResult.OK || !OpenBackup(dialog.FileName))
                return;
        }
        using (var form = new LoadBackupForm())
            form.ShowDialog(this);
        if (LastErrorMessage == "Restore")
            resultLabel.Text = StaticLanguageManager.language.GetEntry("_RestoreDone", basic.BrowserName);
    }

    /// <summary>
    /// Unpacks the backup with the password given; what fails is kept in LastErrorMessage and
    /// shown.
    /// </summary>
    private bool OpenBackup(string zip)
    {
        LastErrorMessage = null;
        basic.password = optionCheck.Checked ? passwordEdit.Text : null;
        try
        {
            basic.dezipp(zip);
            return true;
        }
        catch (Exception ex)
        {
            Logger.LogException(ex);
            LastErrorMessage = resultLabel.Text = ex.Message;
            return false;
        }
    }
}
