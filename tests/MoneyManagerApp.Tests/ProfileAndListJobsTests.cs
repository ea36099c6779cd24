using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraScheduler;
using DevExpress.XtraScheduler.Xml;
using DevExpress.XtraTab;
using DevExpress.XtraTreeList;
using DevExpress.XtraTreeList.Nodes;
using DevExpress.XtraWizard;
using Obrotia.Configuration;
using Obrotia.MoneyManager;
using Obrotia.MoneyManager.BO;
using Obrotia.MoneyManager.DAL;
using Obrotia.MoneyManager.ImportExport;
using Obrotia.MoneyManager.Wizard;
using Xunit;
using static MoneyManagerApp.Tests.ProgramJobsTests;

namespace MoneyManagerApp.Tests
{
    /// <summary>
    /// The money manager's profile wizard, profile import, category tree, currency transfer and list views,
    /// on the profile that ProgramJobsTests makes; in its collection, as the data layer holds one loaded profile.
    /// </summary>
    [Collection("Test collection for MoneyManagerApp.Tests.ProgramJobsTests")]
    public class ProfileAndListJobsTests
    {
        private static readonly Account account;

        static ProfileAndListJobsTests()
        {
            RuntimeHelpers.RunClassConstructor(typeof(ProgramJobsTests).TypeHandle);
            account = DALManager.GetAllAccounts().Find(a => a.Name == "Checking");
        }

        /// <summary>Answers the windows that the program opens next, as a user would, until the answer returns true.</summary>
        private static void Answer(Func<Form, bool> answer)
        {
            Timer timer = new Timer { Interval = 200 };
            timer.Tick += delegate
            {
                foreach (Form form in Application.OpenForms.Cast<Form>().ToList())
                {
                    if (answer(form))
                    {
                        timer.Dispose();
                        return;
                    }
                }
            };
            timer.Start();
        }

        /// <summary>Fills in the file dialog that opens next with a path and a file type (from 0), then accepts it.</summary>
        private static void AnswerFileDialog(string path, int type)
        {
            Answer(form =>
            {
                List<ComboBox> boxes = form.Controls.OfType<ComboBox>().Where(c => c.GetType() == typeof(ComboBox)).ToList();
                if (boxes.Count != 2 || !(form.AcceptButton is Button))
                {
                    return false;
                }
                boxes.Single(c => c.DropDownStyle == ComboBoxStyle.DropDownList).SelectedIndex = type;
                boxes.Single(c => c.DropDownStyle == ComboBoxStyle.DropDown).Text = path;
                ((Button)form.AcceptButton).PerformClick();
                return true;
            });
        }

        private static Form Show(Control view)
        {
            Form form = new Form { Size = new Size(1000, 600) };
            view.Dock = DockStyle.Fill;
            form.Controls.Add(view);
            form.Show();
            return form;
        }

        private static void WaitFor(Func<bool> done)
        {
            DateTime end = DateTime.Now.AddSeconds(30);
            while (!done() && DateTime.Now < end)
            {
                Application.DoEvents();
            }
            Assert.True(done());
        }

        private static void LoadTestProfile()
        {
            DBManager.Instance.UnloadProfile();
            DBManager.Instance.LoadProfile(DBManager.Instance.Profiles.Find(p => p.Name == "Test"), null);
        }

        [Fact]
        public void StartWizardMakesAProfileWithTheCurrencyChosenAndOpensTheSetup()
        {
            bool setupShown = false;
            try
            {
                using (StartWizard wizard = new StartWizard())
                {
                    wizard.Show();
                    Field<TextBox>(wizard, "textEdit_ProfileName").Text = "Family";
                    Field<CheckEdit>(wizard, "checkEdit_Password").Checked = false;
                    Call(wizard, "pictureBox_Euro_Click");
                    // The second part of the wizard (accounts, payees, categories) opens on the new profile; the user closes it.
                    Answer(form =>
                    {
                        if (form is Wizard2 && !setupShown)
                        {
                            // Closed after this answer, as closing asks first (no account yet): yes.
                            setupShown = true;
                            form.BeginInvoke(new Action(form.Close));
                        }
                        else if (form is MyMessageBox && setupShown)
                        {
                            form.DialogResult = DialogResult.OK;
                            return true;
                        }
                        return false;
                    });
                    Call(wizard, "wizardControl1_FinishClick", null, new CancelEventArgs());
                    WaitFor(() => wizard.DialogResult == DialogResult.OK);
                }

                Assert.True(setupShown);
                Assert.Equal("Family", DBManager.Instance.Profile.Name);
                // Its database holds the default categories, among them the one under which accounts book their openings and transfers.
                Category accounts = DALManager.GetAllCategories().Single(c => c.Name == CategoryTranslation.getAccountTranslation());
                Assert.Equal(new[] { "Chargeback", "New year", "Opening", "Transfer" },
                    DALManager.GetAllSubCategories().Where(c => c.CategoryID == accounts.ID).Select(c => c.Name));
                DBManager.Instance.LoadProfileList();
                Profile made = DBManager.Instance.Profiles.Single(p => p.Name == "Family");
                Assert.Equal("EUR", made.DefaultCurrencyCode);
                Assert.False(made.HasPassword);
                Assert.True(File.Exists(Path.Combine(Config.ProfileFolder, "Family", "Family.profile")));
            }
            finally
            {
                LoadTestProfile();
            }
        }

