using System;
using System.Collections.Generic;
using System.Drawing;
using System.Reflection;
using System.Runtime.ExceptionServices;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.XtraEditors;
using DevExpress.XtraTab;
using Obrotia.Configuration;
using Obrotia.MoneyManager.BO;
using Obrotia.MoneyManager.DAL;
using Obrotia.MoneyManager.Help;
using Obrotia.MoneyManager.ImportExport;
using Obrotia.MoneyManager.OnlineBanking;
using Obrotia.MoneyManager.Profiles;
using Obrotia.MoneyManager.Upgrade;
using Obrotia.MoneyManager.Wizard;

namespace Obrotia.MoneyManager
{
    /// <summary>
    /// The main window. It starts with the choice of a profile (or the wizard that creates the first
    /// one); once a profile is loaded, one tab per view, and a tool bar whose Add, Edit, Delete, Export
    /// and Print act on the view shown.
    /// </summary>
    public class Mainform : XtraForm
    {
        private readonly ToolStrip toolBar = new ToolStrip();
        private readonly XtraTabControl tabs = new XtraTabControl();
        private readonly Panel profilePanel = new Panel();
        private readonly FlowLayoutPanel profileTiles = new FlowLayoutPanel();
        private readonly List<Control> views = new List<Control>();
        private TransactionsViewer transactionsViewer;
        private BookingsViewer bookingsViewer;
        private AccountsViewer accountsViewer;
        private HelpControl helpControl;
        private bool autostartDone;

        public Mainform()
        {
            Size = new Size(1100, 750);
            StartPosition = FormStartPosition.CenterScreen;
            tabs.Dock = DockStyle.Fill;
            tabs.SelectedPageChanged += delegate { RefreshView(CurrentView); };
            profileTiles.Dock = DockStyle.Fill;
            profileTiles.AutoScroll = true;
            profilePanel.Dock = DockStyle.Fill;
            profilePanel.Controls.Add(profileTiles);
            Controls.Add(profilePanel);
            Controls.Add(tabs);
            Controls.Add(toolBar);
            Load += delegate
            {
                SplashScreen.CloseForm();
                ShowProfiles();
            };
            FormClosing += delegate
            {
                if (transactionsViewer != null)
                {
                    transactionsViewer.SaveTransactionLayout();
                }
            };
            ApplySkin();
            FillToolBar();
        }

        private Control CurrentView
        {
            get { return tabs.SelectedTabPage == null || tabs.SelectedTabPage.Controls.Count == 0 ? null : tabs.SelectedTabPage.Controls[0]; }
        }

        private static string T(string key, string text)
        {
            return Config.Language.GetTranslation(key, text);
        }

        private void FillToolBar()
        {
            toolBar.Items.Clear();
            Button(T("Mainform.btnAddPaymentTransaction", "Add Payment Transaction"), delegate { AddTransaction(TransactionType.Payment); });
            Button(T("Mainform.btnAddDepositTransaction", "Add Deposit Transaction"), delegate { AddTransaction(TransactionType.Deposit); });
            Button(T("Mainform.btnAddTransferTransaction", "Add Transfer Transaction"), delegate { AddTransaction(TransactionType.Transfer); });
            Button(T("Mainform.btnAddBooking", "Add from booking"), delegate { AddTransaction(TransactionType.Special); });
            toolBar.Items.Add(new ToolStripSeparator());
            Button(T("Mainform.btnAdd", "Add"), delegate { Run("OnAdd"); });
            Button(T("Mainform.btnEdit", "Edit"), delegate { Run("OnEdit"); });
            Button(T("Mainform.btnDelete", "Delete"), delegate { Run("OnDelete"); });
            Button(T("Mainform.btnExport", "Export"), delegate { Run("Export"); });
            Button(T("Mainform.btnPrint", "Print"), delegate { Run("Print"); });
            toolBar.Items.Add(new ToolStripSeparator());
            Button(T("Mainform.btnProfiles", "Profiles"), delegate { ShowProfiles(); });
            Button(T("Mainform.btnNewProfile", "New profile"), delegate { NewProfile(); });
            Button(T("Mainform.btnDataFolder", "Data folder"), delegate { new PathChanger().ShowDialog(this); });
        }

