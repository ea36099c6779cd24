using System;
using System.Drawing;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using DevExpress.XtraGrid;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraScheduler;
using DevExpress.XtraScheduler.UI;
using DevExpress.XtraTreeList;
using Obrotia.MoneyManager;
using Obrotia.MoneyManager.BO;
using Obrotia.MoneyManager.DAL;
using Xunit;
using static MoneyManagerApp.Tests.ProgramJobsTests;

namespace MoneyManagerApp.Tests
{
    /// <summary>
    /// The money manager's jobs that rest on the grid, tree and look-and-feel stand-ins, on the profile that
    /// ProgramJobsTests makes; in its collection, as the data layer holds one loaded profile.
    /// </summary>
    [Collection("Test collection for MoneyManagerApp.Tests.ProgramJobsTests")]
    public class StandInJobsTests
    {
        private static readonly Account account;

        static StandInJobsTests()
        {
            RuntimeHelpers.RunClassConstructor(typeof(ProgramJobsTests).TypeHandle);
            account = DALManager.GetAllAccounts().Find(a => a.Name == "Checking");
        }

        private static Payee NewPayee(string name)
        {
            Payee payee = new Payee { Name = name };
            DALManager.AddEditPayee(payee);
            return payee;
        }

        /// <summary>Shows a view in a window and answers the program's next message box with its first button.</summary>
        private static Form Show(Control view)
        {
            Form form = new Form { Size = new Size(1000, 600) };
            view.Dock = DockStyle.Fill;
            form.Controls.Add(view);
            form.Show();
            Timer timer = new Timer { Interval = 200 };
            timer.Tick += delegate
            {
                foreach (MyMessageBox box in Application.OpenForms.OfType<MyMessageBox>().ToList())
                {
                    box.DialogResult = DialogResult.OK;
                    timer.Stop();
                }
            };
            timer.Start();
            form.Disposed += delegate { timer.Dispose(); };
            return form;
        }

        [Fact]
        public void MonthlyRepeatingTransactionDueTodayIsBookedFromTheAlerts()
        {
            Payee landlord = NewPayee("Landlord");
            Booking rent = new Booking
            {
                Name = "Rent", TransactionType = TransactionType.Payment, AccountID = account.ID, PayeeID = landlord.ID, Amount = -700,
                CategoryID = DALManager.GetAllCategories().Find(c => c.Name == "Household").ID
            };
            DALManager.AddEditBooking(rent);

            using (ManageRepeatingTransactions dialog = new ManageRepeatingTransactions(Guid.Empty.ToString()))
            {
                ComboBoxEdit bookings = Field<ComboBoxEdit>(dialog, "cboBookings");
                bookings.SelectedItem = bookings.Properties.Items.Cast<Booking>().Single(b => b.ID == rent.ID);
                Field<RadioGroup>(dialog, "radioRecurrence").EditValue = "Monthly";
                Field<MonthlyRecurrenceControl>(dialog, "monthlyRecurrenceControl").RecurrenceInfo = new RecurrenceInfo { Type = DevExpress.XtraScheduler.RecurrenceType.Monthly, DayNumber = DateTime.Today.Day, Periodicity = 1 };
                Field<ComboBoxEdit>(dialog, "comboBoxEditStartMonth").SelectedIndex = DateTime.Today.Month - 1;
                Call(dialog, "btnOK_Click");
            }

            Alerts alerts = new Alerts();
            using (Show(alerts))
            {
                alerts.RefreshData();
                Application.DoEvents();
                TreeList due = Field<TreeList>(alerts, "trvBookings");
                Assert.Equal(1, due.Nodes.Count);
                // The fourth of five columns of equal width holds the link that adds the booking.
                Call(alerts, "trvBookings_MouseClick", null, new MouseEventArgs(MouseButtons.Left, 1, due.Width * 7 / 10, 8, 0));
                Assert.Equal(0, due.Nodes.Count);
            }

            Transaction booked = DALManager.GetAllTransactions().Single(t => t.PayeeID == landlord.ID);
            Assert.Equal(-700, booked.Amount);
            Assert.Equal(DateTime.Today, booked.Date.Date);
        }

        [Fact]
        public void SearchForAPayeeShowsOnlyItsTransactions()
        {
            Category household = DALManager.GetAllCategories().Find(c => c.Name == "Household");
            foreach (Payee payee in new[] { NewPayee("Employer"), NewPayee("Bakery") })
            {
                DALManager.AddEditTransaction(new Transaction
                {
                    TransactionType = TransactionType.Payment, AccountID = account.ID, PayeeID = payee.ID, CategoryID = household.ID,
                    Amount = -3, Date = DateTime.Today, CurrencyCode = "USD"
                });
            }

            TransactionsViewer viewer = new TransactionsViewer();
            using (Show(viewer))
            {
                viewer.RefreshData();
                Field<TextEdit>(viewer, "txtSearch").Text = "Employer";
                Application.DoEvents();

                DataGridView grid = Field<GridControl>(viewer, "grdTransactions").Controls.OfType<DataGridView>().Single();
                string[] shown = grid.Rows.Cast<DataGridViewRow>().Where(r => r.Visible).Select(r => ((Transaction)r.DataBoundItem).PayeeName).ToArray();
                Assert.Equal(new[] { "Employer" }, shown);

                // An entry of December 31 at noon counts to the current year.
                DALManager.AddEditTransaction(new Transaction
                {
                    TransactionType = TransactionType.Payment, AccountID = account.ID, PayeeID = NewPayee("Florist").ID, CategoryID = household.ID,
                    Amount = -5, Date = new DateTime(DateTime.Today.Year, 12, 31, 12, 0, 0), CurrencyCode = "USD"
                });
                viewer.RefreshData();
                Field<ComboBoxEdit>(viewer, "cboRange").SelectedIndex = (int)DateRange.CurrentYear;
                Field<TextEdit>(viewer, "txtSearch").Text = "Florist";
                Application.DoEvents();
                Assert.Contains(grid.Rows.Cast<DataGridViewRow>(), r => r.Visible && ((Transaction)r.DataBoundItem).PayeeName == "Florist");
            }
        }

        [Fact]
        public void AccountDeletedFromTheListIsGone()
        {
            Account holiday = new Account { Name = "Holiday fund", AccountType = "Bank", CurrencyCode = "USD" };
            DALManager.AddEditAccount(holiday);

            AccountsViewer viewer = new AccountsViewer();
            using (Show(viewer))
            {
                viewer.RefreshData();
                GridView view = Field<GridView>(viewer, "gvAccounts");
                view.FocusedRowHandle = Enumerable.Range(0, view.RowCount).Single(r => ((Account)view.GetRow(r)).ID == holiday.ID);
                Application.DoEvents();

                viewer.OnDelete();

                Assert.DoesNotContain(DALManager.GetAllAccounts(), a => a.ID == holiday.ID);
                Assert.Equal(DALManager.GetAllAccounts().Count, view.RowCount);
            }
        }
    }
}
