using System;
using DevExpress.XtraEditors;
using Obrotia.Configuration;
using Obrotia.MoneyManager.BO;
using Obrotia.MoneyManager.DAL;

namespace Obrotia.MoneyManager.Transactions
{
    /// <summary>
    /// Edits an account's opening balance: its amount and date.
    /// </summary>
    public class EditOpeningTransaction : DialogForm
    {
        private readonly Transaction transaction;
        private readonly SpinEdit txtBalance;
        private readonly DateEdit dtpDate;
        private Transaction result;

        public EditOpeningTransaction(string transactionID)
            : base(Config.Language.GetTranslation("EditOpeningTransaction.Title", "Opening balance"))
        {
            transaction = DALManager.GetTransaction(transactionID);
            Text += " - " + transaction.AccountName;
            txtBalance = AddRow(Config.Language.GetTranslation("ManageAccount.lblBalance", "Balance"), new SpinEdit());
            txtBalance.EditValue = (decimal)transaction.Amount;
            txtBalance.Properties.Mask.Culture = MoneyFormatter.Default.GetCulture(transaction.CurrencyCode);
            dtpDate = AddRow(Config.Language.GetTranslation("ManageTransaction.lblDate", "Date"), new DateEdit { EditValue = transaction.Date });
        }

        /// <summary>The saved transaction; null until OK.</summary>
        public Transaction Result
        {
            get { return result; }
        }

        protected override bool Save()
        {
            transaction.Amount = Convert.ToDouble(txtBalance.EditValue);
            transaction.Date = (DateTime)dtpDate.EditValue;
            DALManager.AddEditTransaction(transaction);
            result = transaction;
            return true;
        }
    }
}