        [Fact]
        public void PasswordChangeAsksForTheProfilesOldPassword()
        {
            SettingsView settings = new SettingsView();
            try
            {
                using (Show(settings))
                {
                    settings.RefreshData();
                    Field<CheckEdit>(settings, "chkChangePassword").Checked = true;
                    TextBox old = Field<TextBox>(settings, "txtOldPassword");
                    DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider error = Field<DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider>(settings, "error");
                    // A guessed password is refused where the profile has one (none opens here, as SQLite has no encryption).
                    DBManager.Instance.Profile.HasPassword = true;
                    old.Text = "guessed";
                    Call(settings, "btnApplyChanges_Click");
                    Assert.Equal("Wrong password!", error.GetError(old));
                    // A profile without one asks for none, as at its opening.
                    DBManager.Instance.Profile.HasPassword = false;
                    old.Text = "";
                    Call(settings, "btnApplyChanges_Click");
                    Assert.Equal("", error.GetError(old));
                }
            }
            finally
            {
                DBManager.Instance.Profile.HasPassword = false;
            }
        }

        [Fact]
        public void SupportWebsiteThatCannotBeOpenedIsNamedInAMessage()
        {
            string path = Environment.GetEnvironmentVariable("PATH");
            string told = null;
            Obrotia.MoneyManager.Help.HelpControl help = new Obrotia.MoneyManager.Help.HelpControl();
            try
            {
                using (Show(help))
                {
                    // No program here opens web addresses.
                    Environment.SetEnvironmentVariable("PATH", "/nonexistent");
                    Answer(form =>
                    {
                        if (form.GetType().Name != "MessageBoxForm")
                        {
                            return false;
                        }
                        told = (string)form.GetType().GetField("msgbox_text", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).GetValue(form);
                        form.DialogResult = DialogResult.OK;
                        return true;
                    });
                    Call(help, "commandLink_Support_Click");
                }
            }
            finally
            {
                Environment.SetEnvironmentVariable("PATH", path);
            }
            Assert.Contains(Config.SupportUrl, told);
        }

        [Fact]
        public void ProfileExportedToAFileAndImportedUnderANewNameHoldsItsAccountsAndBankContacts()
        {
            string zip = Path.Combine(Config.SettingFolderPath, "Profile-Test.zip");
            string contact = Path.Combine(Config.getBankFolder("Test"), "12345678.xml");
            File.WriteAllText(contact, "<FinContact />");
            ImpExp wizard = new ImpExp();
            try
            {
                using (Show(wizard))
                {
                    XtraTabControl state = Field<XtraTabControl>(wizard, "xtraTabControl1");
                    XtraTabPage done = Field<XtraTabPage>(wizard, "xtraTabPage3");
                    // Export one profile: the user picks it, then the file.
                    Call(wizard, "commandLink_ExportOne_Click");
                    ImageListBoxControl profiles = Field<ImageListBoxControl>(wizard, "lstProfiles");
                    profiles.SelectedIndex = Enumerable.Range(0, profiles.Items.Count).Single(i => profiles.Items[i].ToString() == "Test");
                    AnswerFileDialog(zip, 0);
                    Call(wizard, "wizardControl1_NextClick", null, new WizardCommandButtonClickEventArgs(null));
                    Call(wizard, "wizardControl1_FinishClick", null, new CancelEventArgs());
                    WaitFor(() => state.SelectedTabPage == done);

                    // Import it: the file's profile is offered under its own name, the one loaded here; the user ticks it and renames it.
                    AnswerFileDialog(zip, 0);
                    Call(wizard, "commandLink_Import_Click");
                    GridView entries = Field<GridView>(wizard, "gridView1");
                    Assert.Equal("Test", entries.GetRowCellValue(0, entries.Columns["Name"]));
                    entries.SetRowCellValue(0, "Selected", true);
                    entries.SetRowCellValue(0, "Name", "Holiday");
                    Call(wizard, "wizardControl1_NextClick", null, new WizardCommandButtonClickEventArgs(null));
                    Call(wizard, "wizardControl1_FinishClick", null, new CancelEventArgs());
                    WaitFor(() => state.SelectedTabPage == done);
                    Assert.Equal("Operation succesfully completed!", Field<LabelControl>(wizard, "labelControl_Completed").Text);
                }

                DBManager.Instance.UnloadProfile();
                DBManager.Instance.LoadProfile(DBManager.Instance.Profiles.Single(p => p.Name == "Holiday"), null);
                Assert.Contains(DALManager.GetAllAccounts(), a => a.Name == "Checking");
                Assert.True(File.Exists(Path.Combine(Config.getBankFolder("Holiday"), "12345678.xml")));
            }
            finally
            {
                File.Delete(contact);
                LoadTestProfile();
            }
        }

