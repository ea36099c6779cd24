using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraPivotGrid;
using Obrotia.Configuration;
using Obrotia.MoneyManager;
using Obrotia.MoneyManager.BO;
using Obrotia.MoneyManager.DAL;
using Obrotia.MoneyManager.OnlineBanking;
using VersionServer = UpdateServer.VersionServer;
using Xunit;

namespace MoneyManagerApp.Tests
{
    /// <summary>
    /// The money manager's jobs through its own screens and helpers, on a new profile. The data layer
    /// holds one loaded profile, so all cases share it and run one after another.
    /// </summary>
    public class ProgramJobsTests
    {
        private static readonly Account account;

        static ProgramJobsTests()
        {
            // The program's data and settings folders follow the user's; point them at a new folder.
            string home = Path.Combine(Path.GetTempPath(), "MoneyManagerApp.Tests");
            if (Directory.Exists(home))
            {
                Directory.Delete(home, true);
            }
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(home, "data"));
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(home, "config"));
            // The export and import dialogs open on the user's desktop; where that folder is missing and the last
            // folder that Mono's file dialog remembers (~/.mono/mwf_config) is gone, the dialog never opens.
            Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop));
            Profile profile = new Profile { Name = "Test", DataLocation = Path.Combine("Test", "Test.profile"), DefaultCurrencyCode = "USD" };
            DBManager.Instance.Profiles.Add(profile);
            DBManager.Instance.LoadProfile(profile, null);
            account = new Account { Name = "Checking", AccountType = "Bank", CurrencyCode = "USD" };
            DALManager.AddEditAccount(account);
            // The opening balance, booked as the account editors do.
            Category accounts = DALManager.GetAllCategories().Find(c => c.Name == CategoryTranslation.getAccountTranslation());
            DALManager.AddEditTransaction(new Transaction
            {
                TransactionType = TransactionType.Special, AccountID = account.ID, Amount = 100, Date = DateTime.Today.AddDays(-10),
                CategoryID = accounts.ID, SubCategoryID = DALManager.GetAllSubCategories().Find(s => s.CategoryID == accounts.ID && s.Name == CategoryTranslation.getOpeningTranslation()).ID,
                PayeeID = account.ID, CurrencyCode = "USD"
            });
        }

        internal static T Field<T>(object owner, string name)
        {
            return (T)owner.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(owner);
        }

        /// <summary>Calls a private method of the program's, by default as an event handler.</summary>
        internal static void Call(object owner, string name, params object[] args)
        {
            owner.GetType().GetMethod(name, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(owner, args.Length == 0 ? new object[] { null, EventArgs.Empty } : args);
        }

        [Fact]
        public void PaymentSavedThroughTheEditorLandsInTheDatabaseUnderAnExpenseCategory()
        {
            int categories = DALManager.GetAllCategories().Count;
            using (ManageTransaction dialog = new ManageTransaction(Guid.Empty.ToString(), TransactionType.Payment, account.ID))
            {
                Field<AddEditTransaction>(dialog, "addEditTransaction").UpdateValues(TransactionType.Payment, account.ID, "7", "Household", "", "Grocer", "weekly", 12.5, 0);
                Field<DateEdit>(dialog, "dtpDate").EditValue = DateTime.Today;
                Call(dialog, "btnOK_Click");
                Assert.NotNull(dialog.Result);
            }

            DBManager.Instance.UnloadProfile();
            DBManager.Instance.LoadProfile(DBManager.Instance.Profiles[0], null);
            Transaction saved = DALManager.GetAllTransactions().Find(t => t.PayeeName == "Grocer");
            Assert.Equal(-12.5, saved.Amount);
            Assert.Equal(TransactionType.Payment, saved.TransactionType);
            Assert.Equal(ExpenseType.Expense, DALManager.GetAllCategories().Find(c => c.ID == saved.CategoryID).ExpenseType);
            // The payee is new, the category is the existing one.
            Assert.Equal(categories, DALManager.GetAllCategories().Count);
        }

        [Fact]
        public void MainWindowOpensTheProfileWithItsDataInTheViews()
        {
            using (Mainform form = new Mainform())
            {
                MethodInfo open = typeof(Mainform).GetMethod("OpenProfile", BindingFlags.NonPublic | BindingFlags.Instance);
                Assert.True((bool)open.Invoke(form, new object[] { DBManager.Instance.Profiles[0] }));
                Assert.Contains("Test", form.Text);
                GridView accounts = Field<GridView>(Field<AccountsViewer>(form, "accountsViewer"), "gvAccounts");
                Assert.Contains(Enumerable.Range(0, accounts.RowCount), r => ((Account)accounts.GetRow(r)).Name == "Checking");
            }
        }

        [Fact]
        public void RatesDownloadedAtTheStartAreStoredForTheCurrenciesListed()
        {
            // The stand-in rates service (stubs/UpdateServer) on a free port, with rates.ini beside its data file: eleven
            // listed currencies (a download of fewer keeps the stored rates) and gold, which the program doesn't list.
            string folder = Path.Combine(Path.GetTempPath(), "MoneyManagerApp.Tests");
            File.WriteAllText(Path.Combine(folder, "rates.ini"), "[USD]\nAUD=1.47\nBGN=1.78\nBRL=4.9\nCAD=1.33\nCHF=0.85\nCNY=7.1\n" +
                "CZK=22.4\nDKK=6.8\nEUR=0.91\nGBP=0.79\nJPY=141.5\nXAU=0.0005\n");
            TcpListener port = new TcpListener(IPAddress.Loopback, 0);
            port.Start();
            int number = ((IPEndPoint)port.LocalEndpoint).Port;
            port.Stop();
            VersionServer server = new VersionServer(Path.Combine(folder, "updates.ini"), number);
            RateUpdater.updateUrl = server.Url + "rates?base={0}";
            try
            {
                // As the program does at its start.
                new RateUpdater().downloadRatesInBackground();
                Dictionary<string, double> rates = DBManager.Instance.GetRates();
                for (DateTime end = DateTime.Now.AddSeconds(30); rates.Count < 12 && DateTime.Now < end; )
                {
                    System.Threading.Thread.Sleep(100);
                    try
                    {
                        rates = DBManager.Instance.GetRates();
                    }
                    catch (System.Xml.XmlException)
                    {
                        // Read while being written.
                    }
                }

                Assert.Equal(new[] { 0.91, 0.79, 1 }, new[] { rates["EUR"], rates["GBP"], rates["USD"] });
                Assert.False(rates.ContainsKey("XAU"));
            }
            finally
            {
                server.Dispose();
                File.Delete(Config.RatingsFile);
            }
        }

        [Fact]
        public void EveryPredefinedReportLoadsItsLayout()
        {
            using (SummaryView view = new SummaryView())
            {
                view.RefreshData();
                Control views = Field<Control>(view, "cboViews");
                for (int index = 0; index <= 22; index++)
                {
                    views.Tag = index.ToString();
                    Call(view, "cboViews_EditValueChanged");
                }
                // The last one, balance by year: accounts in rows, years in columns.
                Assert.Equal(PivotArea.RowArea, Field<PivotGridField>(view, "fieldAccount").Area);
                Assert.True(Field<PivotGridField>(view, "fieldAccount").Visible);
                Assert.False(Field<PivotGridField>(view, "fieldMonth").Visible);
            }
        }

        [Fact]
        public void ExpenseReportListsPaymentsAndIncomeReportDeposits()
        {
            Category household = DALManager.GetAllCategories().Find(c => c.Name == "Household");
            Category income = DALManager.GetAllCategories().Find(c => c.ExpenseType == ExpenseType.Income);
            DALManager.AddEditTransaction(new Transaction { TransactionType = TransactionType.Payment, AccountID = account.ID, Amount = -8, Date = DateTime.Today, CategoryID = household.ID, CurrencyCode = "USD" });
            DALManager.AddEditTransaction(new Transaction { TransactionType = TransactionType.Deposit, AccountID = account.ID, Amount = 900, Date = DateTime.Today, CategoryID = income.ID, CurrencyCode = "USD" });
            using (SummaryView view = new SummaryView())
            {
                view.RefreshData();
                Control views = Field<Control>(view, "cboViews");
                IListSource report = Field<PivotGridControl>(view, "grdTransactions");
                // Monthly expenses by category, then monthly income by category.
                views.Tag = "0";
                Call(view, "cboViews_EditValueChanged");
                List<string> expenses = report.GetList().Cast<PivotChartRow>().Select(r => r.Arguments).ToList();
                views.Tag = "8";
                Call(view, "cboViews_EditValueChanged");
                List<string> incomes = report.GetList().Cast<PivotChartRow>().Select(r => r.Arguments).ToList();

                Assert.Contains(household.Name, expenses);
                Assert.DoesNotContain(income.Name, expenses);
                Assert.Contains(income.Name, incomes);
                Assert.DoesNotContain(household.Name, incomes);
            }
        }

        [Fact]
        public void StatementLineMatchingAPurposeTemplateIsAssignedAutomatically()
        {
            Category household = DALManager.GetAllCategories().Find(c => c.Name == "Household");
            DALManager.AddEditOnlineTemplate(new OnlineBankingTemplate
            {
                Type = TemplateType.Verwendungszweck, Content = "rent", Exact = false, Income = false, CategoryId = household.ID, AccountId = account.ID
            });
            BankTransaction line = new BankTransaction { Value = -500, BookingDate = DateTime.Today, Currency = "USD", Purposes = new List<string> { "Rent January" } };
            BankTransaction other = new BankTransaction { Value = -20, BookingDate = DateTime.Today, Currency = "USD", Purposes = new List<string> { "Cinema" } };

            Assert.True(OnlineBankingHelper.checkTamplate(line, account, null));
            Assert.False(OnlineBankingHelper.checkTamplate(other, account, null));

            Assert.Equal(Assign.Auto, line.Imported);
            Assert.Equal(Assign.Not, other.Imported);
            Assert.Equal(TransactionType.Payment, line.Transaction.TransactionType);
            Assert.Equal(household.ID, line.Transaction.CategoryID);
        }

        [Fact]
        public void TemplateWhosePayeeIsGoneIsAppliedWithoutAPayee()
        {
            Category household = DALManager.GetAllCategories().Find(c => c.Name == "Household");
            BankTransaction line = new BankTransaction { Value = -30, BookingDate = DateTime.Today, Currency = "USD", Purposes = new List<string> { "Rent" } };
            using (AssignOnlineTransaction dialog = new AssignOnlineTransaction(line, account))
            {
                Call(dialog, "setTemplate", new OnlineBankingTemplate { Income = false, CategoryId = household.ID, UserId = Guid.NewGuid().ToString(), Memo = "rent" });
                Assert.Equal(household.ID, ((Category)Field<ComboBoxEdit>(dialog, "comboBoxEdit_Category").SelectedItem).ID);
                Assert.Equal(-1, Field<ComboBoxEdit>(dialog, "comboBoxEdit_User").SelectedIndex);
            }
        }
    }
}
