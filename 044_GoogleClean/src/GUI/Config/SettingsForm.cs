/*
 * Settings dialog with two hidden-header tab pages, one for choosing the interface language and
 * one hosting an AgsConfigControl, switched by clicking the two panels above them. The constructor
 * fills the language list from StaticLanguageManager and checks the current language. Only on a
 * normal program start does it localize the texts, follow later language changes and embed the AGS
 * control, whose save event closes the form. The check handler keeps the list to a single checked
 * language, and the button writes that language to the settings and reloads it. Every page change
 * restyles the panel borders so the panel of the active page stands out.
 */
using StaticSettingsKeeper = Commons.StaticSettingsKeeper;
namespace GoogleClean.GUI.Config
{
    using System;
    using System.Collections.Generic;
    using System.Windows.Forms;
    using Commons;
    using Commons.DataManager;
    using Commons.Helper;
    using Commons.SettingsClasses;
    using AbFlexTrans;
    using DevExpress.XtraEditors.Controls;
    using global::AlteRex.GUI.AgsConfig;

    /// <summary>
    /// Form for the Settings
    /// </summary>
    public partial class SettingsForm : DevExpress.XtraEditors.XtraForm
    {
        #region Properties

        /// <summary>
        /// Dictionary with mapping form language name to language object
        /// </summary>
        Dictionary<string, LanguageInfo> nameLanguageMapping;

        /// <summary>
        /// Selected Language
        /// </summary>
        LanguageInfo selectedLanguage;
        #endregion

        #region FirstStart
        /// <summary>
        /// Write-only: true selects the AGS page and hides the language panel, while false leaves
        /// the form unchanged.
        /// </summary>
        public bool FirstStart
        {
            set
            {
                if (value)
                {
                    tabControl.SelectedTabPage = tabAgs;
                    this.panelSetLanguage.Visible = false;
                }
            }
        }
        #endregion

        #region Constructor
        /// <summary>
        /// Initializes a new instance of the <see cref="SettingsForm"/> class.
        /// </summary>
        public SettingsForm()
        {
            this.InitializeComponent();

            // init language list
            InitLanuagesList();

            // On any other start the constructor ends here, so no texts are localized, no
            // LanguageChanged handler is attached and tabAgs stays empty.
            if (!StaticDataManager.NormalProgramStart)
                return;

            // localize gui
            this.Localize();
            // Localize runs again on every language change, so this form's texts follow a switch
            // made anywhere in the program.
            StaticLanguageManager.LanguageChanged += new Commons.DataManager.LanguageChangedDelegate(Localize);

            //Set Display
            this.tabControl.SelectedTabPage = this.tabAgs;
            this.panelSetLanguage.BorderStyle = BorderStyles.NoBorder;

            // The panel's visibility follows the flag, but the AGS control below is added and its
            // page selected either way.
            this.panelSetAgs.Visible = StaticDataManager.EnableAntiGooleSpy;
            AgsConfigControl agsConfig = new AgsConfigControl();
            agsConfig.Dock = DockStyle.Fill;
            this.tabAgs.Controls.Add(agsConfig);
            // A save inside the embedded control closes this whole dialog through
            // PreferencesSaved.
            agsConfig.SettingsSaved += new d_PreferencesSaved(PreferencesSaved);
            this.tabControl.SelectedTabPage = this.tabAgs;
            this.panelSetAgs.BorderStyle = BorderStyles.UltraFlat;
            this.panelSetLanguage.BorderStyle = BorderStyles.NoBorder;
        }
        #endregion

        #region Localize
        /// <summary>
        /// Localizes this instance.
        /// </summary>
        private void Localize()
        {
            // An exception stops the assignments at the failing entry, so later labels keep their
            // previous text, and it is logged rather than thrown.
            try
            {
                // The chained assignment gives the window caption and the headline the same entry.
                this.Text = this.headlineControl.HeadlineText = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.Settings.Headline");

                this.groupLangunage.Text = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.Settings.Language");
                this.labelLanguagesDesc.Text = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.Settings.Language.Desc");
                this.labelLangueages.Text = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.Settings.Languages");
                this.labelEditLanguage.Text = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.Settings.SetLanguage");
                this.btnSelectLang.Text = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.SaveAndClose");

                this.lblAgs.Text = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.GUI.SettingsForm.lblAgs");
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }
        }
        #endregion

        #region PreferencesSaved
        /// <summary>
        /// Closes the form whenever the embedded AGS control reports that its settings were saved.
        /// </summary>
        void PreferencesSaved(bool restartApplication)
        {
            this.Close();
        }
        #endregion

        #region InitLanuagesList

