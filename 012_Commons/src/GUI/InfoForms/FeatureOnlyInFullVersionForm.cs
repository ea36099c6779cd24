/*
 * A modal notice that a feature needs a higher edition. Crypt.IsForZalneTia selects the title and
 * caption entries. Both buttons set goBack and close the form, and the upgrade button first opens
 * an upgrade form chosen by Crypt.CreateLowerRoundRectangle. Callers read GoBack after the form
 * closes.
 */
using System;
using Commons.DataManager;

namespace Commons.GUI.InfoForms{
    public partial class FeatureOnlyInFullVersionForm : DevExpress.XtraEditors.XtraForm
    {
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Konstruktoren

        public FeatureOnlyInFullVersionForm()
        {
            InitializeComponent();
            TranslateControl();
        }

        /// <summary>
        /// goBack is true after either button closes the form. It stays false if the form closes
        /// any other way.
        /// </summary>
        bool goBack = false;

        public bool GoBack
        {
            get { return goBack; }
        }
        
        private void TranslateControl()
        {
            try
            {
                // The same flag decides both the window title and the caption; the two are checked
                // separately.
                if (Encryption.Crypt.IsForZalneTia)
                {
                    Text = StaticLanguageManager.language.GetEntry("Error_FeatureInSilverVersion");
                }
                else
                {
                    Text = StaticLanguageManager.language.GetEntry("Error_FeatureInPlatinumVersion");
                }

                if (Encryption.Crypt.IsForZalneTia)
                {
                    XlblCaption.Text = StaticLanguageManager.language.GetEntry("Error_ContactZalneTia");
                }
                else
                {
                    XlblCaption.Text = StaticLanguageManager.language.GetEntry("Error_ContactTalvirix");
                }

                XcommandUpgrade.Text = StaticLanguageManager.language.GetEntry("Error_UpgradeNow");
                XcommandLite.Text    = StaticLanguageManager.language.GetEntry("Error_UpgradeHaveCodeNow");
            }
            catch (Exception ex)
            {
                Helper.Logger.HandleFatalException(ex);
            }
        }

        #endregion        

        /// <summary>
        /// The designer wires this handler to XcommandLite's Click.
        /// </summary>
        private void XcommandCancel_Click(object sender, EventArgs e)
        {
            goBack = true;
            this.Close();
        }

        private void XcommandUpgrade_Click(object sender, EventArgs e)
        {
            // Each comparison calls CreateLowerRoundRectangle again and compares its int cast to a
            // different constant. When neither matches, no upgrade form opens, but goBack is still
            // set and the form closes.
            bool isSilver = ((int)Encryption.Crypt.CreateLowerRoundRectangle() == (300+(100-200/2)));
            bool isTest = ((int)Encryption.Crypt.CreateLowerRoundRectangle() == (200 + (100 - 200 / 2)));
            if (isSilver) 
            {
                GetFullFromLiteForm frm = new GetFullFromLiteForm();
                frm.ShowDialog();
            }
            if (isTest)
            {
                GetFullFromTestForm frm = new GetFullFromTestForm();
                frm.ShowDialog();
            }

            // goBack is set whether or not an upgrade form was shown or completed.
            goBack = true;
            this.Close();
        }
    }
}
