using System;
using System.Collections.Generic;
using DevExpress.XtraEditors;
using Obrotia.Configuration;
using Obrotia.MoneyManager.BO;
using Obrotia.MoneyManager.DAL;

namespace Obrotia.MoneyManager
{
    /// <summary>
    /// Adds or edits an account without an online-banking link (see ManageAccountDE for the one with it).
    /// An empty or null ID adds an account, whose opening balance is booked on the date given.
    /// </summary>
    public class ManageAccount : DialogForm
    {
        private readonly Account account;
        private readonly ComboBoxEdit cboType, cboCurrency;
        private readonly TextEdit txtName, txtNumber;
        private readonly SpinEdit txtBalance;
        private readonly DateEdit dtpDate;
        private readonly MemoEdit txtComment;

        public ManageAccount(string accountID)
            : base(Config.Language.GetTranslation("ManageAccount.Title", "Manage Account"))
        {
            bool isNew = string.IsNullOrEmpty(accountID) || accountID == Guid.Empty.ToString();
            account = isNew ? new Account() : DALManager.GetAccount(accountID);

            cboType = AddRow(Config.Language.GetTranslation("ManageAccount.lblType", "Type"), new ComboBoxEdit());
            cboType.Properties.Items.AddRange(DBManager.Instance.GetAccountTypes());
            cboType.SelectedIndex = 0;
            txtName = AddRow(Config.Language.GetTranslation("ManageAccount.lblName", "Name"), new TextEdit { Text = account.Name });
            txtNumber = AddRow(Config.Language.GetTranslation("ManageAccount.lblNumber", "Number"), new TextEdit { Text = account.Number });
            cboCurrency = AddRow(Config.Language.GetTranslation("ManageAccount.lblCurrency", "Currency"), new ComboBoxEdit());
            List<Currency> currencies = DBManager.Instance.GetCurrencies();
            cboCurrency.Properties.Items.AddRange(currencies);
            cboCurrency.SelectedIndex = Math.Max(0, currencies.FindIndex(c => c.Code == (isNew ? DBManager.Instance.Profile.DefaultCurrencyCode : account.CurrencyCode)));
            if (isNew)
            {
                txtBalance = AddRow(Config.Language.GetTranslation("ManageAccount.lblBalance", "Balance"), new SpinEdit());
                dtpDate = AddRow(Config.Language.GetTranslation("ManageTransaction.lblDate", "Date"), new DateEdit { EditValue = DateTime.Now });
            }
            else
            {
                cboType.SelectedItem = account.AccountType;
                // The currency of an existing account cannot be changed.
                cboCurrency.Enabled = false;
            }
            txtComment = AddRow(Config.Language.GetTranslation("ManageAccount.lblComment", "Comment"), new MemoEdit { Text = account.Comment }, 48);
        }

        protected override bool Save()
        {
            if (string.IsNullOrEmpty(txtName.Text))
            {
                error.SetError(txtName, Config.Language.GetTranslation("ManageAccount.NoName", "Please enter an account name!"));
                return false;
            }
            if (DALManager.GetAllAccounts().Exists(a => a.Name == txtName.Text && a.ID != account.ID))
            {
                error.SetError(txtName, Config.Language.GetTranslation("Account.NameExists", "An account with this name still exists!"));
                return false;
            }
            if (txtBalance != null && !(dtpDate.EditValue is DateTime))
            {
                error.SetError(dtpDate, Config.Language.GetTranslation("ManageAccount.NoDate", "Please enter a date!"));
                return false;
            }
            account.AccountType = cboType.SelectedItem.ToString();
            account.Name = txtName.Text;
            account.Number = txtNumber.Text;
            account.CurrencyCode = ((Currency)cboCurrency.SelectedItem).Code;
            account.Comment = txtComment.Text;
            DALManager.AddEditAccount(account);

            if (txtBalance != null)
            {
                // The opening balance, booked under the account category like ManageAccountDE does.
                Transaction transaction = new Transaction();
                transaction.TransactionType = TransactionType.Special;
                transaction.AccountID = account.ID;
                transaction.Amount = Convert.ToDouble(txtBalance.EditValue);
                transaction.CategoryID = DALManager.GetAllCategories().Find(c => c.Name == CategoryTranslation.getAccountTranslation() && c.ExpenseType == ExpenseType.Income).ID;
                transaction.SubCategoryID = DALManager.GetAllSubCategories().Find(s => s.Name == CategoryTranslation.getOpeningTranslation() && s.CategoryID == transaction.CategoryID).ID;
                transaction.Date = (DateTime)dtpDate.EditValue;
                transaction.PayeeID = account.ID;
                transaction.CurrencyCode = account.CurrencyCode;
                DALManager.AddEditTransaction(transaction);
            }
            return true;
        }
    }
}
