/*
 * Provides the editing panel for one money booking: deposits and payments on the first tab,
 * transfers between accounts on the second, with the account and number fields sitting above both
 * tabs. LoadValues fills the account, payee and category lists from DALManager and writes the
 * field values; UpdateValues later rewrites the values into the lists that are already filled.
 * FillTransaction validates the fields and builds a Transaction, creating any missing payee,
 * category or subcategory along the way. The amount, rate and converted-amount editors keep each
 * other in step through TextChanged handlers, and the shared set flag stops a programmatic write
 * from being echoed back. Choosing a "new" entry in the payee, category or subcategory list opens
 * a dialog and then reloads that list.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using Obrotia.MoneyManager.BO;
using Obrotia.MoneyManager.DAL;
using DevExpress.XtraEditors;
using Obrotia.Configuration;
using MyLog;

namespace Obrotia.MoneyManager
{
    public partial class AddEditTransaction : DevExpress.XtraEditors.XtraUserControl
    {
        /// <summary>
        /// Decides which tab LoadValues shows, which fields FillTransaction validates and the sign
        /// of the stored amount. It stays Deposit until LoadValues assigns the caller's type.
        /// </summary>
        private TransactionType transactionType = TransactionType.Deposit;
        /// <summary>
        /// Re-entrancy guard for the amount editors. Code sets it to true around a programmatic
        /// write, so the written field's handler does not compute back into the field that started
        /// the change, then resets it to false. The txtAmount0, txtAmount1, txtAmount2 and
        /// textEdit_Excange handlers check it; the two rate handlers ignore it.
        /// </summary>
        private bool set;

        public AddEditTransaction()
        {
            InitializeComponent();
            // Any exception from clearErrors is swallowed, so construction still reaches the label
            // translations below.
            try
            {
                this.clearErrors();
                
            }
            catch (Exception) { }
            
            lblMemo.Text = Config.Language.GetTranslation("AddEditTransaction.lblMemo", "Memo");
            lblCategory.Text = Config.Language.GetTranslation("AddEditTransaction.lblCategory", "Category");
            lblAmount1.Text = Config.Language.GetTranslation("AddEditTransaction.lblAmount1", "Amount");
            lblPayee.Text = Config.Language.GetTranslation("AddEditTransaction.lblPayee", "Payee");

            // The rate labels on both tabs share one translation key.
            lblRate.Text = labelControl_Rate.Text = Config.Language.GetTranslation("AddEditTransaction.lblRate", "Rate");
            lblAmountTo.Text = Config.Language.GetTranslation("AddEditTransaction.lblAmountTo", "Amount");
            lblMemo2.Text = Config.Language.GetTranslation("AddEditTransaction.lblMemo2", "Memo");
            lblAmount.Text = Config.Language.GetTranslation("AddEditTransaction.lblAmount", "Amount");
            lblTo.Text = Config.Language.GetTranslation("AddEditTransaction.lblTo", "To");
            lblNumber.Text = Config.Language.GetTranslation("AddEditTransaction.lblNumber", "Number");
            lblAccount1.Text = Config.Language.GetTranslation("AddEditTransaction.lblAccount1", "Account");
            labelControl_Currency.Text = Config.Language.GetTranslation("AddEditTransaction.Currency", "Currency");
            // The exchange-amount label reuses the lblAmount1 key, so both amount labels on the
            // first tab read the same.
            labelControl_ExcangeAmount.Text = Config.Language.GetTranslation("AddEditTransaction.lblAmount1", "Amount");
        }

        /// <summary>
        /// Loescht die ErrorProvider-Meldungen und faellt sie falls entsprechend einstellt erneut mit den Hilfe-Textinhalten
        /// </summary>
        private void clearErrors()
        {
            // clearErrors runs at the start of the account handler, the target handler and
            // FillTransaction. Resetting set here means each of those paths starts with the amount
            // handlers active.
            set = false;
            error.ClearErrors();
            // With help enabled in the profile, every input field gets an Information marker that
            // carries its help text. FillTransaction later replaces a field's marker with an error
            // text when that field fails validation.
            if (DBManager.Instance.Profile.ShowHelp)
            {
                error.SetError(cboAccount, Config.Language.GetTranslation("Transaction.Account", "Account for this booking"), DevExpress.XtraEditors.DXErrorProvider.ErrorType.Information);
                error.SetError(txtNumber, Config.Language.GetTranslation("Transaction..Number", "Transaction number (for example purpose)(optional)"), DevExpress.XtraEditors.DXErrorProvider.ErrorType.Information);
                error.SetError(cboTo, Config.Language.GetTranslation("Transaction.To", "Target account for this booking"), DevExpress.XtraEditors.DXErrorProvider.ErrorType.Information);
                error.SetError(txtMemo2, Config.Language.GetTranslation("Transaction.Memo", "Own note (optional)"), DevExpress.XtraEditors.DXErrorProvider.ErrorType.Information);
                error.SetError(txtAmount1, Config.Language.GetTranslation("Transaction.Amount1", "Booking amount in currency of the account"), DevExpress.XtraEditors.DXErrorProvider.ErrorType.Information);
                error.SetError(txtAmount2, Config.Language.GetTranslation("Transaction.Amount2", "Booking amount in currency of the target account"), DevExpress.XtraEditors.DXErrorProvider.ErrorType.Information);
                error.SetError(textEditRate1, Config.Language.GetTranslation("Transaction.Rate", "Exchange rate (Worth of the currency of the target account to the currency of the source account)"), DevExpress.XtraEditors.DXErrorProvider.ErrorType.Information);
                error.SetError(cboPayee, Config.Language.GetTranslation("Transaction.Payee", "Payee that has perform the booking (Optional)"), DevExpress.XtraEditors.DXErrorProvider.ErrorType.Information);
                error.SetError(txtMemo, Config.Language.GetTranslation("Transaction.Memo", "Own note (optional)"), DevExpress.XtraEditors.DXErrorProvider.ErrorType.Information);
                error.SetError(textEdit_Excange, Config.Language.GetTranslation("Transaction.Amount3", "Booking amount in selected currency"), DevExpress.XtraEditors.DXErrorProvider.ErrorType.Information);
                error.SetError(txtAmount0, Config.Language.GetTranslation("Transaction.Amount1", "Booking amount in currency of the account"), DevExpress.XtraEditors.DXErrorProvider.ErrorType.Information);
                error.SetError(cboCategory, Config.Language.GetTranslation("Transaction.Category", "Assignment of the booking to a category (optional)"), DevExpress.XtraEditors.DXErrorProvider.ErrorType.Information);
                error.SetError(cboSubCategory, Config.Language.GetTranslation("Transaction.Subcategory", "Assignment of the booking to a subcategory (optional)"), DevExpress.XtraEditors.DXErrorProvider.ErrorType.Information);
                error.SetError(ComboBox_Currency, Config.Language.GetTranslation("Transaction.Currency", "Currency (Select other currency if you want to enter the booking in a different currency)"), DevExpress.XtraEditors.DXErrorProvider.ErrorType.Information);
                error.SetError(textEditRate2, Config.Language.GetTranslation("Transaction.Rate2", "Exchange rate (Worth of the selected currency to the currency of the source account)"), DevExpress.XtraEditors.DXErrorProvider.ErrorType.Information);
            }
        }

        #region Events

        /// <summary>
        /// Runs whenever the source account changes, including when LoadValues or UpdateValues
        /// selects one. It clears all amounts and the transfer target list and hides the rate and
        /// exchange fields. It then refills cboTo with every other account, switches the amount
        /// masks to the new account's currency and writes the saved amounts back.
        /// </summary>
        private void cboAccount_SelectedIndexChanged(object sender, EventArgs e)
        {
            //
            // Fehlermeldungen entfernen
            //
            clearErrors();
            
            //
            // Aktuelle Eingaben in der Umrech eingaben von Betraegen speichern
            //
            double? value1 = null;
            double? value2 = null;
            // The cast unboxes EditValue as a double. When the editor holds anything else, such as
            // the boxed decimal 0m written below, or null, the cast throws and the catch leaves
            // the saved value null, so nothing is restored.
            try
            {
                value1 = (double)txtAmount0.EditValue;
            }
            catch (Exception) { }

            try
            {
                value2 = (double)txtAmount1.EditValue;
            }
            catch (Exception) { }

            //
            // Alles loeschen
            //
            txtAmount0.EditValue = 0m;
            txtAmount1.EditValue = 0m;

            txtAmount2.EditValue = 0m;
            textEdit_Excange.EditValue = 0m;
            // cboTo is emptied so it can be rebuilt from the new account. The rate returns to 1,
            // and the conversion controls on both tabs stay hidden until showRate or the currency
            // handler shows them again.
            cboTo.Text = "";
            cboTo.Properties.Items.Clear();
            textEditRate1.EditValue = 1;
            lblAmountTo.Visible = lblRate.Visible = txtAmount2.Visible = textEditRate1.Visible = false;           
            labelControl_ExcangeAmount.Visible = labelControl_Rate.Visible = textEdit_Excange.Visible = textEditRate2.Visible = false;

            //
            // Account fuer das neue Groupselection holen
            //
            Account account = cboAccount.SelectedItem as Account;
            // With no account selected, the panel stays cleared and the saved amounts are dropped.
            if (account == null)
                return;

            //
            // Alle anderen Accounts ausser dem ausgewaehlten fuer die Umbuchung vorschlagen
            //
            foreach (Account acc in cboAccount.Properties.Items)
            {
                if (acc.ID != account.ID)
                    cboTo.Properties.Items.Add(acc);
            }

            //
            // Mask den neuen Waehrungen anpassen
            //
            txtAmount0.Properties.Mask.Culture = MoneyFormatter.Default.GetCulture(account.CurrencyCode);
            txtAmount1.Properties.Mask.Culture = MoneyFormatter.Default.GetCulture(account.CurrencyCode);
            setCurrency(account);

            //
            // gespeicherten Wert aus der Umrech-buchung wieder setzen
            //
            if (value1.HasValue)
                txtAmount0.EditValue = value1.Value;
            if (value2.HasValue)
                txtAmount1.EditValue = value2.Value;
        }

        /// <summary>
        /// Runs when the transfer target changes, including when LoadValues or UpdateValues sets
        /// cboTo. It keeps the typed source amount and lets showRate set the rate and visibility
        /// for the account pair. It then switches the target mask to the target's currency and
        /// writes the source amount back, so the target amount is recomputed at the new rate.
        /// </summary>
        private void cboTo_SelectedIndexChanged(object sender, EventArgs e)
        {
            //
            // Fehlermeldungen entfernen
            //
            clearErrors();

            //
            // Aktuelle Eingaben in der bisherigen Umrecheingabe speichern
            //
            double? value = null;
            try
            {
                value = (double)txtAmount1.EditValue;
            }
            catch (Exception) { }

            //
            // Alles loeschen
            //
            txtAmount1.EditValue = 0m;
            // Both transfer amounts are zeroed before showRate runs, so the rate change it makes
            // recomputes txtAmount2 from zero and not from the old amount.
            txtAmount2.EditValue = 0m;
            
            //
            // Account fuer das neue Groupselection holen
            //
            Account to = cboTo.SelectedItem as Account;
            Account from = cboAccount.SelectedItem as Account;

            showRate(from, to);

            // With no target, only the amounts are reset; the saved source amount is not restored.
            if (to == null)
                return;

            //
            // Mask den neuen Waehrungen anpassen
            //
            txtAmount2.Properties.Mask.Culture = MoneyFormatter.Default.GetCulture(to.CurrencyCode);

            //
            // gespeicherten Wert aus der Umrech-buchung wieder anpassen
            //
            if (value.HasValue)
                txtAmount1.EditValue = value.Value;
        }

        /// <summary>
        /// - Die Rate wird berechnet
        /// - Die Kontrollkoponenten fuer nicht-umbuchungen losegelegt oder verborgen.
        /// </summary>
        private void showRate(Account source, Account destination)
        {
            // Both accounts are needed to compare currencies. If either is missing, the rate and
            // visibility stay as the caller left them.
            if (source == null || destination == null)
                return;

            //
            // Rate nur setzen wenn unterschiedliche Waehrungen aufteten
            //
            if (source.CurrencyCode == destination.CurrencyCode)
            {
                // Same currency: the rate is fixed at 1 and the target amount and rate editors are
                // hidden, so the target amount simply mirrors the source amount through
                // txtAmount1_TextChanged.
                textEditRate1.EditValue = 1;
                lblAmountTo.Visible = lblRate.Visible = txtAmount2.Visible = textEditRate1.Visible = false;
            }
            else
            {
                lblAmountTo.Visible = lblRate.Visible = txtAmount2.Visible = textEditRate1.Visible = true;
                // GetRates returns one number per currency code, and the rate is the target's
                // number divided by the source's. Example: source 2.0 and target 3.0 give 1.5, so
                // 100 in the source account becomes 150 in the target. A code missing from the
                // dictionary makes the indexer throw KeyNotFoundException, and that exception
                // leaves this method.
                Dictionary<string, double> rates = DBManager.Instance.GetRates();
                double r1 = rates[source.CurrencyCode];
                double r2 = rates[destination.CurrencyCode];
                // Writing the rate fires textEditRate1_TextChanged, which recomputes txtAmount2
                // from txtAmount1.
                textEditRate1.EditValue = r2 / r1;
            }
        }

        #endregion

        #region View stuff

        /// <summary>
        /// Die Felder der Buchung aktualisieren.
        /// </summary>
        public void UpdateValues(Obrotia.MoneyManager.BO.TransactionType transactionType, string accountID, string number, string categoryName, string subCategoryName, string payeeName, string memo, double amount, double amount2) 
        {
            // Unlike LoadValues, this fills no list. It relies on the lists LoadValues already
            // filled and only rewrites selections and texts, clearing every field whose new value
            // is empty. The accounts are reread from DALManager to find the source account by ID
            // and the target account by name.
            try
            {
                List<Account> accounts = DALManager.GetAllAccounts();

                //
                // was Emty the selected account before?
                //
                if (!string.IsNullOrEmpty(accountID))
                {
                    // When the selection changes, cboAccount_SelectedIndexChanged rebuilds cboTo
                    // and resets the amounts. That is why the target and the amounts are written
                    // only after this step.
                    cboAccount.SelectedItem = accounts.Find(a => a.ID == accountID);
                }
                else
                {
                    cboAccount.SelectedIndex = -1;
                }
                // 
                // Aktualisiere das Nummernfeld
                //
                if (number.Length > 0)
                {
                    txtNumber.Text = number;
                }
                else
                {
                    txtNumber.Text = "";
                }

                //
                // Aktualisiere den Rest
                //
                if (transactionType != TransactionType.Transfer)
                {
                    if (!string.IsNullOrEmpty(payeeName))
                    {
                        cboPayee.Text = payeeName;
                    }
                    else
                    {
                        cboPayee.Text = "";
                    }
                    // The category text is cleared first, so a name that matches no listed
                    // category leaves the field empty and does not keep the previous one. The loop
                    // compares names exactly and case-sensitively.
                    cboCategory.Text = "";
                    if (!string.IsNullOrEmpty(categoryName))
                    {
                        foreach (object obj in cboCategory.Properties.Items)
                        {
                            Category category = obj as Category;
                            if (category != null && category.Name.Equals(categoryName))
                            {
                                cboCategory.SelectedItem = category;
                                break;
                            }
                        }
                    }

                    // The subcategory is written after the category because selecting a category
                    // runs cboCategory_SelectedIndexChanged, which empties the subcategory list
                    // and selection.
                    if (!string.IsNullOrEmpty(subCategoryName))
                    {
                        cboSubCategory.Text = subCategoryName;
                    }
                    else
                    {
                        cboSubCategory.Text = "";
                    }

                    if (!string.IsNullOrEmpty(memo))
                    {
                        txtMemo.Text = memo;
                    }
                    else
                    {
                        txtMemo.Text = "";
                    }

                    // Amounts are shown as positive values, and FillTransaction restores the sign
                    // from the transaction type. Example: a stored payment of -25 appears as 25.
                    txtAmount0.EditValue = Math.Abs(amount);
                }
                else
                {
                    // For transfers, payeeName is matched against account names to find the target
                    // account.
                    cboTo.SelectedItem = accounts.Find(a => a.Name == payeeName);

                    if (!string.IsNullOrEmpty(memo))
                    {
                        txtMemo2.Text = memo;
                    }
                    else
                    {
                        txtMemo2.Text = "";
                    }

                    // SetOldTransferRate derives the rate from the two stored amounts before they
                    // are written, so the amount writes that follow recompute each other at that
                    // rate. Example: amount -100 and amount2 150 (the signs FillTransaction stores
                    // for a transfer) give -1.5, which textEditRate1_TextChanged flips to 1.5.
                    // Writing 100 and then 150 is consistent with 1.5.
                    SetOldTransferRate(amount, amount2);
                    txtAmount1.EditValue = Math.Abs(amount);
                    txtAmount2.EditValue = Math.Abs(amount2);
                }
            }
            catch (Exception ex)
            {
                // The failure is logged under the RefreshData label and rethrown, so the caller
                // still receives the exception.
                Logging.Log("AddEditTransactions.RefreshData", ex.Message, ex.StackTrace);
                throw;
            }
        }

        /// <summary>
        /// Load all values of the transaction for editing
        /// or add a new booking.
        /// </summary>
        public void LoadValues(Obrotia.MoneyManager.BO.TransactionType transactionType, string accountID, string number, string categoryName, string subCategoryName, string payeeName, string memo, double amount, double amount2, string selectedAccountID)
        {
            // Sets up the control for one transaction. It selects the tab, resets masks and
            // amounts, fills the account, payee and category lists and then writes the given
            // values. Each call appends to these lists without clearing them.
            this.transactionType = transactionType;

            //
            // Die Tab-Header ausblenden
            //
            tabType.ShowTabHeader = DevExpress.Utils.DefaultBoolean.False;

            //
            // This sets the source tab for booking
            //
            tabType.SelectedTabPageIndex = (this.transactionType != TransactionType.Transfer ? 0 : 1);

            //
            // Set the default currency for both masks
            //

            txtAmount0.Properties.Mask.Culture = MoneyFormatter.Default.GetCulture(DBManager.Instance.Profile.DefaultCurrencyCode);
            txtAmount1.Properties.Mask.Culture = MoneyFormatter.Default.GetCulture(DBManager.Instance.Profile.DefaultCurrencyCode);
            txtAmount2.Properties.Mask.Culture = MoneyFormatter.Default.GetCulture(DBManager.Instance.Profile.DefaultCurrencyCode);

            //
            // Set values to 0 
            //
            txtAmount0.EditValue = 0m;
            txtAmount1.EditValue = 0m;
            txtAmount2.EditValue = 0m;

            try
            {
                //
                // Load Data from Database
                //
                List<Account> accounts = DALManager.GetAllAccounts();

                if (string.IsNullOrEmpty(selectedAccountID))
                {
                    cboAccount.Properties.Items.AddRange(accounts);
                }
                else
                {
                    // Adds the accounts one by one and remembers the index of the one whose ID
                    // matches. Example: with accounts A, B and C and selectedAccountID equal to
                    // C's ID, index 2 is selected. With no match, count stays 0 and the first
                    // account is selected.
                    int i = 0;
                    int count = 0;
                    foreach (Account a in accounts)
                    {
                        cboAccount.Properties.Items.Add(a);
                        if (a.ID == selectedAccountID)
                        {
                            count = i;
                        }
                        i++;
                    }
                    // Setting SelectedIndex runs cboAccount_SelectedIndexChanged, which fills
                    // cboTo with the other accounts. The transfer target further down can only be
                    // found after this.
                    cboAccount.SelectedIndex = count;
                }

                // Covers the branch without a preselected ID: the first account is chosen when any
                // exist. An empty account list leaves SelectedIndex at -1, which FillTransaction
                // reports as an error.
                if(cboAccount.Properties.Items.Count > 0 && cboAccount.SelectedIndex == -1)
                    cboAccount.SelectedIndex = 0;

                // The translated "new" text is appended as a plain string at the end of the payee
                // and category lists. The SelectedIndexChanged handlers tell it apart from Payee
                // and Category objects by its type and open the create dialogs.
                string newText = Config.Language.GetTranslation("Transaction.new", "new");
                
                List<Payee> payees = DALManager.GetAllPayees();
                cboPayee.Properties.Items.AddRange(payees);
                cboPayee.Properties.Items.Add(newText);

                List<Category> categories = DALManager.GetAllCategories();
                // Payments list categories of type Expense, and deposits
                // list categories of type Income. FillTransaction and
                // cboCategory_SelectedIndexChanged use the same pairing, so all three places must
                // change together.
                if (transactionType == TransactionType.Payment)
                {
                    List<Category> newCategories = categories.FindAll(c => c.ExpenseType == ExpenseType.Expense);
                    newCategories.Sort();
                    cboCategory.Properties.Items.AddRange(newCategories);
                }
                // Transfers match neither branch, so for them cboCategory holds only the "new"
                // entry.
                if (transactionType == TransactionType.Deposit)
                {
                    List<Category> newCategories = categories.FindAll(c => c.ExpenseType == ExpenseType.Income);
                    newCategories.Sort();
                    cboCategory.Properties.Items.AddRange(newCategories);
                }
                cboCategory.Properties.Items.Add(newText);

                //
                // Loead Values
                //
                if (accountID.Length > 0)
                {
                    cboAccount.SelectedItem = accounts.Find(a => a.ID == accountID);
                }


                if (number.Length > 0)
                {
                    txtNumber.Text = number;
                }

                if (transactionType != TransactionType.Transfer)
                {
                    if (!string.IsNullOrEmpty(payeeName))
                    {
                        cboPayee.Text = payeeName;
                    }

                    // The category is selected before the subcategory text is written, because
                    // selecting it runs cboCategory_SelectedIndexChanged, which empties the
                    // subcategory list and selection.
                    if (!string.IsNullOrEmpty(categoryName))
                    {
                        foreach (object obj in cboCategory.Properties.Items)
                        {
                            Category category = obj as Category;
                            if (category != null && category.Name.Equals(categoryName))
                            {
                                cboCategory.SelectedItem = category;
                                break;
                            }
                        }
                    }

                    if (!string.IsNullOrEmpty(subCategoryName))
                    {
                        cboSubCategory.Text = subCategoryName;
                    }

                    txtMemo.Text = memo;
                    txtAmount0.EditValue = Math.Abs(amount);
                }
                else
                {
                    // Same transfer order as in UpdateValues: target, memo, rate, then the two
                    // amounts.
                    cboTo.SelectedItem = accounts.Find(a => a.Name == payeeName);
                    txtMemo2.Text = memo;
                    SetOldTransferRate(amount, amount2);
                    txtAmount1.EditValue = Math.Abs(amount);
                    txtAmount2.EditValue = Math.Abs(amount2);
                }
            }
            catch (Exception e)
            {
                Logging.Log("AddEditTransactions.RefreshData", e.Message, e.StackTrace);
                throw;
            }
        }

        /// <summary>
        /// Setzt den Rate-Wert fuer die Transferueberweisung
        /// </summary>
        /// <param name="sourceAmount"></param>
        /// <param name="destinationAmount"></param>
        private void SetOldTransferRate(double sourceAmount, double destinationAmount)
        {
            // set is raised while the text is written, but textEditRate1_TextChanged does not
            // check it. The write therefore still recomputes txtAmount2 from txtAmount1 at the new
            // rate. Example: 150 / 100 gives 1.5. rate.ToString formats with the current culture
            // before the text passes through the four-decimal mask of textEditRate1.
            set = true;
            double rate = destinationAmount / sourceAmount;
            textEditRate1.Text = rate.ToString();
            set = false;
        }
       
        /// <summary>
        /// Fuellt die Waehrungsliste und waehlt die Waehrung des Kontos aus.
        /// </summary>
        private void setCurrency(Account selected)
        {
            // A null account leaves the currency list and its selection unchanged.
            if (selected != null)
            {
                //
                // Fuellen
                //
                if (ComboBox_Currency.Properties.Items.Count <= 0)
                {
                    ComboBox_Currency.Properties.Items.Clear();
                    
                    List<Obrotia.MoneyManager.BO.Currency> currencies = DBManager.Instance.GetCurrencies();
                    currencies.Sort();
                    foreach (Obrotia.MoneyManager.BO.Currency currency in currencies)
                    {
                        ComboBox_Currency.Properties.Items.Add(currency);
                    }
                }

                // Selects the currency whose code equals the account's. The loop does not stop at
                // a match, so with duplicate codes the last match wins; with no match, the
                // previous selection stays.
                foreach (object item in ComboBox_Currency.Properties.Items)
                {
                    Obrotia.MoneyManager.BO.Currency currency = item as Obrotia.MoneyManager.BO.Currency;
                    if (currency != null && currency.Code == selected.CurrencyCode)
                    {
                        ComboBox_Currency.SelectedItem = item;
                    }
                }
            }
        }
       
        /// <summary>
        /// Daten aus den Controls in Buchung-Object uebertragen
        /// </summary>
        /// <param name="saveAsBooking">Ob eine Nummer fuer die Buchung erforderlich ist</param>
        /// <returns>Returns an filled Transaction.</returns>
        public Transaction FillTransaction(bool saveAsBooking)
        {
            // clearErrors first restores the help markers, so only the checks below that fail
            // leave error markers. All checks run before the method returns, so every invalid
            // field is marked at once, and any failure returns null.
            clearErrors();
            bool error = false;

            //
            // Validation
            //
            if (saveAsBooking && string.IsNullOrEmpty(txtNumber.Text))
            {
                this.error.SetError(txtNumber, Config.Language.GetTranslation("Transaction.SetNumber", "Please enter a number or disable the checkbox save as booking."));
                error = true;
            }

            if (cboAccount.SelectedIndex == -1)
            {
                this.error.SetError(cboAccount, Config.Language.GetTranslation("Transaction.AccountError", "Please select an account"));
                error = true;
            }

            if (transactionType == TransactionType.Transfer && cboTo.SelectedIndex == -1)
            {
                this.error.SetError(cboTo, Config.Language.GetTranslation("Transaction.AccountError", "Please select an account"));
                error = true;
            }

            double amount1 = 0.0d;
            if (txtAmount1.EditValue != null)
            {
                amount1 = Convert.ToDouble(txtAmount1.EditValue);
            }

            double amount2 = 0.0d;
            if (txtAmount2.EditValue != null)
            {
                amount2 = Convert.ToDouble(txtAmount2.EditValue);
            }

            double amount0 = 0.0d;
            if (txtAmount0.EditValue != null)
            {
                amount0 = Convert.ToDouble(txtAmount0.EditValue);
            }

            // Only a zero amount is rejected here, since the TextChanged handlers have already
            // turned negative input positive.
            if (transactionType == TransactionType.Transfer && amount1 == 0.0d)
            {
                this.error.SetError(txtAmount1, Config.Language.GetTranslation("Transaction.AmountError", "Please enter a value greater than zero!"));
                error = true;
            }

            if (transactionType == TransactionType.Transfer && amount2 == 0.0d)
            {
                this.error.SetError(txtAmount2, Config.Language.GetTranslation("Transaction.AmountError", "Please enter a value greater than zero!"));
                error = true;
            }

            // Deposits and payments check only txtAmount0, and transfers check only the two
            // transfer amounts. Any other transaction type passes without an amount check.
            if (transactionType == TransactionType.Deposit || transactionType == TransactionType.Payment)
            {
                if (amount0 == 0.0d)
                {
                    this.error.SetError(txtAmount0, Config.Language.GetTranslation("Transaction.AmountError", "Please enter a value greater than zero!"));
                    error = true;
                }
            }

            if (error)
                return null;

            //
            // Fill Data
            //
            Transaction transaction = new Transaction();
            try
            {
                transaction.TransactionType = transactionType;

                Account fromAccount = cboAccount.SelectedItem as Account;
                // SelectedIndex was checked above, but the selected item may still not be an
                // Account. This reports that case and returns null.
                if (fromAccount == null)
                {
                    this.error.SetError(cboAccount, Config.Language.GetTranslation("AddEditTransaction.AccountError", "Account-Error"));
                    return null;
                }

                transaction.AccountID = fromAccount.ID;
                transaction.Number = txtNumber.Text;
                // The transaction's currency is the source account's in every case. The amounts in
                // txtAmount0 and txtAmount1 are in that currency; the exchange field on the first
                // tab only helps with entry and is never stored.
                transaction.CurrencyCode = fromAccount.CurrencyCode;

                if (transactionType == TransactionType.Payment || transactionType == TransactionType.Deposit)
                {
                    string newText = Config.Language.GetTranslation("Transaction.new", "new");

                    // An empty text or the "new" marker means no payee. Typed text is looked up
                    // case-insensitively among all payees. If none matches, a payee with that name
                    // is saved at once through AddEditPayee, before the transaction itself, and
                    // payee.ID is read afterwards.
                    if (!string.IsNullOrEmpty(cboPayee.Text) && cboPayee.Text != newText)
                    {
                        Payee payee = DALManager.GetAllPayees().Find(p => p.Name.ToLower() == cboPayee.Text.ToLower());
                        if (payee == null)
                        {
                            payee = new Payee();
                            payee.Name = cboPayee.Text;
                            DALManager.AddEditPayee(payee);
                        }
                        transaction.PayeeID = payee.ID;
                    }

                    //Hier Hauptkategorie hinn
                    if (!string.IsNullOrEmpty(cboCategory.Text) && cboCategory.Text != newText)
                    {
                        // Matches the category name case-insensitively within the type that fits
                        // the transaction: Expense for payments, Income for deposits. An unknown
                        // name creates a new category of that type. Example: typing "Food" on a
                        // payment finds an Expense category named "food" but not an Income one.
                        Category category = DALManager.GetAllCategories().Find(c => c.Name.ToLower() == cboCategory.Text.ToLower() && c.ExpenseType == (transactionType == TransactionType.Payment ? ExpenseType.Expense : ExpenseType.Income));
                        if (category == null)
                        {
                            category = new Category();
                            category.Name = cboCategory.Text;
                            category.ExpenseType = (transactionType == TransactionType.Payment ? ExpenseType.Expense : ExpenseType.Income);
                            DALManager.AddEditCategory(category);
                        }
                        transaction.CategoryID = category.ID;

                        // A subcategory is only considered when a category was given. It is looked
                        // up by name within that category and created under it when missing.
                        if (!string.IsNullOrEmpty(cboSubCategory.Text) && cboSubCategory.Text != newText)
                        {
                            SubCategory subCategory = DALManager.GetAllSubCategories().Find(c => c.Name.ToLower() == cboSubCategory.Text.ToLower() && c.CategoryID == category.ID);
                            if (subCategory == null)
                            {
                                subCategory = new SubCategory();
                                subCategory.CategoryID = category.ID;
                                subCategory.Name = cboSubCategory.Text;
                                DALManager.AddEditSubCategory(subCategory);
                            }
                            transaction.SubCategoryID = subCategory.ID;
                        }
                    }

                    transaction.Memo = txtMemo.Text;
                    // The amount is read again from the editor instead of reusing amount0, and
                    // payments store it as a negative value. Example: 25 entered for a payment
                    // becomes -25; for a deposit it stays 25.
                    transaction.Amount = Convert.ToDouble(txtAmount0.EditValue);
                    
                    if (transactionType == TransactionType.Payment)
                        transaction.Amount = -transaction.Amount;
                }
                else //Wenn es eine Umbuchung ist!
                {
                    Account toAccount = cboTo.SelectedItem as Account;
                    if(toAccount == null)
                    {
                        this.error.SetError(cboTo, Config.Language.GetTranslation("AddEditTransaction.AccountError", "Account-Error"));
                        return null;
                    }

                    // For transfers, PayeeID holds the target account's ID.
                    transaction.PayeeID = toAccount.ID; ;
                    // Transfers are filed under the Income category named by
                    // CategoryTranslation.getAccountTranslation and its subcategory named by
                    // getTransferTranslation. If either is missing, Find returns null, reading ID
                    // throws, and the catch below logs and rethrows the exception.
                    transaction.CategoryID = DALManager.GetAllCategories().Find(c => c.ExpenseType == ExpenseType.Income && c.Name == CategoryTranslation.getAccountTranslation()).ID;
                    transaction.SubCategoryID = DALManager.GetAllSubCategories().Find(s => s.Name == CategoryTranslation.getTransferTranslation() && s.CategoryID == transaction.CategoryID).ID;

                    transaction.Memo = txtMemo2.Text;
                    // The source amount is stored as a negative value and the target amount as a
                    // positive one, each in its own account's currency. Example: 100 sent at rate
                    // 1.5 gives Amount -100 and Amount2 150.
                    transaction.Amount = -Convert.ToDouble(txtAmount1.EditValue);
                    transaction.Amount2 = Convert.ToDouble(txtAmount2.EditValue);
                }
            }
            catch (Exception e)
            {
                // On this path no Transaction is returned, but any payee, category or subcategory
                // saved before the exception stays saved.
                Logging.Log("AddEditTransactions.FillTransaction", e.Message, e.StackTrace);
                throw;
            }
            return transaction;
        }

        /// <summary>
        /// Sets the value Given by the parameter to the memfield.
        /// When the field has already any text then nothing will be set!
        /// </summary>
        public void SetMemoValue(string bookingName)
        {
            // The two memo fields are checked separately, so each empty one receives the name
            // whatever the transaction type.
            if (txtMemo.Text.Length == 0)
            {
                txtMemo.Text = bookingName;
            }

            if (txtMemo2.Text.Length == 0)
            {
                txtMemo2.Text = bookingName;
            }
        }

        #endregion

        #region ComboBox stuff

        private void ComboBox_Currency_SelectedIndexChanged(object sender, EventArgs e)
        {
            Obrotia.MoneyManager.BO.Currency selected = ComboBox_Currency.SelectedItem as Obrotia.MoneyManager.BO.Currency;
            Account selectedAccount = (cboAccount.SelectedItem as Account);
            // Hides the exchange amount and rate when no currency or account is selected, or when
            // the chosen currency is the account's own. In those cases txtAmount0 stands alone.
            if (selected == null || selectedAccount == null || selected.Code == selectedAccount.CurrencyCode)
            {
                labelControl_ExcangeAmount.Visible = textEdit_Excange.Visible = labelControl_Rate.Visible = textEditRate2.Visible = false;
                return;
            }

            //
            // Anzeigeelemente vorher setzen
            //
            textEdit_Excange.Properties.Mask.Culture = MoneyFormatter.Default.GetCulture(selected.Code);
            set = true;
            textEdit_Excange.EditValue = 0m;
            set = false;

            labelControl_ExcangeAmount.Visible = textEdit_Excange.Visible = labelControl_Rate.Visible = textEditRate2.Visible = true;

            //
            //Rate ausrechnen.
            //
            Dictionary<string, double> rates = DBManager.Instance.GetRates();
            double r1 = rates[selectedAccount.CurrencyCode];
            double r2 = rates[selected.Code];
            double rate = r2 / r1;
            // The rounding matches the three-decimal mask of textEditRate2. Writing the rate fires
            // textEditRate2_TextChanged, which fills the exchange field from the rounded rate; the
            // lines below then overwrite that with the unrounded product. Example: a rate of 1/3
            // displays as 0.333, and 100 ends as 33.333... rather than 33.3.
            textEditRate2.EditValue = Math.Round(rate, 3);

            double amount = 1.0f;
            // TryParse replaces the 1.0 start value, setting it to 0 when the text does not parse.
            double.TryParse(txtAmount0.EditValue.ToString(), out amount);
            set = true;
            textEdit_Excange.EditValue = amount * rate;
            set = false;
        }
        
        /// <summary>
        /// Switch negative values to positive ones.
        /// Used for textEdits.
        /// </summary>
        private void txtAmount0_TextChanged(object sender, EventArgs e)
        {
            // Skipped while set is raised, so writes from the exchange handler do not bounce back.
            // Otherwise a negative entry is turned positive. When the exchange fields are shown,
            // the exchange amount is recomputed as the amount times textEditRate2. Example: 100 at
            // rate 1.5 gives 150.
            if (!set)
            {
                // Any exception, such as ToString on a null EditValue, is swallowed by the empty
                // catch.
                try
                {
                    //
                    // Check if amount a negative one. If this is the case convert it
                    // to a positive one.
                    //
                    double amount = 1.0f;
                    double rate = 1.0f;

                    // TryParse sets amount to 0 when the text does not parse, so unreadable input
                    // counts as zero.
                    double.TryParse(txtAmount0.EditValue.ToString(), out amount);

                    if (amount < 0)
                    {
                        amount = -amount;
                        // Writing the positive value fires this handler again with set false. The
                        // nested run finds a non-negative amount and updates the exchange field;
                        // the outer run then repeats that update with the same values.
                        txtAmount0.EditValue = amount;
                        txtAmount0.Refresh();
                    }

                    //
                    //  Calculate currency exchange if enabled
                    //
                    if (textEdit_Excange.Visible)
                    {
                        double.TryParse(textEditRate2.EditValue.ToString(), out rate);
                        set = true;
                        textEdit_Excange.EditValue = amount * rate;
                        set = false;
                    }
                }
                catch
                {
                }
            }
        }

        private void textEditRate2_TextChanged(object sender, EventArgs e)
        {
            // Runs whether or not set is raised, so every rate change recomputes the exchange
            // amount as txtAmount0 times the rate, whether the user typed it or
            // ComboBox_Currency_SelectedIndexChanged wrote it. A negative rate is turned positive
            // first.
            try
            {
                //
                // Check if amount a negative one. If this is the case convert it
                // to a positive one.
                //
                double amount = 1.0f;
                double rate = 1.0f;

                double.TryParse(textEditRate2.EditValue.ToString(), out rate);

                if (rate < 0)
                {
                    rate = -rate;
                    textEditRate2.EditValue = rate;
                    textEditRate2.Refresh();
                }

                double.TryParse(txtAmount0.EditValue.ToString(), out amount);

                //
                //  Calculate currency exchange if enabled
                //
                set = true;
                textEdit_Excange.EditValue = amount * rate;
                set = false;
            }
            catch
            {
            }
        }

        private void textEdit_Excange_TextChanged(object sender, EventArgs e)
        {
            // The reverse of txtAmount0_TextChanged: an amount typed in the chosen currency is
            // divided by the rate to give the account amount. Example: 150 at rate 1.5 gives 100
            // in txtAmount0.
            if (!set)
            {
                try
                {
                    //
                    // Check if amount a negative one. If this is the case convert it
                    // to a positive one.
                    //
                    double amount = 1.0f;
                    double rate = 1.0f;

                    double.TryParse(textEdit_Excange.EditValue.ToString(), out amount);

                    if (amount < 0)
                    {
                        amount = -amount;
                        textEdit_Excange.EditValue = amount;
                        textEdit_Excange.Refresh();
                    }

                    //
                    //  Calculate currency exchange if enabled
                    //
                    if (textEdit_Excange.Visible)
                    {
                        double.TryParse(textEditRate2.EditValue.ToString(), out rate);
                        set = true;
                        txtAmount0.EditValue = amount / rate;
                        set = false;
                    }
                }
                catch
                {
                }
            }
        }

        private void txtAmount2_TextChanged(object sender, EventArgs e)
        {
            // Typing a target amount recomputes the source amount as the target divided by
            // textEditRate1, the inverse of txtAmount1_TextChanged. Example: 150 at rate 1.5 gives
            // 100. set is raised around the write so txtAmount1_TextChanged does not recompute
            // txtAmount2 in turn.
            if (!set)
            {
                try
                {
                    //
                    // Check if amount a negative one. If this is the case convert it
                    // to a positive one.
                    //
                    double amount = 1.0f;
                    //
                    // Rate ist eigentlich da
                    //
                    double rate = 1.0f;

                    double.TryParse(txtAmount2.EditValue.ToString(), out amount);

                    if (amount < 0)
                    {
                        amount = -amount;
                        txtAmount2.EditValue = amount;
                        txtAmount2.Refresh();
                    }

                    // With equal currencies, the rate editor is hidden and holds 1, so both
                    // amounts stay equal.
                    double.TryParse(textEditRate1.EditValue.ToString(), out rate);


                    set = true;
                    txtAmount1.EditValue = amount / rate;
                    set = false;
                }
                catch
                {
                }
            }
        }

        private void txtAmount1_TextChanged(object sender, EventArgs e)
        {
            // Typing a source amount recomputes the target amount as the source times
            // textEditRate1. Example: 100 at rate 1.5 gives 150; with the same currency the rate
            // is 1, and txtAmount2 simply mirrors the entry.
            if (!set)
            {
                try
                {
                    //
                    // Check if amount a negative one. If this is the case convert it
                    // to a positive one.
                    //
                    double amount = 1.0f;
                    //
                    // Rate ist eigentlich da
                    //
                    double rate = 1.0f;

                    double.TryParse(txtAmount1.EditValue.ToString(), out amount);

                    if (amount < 0)
                    {
                        amount = -amount;
                        txtAmount1.EditValue = amount;
                        txtAmount1.Refresh();
                    }

                    double.TryParse(textEditRate1.EditValue.ToString(), out rate);


                    set = true;
                    txtAmount2.EditValue = amount * rate;
                    set = false;
                }
                catch
                {
                }
            }
        }

        private void textEditRate1_TextChanged(object sender, EventArgs e)
        {
            // Like textEditRate2_TextChanged, this ignores set, so rate writes from showRate and
            // SetOldTransferRate also recompute txtAmount2 from txtAmount1. Example: a source
            // amount of 100 and a new rate of 2 give 200.
            try
            {
                //
                // Check if amount a negative one. If this is the case convert it
                // to a positive one.
                //
                double amount = 1.0f;
                double rate = 1.0f;

                double.TryParse(textEditRate1.EditValue.ToString(), out rate);

                // Flipping negative rates also normalises the negative quotient SetOldTransferRate
                // can produce from a transfer's opposite-signed amounts.
                if (rate < 0)
                {
                    rate = -rate;
                    textEditRate1.EditValue = rate;
                    textEditRate1.Refresh();
                }

                double.TryParse(txtAmount1.EditValue.ToString(), out amount);

                set = true;
                txtAmount2.EditValue = amount * rate;
                set = false;
            }
            catch
            {
            }
        }

        #endregion
        
        #region Edit-Stuff
        //
        // You can add comboboxes.
        // On the enter event show the list.
        // Add in onselect the "new" if selected do a event catching and show your screen. 
        //
        private void cboPayee_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Only the appended "new" string opens the ManagePayee dialog; picking a Payee object
            // needs no action here.
            string noText = Config.Language.GetTranslation("Transaction.new", "new");
            if (cboPayee.SelectedItem != null && cboPayee.SelectedItem.GetType() == typeof(string))
            {
                if (cboPayee.SelectedItem as string == noText)
                {
                    ManagePayee frmPayee = new ManagePayee(null);
                    // The index is remembered so the reload can fall back to the same position if
                    // the new payee is not found by name.
                    int selectedIndex = cboPayee.SelectedIndex;
                    if (frmPayee.ShowDialog() == DialogResult.OK)
                    {
                        Payee payee = frmPayee.Payee;
                        List<Payee> payees = DALManager.GetAllPayees();
                        // The list is rebuilt from DALManager so it includes the payee saved by
                        // the dialog, with "new" appended last again.
                        cboPayee.Properties.Items.Clear();
                        cboPayee.Properties.Items.AddRange(payees);
                        cboPayee.Properties.Items.Add(noText);
                        cboPayee.SelectedIndex = selectedIndex;
                        int i = 0;
                        // Selects the first entry whose name equals the payee returned by the
                        // dialog.
                        foreach (Payee item in cboPayee.Properties.Items)
                        {
                            if (item.Name == payee.Name)
                            {
                                cboPayee.SelectedIndex = i;
                                break;
                            }
                            i++;
                        }
                    }
                    else
                    {
                        // Cancelling clears the selection so "new" does not remain chosen.
                        cboPayee.SelectedIndex = -1;
                    }
                }
            }
        }

        private void cboCategory_SelectedIndexChanged(object sender, EventArgs e)
        {

            // Every category change first empties the subcategory list and selection, so a
            // subcategory from another category cannot stay selected.
            cboSubCategory.Properties.Items.Clear();
            cboSubCategory.SelectedIndex = -1;

            // A cleared selection stops here with the subcategory list empty. This includes the -1
            // set below after a cancelled or duplicate entry.
            if (cboCategory.SelectedIndex == -1)
                return;

            string noText = Config.Language.GetTranslation("Transaction.new", "new");
            if (cboCategory.SelectedItem.GetType() == typeof(string))
            {
                if (cboCategory.SelectedItem as string == noText)
                {
                    #region add new Category
                    AddEditCategory frmtype = new AddEditCategory(true, null, 0.0d);
                    if (frmtype.ShowDialog() == DialogResult.OK)
                    {
                        // This uses the same type pairing as LoadValues: deposit with Income,
                        // otherwise Expense.
                        ExpenseType Etype = ExpenseType.Expense;
                        if (transactionType == TransactionType.Deposit)
                        {
                            Etype = ExpenseType.Income;
                        }

                        // The new name is checked case-insensitively against existing categories
                        // of the same type. A duplicate is reported and nothing is saved.
                        Category category = DALManager.GetAllCategories().Find(p => p.Name.ToLower() == frmtype.NewName.ToLower() && p.ExpenseType == Etype);
                        if (category != null)
                        {
                            MyMessageBox.ShowBox(Config.ApplicationNameWithoutVersion, Config.Language.GetTranslation("Categorie.stillExist", "This category still exists!"), Config.Language.GetTranslation("Ok", "Ok"), MyMessageBoxImage.ExclamationMark);
                            cboCategory.SelectedIndex = -1;
                            return;
                        }

                        category = new Category();
                        category.Name = frmtype.NewName;
                        category.MonthlyLimit = frmtype.NewMonthlyLimit;
                        category.ExpenseType = Etype;
                        DALManager.AddEditCategory(category);

                        // The reloaded list keeps only categories of this type, plus "new".
                        // Setting SelectedIndex to the new category re-enters this handler with a
                        // Category selected, and the else branch then fills its subcategory list.
                        List<Category> categories = DALManager.GetAllCategories();
                        cboCategory.Properties.Items.Clear();
                        cboCategory.Properties.Items.AddRange(categories.FindAll(c => c.ExpenseType == Etype));
                        cboCategory.Properties.Items.Add(noText);
                        //
                        // Content not found. IndexOf returns -1
                        //
                        int count = 0;
                        foreach (Category pType in cboCategory.Properties.Items)
                        {
                            if (pType.Name == category.Name)
                            {
                                cboCategory.SelectedIndex = count;
                                break;
                            }
                            count++;
                        }
                    }
                    else
                    {
                        cboCategory.SelectedIndex = -1;
                    }
                    #endregion
                }
            }
            else
            {
                Category category = cboCategory.SelectedItem as Category;
                if (category == null)
                    return;

                // A real category lists its subcategories from DALManager with "new" appended, so
                // a subcategory can also be created from here.
                cboSubCategory.Properties.Items.Clear();
                cboSubCategory.Properties.Items.AddRange(DALManager.GetAllSubCategories().FindAll(s => s.CategoryID == category.ID));
                cboSubCategory.Properties.Items.Add(noText);
            }
        }

        private void cboSubCategory_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cboSubCategory.SelectedIndex == -1)
                return;

            // Only the "new" entry does anything, and only when a Category object is selected,
            // because the new subcategory is stored under that category's ID.
            string noText = Config.Language.GetTranslation("Transaction.new", "new");
            if (cboSubCategory.SelectedItem.GetType() == typeof(string) && cboSubCategory.SelectedItem as string == noText)
            {
                if (cboCategory.SelectedItem != null && cboCategory.SelectedItem.GetType() == typeof(Category))
                {
                    Category category = cboCategory.SelectedItem as Category;
                    #region add new Category
                    AddEditCategory frmtype = new AddEditCategory(false, null, 0.0d);
                    if (frmtype.ShowDialog() == DialogResult.OK)
                    {
                        // The duplicate check compares names case-insensitively within the
                        // selected category only, so the same name under another category is
                        // allowed.
                        SubCategory prtype = DALManager.GetAllSubCategories().Find(p => p.Name.ToLower() == frmtype.NewName.ToLower() && p.CategoryID == category.ID);
                        if (prtype != null)
                        {
                            MyMessageBox.ShowBox(Config.ApplicationNameWithoutVersion, Config.Language.GetTranslation("Categorie.stillExist", "This category still exists!"), Config.Language.GetTranslation("Ok", "Ok"), MyMessageBoxImage.ExclamationMark);
                            cboSubCategory.SelectedIndex = -1;
                            return;
                        }

                        prtype = new SubCategory();
                        prtype.Name = frmtype.NewName;
                        prtype.MonthlyLimit = frmtype.NewMonthlyLimit;
                        prtype.CategoryID = category.ID;
                        DALManager.AddEditSubCategory(prtype);

                        // After saving, the list is rebuilt for the category and the new
                        // subcategory is selected by name.
                        cboSubCategory.Properties.Items.Clear();
                        cboSubCategory.Properties.Items.AddRange(DALManager.GetAllSubCategories().FindAll(s => s.CategoryID == category.ID));
                        cboSubCategory.Properties.Items.Add(noText);
                        //
                        // Content not found. IndexOf returns -1
                        //
                        int count = 0;
                        foreach (SubCategory pType in cboSubCategory.Properties.Items)
                        {
                            if (pType.Name == prtype.Name)
                            {
                                cboSubCategory.SelectedIndex = count;
                                break;
                            }
                            count++;
                        }
                    }
                    else
                    {
                        cboSubCategory.SelectedIndex = -1;
                    }
                    #endregion
                }
            }
        }

        #endregion
    }
}
