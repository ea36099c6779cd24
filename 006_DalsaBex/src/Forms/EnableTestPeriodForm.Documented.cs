/*
 * Wraps the test-period control in a fixed dialog that is shown only while the program is not
 * registered. The constructor hands the language, settings keeper, price, buy address and
 * affiliate to the embedded control, subscribes to its two events and localises the window;
 * SetLanguage and SetSettingsKeeper later keep the form's fields and the control in step. The
 * control's button clicks are re-raised through the form's own event, and its close request closes
 * the form. The form has no title-bar close box, so the close button, which offers to quit the
 * whole application, is the other visible way out.
 */
using System;
using System.Windows.Forms;
using DalsaBex.Controls;
using DalsaBex.Properties;
using AbFlexTrans;
using AbLiteRegistration;
using AbSettingsKeeper;
using DevExpress.XtraEditors;
using System.Drawing;

namespace DalsaBex.Forms
{
    public partial class EnableTestPeriodForm : XtraForm
    {
        /// <summary>
        /// Kept so that Localise and ShowDialogIfNecessary use the language last given to the
        /// constructor or SetLanguage.
        /// </summary>
        private LanguageInfo language;
        /// <summary>
        /// Passed to the registration check in ShowDialogIfNecessary; replaced only through
        /// SetSettingsKeeper.
        /// </summary>
        private SettingsKeeper settingsKeeper;
        /// <summary>
        /// Window height right after the designer layout, before any top image is added;
        /// AddTopImage always starts again from it.
        /// </summary>
        private int originalHeight;

        /// <summary>
        /// Volle Programmpreis
        /// </summary>
        public string FullPrice { get { return enableTestPeriodControl1.FullPrice; } set { enableTestPeriodControl1.FullPrice = value; } }

        /// <summary>
        /// Programmname
        /// </summary>
        public string AppName { get { return enableTestPeriodControl1.AppName; } set { enableTestPeriodControl1.AppName = value; } }

        /// <summary>
        /// komplette URL
        /// </summary>
        public string BuyURL { get { return enableTestPeriodControl1.BuyURL; } set { enableTestPeriodControl1.BuyURL = value; } }

        /// <summary>
        /// Affiliate
        /// </summary>
        public string Affiliate { get { return enableTestPeriodControl1.Affiliate; } set { enableTestPeriodControl1.Affiliate = value; } }

        /// <summary>
        /// Konstruktor
        /// </summary>
        public EnableTestPeriodForm()
            : this("29,94 €", "vendor.example", new LanguageInfo(), new SettingsKeeper(AbSettingsKeeper.Managers.ManagerType.INI, "DalsaBexExample", true), "testAffiliate")
        {
        }

        /// <summary>
        /// Konstruktor
        /// </summary>
        /// <param name="fullPrice">Volle Programmpreis (mit Währung)</param>
        /// <param name="buyURL">komplette URL</param>
        /// <param name="languageInfo">Sprach-Info</param>
        /// <param name="settingsKeeper">Settings-Keeper</param>
        /// <param name="affiliate">Affiliate</param>
        public EnableTestPeriodForm(string fullPrice, string buyURL, LanguageInfo languageInfo, SettingsKeeper settingsKeeper, string affiliate)
        {
            // Must run first, because it creates enableTestPeriodControl1 and picBoxLogo, which
            // every following line uses.
            InitializeComponent();

            // Read after InitializeComponent, so it holds the designer height while the logo box
            // is still zero pixels tall.
            originalHeight = Height;

            this.language = languageInfo;
            this.settingsKeeper = settingsKeeper;

            enableTestPeriodControl1.SetLanguage(languageInfo);
            enableTestPeriodControl1.SetSettingsKeeper(settingsKeeper);

            enableTestPeriodControl1.FullPrice = fullPrice;
            enableTestPeriodControl1.BuyURL = buyURL;
            enableTestPeriodControl1.Affiliate = affiliate;
            // The application name comes from the settings keeper and replaces the name set in the
            // designer.
            enableTestPeriodControl1.AppName = settingsKeeper.AppName;

            enableTestPeriodControl1.buttonClicked += new EnableTestPeriodControl.EnableTestPeriodButtonClickedDelegate(enableTestPeriodControl1_buttonClicked);
            enableTestPeriodControl1.closeDialog += new EnableTestPeriodControl.CloseDialogDelegate(enableTestPeriodControl1_closeDialog);

            enableTestPeriodControl1.Refresh();
            // Runs last because it reads both the language and the control's TestDays, which are
            // set by now.
            Localise();
        }