        private void Button(string text, EventHandler click)
        {
            toolBar.Items.Add(new ToolStripButton(text, null, click));
        }

        /// <summary>Adds a transaction, or a booking while the bookings are shown.</summary>
        private void AddTransaction(TransactionType type)
        {
            if (transactionsViewer == null)
            {
                return;
            }
            if (CurrentView == bookingsViewer && type != TransactionType.Special)
            {
                bookingsViewer.OnAdd(type);
                return;
            }
            tabs.SelectedTabPage = (XtraTabPage)transactionsViewer.Parent;
            transactionsViewer.OnAdd(type);
        }

        /// <summary>Calls the shown view's method of that name, when it has one without arguments.</summary>
        private void Run(string method)
        {
            Control view = CurrentView;
            MethodInfo info = view == null ? null : view.GetType().GetMethod(method, Type.EmptyTypes);
            if (info != null)
            {
                try
                {
                    info.Invoke(view, null);
                }
                catch (TargetInvocationException e)
                {
                    // Rethrown with its own stack, so that bug reports keep the inner frames.
                    ExceptionDispatchInfo.Capture(e.InnerException).Throw();
                }
            }
        }

        private static void RefreshView(Control view)
        {
            MethodInfo info = view == null ? null : view.GetType().GetMethod("RefreshData", Type.EmptyTypes);
            if (info != null)
            {
                info.Invoke(view, null);
            }
        }

        /// <summary>The profile choice: one tile per profile; a double click loads it.</summary>
        private void ShowProfiles()
        {
            DBManager.Instance.LoadProfileList();
            if (DBManager.Instance.Profiles.Count == 0)
            {
                NewProfile();
                if (DBManager.Instance.Profiles.Count == 0)
                {
                    Close();
                }
                return;
            }
            if (!autostartDone)
            {
                autostartDone = true;
                Profile standard = DBManager.Instance.Profiles.Find(p => p.UseAsDefaultProfile);
                if (standard != null && OpenProfile(standard))
                {
                    return;
                }
            }
            Text = Config.ApplicationName;
            profileTiles.Controls.Clear();
            foreach (Profile profile in DBManager.Instance.Profiles)
            {
                ProfileControl tile = new ProfileControl(profile);
                tile.Load += delegate(object sender, Profile p) { OpenProfile(p); };
                tile.ItemChanged += ProfileAutostartChanged;
                tile.Click += delegate { foreach (ProfileControl other in profileTiles.Controls) { other.Deselect(); } tile.Select(); };
                profileTiles.Controls.Add(tile);
            }
            tabs.Visible = false;
            profilePanel.Visible = true;
        }

        /// <summary>Only one profile starts automatically.</summary>
        private void ProfileAutostartChanged(object sender, Profile profile, bool selected)
        {
            if (selected)
            {
                foreach (ProfileControl tile in profileTiles.Controls)
                {
                    if (tile != sender)
                    {
                        tile.RefreshStandard(false);
                    }
                }
            }
            DBManager.Instance.SaveProfileList();
        }

        private void NewProfile()
        {
            using (StartWizard wizard = new StartWizard())
            {
                // The wizard hides itself while its second part (Wizard2) runs; it loads the new profile.
                wizard.ShowDialog(this);
            }
            if (DBManager.Instance.IsProfileLoaded)
            {
                ShowMain();
            }
        }

        private bool OpenProfile(Profile profile)
        {
            string password = null;
            if (profile.HasPassword)
            {
                using (PasswordDialog dialog = new PasswordDialog(profile))
                {
                    if (dialog.ShowDialog(this) != DialogResult.OK)
                    {
                        return false;
                    }
                    password = dialog.Password;
                }
            }
            if (DBManager.Instance.IsProfileLoaded)
            {
                DBManager.Instance.UnloadProfile();
            }
            DBManager.Instance.LoadProfile(profile, password);
            ShowMain();
            return true;
        }

