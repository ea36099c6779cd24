/*
 * A settings screen that shows profile settings and application-wide Config settings and writes
 * both back when the user applies them. RefreshData loads the controls: first the translated
 * captions, then, only when a profile is loaded, the currency list, check boxes, start page and
 * per-type colors. btnApplyChanges_Click validates the password fields, copies the controls into
 * the profile and Config, saves, switches the thread culture, then calls RefreshData again and
 * raises LanguageChanged. pictureBox1 is shown after an apply, and the change handlers of several
 * controls hide it again.
 */
using System;
using System.Globalization;
using System.Windows.Forms;
using Obrotia.MoneyManager.DAL;
using Obrotia.MoneyManager.BO;
using DevExpress.XtraEditors;
using DevExpress.XtraTreeList.Nodes;
using Obrotia.Configuration;

namespace Obrotia.MoneyManager
{
    public partial class SettingsView : DevExpress.XtraEditors.XtraUserControl
    {
		/// <summary>
		/// Raised after every apply that gets past validation and the password step, whether or not
		/// the language actually changed; it fires after RefreshData has re-translated this view.
		/// </summary>
		public event MethodInvoker LanguageChanged;
		/// <summary>
		/// Raised from the no-Christmas check handler, so it also fires when RefreshData sets that
		/// box to a value different from its current state.
		/// </summary>
		public event MethodInvoker NoChristmasChanged;

        public SettingsView()
        {
            InitializeComponent();

			pictureBox1.Visible = false;

            // The designer adds a placeholder "Transaction" node; it is removed here so the tree
            // stays empty until RefreshData adds the four real rows.
            tvColors.Nodes.Clear();   

				// The language list is filled once, here; RefreshData later selects an entry by
				// name, which only works if the current language name is one of these strings.
				foreach (string language in Obrotia.Configuration.Config.Language.GetSupportedLanguages())
					cboLanguage.Properties.Items.Add(language);
        }

        #region Methods

