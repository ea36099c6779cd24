/*
 * Shows the trial-period dialog. The constructor builds the designer layout, fills its texts from
 * the language manager, then works out the remaining trial days for the labels and progress bar.
 * SetLabelState must run after TranslateForm so its day count replaces the "0" placeholder
 * TranslateForm puts in lblDaysLeft. Clicking the more-info link opens a purchase page, and the
 * close picture and try-again label both just close the form.
 */
namespace Commons.GUI.InfoForms
{
    using System;
    using AbCommons.Enums;
    using AbCommons.Internet;
    using VersionInfo;
    using Commons;
    using Commons.DataManager;
    using Commons.Encryption;
    using Commons.Helper;
    using Commons.Properties;
    using DevExpress.LookAndFeel;
    using DevExpress.Utils;
    using DevExpress.XtraEditors;
    using DevExpress.XtraEditors.Controls;
    using DevExpress.XtraEditors.Repository;
    using System.Drawing;
    using System.Windows.Forms;

    /// <summary>
    /// Form shown during the trial period that offers the full version.
    /// </summary>
    public partial class GetFullFromTestForm : XtraForm
    {
        public GetFullFromTestForm()
        {
            this.InitializeComponent();
            this.TranslateForm();
            this.SetLabelState();
            // Only a culture name equal to "de", ignoring case, keeps the order panel; a name such
            // as "de-DE" does not match, so the panel is hidden.
            if (!StaticLanguageManager.language.LanguageCultureName.ToLower().Equals("de".Trim().ToLower()))
            {
                orderControl.Visible = false;
                // The panel is 146 pixels high, so the form shrinks by 146 - 50 = 96 pixels.
                this.Size = new Size(this.Size.Width, this.Size.Height - orderControl.Height + 50);
            }

        }

        /// <summary>
        /// Sets the state for the labels that show, how many days are left to use the prg.
        /// </summary>
        private void SetLabelState()
        {
            // If anything here fails, the whole application stops, not just this form.
            try
            {
                int daysPast = Crypt.DaysSinceInstallation();
                // The trial is fixed at 30 days. For example, 12 days past gives 18 left.
                int daysLeft = (30 - daysPast);
                // 40 days past gives -10, and a negative count such as -5 gives 35; both are reset
                // to 0.
                if (daysLeft < 0 || daysLeft > 30)
                    daysLeft = 0;
                lblDaysLeft.Text = StaticLanguageManager.language.GetEntry(StaticSettingsKeeper.Settings.ApplicationName + "str_in_10_days_trial_expires", daysLeft.ToString());
                // These two calls write the same 0 and 30 end labels that TranslateForm already
                // set.
                lblLeft.Text = StaticLanguageManager.language.GetEntry("lbl_header_part2_productfrom_07", "0");
                lblDays.Text = StaticLanguageManager.language.GetEntry("lbl_header_part2_productfrom_07", "30");
                // Integer division rounds down: 18 days gives 1800 / 30 = 60, and 7 days gives 700
                // / 30 = 23.
                int leftPercent = daysLeft * 100 / 30;
                prgBarDaysLeft.Position = leftPercent;
            }
            catch (System.Exception ex)
            {
                // StopAll is set before Application.Exit, so other code can see the shutdown flag.
                StaticDataManager.StopAll = true;
                Logger.LogException(ex);
                Application.Exit();
            }
        }

        /// <summary>
        /// Translates the form into the preselected language.
        /// </summary>
        private void TranslateForm()
        {
            try
            {
                this.headlineControl1.HeadlineText = this.Text = StaticLanguageManager.language.GetEntry("lbl_header_part2_productfrom_01");
                this.bxInfo.Text = StaticLanguageManager.language.GetEntry("lbl_header_part2_productfrom_12");
                this.lblLine1.Text = StaticLanguageManager.language.GetEntry("lbl_header_part2_productfrom_02");
                this.lblLine2.Text = StaticLanguageManager.language.GetEntry("lbl_header_part2_productfrom_03_b");
                this.lblLine3.Text = StaticLanguageManager.language.GetEntry("lbl_header_part2_productfrom_04_b");
                this.lblLine4.Text = StaticLanguageManager.language.GetEntry("lbl_header_part2_productfrom_05");
                this.lblLine5.Text = StaticLanguageManager.language.GetEntry("lbl_header_part2_productfrom_19");
                this.lblBuyProduct.Text = StaticLanguageManager.language.GetEntry("lbl_header_part2_productfrom_11");
                this.lblTryAgain.Text = StaticLanguageManager.language.GetEntry("lbl_header_part2_productfrom_08");
                string moreInfoHere;
                // The Mac check only chooses which "here" wording goes into the more-info link
                // text.
                if (Crypt.IsMacInstallation())
                {
                    moreInfoHere = StaticLanguageManager.language.GetEntry("HereMac");
                }
                else
                {
                    moreInfoHere = StaticLanguageManager.language.GetEntry("Here");
                }
                this.lblSince.Text = StaticLanguageManager.language.GetEntry("since_install");
                // The two line breaks at the end make this label taller, because it auto-sizes
                // vertically.
                this.lblMoreInfo.Text = StaticLanguageManager.language.GetEntry("str_forms_getfullfromtesthost_16", moreInfoHere) + "\r\n\r\n";
                // This "0" is only a placeholder; SetLabelState replaces it with the real count.
                this.lblDaysLeft.Text = StaticLanguageManager.language.GetEntry("str_in_10_days_trial_expires", "0");
                this.lblLeft.Text = StaticLanguageManager.language.GetEntry("lbl_header_part2_productfrom_07", "0");
                this.lblDays.Text = StaticLanguageManager.language.GetEntry("lbl_header_part2_productfrom_07", "30");
            }
            catch (System.Exception ex)
            {
                Logger.HandleFatalException(ex);
            }
        }

        private void LblMoreInfoClick(object sender, System.EventArgs e)
        {
            try
            {
                // The purchase URL always uses the PTBasic license type, whatever license is
                // current.
                string purchasePageUrl = VersionInfo.GetBuyURL(StaticLanguageManager.language, LicenseTypeEnum.PTBasic, StaticSettingsKeeper.Settings.ApplicationName);
                InternetTools.OpenURL(purchasePageUrl);
            }
            catch (System.Exception ex)
            {
                Logger.HandleFatalException(ex);
            }
        }

        /// <summary>
        /// Both picClose and lblTryAgain use this handler.
        /// </summary>
        private void CloseControlClick(object sender, System.EventArgs e)
        {
            this.Close();
        }

    }
}