        /// <summary>
        /// Diesen Dialog anzeigen, aber nur wenn noch nicht registriert
        /// </summary>
        public void ShowDialogIfNecessary()
        {
            // A new manager is built on every call from the current language, settings keeper and
            // the control's affiliate, so changes made through the setters are picked up.
            LiteRegistrationManager liteRegistrationManager = new LiteRegistrationManager(language, settingsKeeper, Affiliate);
            if (!liteRegistrationManager.IsRegistered(true, null, true))
            {
                // Modal, so the call returns only once the form is closed, for example after the
                // control raises closeDialog.
                ShowDialog();
            }
        }

        /// <summary>
        /// Sprache ändern
        /// </summary>
        /// <param name="languageInfo"></param>
        public void SetLanguage(LanguageInfo languageInfo)
        {
            language = languageInfo;
            enableTestPeriodControl1.SetLanguage(languageInfo);
            Localise();
        }

        /// <summary>
        /// SettingsKeeper ändern
        /// </summary>
        /// <param name="settingsKeeper"></param>
        public void SetSettingsKeeper(SettingsKeeper settingsKeeper)
        {
            this.settingsKeeper = settingsKeeper;
            // Only the registration check and the control see the new keeper; AppName keeps the
            // value taken in the constructor.
            enableTestPeriodControl1.SetSettingsKeeper(settingsKeeper);
        }

        public void AddTopImage(Image topImage)
        {
            // Restarting from the saved height stops repeated calls from adding up: a 60-pixel
            // image gives originalHeight + 80 whether it is the first image or the third.
            Height = originalHeight;
            picBoxLogo.Image = topImage;
            picBoxLogo.Height = topImage.Height;
            Height += topImage.Height + 20;
        }


        /// <summary>
        /// Lokalise
        /// </summary>
        public void Localise()
        {
            // The title takes the control's trial length in days as its parameter, which is 30
            // with the designer setting.
            Text = language.GetEntryWithParameter("AbCore.DalsaBex.Controls.EnableTestPeriodControl.lblTitle", enableTestPeriodControl1.TestDays.ToString());
            btnClose.Text = language.GetEntry("AbCore.DalsaBex.Controls.EnableTestPeriodControl.btnClose", "Beenden");
        }

        #region delegate

        // Delegate definieren
        public event EnableTestPeriodControl.EnableTestPeriodButtonClickedDelegate buttonClicked;

        // Button wurde bestätigt.
        private void enableTestPeriodControl1_buttonClicked(EnableTestPeriodButtonType btnType)
        {
            // With no subscriber, a click coming from the control is dropped.
            if (buttonClicked != null)
            {
                buttonClicked(btnType);
            }
        }

        private void enableTestPeriodControl1_closeDialog()
        {
            Close();
        }

        #endregion

        #region Buttons

        private void btnClose_Click(object sender, EventArgs e)
        {
            try
            {
                string title = language.GetEntry("AbCore.AbLiteRegistrationGUI.Box.AskCloseTitle");
                string question = language.GetEntry("AbCore.AbLiteRegistrationGUI.Box.AskClose");
                if (MessageBox.Show(question, title, MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                {
                    // Yes ends the whole application, not just this dialog; No leaves the dialog
                    // open.
                    Application.Exit();
                }
            }
            catch (Exception)
            {
                // Any exception while reading the texts or showing the question exits without
                // asking.
                Application.Exit();
            }
        }

        #endregion

        public void BeginUpdate()
        {
            // Pair each call with EndUpdate; both only pass through to the embedded control.
            enableTestPeriodControl1.BeginUpdate();
        }

        public void EndUpdate()
        {
            enableTestPeriodControl1.EndUpdate();
        }
    }
}