        private static TreeListNode Node(TreeListNodes nodes, Func<TreeListNode, bool> which)
        {
            return nodes.Cast<TreeListNode>().Single(which);
        }

        /// <summary>Adds under the node selected, answering the name dialog as the user does.</summary>
        private static void AddCategory(CategoriesViewer viewer, string name)
        {
            Answer(form =>
            {
                if (!(form is AddEditCategory))
                {
                    return false;
                }
                form.Controls.OfType<TextEdit>().First().Text = name;
                form.AcceptButton.PerformClick();
                return true;
            });
            viewer.OnAdd();
        }

        [Fact]
        public void CategoryAndSubcategoryAddedInTheTreeAreListedAgain()
        {
            CategoriesViewer viewer = new CategoriesViewer();
            using (Show(viewer))
            {
                viewer.RefreshData();
                TreeList tree = Field<TreeList>(viewer, "treeCategories");
                tree.SetFocusedNode(Node(tree.Nodes, n => ExpenseType.Expense.Equals(n.Tag)));
                AddCategory(viewer, "Garden");
                // Add selects the new category, so the next one is its subcategory.
                AddCategory(viewer, "Seeds");

                viewer.RefreshData();
                TreeListNode garden = Node(Node(tree.Nodes, n => ExpenseType.Expense.Equals(n.Tag)).Nodes, n => "Garden".Equals(n.GetValue(0)));
                Assert.Equal(new object[] { "Seeds" }, garden.Nodes.Cast<TreeListNode>().Select(n => n.GetValue(0)));
            }
        }

        [Fact]
        public void TransferToAnAccountInAnotherCurrencyArrivesConvertedWithTheStoredRates()
        {
            Account euro = new Account { Name = "Euro savings", AccountType = "Bank", CurrencyCode = "EUR" };
            DALManager.AddEditAccount(euro);
            Category accounts = DALManager.GetAllCategories().Find(c => c.Name == CategoryTranslation.getAccountTranslation());
            DALManager.AddEditTransaction(new Transaction
            {
                TransactionType = TransactionType.Special, AccountID = euro.ID, Amount = 0, Date = DateTime.Today.AddDays(-10), CategoryID = accounts.ID,
                SubCategoryID = DALManager.GetAllSubCategories().Find(s => s.CategoryID == accounts.ID && s.Name == CategoryTranslation.getOpeningTranslation()).ID,
                PayeeID = euro.ID, CurrencyCode = "EUR"
            });
            DBManager.Instance.SaveRates(new Dictionary<string, double> { { "USD", 1 }, { "EUR", 0.8 }, { "GBP", 0.7777 } });
            try
            {
                // A payment of 100 keeps its amount when its currency is changed twice; the converted one shows 77.77 pounds.
                using (ManageTransaction payment = new ManageTransaction(Guid.Empty.ToString(), TransactionType.Payment, account.ID))
                {
                    payment.Show();
                    AddEditTransaction editor = Field<AddEditTransaction>(payment, "addEditTransaction");
                    Field<TextEdit>(editor, "txtAmount0").EditValue = 100.0;
                    ComboBoxEdit currency = Field<ComboBoxEdit>(editor, "ComboBox_Currency");
                    currency.SelectedItem = currency.Properties.Items.Cast<Currency>().Single(c => c.Code == "EUR");
                    currency.SelectedItem = currency.Properties.Items.Cast<Currency>().Single(c => c.Code == "GBP");
                    Assert.Equal(100, Convert.ToDouble(Field<TextEdit>(editor, "txtAmount0").EditValue), 2);
                    Assert.Equal(77.77, Convert.ToDouble(Field<TextEdit>(editor, "textEdit_Excange").EditValue), 2);
                }
                // A transfer template keeps its own amounts (50 sent, 45 arrived), not 40 at the stored rates.
                using (ManageTransaction template = new ManageTransaction(Guid.Empty.ToString(), TransactionType.Transfer, account.ID))
                {
                    AddEditTransaction editor = Field<AddEditTransaction>(template, "addEditTransaction");
                    editor.UpdateValues(TransactionType.Transfer, account.ID, "", "", "", euro.Name, "", -50, 45);
                    Assert.Equal(50, Convert.ToDouble(Field<TextEdit>(editor, "txtAmount1").EditValue), 2);
                    Assert.Equal(45, Convert.ToDouble(Field<TextEdit>(editor, "txtAmount2").EditValue), 2);
                }
                using (ManageTransaction dialog = new ManageTransaction(Guid.Empty.ToString(), TransactionType.Transfer, account.ID))
                {
                    AddEditTransaction editor = Field<AddEditTransaction>(dialog, "addEditTransaction");
                    // The target list holds the other accounts as soon as the dialog opens.
                    ComboBoxEdit to = Field<ComboBoxEdit>(editor, "cboTo");
                    to.SelectedItem = to.Properties.Items.Cast<Account>().Single(a => a.ID == euro.ID);
                    Field<TextEdit>(editor, "txtAmount1").EditValue = 50.0;
                    Field<CheckEdit>(dialog, "checkEdit_SaveBooking").Checked = false;
                    Field<DateEdit>(dialog, "dtpDate").EditValue = DateTime.Today;
                    Call(dialog, "btnOK_Click");
                    Assert.NotNull(dialog.Result);
                }
            }
            finally
            {
                File.Delete(Config.RatingsFile);
            }

            Transaction arrived = DALManager.GetAllTransactions().Single(t => t.AccountID == euro.ID && t.TransactionType == TransactionType.Transfer);
            Assert.Equal(40, arrived.Amount, 2);
            Assert.Equal(-50, DALManager.GetAllTransactions().Single(t => t.ID == arrived.ID && t.AccountID == account.ID).Amount, 2);
        }