        public void RefreshData()
        {
            // Each caption falls back to the given English text when no translation exists; this
            // part runs even without a loaded profile, so captions follow a language switch.
            lblTitle.Text = Obrotia.Configuration.Config.Language.GetTranslation("SettingsViewer.lblTitle", "  Settings");
            lblCurrency.Text = Obrotia.Configuration.Config.Language.GetTranslation("SettingsViewer.lblCurrency", "Default Currency");
            lblOldPassword.Text = Obrotia.Configuration.Config.Language.GetTranslation("SettingsViewer.lblOldPassword", "Old Password");
            lblPasswordVerify.Text = Obrotia.Configuration.Config.Language.GetTranslation("SettingsViewer.lblPasswordVerify", "Verify Password");
            lblPassword.Text = Obrotia.Configuration.Config.Language.GetTranslation("SettingsViewer.lblPassword", "New Password");
            btnApplyChanges.Text = Obrotia.Configuration.Config.Language.GetTranslation("SettingsViewer.btnApplyChanges", "Apply Changes");
            lblLanguage.Text = Obrotia.Configuration.Config.Language.GetTranslation("SettingsViewer.lblLanguage", "Language");
            chkChangePassword.Text = Obrotia.Configuration.Config.Language.GetTranslation("SettingsViewer.chkChangePassword", "Change Password");
            chkEnableColoring.Text = Obrotia.Configuration.Config.Language.GetTranslation("SettingsViewer.chkEnableColoring", "Enable Coloring");
            linkLabel_CurrencyRates.Text = Obrotia.Configuration.Config.Language.GetTranslation("SettingsViewer.CurrencyRates", "Download of currency conversion rates");
			checkBox_DownloadCurrency.Text = Obrotia.Configuration.Config.Language.GetTranslation("StartCurrencyDownload", "Download currency rates in background at every start");

            checkEdit_ShowHelp.Text = Obrotia.Configuration.Config.Language.GetTranslation("Settings.ShowHelp", "Shall the information boxes will be displayed? (Infoboxes explain the fields of dialogs)");

            treeListColumn1.Caption = Obrotia.Configuration.Config.Language.GetTranslation("TransactionType", "TransactionType");
            colColor.Caption = Obrotia.Configuration.Config.Language.GetTranslation("Color", "Color");

            checkEdit_CollapseTransactions.Text = Obrotia.Configuration.Config.Language.GetTranslation("Settings.CollapseTransactions", "Shall the transactions be shown collapsed by default?");
            checkEdit_AutomaticBooking.Text = Obrotia.Configuration.Config.Language.GetTranslation("Settings.AutoBooking", "Checkbox for automatic creation of tamplates for transactions will be checked.");

            labelControl1.Text = Obrotia.Configuration.Config.Language.GetTranslation("Settings.StartPage", "Start page:");
            radioButtonStartOverview.Text = Obrotia.Configuration.Config.Language.GetTranslation("Settings.ShowOverviewAtStart", "Show Overview at start");
            radioButtonStartTransaction.Text = Obrotia.Configuration.Config.Language.GetTranslation("Settings.ShowTransactionAtStart", "Show Transactions at start");
            radioButtonReports.Text = Obrotia.Configuration.Config.Language.GetTranslation("Settings.ShowReportsAtStart", "Show Reports at start");
            checkEditNoChristmas.Text = Obrotia.Configuration.Config.Language.GetTranslation("Settings.NoChristmasSkin", "Don´t show christmas skin in January and December");
            linkLabelLanguageMissing.Text = Obrotia.Configuration.Config.Language.GetTranslation("Settings.LanguageMissing", "Your language is missing or is incomplete?");
            checkEditUpdate.Text = Obrotia.Configuration.Config.Language.GetTranslation("Settings.UpdateCheck", "Perform update check at program start?");

            // Without a loaded profile the method stops after the captions, leaving currency,
            // check boxes, colors, start page and language selection as they were.
            if (DBManager.Instance.IsProfileLoaded == false)
                return;

            // load currencys
            cboCurrency.Properties.Items.Clear();
            // Stays 0 when no currency matches the profile's default code, so the first currency
            // is selected.
            int index = 0;
            foreach (BO.Currency currency in DBManager.Instance.GetCurrencies())
            {
                // Count before the Add is the index the item is about to get; with currencies EUR,
                // USD, GBP and default USD, index becomes 1.
                if(currency.Code == DBManager.Instance.Profile.DefaultCurrencyCode)
                    index = cboCurrency.Properties.Items.Count;

                cboCurrency.Properties.Items.Add(currency);
            }

            cboCurrency.SelectedIndex = index;

            chkEnableColoring.Checked = DBManager.Instance.Profile.EnableColoring;
            checkEdit_ShowHelp.Checked = DBManager.Instance.Profile.ShowHelp;
            checkEdit_CollapseTransactions.Checked = DBManager.Instance.Profile.CollapseTransactions;
            checkEdit_AutomaticBooking.Checked = DBManager.Instance.Profile.AutomaticBooking;

            // These three come from the application-wide Config, not from the profile, so they are
            // the same for every profile.
            checkBox_DownloadCurrency.Checked = Config.DownloadCurrencyRates;
            checkEditNoChristmas.Checked = Config.NoChristmas;
            checkEditUpdate.Checked = Config.Update;
            // der gewünschte Seitenaufruf
            if (Config.ShowTransactionsAtStart == 1)
            {
                // Start-page codes: 1 means transactions, 2 means reports, and any other value
                // falls back to the overview; apply writes the same codes.
                radioButtonStartTransaction.Checked = true;
            }
            else if (Config.ShowTransactionsAtStart == 2)
            {
                radioButtonReports.Checked = true;
            }
            else
            {
                radioButtonStartOverview.Checked = true;
            }

            // fill colors
            tvColors.Nodes.Clear();

            // Rows are added in the order Payment, Deposit, Transfer, Special; apply reads the
            // colors back by node index 0 to 3, so this order must match there. Each label uses
            // the key "TransactionType." plus the enum name, falling back to the bare enum name.
            tvColors.AppendNode(new object[] 
					{ 
						Obrotia.Configuration.Config.Language.GetTranslation("TransactionType." + TransactionType.Payment.ToString(), TransactionType.Payment.ToString()),
						DBManager.Instance.Profile.PaymentColor
					}, null);
            tvColors.AppendNode(new object[] 
					{ 
						Obrotia.Configuration.Config.Language.GetTranslation("TransactionType." + TransactionType.Deposit.ToString(), TransactionType.Deposit.ToString()),
						DBManager.Instance.Profile.DepositColor
					}, null);
            tvColors.AppendNode(new object[] 
					{ 
						Obrotia.Configuration.Config.Language.GetTranslation("TransactionType." + TransactionType.Transfer.ToString(), TransactionType.Transfer.ToString()),
						DBManager.Instance.Profile.TransferColor
					}, null);
            tvColors.AppendNode(new object[] 
					{ 
						Obrotia.Configuration.Config.Language.GetTranslation("TransactionType." + TransactionType.Special.ToString(), TransactionType.Special.ToString()),
						DBManager.Instance.Profile.SpecialColor
					}, null);

             cboLanguage.SelectedItem = Obrotia.Configuration.Config.Language.CurrentLanguageName;
        }

