using System;
using DevExpress.XtraEditors;
using Obrotia.Configuration;
using Obrotia.MoneyManager.BO;
using Obrotia.MoneyManager.DAL;

namespace Obrotia.MoneyManager
{
    /// <summary>
    /// Books a transaction from a booking (template) on the date given.
    /// </summary>
    public class AddTransactionFromBooking : Transactions.TemplateSelection
    {
        private readonly DateEdit dtpDate;
        private Transaction result;

        public AddTransactionFromBooking()
            : base(DALManager.GetAllBookings())
        {
            Text = Config.Language.GetTranslation("Mainform.btnAddBooking", "Add from booking");
            dtpDate = AddRow(Config.Language.GetTranslation("ManageTransaction.lblDate", "Date"), new DateEdit { EditValue = DateTime.Now });
        }

        /// <summary>The booked transaction; null until OK.</summary>
        public Transaction Result
        {
            get { return result; }
        }

        protected override bool Save()
        {
            if (!base.Save())
            {
                return false;
            }
            Booking booking = Selection;
            Transaction transaction = new Transaction();
            transaction.AccountID = booking.AccountID;
            transaction.Amount = booking.Amount;
            transaction.Amount2 = booking.Amount2;
            transaction.CategoryID = booking.CategoryID;
            transaction.SubCategoryID = booking.SubCategoryID;
            transaction.Memo = booking.Memo;
            transaction.Number = booking.Number;
            transaction.PayeeID = booking.PayeeID;
            transaction.TransactionType = booking.TransactionType;
            transaction.Date = (DateTime)dtpDate.EditValue;
            DALManager.AddEditTransaction(transaction);
            result = transaction;
            return true;
        }
    }
}
