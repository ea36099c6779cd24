/*
 * Builds the browser selection menu: it declares the designer-created controls plus a few state
 * fields, and its constructor adjusts the browser tabs before any data is loaded. After
 * InitializeComponent builds the controls, the constructor may drop the safariPage tab. It then
 * enables one tab per installed browser type, makes sure both temporary folders exist, and may
 * swap the IE tab image. LoadBrowserData runs last, so it sees the tab set in its final state.
 */
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using BrowserBackupPlugin.BrowserFunktions;
using BrowserBackupPlugin.GUI.Menus;
using Commons.DataManager;
using Commons.DataManager.BrowserTypeFinder;
using Commons.Encryption;
using Commons.GUI;
using DevExpress.XtraEditors;
using DevExpress.XtraTab;
using PluginManager.GUI;

internal sealed partial class BrowserSelectionControl : PluginMenuControl
{
    private LabelControl titleLabel;
    private XtraTabControl browserTabControl;
    private XtraTabPage overviewPage;
    private XtraTabPage chromePage;
    private XtraTabPage firefoxPage;
    private XtraTabPage iePage;
    private XtraTabPage safariPage;
    private XtraTabPage operaPage;
    private XtraTabPage maxthonPage;
    private XtraTabPage extraPage;
    private TextEdit pathEdit;
    private LabelControl pathLabel;
    private LabelControl descriptionLabel;
    private SimpleButton browseButton;
    private LabelControl infoLabel;
    private GroupControl optionsGroup;
    private LabelControl optionsLabel;
    private CheckEdit optionCheck;
    public CheckEdit copySettingsCheck;
    private LabelControl settingsLabel;
    public CheckEdit copyCookiesCheck;
    public CheckEdit copyHistoryCheck;
    public CheckEdit copyPasswordsCheck;
    public CheckEdit copyFormsCheck;
    public CheckEdit copyDownloadsCheck;
    private LabelControl extensionsLabel;
    public CheckEdit copyExtensionsCheck;
    private CheckEdit additionalCheck;
    public CheckEdit copyCertificatesCheck;
    private LabelControl certificatesLabel;
    public CheckEdit copyAutofillCheck;
    public CheckEdit copyAllCheck;
    private ComboBoxEdit browserComboBox;
    private StateIconControl stateIcon;
    private RichTextBox logTextBox;
    private PanelControl contentPanel;
    private GroupControl commentGroup;
    private LabelControl commentLabel;
    private SimpleButton startButton;
    private TextEdit commentEdit;
    private TextEdit nameEdit;
    private IContainer components;
    private BindingSource bindingSource;
    private GroupControl statusGroup;
    private PictureEdit statusPicture;
    private HeadlineControl headline;
    private LabelControl statusLabel;
    private LabelControl detailLabel;
    private LabelControl hintLabel;
    private LabelControl noteLabel;
    private SimpleButton cancelButton;
    private LabelControl resultLabel;
    private PictureBox firstPictureBox;
    private PictureBox secondPictureBox;
    private PictureBox thirdPictureBox;
    private PictureEdit logoPicture;
    private StateIconControl resultStateIcon;
    private GroupControl browsersGroup;
    private InstalledBrowsers installedBrowsers;
    private GroupControl backupGroup;
    private GroupControl restoreGroup;
    private HeadlineControl sectionHeadline1;
    private HeadlineControl sectionHeadline2;
    private HeadlineControl sectionHeadline3;
    private HeadlineControl sectionHeadline4;
    private HeadlineControl sectionHeadline5;
    private HeadlineControl sectionHeadline6;
    private ComboBoxEdit profileComboBox;
    private LabelControl profileLabel;
    private PictureEdit stepIcon1;
    private LabelControl stepLabel1;
    private PictureEdit stepIcon2;
    private LabelControl stepLabel2;
    private PictureEdit stepIcon3;
    private LabelControl stepLabel3;
    private PictureEdit stepIcon4;
    private LabelControl stepLabel4;
    private StateIconControl profileStateIcon;
    private GroupControl profileGroup;
    private PictureEdit profileIcon;
    private PictureEdit warningIcon;
    private LabelControl warningLabel;
    private SimpleButton chooseProfileButton;
    private ChooseAProfileControl chooseAProfileControl;
    private XtraTabPage operaNewPage;
    private HeadlineControl operaNewHeadline;
    private ComboBoxEdit operaNewProfileComboBox;
    /// <summary>
    /// Public and writable from outside the control; nothing in the constructor sets it, so it
    /// starts as null.
    /// </summary>
    public string selectedProfilePath;
    private basic.BrowserObject browserObject;
    private bool isProcessing;
    private string currentBrowserName;
    /// <summary>
    /// Static, so one value is shared by every instance of this control rather than kept per menu.
    /// </summary>
    public static string LastErrorMessage;
    /// <summary>
    /// Sized from the count returned by basic.GetBrowserFunktions() when the control is built,
    /// giving one slot per entry; the array starts with all elements null.
    /// </summary>
    public CheckBox[] browserCheckBoxes = new CheckBox[basic.GetBrowserFunktions().Length];

    public BrowserSelectionControl()
    {
        InitializeComponent();
        // When this flag is set the safariPage tab is both hidden and taken out of the tab
        // control; the Contains check makes the removal run only while the page is still attached.
        if (Crypt.IsForZalneTia)
        {
            safariPage.Visible = false;
            if (browserTabControl.TabPages.Contains(safariPage))
            {
                browserTabControl.TabPages.Remove(safariPage);
            }
        }
        // The loop only ever sets PageEnabled to true and never disables a page, so tabs for
        // browsers that were not found keep whatever state InitializeComponent gave them.
        foreach (BrowserType browserType in BrowserFinder.GetInstalledBrowserTypes())
        {
            switch (browserType)
            {
                case BrowserType.FIREFOX_3:
                    firefoxPage.PageEnabled = true;
                    break;
                // Both Firefox type values switch on the same single firefoxPage tab.
                case BrowserType.FIREFOX_2:
                    firefoxPage.PageEnabled = true;
                    break;
                case BrowserType.INTERNET_EXPLORER:
                    iePage.PageEnabled = true;
                    break;
                case BrowserType.OPERA:
                    operaPage.PageEnabled = true;
                    break;
                case BrowserType.UNKNOWN_BROWSER_TYPE:
                    maxthonPage.PageEnabled = true;
                    break;
                case BrowserType.CHROME:
                    chromePage.PageEnabled = true;
                    break;
                case BrowserType.SAFARI:
                    safariPage.PageEnabled = true;
                    break;
                // Finding this type enables operaNewPage and removes the older operaPage from the
                // tab control, so at most one of the two Opera tabs stays visible.
                case BrowserType.OPERA_10:
                    operaNewPage.PageEnabled = true;
                    browserTabControl.TabPages.Remove(operaPage);
                    break;
            }
        }
        // Directory.CreateDirectory also creates missing parent folders and does nothing when the
        // folder already exists, so building the control more than once does no harm.
        Directory.CreateDirectory(StaticDataManager.TempDirectoryPath);
        Directory.CreateDirectory(StaticDataManager.SaveAllTempDirectoryPath);
        // ObleNor has no tab of its own; it shares the IE tab, which gets the branded logo when
        // that browser is installed.
        if (BrowserFinder.IsBrowserVersionInstalled(BrowserType.TELEKOM))
        {
            iePage.Image = Commons.Properties.Resources.ie_logo_tkom_small;
        }
        // Called only after every tab has been enabled, removed or given its image.
        this.LoadBrowserData();
    }
}