        #endregion

        #region Events

        /// <summary>
        /// Both password checks run before the error test, so both fields can be marked in one
        /// attempt; the profile and Config are written only when neither check fails.
        /// </summary>
        private void btnApplyChanges_Click(object sender, EventArgs e)
        {
            // Removes marks from an earlier attempt so they don't block this one.
            error.ClearErrors();

            // error handling
            if (chkChangePassword.Checked && txtPassword.Text != txtPasswordVerify.Text)
                error.SetError(txtPasswordVerify, "Passwords dont match");
            // The old password must open the profile's database, as when a profile with a password
            // is opened.
            if (chkChangePassword.Checked && DBManager.Instance.Profile.HasPassword && !DBManager.Instance.ValidateConnection(DBManager.Instance.Profile.DataLocationPath, txtOldPassword.Text))
                error.SetError(txtOldPassword, Obrotia.Configuration.Config.Language.GetTranslation("Profile.WrongPassword", "Wrong password!"));

            if (error.HasErrors)
                return;

            // default profile
            DBManager.Instance.Profile.DefaultCurrencyCode = ((BO.Currency) cboCurrency.SelectedItem).Code;

            DBManager.Instance.Profile.EnableColoring = chkEnableColoring.Checked;
            // Node indices 0 to 3 correspond to the row order built in RefreshData.
            DBManager.Instance.Profile.PaymentColor = (System.Drawing.Color)tvColors.Nodes[0].GetValue(colColor);
            DBManager.Instance.Profile.DepositColor = (System.Drawing.Color)tvColors.Nodes[1].GetValue(colColor);
            DBManager.Instance.Profile.TransferColor = (System.Drawing.Color)tvColors.Nodes[2].GetValue(colColor);
            DBManager.Instance.Profile.SpecialColor = (System.Drawing.Color)tvColors.Nodes[3].GetValue(colColor);
            DBManager.Instance.Profile.CollapseTransactions = checkEdit_CollapseTransactions.Checked;
            DBManager.Instance.Profile.AutomaticBooking = checkEdit_AutomaticBooking.Checked;
            DBManager.Instance.Profile.ShowHelp = checkEdit_ShowHelp.Checked;

            if (chkChangePassword.Checked)
            {
                // When old and new text are equal the method ends here, after the profile values
                // above were set in memory but before the profile list, any Config value or the
                // culture is written and before LanguageChanged is raised.
                if (txtOldPassword.Text == txtPassword.Text)
                    return;

                // Only on success is the profile updated: an empty new password clears
                // HasPassword, the list is saved, and the profile is loaded again with the new
                // password. On failure nothing is saved in this branch.
                if (DALManager.ChangePassword(txtPassword.Text))
                {
                    DBManager.Instance.Profile.HasPassword = txtPassword.Text.Length != 0;
                    DBManager.Instance.SaveProfileList();
                    DBManager.Instance.LoadProfile(DBManager.Instance.Profile, txtPassword.Text);
                }
            }
            else
            {
                // Persists the profile values copied from the controls above.
                DBManager.Instance.SaveProfileList();
            }

				Obrotia.Configuration.Config.Update = checkEditUpdate.Checked;
            // LanguageInfo is read only after this assignment, so the culture below follows the
            // newly chosen language.
            Obrotia.Configuration.Config.Language.CurrentLanguageName = cboLanguage.SelectedItem.ToString();

					// With culture "de" and a two-letter subculture "AT", both CurrentCulture and
					// CurrentUICulture become "de-AT"; with any other subculture length only
					// CurrentUICulture is set, to "de", and CurrentCulture is left unchanged.
					string strLanguage = Obrotia.Configuration.Config.Language.LanguageInfo.LanguageCultureName;
					if (Obrotia.Configuration.Config.Language.LanguageInfo.LanguageSubcultureName.Length == 2)
					{
						strLanguage += "-" + Obrotia.Configuration.Config.Language.LanguageInfo.LanguageSubcultureName;
						System.Threading.Thread.CurrentThread.CurrentCulture = new CultureInfo(strLanguage);
					}
					System.Threading.Thread.CurrentThread.CurrentUICulture = new CultureInfo(strLanguage);


            // show overview or transaction at start
            if (radioButtonStartTransaction.Checked)
            {
                Obrotia.Configuration.Config.ShowTransactionsAtStart = 1;
            }
            else if (radioButtonReports.Checked)
            {
                Obrotia.Configuration.Config.ShowTransactionsAtStart = 2;
            }
            else
            {
                Obrotia.Configuration.Config.ShowTransactionsAtStart = 0;
            }

            Obrotia.Configuration.Config.DownloadCurrencyRates = this.checkBox_DownloadCurrency.Checked;

            // bring data to view
            RefreshData();

            // Raised after RefreshData so listeners run against the view already translated into
            // the new language.
            if (this.LanguageChanged != null)
                LanguageChanged();
				
            // Stays visible until one of the change handlers below hides it again.
            pictureBox1.Visible = true;
        }