        [Fact]
        public void TransactionListExportedAsAWebPageHoldsItsRows()
        {
            Payee stationer = new Payee { Name = "Stationer" };
            DALManager.AddEditPayee(stationer);
            DALManager.AddEditTransaction(new Transaction
            {
                TransactionType = TransactionType.Payment, AccountID = account.ID, PayeeID = stationer.ID, Amount = -4.25, Date = DateTime.Today,
                CategoryID = DALManager.GetAllCategories().Find(c => c.Name == "Household").ID, CurrencyCode = "USD"
            });
            string file = Path.Combine(Config.SettingFolderPath, "Transactions.html");

            TransactionsViewer viewer = new TransactionsViewer();
            using (Show(viewer))
            {
                viewer.RefreshData();
                Application.DoEvents();
                AnswerFileDialog(file, 1);
                viewer.Export();
            }

            Assert.Contains("<td>Stationer</td>", File.ReadAllText(file));
        }

        [Fact]
        public void RepeatingTransactionsListShowsTheNextDateNotYetBooked()
        {
            Booking paper = new Booking { Name = "Newspaper", TransactionType = TransactionType.Payment, AccountID = account.ID, Amount = -2 };
            DALManager.AddEditBooking(paper);
            // Weekly on Mondays from Monday 1 January 2024, as the repeating-transaction editor stores it; the first one is booked.
            RecurrenceInfo weekly = new RecurrenceInfo { Type = DevExpress.XtraScheduler.RecurrenceType.Weekly, Start = new DateTime(2024, 1, 1), WeekDays = WeekDays.Monday, Periodicity = 1 };
            RepeatingTransaction repeating = new RepeatingTransaction
            {
                BookingID = paper.ID, RecurrenceType = Obrotia.MoneyManager.BO.RecurrenceType.Weekly, StartDate = new DateTime(2024, 1, 1),
                RecurrenceInfo = new RecurrenceInfoXmlPersistenceHelper(weekly, DateSavingType.LocalTime).ToXml()
            };
            DALManager.AddEditRepeatingTransaction(repeating);
            DALManager.AddRecurredInfo(repeating.ID, new DateTime(2024, 1, 1));

            RepeatingTransactionsViewer viewer = new RepeatingTransactionsViewer();
            using (Show(viewer))
            {
                viewer.RefreshData();
                GridView view = Field<GridView>(viewer, "gvBookings");
                int row = Enumerable.Range(0, view.RowCount).Single(r => ((RepeatingTransaction)view.GetRow(r)).ID == repeating.ID);
                Assert.Equal(new DateTime(2024, 1, 8).ToShortDateString(), view.GetRowCellDisplayText(row, Field<DevExpress.XtraGrid.Columns.GridColumn>(viewer, "colNextSchedule")));
            }
        }
    }
}
