using System;
using System.IO;
using System.Linq;
using Obrotia.MoneyManager.BO;
using Obrotia.MoneyManager.DAL;
using Xunit;

namespace MoneyManager.Tests
{
    /// <summary>
    /// The data layer over SQLite, as the money manager uses it. Its state is static (one loaded
    /// profile), so all cases live in this one class and run one after another.
    /// </summary>
    public class DataLayerTests
    {
        static DataLayerTests()
        {
            // The program's data and settings folders follow the user's; point them at a new folder.
            string home = Path.Combine(Path.GetTempPath(), "MoneyManager.Tests");
            if (Directory.Exists(home))
            {
                Directory.Delete(home, true);
            }
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(home, "data"));
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(home, "config"));
        }

        private static DBManager Db
        {
            get { return DBManager.Instance; }
        }

        private static Profile Load(string name)
        {
            Profile profile = new Profile { Name = name, DataLocation = Path.Combine(name, name + ".profile") };
            Db.Profiles.Add(profile);
            Db.LoadProfile(profile, null);
            return profile;
        }

        private static void Reload(Profile profile)
        {
            Db.UnloadProfile();
            Db.LoadProfile(profile, null);
        }

        private static Account NewAccount(string name)
        {
            Account account = new Account { Name = name, AccountType = "Bank", CurrencyCode = "USD" };
            DALManager.AddEditAccount(account);
            return account;
        }

        [Fact]
        public void AccountPayeeAndTransactionAreReadBackAfterReloadingTheProfile()
        {
            Profile profile = Load("Reload");
            Account account = NewAccount("Giro");
            Payee payee = new Payee { Name = "Grocer" };
            DALManager.AddEditPayee(payee);
            DateTime date = new DateTime(2024, 3, 1, 10, 30, 0);
            DALManager.AddEditTransaction(new Transaction { AccountID = account.ID, PayeeID = payee.ID, Amount = -12.5, Date = date, Memo = "bread" });

            Reload(profile);

            Assert.Equal("Giro", Assert.Single(DALManager.GetAllAccounts()).Name);
            Assert.Equal("Grocer", Assert.Single(DALManager.GetAllPayees()).Name);
            Transaction t = Assert.Single(DALManager.GetAllTransactions());
            Assert.Equal(new object[] { "Giro", "Grocer", -12.5, date, "bread", TransactionType.Payment },
                new object[] { t.AccountName, t.PayeeName, t.Amount, t.Date, t.Memo, t.TransactionType });
        }

        [Fact]
        public void TransferGetsItsMirrorAndDeletingItRemovesBoth()
        {
            Profile profile = Load("Transfer");
            Account from = NewAccount("Giro");
            Account to = NewAccount("Savings");
            Transaction transfer = new Transaction { AccountID = from.ID, PayeeID = to.ID, Amount = -100, Amount2 = 100, TransactionType = TransactionType.Transfer };
            DALManager.AddEditTransaction(transfer);

            Reload(profile);
            Transaction mirror = DALManager.GetAllTransactions().Single(t => t.AccountID == to.ID);
            Assert.Equal(new object[] { transfer.ID, from.ID, 100.0, "Giro" }, new object[] { mirror.ID, mirror.PayeeID, mirror.Amount, mirror.PayeeName });
            Assert.Equal(2, DALManager.GetAllTransactions().Count);

            DALManager.DeleteTransaction(mirror.ID);
            Assert.Empty(DALManager.GetAllTransactions());
            Reload(profile);
            Assert.Empty(DALManager.GetAllTransactions());
        }

        [Fact]
        public void PayeeWithAnEmptyNameSortsFirst()
        {
            Profile profile = Load("Sort");
            foreach (string name in new[] { "Grocer", "", "Bakery" })
            {
                DALManager.AddEditPayee(new Payee { Name = name });
            }

            Reload(profile);

            Assert.Equal(new[] { "", "Bakery", "Grocer" }, DALManager.GetAllPayees().Select(p => p.Name));
        }

        [Fact]
        public void RepeatingTransactionKeepsItsRecurrenceXml()
        {
            Profile profile = Load("Repeat");
            Booking booking = new Booking { Name = "Rent", AccountID = NewAccount("Giro").ID, Amount = -700 };
            DALManager.AddEditBooking(booking);
            const string xml = "<RecurrenceInfo Start=\"01/01/2024 00:00:00\" WeekDays=\"0\" DayNumber=\"1\" Periodicity=\"1\" Type=\"2\" Version=\"1\" />";
            RepeatingTransaction repeating = new RepeatingTransaction { BookingID = booking.ID, RecurrenceType = RecurrenceType.Monthly, RecurrenceInfo = xml, StartDate = new DateTime(2024, 1, 1) };
            DALManager.AddEditRepeatingTransaction(repeating);
            DALManager.AddRecurredInfo(repeating.ID, new DateTime(2024, 2, 1));

            Reload(profile);

            RepeatingTransaction read = Assert.Single(DALManager.GetAllRepeatingTransactions());
            Assert.Equal(new object[] { xml, RecurrenceType.Monthly, "Rent", new DateTime(2024, 2, 1) },
                new object[] { read.RecurrenceInfo, read.RecurrenceType, read.BookingName, Assert.Single(read.RecurredDates) });

            // Loading the booking looked its account up; the file must be free for the next write.
            DALManager.AddEditPayee(new Payee { Name = "Landlord" });
            Reload(profile);
            Assert.Equal("Landlord", Assert.Single(DALManager.GetAllPayees()).Name);
        }
    }
}