        private void chkChangePassword_CheckedChanged(object sender, EventArgs e)
        {
            pictureBox1.Visible = false;

            // The password panel starts disabled in the designer; its text boxes keep their
            // content while disabled, but apply reads them only while this box is checked.
            pnlPassword.Enabled = chkChangePassword.Checked;
        }

        private void chkEnableColoring_CheckedChanged(object sender, EventArgs e)
        {
            pictureBox1.Visible = false;

            // Colors can be edited only while coloring is enabled; apply still reads all four
            // colors from the tree either way.
            tvColors.Enabled = chkEnableColoring.Checked;
        }

        private void linkLabel_CurrencyRates_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            // The dialog receives the profile's saved default currency, not the one currently
            // selected in the combo box, and is shown modally.
            CurrencyConversionDialog dlgCurrencyConversion = new CurrencyConversionDialog(DBManager.Instance.Profile.DefaultCurrencyCode);
            dlgCurrencyConversion.ShowDialog();
        }

        #endregion

        private void cboCurrency_SelectedIndexChanged(object sender, EventArgs e)
        {
            pictureBox1.Visible = false;
        }

        private void checkBox_DownloadCurrency_CheckedChanged(object sender, EventArgs e)
        {
            pictureBox1.Visible = false;
        }

        private void checkEdit_ShowHelp_CheckedChanged(object sender, EventArgs e)
        {
            pictureBox1.Visible = false;
        }

        private void chkDefaultProfile_CheckedChanged(object sender, EventArgs e)
        {
            pictureBox1.Visible = false;
        }

        private void cboLanguage_SelectedIndexChanged(object sender, EventArgs e)
        {
            pictureBox1.Visible = false;
        }

        private void checkEdit_CollapseTransactions_CheckedChanged(object sender, EventArgs e)
        {
            pictureBox1.Visible = false;
        }

        private void checkEdit_AutomaticBooking_CheckedChanged(object sender, EventArgs e)
        {
            pictureBox1.Visible = false;
        }

        private void checkEditNoChristmas_CheckedChanged(object sender, EventArgs e)
        {
            // Unlike the other settings, this one is written to Config at once instead of on
            // apply, and it does not hide the picture.
            Config.NoChristmas = this.checkEditNoChristmas.Checked;

            if (this.NoChristmasChanged != null)
                NoChristmasChanged();
        }

        private void linkLabelLanguageMissing_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            // Resolves the folder of the program's entry executable so the helper program is
            // looked up next to it.
            string path = System.Reflection.Assembly.GetEntryAssembly().Location;

            path = System.IO.Path.GetDirectoryName(path);

            // If no folder can be derived, nothing is started; otherwise the helper is launched
            // with the argument "default".
            if (!string.IsNullOrEmpty(path))
            {
                path = System.IO.Path.Combine(path, "AbFlexTransEditor.exe");
                System.Diagnostics.Process.Start(path, "default");
            }
        }
    }
}
