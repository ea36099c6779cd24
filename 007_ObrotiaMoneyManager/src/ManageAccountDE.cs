/*
 * Dialog that creates a new money account or edits an existing one, and can link it to an online
 * banking contact and one of that contact's bank account numbers. The constructor loads or creates
 * the account, fills the type, currency and contact lists, and then either enables the opening
 * balance fields or prefills and hides them. Choosing a contact fills the bank account list from
 * the contact's UPD entries, and choosing an account number copies it into the Number field. The
 * `initial` flag blocks that copying while the constructor runs, and `comboBoxEdit_AccountError`
 * marks a placeholder entry in the account list. On OK the form validates its input, stores the
 * link as "contact/number", saves the account and, for a new account, books the opening balance as
 * a transaction.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using Galvira.FinTS;
using Galvira.FinTS.Admin;
using Galvira.FinTS.Banks;

using DevExpress.XtraTreeList;
using DevExpress.XtraTreeList.Nodes;

using Obrotia.MoneyManager.BO;
using Obrotia.MoneyManager.DAL;
using Obrotia.Configuration;


using DevExpress.XtraEditors;
using DevExpress.XtraEditors.DXErrorProvider;
using System.Reflection;
using System.IO;

namespace Obrotia.MoneyManager
{
    /// <summary>
    /// Summary description for ManageAccount.
    /// </summary>
    public class ManageAccountDE : XtraForm
    {
        #region members
        /// <summary>
        /// The record being edited. An account whose ID equals the empty-Guid string has not been
        /// saved yet, and btnOK_Click books an opening balance only in that case.
        /// </summary>
        private Account account;
        /// <summary>
        /// True only while the constructor fills the controls, so the combo events it triggers do
        /// not overwrite txtNumber with an online account number.
        /// </summary>
        private bool initial;

        /// <summary>
        /// True when comboBoxEdit_Account holds a placeholder message instead of a real account
        /// number. It is reset on every contact change, makes checkAccountNumber clear the Number
        /// field, and makes OK refuse to save.
        /// </summary>
        bool comboBoxEdit_AccountError = false;
        #endregion

        /// <summary>
        /// A null or empty accountID opens the dialog for a new account; any other value loads that
        /// account from DALManager.
        /// </summary>
        public ManageAccountDE(string accountID)
        {
			InitializeComponent();

			// eventually adjust accountID
			if (string.IsNullOrEmpty(accountID))
			{
				// Turning null and empty into the empty-Guid string lets the single comparison
				// below decide between a new and an existing account.
				accountID = Guid.Empty.ToString();
			}

            try
            {
                // Set before any control is filled, so the SelectedIndexChanged and CheckedChanged
                // handlers fired during setup see it.
                this.initial = true;
                if (accountID == Guid.Empty.ToString())
                {
                    this.account = new Account();
                }
                else
                {
                    this.account = DALManager.GetAccount(accountID);
					// For an existing account the currency can be viewed but not changed. It can
					// only be chosen when the account is created.
					this.cboCurrency.Enabled = false;
                }

                this.txtBalance.EditValue = 0m;

                // types
				List<string> lTypes = DBManager.Instance.GetAccountTypes();
                this.cboType.Properties.Items.AddRange(lTypes);
                // The first type is the default for a new account. An existing account overrides
                // it further down.
                this.cboType.SelectedIndex = 0;

                // currencies
                int defIndex = 0;
                List<Currency> currencies = DBManager.Instance.GetCurrencies();
                foreach (Currency currency in currencies)
                {
					if (currency.Code == DBManager.Instance.Profile.DefaultCurrencyCode)
                    {
                        // Items.Count before the Add equals the index the matching currency is
                        // about to get. If the profile default is the third currency, Count is 2
                        // at that point, so defIndex becomes 2. If no code matches, index 0 is
                        // used.
                        defIndex = this.cboCurrency.Properties.Items.Count;
                    }
                    this.cboCurrency.Properties.Items.Add(currency);
                }
                // Setting SelectedIndex fires cboCurrency_SelectedIndexChanged, which gives the
                // balance mask this currency's culture.
                this.cboCurrency.SelectedIndex = defIndex;

				if (this.account.ID == Guid.Empty.ToString())
				{
					this.txtBalance.Enabled = true;
					this.dtpDate.Enabled = true;
					this.dtpDate.EditValue = DateTime.Now;
				}
				else
				{
					this.cboType.SelectedItem = this.account.AccountType;
					this.txtName.Text = this.account.Name;
					this.txtNumber.Text = this.account.Number;
					// This index is valid in the combo because the combo was filled from the same
					// list in the same order.
					this.cboCurrency.SelectedIndex = currencies.FindIndex(c => c.Code == this.account.CurrencyCode);

					// no balance for existing accounts
					this.lblBalance.Visible = this.txtBalance.Visible = false;
					// Balance and date only feed the opening transaction of a new account, so they
					// are hidden when editing.
					this.dtpDate.Visible = this.lblDate.Visible = false;

					// move the comment back to the top
					this.txtComment.Text = this.account.Comment;
					// The comment row takes the hidden balance row's place, so the form shows no
					// gap.
					this.lblComment.Location = this.lblBalance.Location;
					this.txtComment.Location = this.txtBalance.Location;

					// A non-empty BankAccount means the account is linked. Checking the box
					// enables the online group through its CheckedChanged handler, but txtNumber
					// keeps the stored number because initial is still true.
					if (!string.IsNullOrEmpty(this.account.BankAccount))
						this.checkEdit_isOnline.Checked = true;
				
				}

                // This must run after this.account is set, because it reads BankAccount to
                // preselect the stored contact and account number.
                loadOnlineContacts();

                if (DBManager.Instance.Profile.ShowHelp)
                {
                    // The hint goes to dxErrorProvider1, so the ClearErrors calls on
                    // dxErrorProvider elsewhere in the form leave it in place.
                    dxErrorProvider1.SetError(checkEdit_isOnline,
                        Config.Language.GetTranslation("ManageAccount.OnlineDescription",
                        "Over the connection with your online bank account you can download account statements and integrate them. " + "\r\n"
                        + " It is not available for all banks. Ask your bank for the Home Banking Computer Interface (HBCI)."
                        ), ErrorType.Information);
                }
            }
            catch (Exception ex)
            {
                // The exception is logged and then rethrown, so constructing the dialog fails and
                // the caller sees the error.
                MyLog.Logging.Log("ManageAccount.RefreshData", ex.Message, ex.StackTrace);
                throw;
            }


			// localisation
			this.Text							= Config.Language.GetTranslation("ManageAccount.Title", "Manage Account"); 
			// Captions are set only after the data setup succeeds, since a failure above rethrows
			// before reaching this point.
			this.btnOK.Text						= Config.Language.GetTranslation("Common.OK", "OK");
			this.btnCancel.Text					= Config.Language.GetTranslation("Common.Cancel", "Cancel");
			this.lblType.Text					= Config.Language.GetTranslation("ManageAccount.lblType", "Type");
			this.lblName.Text					= Config.Language.GetTranslation("ManageAccount.lblName", "Name");
			this.lblNumber.Text					= Config.Language.GetTranslation("ManageAccount.lblNumber", "Number");
			this.lblCurrency.Text				= Config.Language.GetTranslation("ManageAccount.lblCurrency", "Currency");
			this.lblBalance.Text				= Config.Language.GetTranslation("ManageAccount.lblBalance", "Balance");
			this.lblComment.Text				= Config.Language.GetTranslation("ManageAccount.lblComment", "Comment");
			this.lblDate.Text					= Config.Language.GetTranslation("ManageTransaction.lblDate", "Date");
            this.checkEdit_isOnline.Text = Config.Language.GetTranslation("ManageAccount.Online", "Do you want to connect this account with your online bank account?");
            this.labelControl_OnlineAccount.Text = Config.Language.GetTranslation("ManageAccount.SelecobleNor", "Please select an online user account.");
            this.linkLabel_AccountCreation.Text = Config.Language.GetTranslation("ManageAccount.Creation", "Add online account");
            this.labelControl_selectBankAccount.Text = Config.Language.GetTranslation("ManageAccount.SelectBankAccount", "Please select an online bank account.");
		
			// From now on, selecting an online bank account copies its number into txtNumber.
			this.initial = false;
		}

        /// <summary>
        /// Validates in order: name, date for a new account, unique name, online contact and
        /// account selection, and whether the online link is already used. The first failure marks
        /// its control and returns, leaving the dialog open.
        /// </summary>
        private void btnOK_Click(object sender, EventArgs e)
        {
			if (string.IsNullOrEmpty(this.txtName.Text))
			{
                this.dxErrorProvider.SetError(this.txtName, Config.Language.GetTranslation("ManageAccount.NoName", "Please enter an account name!"));
				return;
			}

			// A new account books its opening balance on this date, so it must be set.
			if ((this.account == null || this.account.ID == Guid.Empty.ToString()) && !(this.dtpDate.EditValue is DateTime))
			{
                this.dxErrorProvider.SetError(this.dtpDate, Config.Language.GetTranslation("ManageAccount.NoDate", "Please enter a date!"));
				return;
			}

			// Another account with the same name but a different ID blocks saving. Because the IDs
			// are compared, saving an account under its own current name passes.
			foreach (Account tmpAcc in DALManager.GetAllAccounts())
			{
					if (this.account == null || (tmpAcc.Name == this.txtName.Text && tmpAcc.ID != this.account.ID))
					{
                        this.dxErrorProvider.SetError(this.txtName, Config.Language.GetTranslation("Account.NameExists", "An account with this name still exists!"));
						return;
					}
			}

            // Start from the stored link. Both branches below overwrite it.
            string bankAccount = this.account.BankAccount;

  
            // store the currently selected contact
            if (checkEdit_isOnline.Checked)
            {
                // When no contacts exist, the combo holds a placeholder string. It is not null,
                // but the cast below turns it into null.
                if (comboBoxEdit_OnlineAccounts.SelectedItem == null)
                {
                        this.dxErrorProvider.SetError(this.comboBoxEdit_OnlineAccounts, Config.Language.GetTranslation("Account.NoAccountSelected", "Please select an online account or disable the use of the online account!"));
                    return;
                }
                FinContact finContact = comboBoxEdit_OnlineAccounts.SelectedItem as FinContact;
                if (finContact == null)
                {
                        this.dxErrorProvider.SetError(this.comboBoxEdit_OnlineAccounts, Config.Language.GetTranslation("Account.NoAccountSelected", "Please select an online account or disable the use of the online account!"));
                        return;
                }

                // The error flag catches the case where the bank account combo shows only a
                // placeholder message.
                if (comboBoxEdit_Account.SelectedItem == null || comboBoxEdit_AccountError == true)
                {
                    this.dxErrorProvider.SetError(this.comboBoxEdit_Account, Config.Language.GetTranslation("Account.NoAccountSelected", "Please select an online account or disable the use of the online account!"));
                    return;
                }
                string accountNumber = comboBoxEdit_Account.SelectedItem as string;

                // new definition
                var combination = finContact.ContactName + "/" + accountNumber;
                var tmpAccount = DALManager.GetAllAccounts().Find(p => p.BankAccount == combination);
				// Accounts are compared by Name, so re-saving an account with its own link passes
				// this check.
				if ((tmpAccount != null) && (account != null) && tmpAccount.Name != account.Name)
                {
                    this.dxErrorProvider.SetError(this.comboBoxEdit_OnlineAccounts, Config.Language.GetTranslation("Account.OnlineAccountInUse", "This online account is still attached to another account!"));
                    this.dxErrorProvider.SetError(this.comboBoxEdit_Account, Config.Language.GetTranslation("Account.OnlineAccountInUse", "This online account is still attached to another account!"));
                    return;
                }

                bankAccount = combination;
            }
            else
            {
                // Unchecking the online option removes any stored link when the account is saved.
                bankAccount = "";
            }

            if (this.account == null || this.account.ID == Guid.Empty.ToString())
            {
                // A new account gets a fresh object. Every edited field is assigned right below,
                // so nothing from the earlier instance is needed.
                this.account = new Account();
            }
            this.account.AccountType	= this.cboType.SelectedItem.ToString();
            this.account.Name			= this.txtName.Text;
            this.account.Number			= this.txtNumber.Text;
            // The combo holds only Currency objects, so the cast yields the selected currency.
            this.account.CurrencyCode	= (this.cboCurrency.SelectedItem as Currency).Code;
            this.account.Comment		= this.txtComment.Text;
            this.account.BankAccount    = bankAccount;

            try
            {
                // Decided before AddEditAccount, while the ID still shows whether the account was
                // new. The transaction below reads this.account.ID after that call.
                bool addBalance = (this.account.ID == Guid.Empty.ToString());

                DALManager.AddEditAccount(this.account);

                if (addBalance)
                {
                    // The opening balance is a Special transaction. Its payee is the account
                    // itself, it uses the account's currency, and its category and subcategory are
                    // looked up by their translated names: an income category and the matching
                    // opening subcategory.
                    Transaction transaction = new Transaction();
                    transaction.TransactionType	= BO.TransactionType.Special;
                    transaction.AccountID		= this.account.ID;
                    transaction.Amount			= Convert.ToDouble(this.txtBalance.EditValue);
					// ARGH!!!! quickfix default values
                    transaction.CategoryID = DALManager.GetAllCategories().Find(c => c.Name == CategoryTranslation.getAccountTranslation() && c.ExpenseType == BO.ExpenseType.Income).ID;
                    transaction.SubCategoryID = DALManager.GetAllSubCategories().Find(s => s.Name == CategoryTranslation.getOpeningTranslation() && s.CategoryID == transaction.CategoryID).ID;
					// The cast holds because the date check at the top returned early when a new
					// account had no DateTime in dtpDate.
					transaction.Date = (DateTime)this.dtpDate.EditValue;
                    transaction.PayeeID			= this.account.ID;
                    transaction.CurrencyCode	= this.account.CurrencyCode;

                    DALManager.AddEditTransaction(transaction);
                }

                // OK is reported only after the account, and for a new account its opening
                // transaction, have been saved without an exception.
                this.DialogResult = DialogResult.OK;
                this.Close();
            }
            catch (Exception ex)
            {
                MyLog.Logging.Log("ManageAccount.SaveData", ex.Message, ex.StackTrace);
                throw;
            }
        }

        /// <summary>
        /// Discards all edits. The account is saved only in btnOK_Click.
        /// </summary>
        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
            this.Close();
        }

        #region events

        /// <summary>
        /// The balance editor uses a currency mask, so switching currency switches its culture, and
        /// the amount is displayed in that currency's format.
        /// </summary>
        private void cboCurrency_SelectedIndexChanged(object sender, EventArgs e)
        {
            Currency currency = this.cboCurrency.SelectedItem as Currency;
            this.txtBalance.Properties.Mask.Culture = MoneyFormatter.Default.GetCulture(currency.Code);
        }

        /// <summary>
        /// ClearErrors removes every message on dxErrorProvider, not just the one on txtName.
        /// </summary>
        private void txtName_EditValueChanged(object sender, EventArgs e)
        {
            this.dxErrorProvider.ClearErrors();
        }

        /// <summary>
        /// Turning the option on copies the currently selected bank account number into txtNumber;
        /// turning it off clears txtNumber.
        /// </summary>
        private void checkEdit_isOnline_CheckedChanged(object sender, EventArgs e)
        {
            dxErrorProvider.ClearErrors();

            if (checkEdit_isOnline.Checked)
            {
                groupBox_Online.Enabled = true;
                this.checkAccountNumber();
                return;
            }

            groupBox_Online.Enabled = false;
            this.txtNumber.Text = "";
        }

        /// <summary>
        /// Optionally shows the help dialog first and saves the profile only when its "show again"
        /// choice changed. It then opens the FinTS admin form on the profile's contact folder and
        /// reloads the contacts, so new or synchronized contacts appear.
        /// </summary>
        private void linkLabel_AccountCreation_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            if (DBManager.Instance.Profile.ShowOBHelp)
            {
                Accounts.OnlineBankingHelp oh = new Accounts.OnlineBankingHelp();
                oh.ShowDialog();
                if (DBManager.Instance.Profile.ShowOBHelp != oh.ShowAgain)
                {
                    DBManager.Instance.Profile.ShowOBHelp = oh.ShowAgain;
                    DBManager.Instance.SaveProfileList();
                }
            }

            Assembly execAssembly = Assembly.GetExecutingAssembly();
            string appFolder = Path.GetDirectoryName(execAssembly.Location);

            // Stays null when FinBanks.dat is not next to the executable, and is passed to
            // FinAdmin as null.
            FinBanksFile banks = null;
            string fileName = Path.Combine(appFolder, "FinBanks.dat");
            if (File.Exists(fileName))
            {
                banks = new FinBanksFile();
                banks.Load(fileName);
            }

            string contactFolder = Config.getBankFolder(DBManager.Instance.Profile.Name);
            IFinContactFolder userContacts = new FinContactFolder(contactFolder, ".xml");

            Galvira.FinTS.Admin.FinAdmin admin = new Galvira.FinTS.Admin.FinAdmin(userContacts, banks);


            FinAdminMainForm adminForm = new FinAdminMainForm(admin);
            adminForm.Icon = Properties.Resources.sparfuchsIcon;


            adminForm.ShowDialog();

            loadOnlineContacts();
        }

        /// <summary>
        /// Rebuilds the contact list from the .xml contacts in the profile's bank folder, then
        /// preselects the contact and account number taken from the stored BankAccount. With no
        /// link, it selects the first entries.
        /// </summary>
        private void loadOnlineContacts()
        {
            comboBoxEdit_OnlineAccounts.Properties.Items.Clear();
            string contactFolder = Config.getBankFolder(DBManager.Instance.Profile.Name);
            IFinContactFolder userContacts = new FinContactFolder(contactFolder, ".xml");

            foreach (FinContact contact in userContacts)
            {
                comboBoxEdit_OnlineAccounts.Properties.Items.Add(contact);
            }

            if (comboBoxEdit_OnlineAccounts.Properties.Items.Count <= 0)
            {
                // A string placeholder for an empty folder. The contact change handler ignores
                // non-FinContact items, so it leaves the bank account list untouched.
                comboBoxEdit_OnlineAccounts.Properties.Items.Add(Config.Language.GetTranslation("Account.NoUserAccountAvailable", "No online user account available"));
            }

            // Select item
            if (!string.IsNullOrEmpty(account.BankAccount) )
            {
                // Selecting index 0 first fires the contact change handler, which fills
                // comboBoxEdit_Account for that contact before the loop picks the stored one.
                this.comboBoxEdit_OnlineAccounts.SelectedIndex = 0;

                // With a single item there is nothing else to choose, and the placeholder case
                // also lands here.
                if (this.comboBoxEdit_OnlineAccounts.Properties.Items.Count > 1)
                {
                    // The text before the first slash is the contact name. "Home/12345" gives
                    // "Home".
                    string accountSite = this.account.BankAccount.Substring(0, account.BankAccount.IndexOf("/"));
                    for (int i = 0; i < (comboBoxEdit_OnlineAccounts.Properties.Items).Count; i++)
                    {
                        FinContact accountContact = comboBoxEdit_OnlineAccounts.Properties.Items[i] as FinContact;

                        if (accountContact != null && accountContact.ContactName == accountSite)
                        {
                            this.comboBoxEdit_OnlineAccounts.SelectedIndex = i;
                            break;
                        }
                    }
                }

               
                // comboBoxEdit_Account was just refilled by the contact change handler for the
                // selected contact.
                this.comboBoxEdit_Account.SelectedIndex = 0;
                if (this.comboBoxEdit_Account.Properties.Items.Count > 1)
                {
                    // Removing up to and including the first slash leaves the account number.
                    // "Home/12345" gives "12345".
                    string accountName = this.account.BankAccount.Remove(0, account.BankAccount.IndexOf("/") + 1);

                    for (int i = 0; i < comboBoxEdit_Account.Properties.Items.Count; i++)
                    {
                        string accountNumber = comboBoxEdit_Account.Properties.Items[i] as string;
                        if (accountNumber != null && accountNumber == accountName)
                        {
                            this.comboBoxEdit_Account.SelectedIndex = i;
                            break;
                        }
                    }
                }
            }
            else
            {
                comboBoxEdit_OnlineAccounts.SelectedIndex = 0;
                this.comboBoxEdit_Account.SelectedIndex = 0;
            }
        }

        /// <summary>
        /// Rebuilds the bank account list from the selected contact's UPD entries, skipping empty
        /// account numbers. If UPD is null or yields no numbers, it adds a placeholder and sets
        /// comboBoxEdit_AccountError.
        /// </summary>
        private void comboBoxEdit_OnlineAccounts_SelectedIndexChanged(object sender, EventArgs e)
        {
            comboBoxEdit_AccountError = false;
            dxErrorProvider.ClearErrors();

            // The exact type check skips the placeholder string used when no contacts exist.
            if (comboBoxEdit_OnlineAccounts.SelectedItem != null && comboBoxEdit_OnlineAccounts.SelectedItem.GetType() == typeof(FinContact))
            {
                FinContact finContact = (FinContact)comboBoxEdit_OnlineAccounts.SelectedItem;

                comboBoxEdit_Account.Properties.Items.Clear();

                if (finContact.UPD == null)
                {
                    comboBoxEdit_AccountError = true;
                    comboBoxEdit_Account.Properties.Items.Add(Config.Language.GetTranslation("Account.NoBankAccountAvailable", "No online bank account available"));
                    // The index is set before SetError below, because this selection fires
                    // comboBoxEdit_Account_SelectedIndexChanged, whose ClearErrors would otherwise
                    // remove the message.
                    this.comboBoxEdit_Account.SelectedIndex = 0;

                    dxErrorProvider.SetError(this.comboBoxEdit_Account, Config.Language.GetTranslation("Account.NoUPDData", "This online user account does not contain data about bank accounts. Either it is not synchronized or your bank does not support information about bank accounts. " + "\r\n" + " To synchronize click on \"Add online user account\"."));
                    return;

                }

                foreach (FinAcctInfo acctInfo in finContact.UPD)
                {
                    if (!string.IsNullOrEmpty(acctInfo.AcctNo)) comboBoxEdit_Account.Properties.Items.Add(acctInfo.AcctNo);
                }

                if (this.comboBoxEdit_Account.Properties.Items.Count <= 0)
                {
                    comboBoxEdit_AccountError = true;
                    comboBoxEdit_Account.Properties.Items.Add(Config.Language.GetTranslation("Account.NoBankAccountAvailable", "No bank account available"));
                }
                // This selection fires comboBoxEdit_Account_SelectedIndexChanged, which updates
                // txtNumber through checkAccountNumber.
                this.comboBoxEdit_Account.SelectedIndex = 0;
            }
        }

        /// <summary>
        /// Clears old messages, then mirrors the chosen account number into the Number field.
        /// </summary>
        private void comboBoxEdit_Account_SelectedIndexChanged(object sender, EventArgs e)
        {
            dxErrorProvider.ClearErrors();
            this.checkAccountNumber();
        }


        /// <summary>
        /// Does nothing while the online option is off or the constructor is still running.
        /// Otherwise it copies the selected account number into txtNumber, or empties the field
        /// when the list shows a placeholder.
        /// </summary>
        private void checkAccountNumber()
        {
            if (checkEdit_isOnline.Checked && !initial)
            {
                if (comboBoxEdit_Account.SelectedItem != null && comboBoxEdit_AccountError == false)
                {
                    string itemName = comboBoxEdit_Account.SelectedItem as string;
                    txtNumber.Text = itemName;
                }
                else
                {
                    txtNumber.Text = "";
                }
            }
        }

		#endregion

        #region implementation (Dispose, InitializeComponent)

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            // Managed components are released only on an explicit Dispose, not during
            // finalization.
            if( disposing )
            {
                if (components != null) 
                {
                    components.Dispose();
                }
            }
            base.Dispose( disposing );
        }


        #region Windows Form Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.lblType = new System.Windows.Forms.Label();
            this.cboType = new DevExpress.XtraEditors.ComboBoxEdit();
            this.lblName = new DevExpress.XtraEditors.LabelControl();
            this.txtName = new DevExpress.XtraEditors.TextEdit();
            this.txtNumber = new DevExpress.XtraEditors.TextEdit();
            this.lblNumber = new DevExpress.XtraEditors.LabelControl();
            this.cboCurrency = new DevExpress.XtraEditors.ComboBoxEdit();
            this.lblCurrency = new System.Windows.Forms.Label();
            this.txtBalance = new DevExpress.XtraEditors.CalcEdit();
            this.lblComment = new System.Windows.Forms.Label();
            this.txtComment = new DevExpress.XtraEditors.MemoExEdit();
            this.btnOK = new DevExpress.XtraEditors.SimpleButton();
            this.btnCancel = new DevExpress.XtraEditors.SimpleButton();
            this.dxErrorProvider = new DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider();
            this.dtpDate = new DevExpress.XtraEditors.DateEdit();
            this.lblDate = new DevExpress.XtraEditors.LabelControl();
            this.checkEdit_isOnline = new DevExpress.XtraEditors.CheckEdit();
            this.dxErrorProvider1 = new DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.groupBox_Online = new System.Windows.Forms.GroupBox();
            this.linkLabel_AccountCreation = new System.Windows.Forms.LinkLabel();
            this.labelControl_selectBankAccount = new DevExpress.XtraEditors.LabelControl();
            this.labelControl_OnlineAccount = new DevExpress.XtraEditors.LabelControl();
            this.comboBoxEdit_Account = new DevExpress.XtraEditors.ComboBoxEdit();
            this.comboBoxEdit_OnlineAccounts = new DevExpress.XtraEditors.ComboBoxEdit();
            this.lblBalance = new DevExpress.XtraEditors.LabelControl();
            ((System.ComponentModel.ISupportInitialize)(this.cboType.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtName.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtNumber.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboCurrency.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtBalance.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtComment.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dxErrorProvider)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dtpDate.Properties.VistaTimeProperties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dtpDate.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkEdit_isOnline.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dxErrorProvider1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            this.groupBox_Online.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.comboBoxEdit_Account.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.comboBoxEdit_OnlineAccounts.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // lblType
            // 
            this.lblType.AutoSize = true;
            this.lblType.BackColor = System.Drawing.Color.Transparent;
            this.lblType.Location = new System.Drawing.Point(98, 73);
            this.lblType.Name = "lblType";
            this.lblType.Size = new System.Drawing.Size(31, 13);
            this.lblType.TabIndex = 0;
            this.lblType.Text = "Type";
            // 
            // cboType
            // 
            this.cboType.Location = new System.Drawing.Point(193, 66);
            this.cboType.Name = "cboType";
            this.cboType.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cboType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.cboType.Size = new System.Drawing.Size(258, 20);
            this.cboType.TabIndex = 2;
            // 
            // lblName
            // 
            this.lblName.Location = new System.Drawing.Point(101, 111);
            this.lblName.Name = "lblName";
            this.lblName.Size = new System.Drawing.Size(27, 13);
            this.lblName.TabIndex = 2;
            this.lblName.Text = "Name";
            // 
            // txtName
            // 
            this.txtName.Location = new System.Drawing.Point(193, 104);
            this.txtName.Name = "txtName";
            this.txtName.Size = new System.Drawing.Size(258, 20);
            this.txtName.TabIndex = 3;
            this.txtName.EditValueChanged += new System.EventHandler(this.txtName_EditValueChanged);
            // 
            // txtNumber
            // 
            this.txtNumber.Location = new System.Drawing.Point(193, 142);
            this.txtNumber.Name = "txtNumber";
            this.txtNumber.Size = new System.Drawing.Size(258, 20);
            this.txtNumber.TabIndex = 4;
            // 
            // lblNumber
            // 
            this.lblNumber.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.lblNumber.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.lblNumber.Location = new System.Drawing.Point(101, 149);
            this.lblNumber.Name = "lblNumber";
            this.lblNumber.Size = new System.Drawing.Size(86, 13);
            this.lblNumber.TabIndex = 4;
            this.lblNumber.Text = "Number";
            // 
            // cboCurrency
            // 
            this.cboCurrency.Location = new System.Drawing.Point(193, 180);
            this.cboCurrency.Name = "cboCurrency";
            this.cboCurrency.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cboCurrency.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.cboCurrency.Size = new System.Drawing.Size(258, 20);
            this.cboCurrency.TabIndex = 5;
            this.cboCurrency.SelectedIndexChanged += new System.EventHandler(this.cboCurrency_SelectedIndexChanged);
            // 
            // lblCurrency
            // 
            this.lblCurrency.AutoSize = true;
            this.lblCurrency.BackColor = System.Drawing.Color.Transparent;
            this.lblCurrency.Location = new System.Drawing.Point(98, 187);
            this.lblCurrency.Name = "lblCurrency";
            this.lblCurrency.Size = new System.Drawing.Size(51, 13);
            this.lblCurrency.TabIndex = 6;
            this.lblCurrency.Text = "Currency";
            // 
            // txtBalance
            // 
            this.txtBalance.Location = new System.Drawing.Point(193, 218);
            this.txtBalance.Name = "txtBalance";
            this.txtBalance.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.txtBalance.Properties.Mask.EditMask = "c";
            this.txtBalance.Properties.Mask.UseMaskAsDisplayFormat = true;
            this.txtBalance.Size = new System.Drawing.Size(258, 20);
            this.txtBalance.TabIndex = 6;
            // 
            // lblComment
            // 
            this.lblComment.AutoSize = true;
            this.lblComment.BackColor = System.Drawing.Color.Transparent;
            this.lblComment.Location = new System.Drawing.Point(98, 263);
            this.lblComment.Name = "lblComment";
            this.lblComment.Size = new System.Drawing.Size(52, 13);
            this.lblComment.TabIndex = 10;
            this.lblComment.Text = "Comment";
            // 
            // txtComment
            // 
            this.txtComment.Location = new System.Drawing.Point(193, 256);
            this.txtComment.Name = "txtComment";
            this.txtComment.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.txtComment.Properties.ShowIcon = false;
            this.txtComment.Size = new System.Drawing.Size(258, 20);
            this.txtComment.TabIndex = 7;
            // 
            // btnOK
            // 
            this.btnOK.Location = new System.Drawing.Point(387, 469);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(75, 24);
            this.btnOK.TabIndex = 10;
            this.btnOK.Text = "OK";
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(468, 469);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 24);
            this.btnCancel.TabIndex = 11;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // dxErrorProvider
            // 
            this.dxErrorProvider.ContainerControl = this;
            // 
            // dtpDate
            // 
            this.dtpDate.EditValue = new System.DateTime(2009, 4, 6, 17, 5, 6, 584);
            this.dtpDate.Enabled = false;
            this.dtpDate.Location = new System.Drawing.Point(193, 30);
            this.dtpDate.Name = "dtpDate";
            this.dtpDate.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.dtpDate.Properties.VistaTimeProperties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton()});
            this.dtpDate.Size = new System.Drawing.Size(258, 20);
            this.dtpDate.TabIndex = 1;
            // 
            // lblDate
            // 
            this.lblDate.Location = new System.Drawing.Point(101, 33);
            this.lblDate.Name = "lblDate";
            this.lblDate.Size = new System.Drawing.Size(23, 13);
            this.lblDate.TabIndex = 20;
            this.lblDate.Text = "Date";
            // 
            // checkEdit_isOnline
            // 
            this.checkEdit_isOnline.Location = new System.Drawing.Point(99, 295);
            this.checkEdit_isOnline.Name = "checkEdit_isOnline";
            this.checkEdit_isOnline.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.checkEdit_isOnline.Properties.Appearance.Options.UseBackColor = true;
            this.checkEdit_isOnline.Properties.Caption = "Is this an Onlinebanking account?";
            this.checkEdit_isOnline.Size = new System.Drawing.Size(425, 19);
            this.checkEdit_isOnline.TabIndex = 8;
            this.checkEdit_isOnline.CheckedChanged += new System.EventHandler(this.checkEdit_isOnline_CheckedChanged);
            // 
            // dxErrorProvider1
            // 
            this.dxErrorProvider1.ContainerControl = this;
            // 
            // pictureBox1
            // 
            this.pictureBox1.BackColor = System.Drawing.Color.Transparent;
            this.pictureBox1.Image = global::Obrotia.MoneyManager.Properties.Resources.Accessories_Dictionary_64;
            this.pictureBox1.Location = new System.Drawing.Point(21, 56);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new System.Drawing.Size(64, 64);
            this.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.pictureBox1.TabIndex = 15;
            this.pictureBox1.TabStop = false;
            // 
            // groupBox_Online
            // 
            this.groupBox_Online.BackColor = System.Drawing.Color.Transparent;
            this.groupBox_Online.Controls.Add(this.linkLabel_AccountCreation);
            this.groupBox_Online.Controls.Add(this.labelControl_selectBankAccount);
            this.groupBox_Online.Controls.Add(this.labelControl_OnlineAccount);
            this.groupBox_Online.Controls.Add(this.comboBoxEdit_Account);
            this.groupBox_Online.Controls.Add(this.comboBoxEdit_OnlineAccounts);
            this.groupBox_Online.Enabled = false;
            this.groupBox_Online.Location = new System.Drawing.Point(89, 311);
            this.groupBox_Online.Name = "groupBox_Online";
            this.groupBox_Online.Size = new System.Drawing.Size(383, 138);
            this.groupBox_Online.TabIndex = 9;
            this.groupBox_Online.TabStop = false;
            // 
            // linkLabel_AccountCreation
            // 
            this.linkLabel_AccountCreation.AutoSize = true;
            this.linkLabel_AccountCreation.Location = new System.Drawing.Point(9, 113);
            this.linkLabel_AccountCreation.Name = "linkLabel_AccountCreation";
            this.linkLabel_AccountCreation.Size = new System.Drawing.Size(136, 13);
            this.linkLabel_AccountCreation.TabIndex = 1;
            this.linkLabel_AccountCreation.TabStop = true;
            this.linkLabel_AccountCreation.Text = "Create online user account";
            this.linkLabel_AccountCreation.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.linkLabel_AccountCreation_LinkClicked);
            // 
            // labelControl_selectBankAccount
            // 
            this.labelControl_selectBankAccount.Location = new System.Drawing.Point(12, 71);
            this.labelControl_selectBankAccount.Name = "labelControl_selectBankAccount";
            this.labelControl_selectBankAccount.Size = new System.Drawing.Size(109, 13);
            this.labelControl_selectBankAccount.TabIndex = 2;
            this.labelControl_selectBankAccount.Text = "Select a bank account:";
            // 
            // labelControl_OnlineAccount
            // 
            this.labelControl_OnlineAccount.Location = new System.Drawing.Point(12, 20);
            this.labelControl_OnlineAccount.Name = "labelControl_OnlineAccount";
            this.labelControl_OnlineAccount.Size = new System.Drawing.Size(144, 13);
            this.labelControl_OnlineAccount.TabIndex = 2;
            this.labelControl_OnlineAccount.Text = "Select an online user account:";
            // 
            // comboBoxEdit_Account
            // 
            this.comboBoxEdit_Account.Location = new System.Drawing.Point(12, 90);
            this.comboBoxEdit_Account.Name = "comboBoxEdit_Account";
            this.comboBoxEdit_Account.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.comboBoxEdit_Account.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.comboBoxEdit_Account.Size = new System.Drawing.Size(350, 20);
            this.comboBoxEdit_Account.TabIndex = 0;
            this.comboBoxEdit_Account.SelectedIndexChanged += new System.EventHandler(this.comboBoxEdit_Account_SelectedIndexChanged);
            // 
            // comboBoxEdit_OnlineAccounts
            // 
            this.comboBoxEdit_OnlineAccounts.Location = new System.Drawing.Point(12, 39);
            this.comboBoxEdit_OnlineAccounts.Name = "comboBoxEdit_OnlineAccounts";
            this.comboBoxEdit_OnlineAccounts.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.comboBoxEdit_OnlineAccounts.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.comboBoxEdit_OnlineAccounts.Size = new System.Drawing.Size(350, 20);
            this.comboBoxEdit_OnlineAccounts.TabIndex = 0;
            this.comboBoxEdit_OnlineAccounts.SelectedIndexChanged += new System.EventHandler(this.comboBoxEdit_OnlineAccounts_SelectedIndexChanged);
            // 
            // lblBalance
            // 
            this.lblBalance.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.lblBalance.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.lblBalance.Location = new System.Drawing.Point(101, 221);
            this.lblBalance.Name = "lblBalance";
            this.lblBalance.Size = new System.Drawing.Size(86, 13);
            this.lblBalance.TabIndex = 21;
            this.lblBalance.Text = "Balance";
            // 
            // ManageAccountDE
            // 
            this.AcceptButton = this.btnOK;
            this.Appearance.BackColor = System.Drawing.Color.White;
            this.Appearance.Options.UseBackColor = true;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.btnCancel;
            this.ClientSize = new System.Drawing.Size(555, 505);
            this.Controls.Add(this.lblBalance);
            this.Controls.Add(this.groupBox_Online);
            this.Controls.Add(this.checkEdit_isOnline);
            this.Controls.Add(this.dtpDate);
            this.Controls.Add(this.lblDate);
            this.Controls.Add(this.pictureBox1);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.txtComment);
            this.Controls.Add(this.lblComment);
            this.Controls.Add(this.txtBalance);
            this.Controls.Add(this.cboCurrency);
            this.Controls.Add(this.lblCurrency);
            this.Controls.Add(this.txtNumber);
            this.Controls.Add(this.lblNumber);
            this.Controls.Add(this.txtName);
            this.Controls.Add(this.lblName);
            this.Controls.Add(this.cboType);
            this.Controls.Add(this.lblType);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.LookAndFeel.SkinName = "McSkin";
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "ManageAccountDE";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "ManageAccount";
            ((System.ComponentModel.ISupportInitialize)(this.cboType.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtName.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtNumber.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboCurrency.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtBalance.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtComment.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dxErrorProvider)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dtpDate.Properties.VistaTimeProperties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dtpDate.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkEdit_isOnline.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dxErrorProvider1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            this.groupBox_Online.ResumeLayout(false);
            this.groupBox_Online.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.comboBoxEdit_Account.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.comboBoxEdit_OnlineAccounts.Properties)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        #endregion

        #region fields



        /// <summary>
        /// Null-checked in Dispose before it is disposed.
        /// </summary>
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.Label lblType;
		private DevExpress.XtraEditors.ComboBoxEdit cboType;
		private DevExpress.XtraEditors.LabelControl lblName;
		private DevExpress.XtraEditors.TextEdit txtName;
		private DevExpress.XtraEditors.TextEdit txtNumber;
		private DevExpress.XtraEditors.LabelControl lblNumber;
        private DevExpress.XtraEditors.ComboBoxEdit cboCurrency;
        private System.Windows.Forms.Label lblCurrency;
        private DevExpress.XtraEditors.CalcEdit txtBalance;
        private System.Windows.Forms.Label lblComment;
		private DevExpress.XtraEditors.MemoExEdit txtComment;
        private DevExpress.XtraEditors.SimpleButton btnOK;
        private DevExpress.XtraEditors.SimpleButton btnCancel;
        private System.Windows.Forms.PictureBox pictureBox1;
        /// <summary>
        /// Holds validation errors from btnOK_Click and the combo handlers; the ClearErrors calls
        /// apply to this provider.
        /// </summary>
        private DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider dxErrorProvider;
		private DevExpress.XtraEditors.DateEdit dtpDate;
		private DevExpress.XtraEditors.LabelControl lblDate;
        private DevExpress.XtraEditors.CheckEdit checkEdit_isOnline;
        /// <summary>
        /// Carries only the informational hint on checkEdit_isOnline, kept apart from the
        /// validation provider.
        /// </summary>
        private DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider dxErrorProvider1;
        private System.Windows.Forms.GroupBox groupBox_Online;
        private DevExpress.XtraEditors.ComboBoxEdit comboBoxEdit_OnlineAccounts;
        private DevExpress.XtraEditors.LabelControl labelControl_OnlineAccount;
        private System.Windows.Forms.LinkLabel linkLabel_AccountCreation;
        private DevExpress.XtraEditors.ComboBoxEdit comboBoxEdit_Account;
        private DevExpress.XtraEditors.LabelControl labelControl_selectBankAccount;
		private DevExpress.XtraEditors.LabelControl lblBalance;
		#endregion
	}

}