        /// <summary>Shows the views of the loaded profile, first the one chosen in the settings.</summary>
        private void ShowMain()
        {
            Text = Config.ApplicationName + " - " + DBManager.Instance.Profile.Name;
            if (views.Count == 0)
            {
                CreateViews();
            }
            foreach (Control view in views)
            {
                RefreshView(view);
            }
            transactionsViewer.LoadTransactionLayout();
            profilePanel.Visible = false;
            tabs.Visible = true;
            int start = Config.ShowTransactionsAtStart;
            tabs.SelectedTabPage = (XtraTabPage)views[start == 1 ? 1 : start == 2 ? 8 : 0].Parent;
        }

        private void CreateViews()
        {
            transactionsViewer = new TransactionsViewer();
            bookingsViewer = new BookingsViewer();
            accountsViewer = new AccountsViewer();
            helpControl = new HelpControl();
            SettingsView settingsView = new SettingsView();
            settingsView.LanguageChanged += LanguageChanged;
            settingsView.NoChristmasChanged += ApplySkin;
            BankStatement bankStatement = new BankStatement();
            bankStatement.setParent(this);
            bankStatement.ToAccountPressed += delegate { tabs.SelectedTabPage = (XtraTabPage)accountsViewer.Parent; };
            bankStatement.ToHelpPressed += delegate { tabs.SelectedTabPage = (XtraTabPage)helpControl.Parent; };

            AddView("Mainform.grpOverview", "Overview", new Dashboard());
            AddView("Mainform.grpTransactions", "Transactions", transactionsViewer);
            AddView("Mainform.grpAccounts", "Accounts", accountsViewer);
            AddView("Mainform.grpPayees", "Payees", new PayeesViewer());
            AddView("Mainform.grpCategories", "Categories", new CategoriesViewer());
            AddView("Mainform.grpBookings", "Bookings", bookingsViewer);
            AddView("Mainform.grpRepeatingTransactions", "Repeating transactions", new RepeatingTransactionsViewer());
            AddView("Mainform.grpAlerts", "Alerts", new Alerts());
            AddView("Mainform.grpSummary", "Reports", new SummaryView());
            AddView("Mainform.grpOnlineBanking", "Online banking", bankStatement);
            AddView("Mainform.grpImportExport", "Import/Export", new ImpExp());
            AddView("Mainform.grpSettings", "Settings", settingsView);
            AddView("Mainform.grpHelp", "Help", helpControl);
            AddView("Mainform.grpUpgrade", "Upgrade", new UpgradeControl());
        }

        private void AddView(string key, string text, Control view)
        {
            XtraTabPage page = new XtraTabPage(T(key, text)) { Tag = new[] { key, text } };
            view.Dock = DockStyle.Fill;
            page.Controls.Add(view);
            tabs.TabPages.Add(page);
            views.Add(view);
        }

        private void LanguageChanged()
        {
            foreach (XtraTabPage page in tabs.TabPages)
            {
                string[] caption = (string[])page.Tag;
                page.Text = T(caption[0], caption[1]);
            }
            FillToolBar();
            foreach (Control view in views)
            {
                RefreshView(view);
            }
        }

        /// <summary>In December the program wears its Christmas skin, unless the user turned it off.</summary>
        private void ApplySkin()
        {
            UserLookAndFeel.Default.SetSkinStyle(DateTime.Now.Month == 12 && !Config.NoChristmas ? "Xmas 2008 Blue" : "Blue");
        }

        /// <summary>Asks for the password of a profile.</summary>
        private class PasswordDialog : DialogForm
        {
            private readonly Profile profile;
            private readonly TextEdit txtPassword;

            public PasswordDialog(Profile profile)
                : base(profile.Name)
            {
                this.profile = profile;
                txtPassword = AddRow(T("CreateProfile.Password", "Password"), new TextEdit());
                txtPassword.Properties.PasswordChar = '*';
            }

            public string Password
            {
                get { return txtPassword.Text; }
            }

            protected override bool Save()
            {
                if (!DBManager.Instance.ValidateConnection(profile.DataLocationPath, Password))
                {
                    error.SetError(txtPassword, T("Profile.WrongPassword", "Wrong password!"));
                    return false;
                }
                return true;
            }
        }
    }
}
