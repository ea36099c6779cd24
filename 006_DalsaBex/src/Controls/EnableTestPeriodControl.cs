/*
 * Shows a localised offer panel with two command links: one opens a purchase URL, the other opens
 * a modal lite-registration dialog built from the stored language, settings keeper and affiliate.
 * All visible text is rebuilt by Localise from language entries, filled in with the app name,
 * price and test-day count. The setters for FullPrice, AppName and TestDays re-run Localise at
 * once unless a BeginUpdate/EndUpdate pair is open, in which case EndUpdate does it once at the
 * end. Both clicks report back through buttonClicked, and the registration path may also raise
 * closeDialog first.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using AbCommons.Internet;
using AbFlexTrans;
using AbLiteRegistration;
using AbSettingsKeeper;
using AbSettingsKeeper.Managers;
using DevExpress.Utils;
using Vista_Api;

namespace DalsaBex.Controls
{
    /// <summary>
    /// UserControl which provides a Buy Button and a Enable Test-Period Button.
    /// </summary>
    public partial class EnableTestPeriodControl : UserControl
    {
        /// <summary>
        /// Receives which of the two buttons was clicked; it is raised only after that button's own
        /// action has finished.
        /// </summary>
        public delegate void EnableTestPeriodButtonClickedDelegate(EnableTestPeriodButtonType btnType);
        public delegate void CloseDialogDelegate();

        /// <summary>
        /// Event which will be called when buy button was clicked.
        /// </summary>
        public event EnableTestPeriodButtonClickedDelegate buttonClicked;

        /// <summary>
        /// Event which will be called when the form that is delivered from LiteRegistrationManager should be closed
        /// because the user closed it for one time program usage.
        /// </summary>
        public event CloseDialogDelegate closeDialog;


        /// <summary>
        /// These values are injected by the constructor; buyURL and affiliate are read only at
        /// click time, so changing them needs no relocalising.
        /// </summary>
        private string fullPrice;
        private string appName;
        private string buyURL;
        private string affiliate;
        private SettingsKeeper settingsKeeper;
        private LanguageInfo language;
        /// <summary>
        /// This initializer is always overwritten, since every constructor chains to the full one,
        /// which assigns testDays.
        /// </summary>
        private int testDays = 30;
        
        /// <summary>
        /// Chains to the full constructor with fixed values and a new registry-backed
        /// SettingsKeeper.
        /// </summary>
        public EnableTestPeriodControl() : this(30, "29,94 €" , "shop.example", new LanguageInfo(), new SettingsKeeper(ManagerType.Registry, "DalsaBexExample", true) , "testAffiliate")
        {
        }

        public EnableTestPeriodControl(string fullPrice, string buyURL, LanguageInfo languageInfo, SettingsKeeper settingsKeeper, string affiliate) : this(30, fullPrice, buyURL, languageInfo, settingsKeeper, affiliate)
        {
        }

        /// <summary>
        /// InitializeComponent must run first because Localise writes into the designer-created
        /// controls, and every field Localise reads is assigned before it is called.
        /// </summary>
        public EnableTestPeriodControl(int testDays, string fullPrice, string buyURL, LanguageInfo languageInfo, SettingsKeeper settingsKeeper, string affiliate)
        {
            InitializeComponent();
            // appName is copied once here; a later SetSettingsKeeper does not change it.
            this.appName = settingsKeeper.AppName; // for correctly displaying strings
            this.settingsKeeper = settingsKeeper;
            this.language = languageInfo;
            this.fullPrice = fullPrice;
            this.buyURL = buyURL;
            this.affiliate = affiliate;
            this.testDays = testDays;
            Localise();
        }

        public string FullPrice
        {
            get { return fullPrice; }
            // While updating is set, the new price is only stored and appears when EndUpdate runs.
            set { fullPrice = value; if (!updating) Localise(); }
        }

        public string AppName
        {
            get { return appName; }
            set { appName = value; if (!updating) Localise(); }
        }

        public string BuyURL
        {
            get { return buyURL; }
            set { buyURL = value; }
        }

        public string Affiliate
        {
            get { return affiliate; }
            set { affiliate = value; }
        }

        /// <summary>
        /// Sets the trial period for the test days button
        /// </summary>
        public int TestDays
        {
            get
            {
                return testDays;
            }
            set
            {
                // For example, TestDays = 14 makes the title and enable-button entries receive the
                // parameter "14".
                testDays = value; if (!updating) Localise();
            }
        }

        /// <summary>
        /// Relocalises straight away, even inside a BeginUpdate block.
        /// </summary>
        public void SetLanguage(LanguageInfo language)
        {
            this.language = language;
            Localise();
        }

        public void SetSettingsKeeper(SettingsKeeper settingsKeeper)
        {
            this.settingsKeeper = settingsKeeper;
        }

        private void Localise()
        {
            // Assigns the title entry to both the label and the control's own Text. The count is
            // passed as a string, e.g. 30 becomes "30"; the body text and the enable-button
            // description receive appName first and the count second.
            lblTitle.Text = Text = language.GetEntryWithParameter("AbCore.DalsaBex.Controls.EnableTestPeriodControl.lblTitle", testDays.ToString());

            lbl30DaysText.Text = language.GetEntryWithParameter("AbCore.DalsaBex.Controls.EnableTestPeriodControl.lbl30DaysText", appName, testDays.ToString());

            btnBuyFullVersion.Text = language.GetEntryWithParameter("AbCore.DalsaBex.Controls.EnableTestPeriodControl.btnBuyFullVersion.Text", fullPrice);
            btnBuyFullVersion.Description = language.GetEntry("AbCore.DalsaBex.Controls.EnableTestPeriodControl.btnBuyFullVersion.Description");

            btnEnable30DaysVersion.Text = language.GetEntryWithParameter("AbCore.DalsaBex.Controls.EnableTestPeriodControl.btnEnable30DaysVersion.Text", testDays.ToString());
            btnEnable30DaysVersion.Description = language.GetEntryWithParameter("AbCore.DalsaBex.Controls.EnableTestPeriodControl.btnEnable30DaysVersion.Description", appName, testDays.ToString());
        }

        private void btnBuyFullVersion_Click(object sender, EventArgs e)
        {
            // The URL is opened before subscribers are told, so handlers run after the browser
            // call returns.
            InternetTools.OpenURL(buyURL);

            if (buttonClicked != null)
                buttonClicked(EnableTestPeriodButtonType.BuyButton);
        }

        private void btnEnable30DaysVersion_Click(object sender, EventArgs e)
        {
            // initialize LiteRegistrationDefaultGUI from AbLiteRegistration
            LiteRegistrationManager liteRegistrationManager = new LiteRegistrationManager(language, settingsKeeper, affiliate);
            LiteRegistrationDefaultGUI liteRegistrationGUI = new LiteRegistrationDefaultGUI(liteRegistrationManager, this.language, settingsKeeper, false, null);
            // ShowDialog blocks until the registration window closes; only then is its
            // ClosedForOnetimeProgramUsage flag read.
            liteRegistrationGUI.ShowDialog();
            // closeDialog fires only when the window was closed for one-time use and a handler is
            // attached; buttonClicked follows in every case, whatever the dialog's outcome.
            if (liteRegistrationGUI.ClosedForOnetimeProgramUsage && closeDialog != null)
                closeDialog();

            // throw event
            if (buttonClicked != null)
                buttonClicked(EnableTestPeriodButtonType.EnableTestPeriodButton);
        }

        /// <summary>
        /// Set between BeginUpdate and EndUpdate so the property setters skip Localise.
        /// </summary>
        private bool updating;

        public void BeginUpdate()
        {
            updating = true;
        }

        public void EndUpdate()
        {
            // The flag is cleared before Localise so all pending changes are applied in a single
            // pass.
            updating = false;
            Localise();
        }
    }
}
