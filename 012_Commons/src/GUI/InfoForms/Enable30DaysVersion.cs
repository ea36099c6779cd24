/*
 * A modal registration dialog for when the lite registration manager reports the program as
 * unregistered. Show30DayVersionForm creates and shows it only in that case. Its buttons open the
 * registration dialog, open a purchase URL, or ask whether to quit. Closing the form ends the
 * application unless registration succeeded in the meantime or the registration dialog reported
 * ClosedForOnetimeProgramUsage, which is copied into this form's flag.
 */
using System;
using Commons.DataManager;

namespace Commons.GUI.InfoForms{
    public partial class Enable30DaysVersion : DevExpress.XtraEditors.XtraForm
    {
        /// <summary>
        /// This flag stays false until XcommandYesHaveCode_Click copies the registration dialog's
        /// result into it. The Closed handler reads it.
        /// </summary>
        private bool XClosedForOnetimeProgramUsage = false;

        protected bool ClosedForOnetimeProgramUsage
        {
            set { XClosedForOnetimeProgramUsage = value; }
            get { return XClosedForOnetimeProgramUsage; }
        }

        #region Konstruktoren
    
        public Enable30DaysVersion()
        {
            InitializeComponent();
            // The handler is attached after InitializeComponent. It decides whether closing this
            // form also ends the application.
            this.Closed += new EventHandler(this.Enable30DaysVersion_Closed);
            //Init
            TranslateControl();
        }
    
        private void TranslateControl()
        {
            try
            {
                Text                                = StaticLanguageManager.language.GetEntry("InfoRegister");
                this.lblTitle.Text               = StaticLanguageManager.language.GetEntry("InfoRegister");
                XlblTitle.Text                      = StaticLanguageManager.language.GetEntry("XlblUnregVersion");
                XcommandYesHaveCode.Text            = StaticLanguageManager.language.GetEntry("XcommandYesHaveCode");
                XcommandYesHaveCode.Description     = StaticLanguageManager.language.GetEntry("XcommandYesHaveCode_Descr");
                cmdGetUnregedVersion.Text           = StaticLanguageManager.language.GetEntry("cmdGetUnregedVersion");
                cmdGetUnregedVersion.Description    = StaticLanguageManager.language.GetEntry("cmdGetUnregedVersion_Descr");
                lblOpenWebsite.Text                 = StaticLanguageManager.language.GetEntry("lblOpenWebsite");
                cmdIgnore.Text                      = StaticLanguageManager.language.GetEntry("cmdIgnore");
                } catch (Exception ex)
              {
                    // Lookup failures go to HandleFatalException instead of escaping the
                    // constructor.
                    Helper.Logger.HandleFatalException(ex);
              }
        }
        
        private void Enable30DaysVersion_Closed(object sender, EventArgs e)
        {
	        // Registration is checked again when the form closes, so a registration made while the
	        // form was open lets the program go on. Otherwise the program exits unless the
	        // one-time-usage flag is set.
	        if (Show30DaysDialogNeeded() && !ClosedForOnetimeProgramUsage)
	        {
		        System.Windows.Forms.Application.Exit();
	        }
        }
    
        public static bool Show30DaysDialogNeeded()
        {
            // A new manager is built on every call from the language, the settings key Sk and the
            // affiliate. An unregistered state means the dialog is needed.
            AbLiteRegistration.LiteRegistrationManager liteRegistrationManager = new AbLiteRegistration.LiteRegistrationManager(StaticLanguageManager.language, StaticSettingsKeeper.Settings.Sk, VersionInfo.VersionInfo.Affiliate);
            return(!liteRegistrationManager.IsRegistered());
        }
        #endregion

        #region Member
    
        public static void Show30DayVersionForm()
        {
            // When the program is already registered, no form is created and the call returns at
            // once.
            if (Show30DaysDialogNeeded())
            {
                Enable30DaysVersion dialog = new Enable30DaysVersion();
                dialog.ShowDialog();
            }
        }
    
        private void GetUnregedVersion_LinkClicked(object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
        {
            // The link label opens the same test-to-full form the feature dialog uses.
            GetFullFromTestForm frm = new GetFullFromTestForm();
            frm.ShowDialog();
        }

        private void cmdGetUnregedVersion_Click(object sender, EventArgs e)
        {
            try
            {
                string url = StaticSettingsKeeper.Settings.BuyFormTestVersionURL;
                AbCommons.Internet.InternetTools.OpenURL(url);
            }
            catch (Exception ex)
            {
                // Failures in reading the URL or opening it are only logged, so the click never
                // throws.
                Helper.Logger.LogException(ex);
            }
        }

        private void XcommandYesHaveCode_Click(object sender, EventArgs e)
        {
            AbLiteRegistration.LiteRegistrationManager liteRegistrationManager = new AbLiteRegistration.LiteRegistrationManager(StaticLanguageManager.language, StaticSettingsKeeper.Settings.Sk, VersionInfo.VersionInfo.Affiliate);
            AbLiteRegistration.LiteRegistrationDefaultGUI registrationDialog = new AbLiteRegistration.LiteRegistrationDefaultGUI(liteRegistrationManager, StaticLanguageManager.language, StaticSettingsKeeper.Settings.Sk);
            registrationDialog.ShowDialog();
            // The flag is copied before Close, so the Closed handler sees the registration
            // dialog's choice.
            ClosedForOnetimeProgramUsage = registrationDialog.ClosedForOnetimeProgramUsage;
            // If neither condition holds, the form stays open so the user can pick another option.
            if (!Show30DaysDialogNeeded() || registrationDialog.ClosedForOnetimeProgramUsage)
            {
                this.Close();
            }
        }

        private void cmdIgnore_Click(object sender, EventArgs e)
        {
            string caption  = StaticLanguageManager.language.GetEntry("cmdIgnore_Caption");
            string question = StaticLanguageManager.language.GetEntry("cmdIgnore_Question");
            // The entry is logged before the question, so it is written even when the user answers
            // No.
            Helper.Logger.Log("Registration dialog ignored");
            if (System.Windows.Forms.MessageBox.Show(question, caption, System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) == System.Windows.Forms.DialogResult.Yes)
            {
                // Only Yes exits. No returns to the still-open registration form.
                System.Windows.Forms.Application.Exit();
            }
        }
        #endregion
    }
}