        private void InitLanuagesList()
        {
            nameLanguageMapping = new Dictionary<string, LanguageInfo>();
            // Dictionary.Add throws on a repeated LanguageName, so every language name must be
            // unique.
            foreach (LanguageInfo li in StaticLanguageManager.GetAllLanguages())
            {
                string languageName = li.LanguageName;
                nameLanguageMapping.Add(languageName, li);
                this.checkedList.Items.Add(languageName);
            }

            // Only the item whose text equals the current language name is checked; if none
            // matches, nothing is checked and selectedLanguage stays null.
            for (int i = 0; i < this.checkedList.Items.Count; i++)
            {
                string s = this.checkedList.Items[i].ToString();
                if (s.Equals(StaticLanguageManager.language.LanguageName))
                {
                    this.checkedList.Items[i].CheckState = System.Windows.Forms.CheckState.Checked;
                    this.selectedLanguage = StaticLanguageManager.language;
                }
            }
        }
        #endregion

        #region checkedList_ItemCheck

        /// <summary>
        /// Makes the list act like radio buttons. With A, B, C and B checked, checking C unchecks A
        /// and B and selects C; then unchecking C finds no other checked item, so C is checked
        /// again.
        /// </summary>
        private void checkedList_ItemCheck(object sender, DevExpress.XtraEditors.Controls.ItemCheckEventArgs e)
        {
            if (e.State == CheckState.Checked)
            {
                for (int i = 0; i < this.checkedList.Items.Count; i++)
                {
                    if (i != e.Index)
                        this.checkedList.Items[i].CheckState = System.Windows.Forms.CheckState.Unchecked;
                }

                // The item text works as a key because items were added with the same strings used
                // as dictionary keys.
                this.selectedLanguage = this.nameLanguageMapping[this.checkedList.Items[e.Index].ToString()];
            }
            else
            {
                if (e.State == CheckState.Unchecked)
                {
                    bool others = false;
                    for (int i = 0; i < this.checkedList.Items.Count; i++)
                    {
                        if ((i != e.Index) && (this.checkedList.Items[i].CheckState == System.Windows.Forms.CheckState.Checked))
                        {
                            others = true;
                            break;
                        }
                    }

                    if (!others)
                        this.checkedList.Items[e.Index].CheckState = System.Windows.Forms.CheckState.Checked;
                }
            }
        }
        #endregion

        #region btnSelectLang_Click

        private void btnSelectLang_Click(object sender, EventArgs e)
        {
            if (this.Visible)
                this.Hide();

            this.Close();
            this.Dispose();

            // Culture and subculture names are stored under keys prefixed with the application
            // name.
            StaticSettingsKeeper.Settings.Sk.SetEntry(StaticSettingsKeeper.Settings.ApplicationName + ".languageCulture", this.selectedLanguage.LanguageCultureName);
            StaticSettingsKeeper.Settings.Sk.SetEntry(StaticSettingsKeeper.Settings.ApplicationName + ".languageSubCulture", this.selectedLanguage.LanguageSubcultureName);

            // RelocalizeAllComponents runs only when InitLanguage returns false.
            bool initLang = !StaticLanguageManager.InitLanguage();
            if (initLang)
                StaticLanguageManager.RelocalizeAllComponents();

            this.Close();
        }
        #endregion

        #region panelSetLanguage_Click
        /// <summary>
        /// The panel, its picture and its label all share this handler, so a click anywhere on the
        /// panel opens the language page.
        /// </summary>
        private void panelSetLanguage_Click(object sender, EventArgs e)
        {
            this.tabControl.SelectedTabPage = this.tabLanguage;
        }
        #endregion

        #region tabControl_SelectedPageChanged
        private void tabControl_SelectedPageChanged(object sender, DevExpress.XtraTab.TabPageChangedEventArgs e)
        {
            // The active page's panel gets UltraFlat and the other gets NoBorder; any other page
            // leaves both borders as they are.
            if (e.Page == this.tabLanguage)
            {
                this.panelSetLanguage.BorderStyle = BorderStyles.UltraFlat;
                this.panelSetAgs.BorderStyle = BorderStyles.NoBorder;
                return;
            }

            if (e.Page == this.tabAgs)
            {
                this.panelSetLanguage.BorderStyle = BorderStyles.NoBorder;
                this.panelSetAgs.BorderStyle = BorderStyles.UltraFlat;
                return;
            }
        }
        #endregion

        /// <summary>
        /// Shared by the AGS panel, its picture and label, mirroring panelSetLanguage_Click.
        /// </summary>
        private void panelSetAgs_Click(object sender, EventArgs e)
        {
            this.tabControl.SelectedTabPage = this.tabAgs;
        }
    }
}
