/*
 * Shows the loaded profile's accounts in a read-only grid and lets the host add, edit, delete,
 * print and export them. RefreshData translates captions and, when a profile is loaded, reloads
 * accounts and transactions into the two lists, binding the grid to the accounts list through
 * bsAccounts. OnEdit and OnDelete map the first selected grid row back to that list, and each
 * confirmed add, edit or delete calls RefreshData again. The Balance column gets its text at
 * display time by summing the cached transactions for each row's account.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;
using Obrotia.MoneyManager.BO;
using Obrotia.MoneyManager.DAL;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraPrintingLinks;
using Obrotia.Configuration;
using DevExpress.XtraEditors;
using DevExpress.XtraPrinting;
using DevExpress.XtraGrid.Columns;

namespace Obrotia.MoneyManager
{
    public partial class AccountsViewer : XtraUserControl
    {
        /// <summary>
        /// Bound to the grid through bsAccounts, so a data-source row index from gvAccounts is also
        /// an index into this list; it starts empty so the handlers have a list before the first
        /// load.
        /// </summary>
        private List<Account> accounts = new List<Account>();
        /// <summary>
        /// Read by the Balance display handler and reloaded only by RefreshData, so balances
        /// reflect transactions as of the last reload.
        /// </summary>
        private List<Transaction> transactions = new List<Transaction>();

        public AccountsViewer()
        {
            InitializeComponent();
        }

        public void RefreshData()
        {
            // Captions are set before the profile check, so they are translated even when no
            // profile is loaded and the grid keeps whatever it showed before.
            lblTitle.Text = Config.Language.GetTranslation("AccountsViewer.lblTitle", "  Accounts");
            gvAccounts.GroupPanelText = Config.Language.GetTranslation("Common.GroupPanelText", "Drag a column header here to group by that column");
            colAccountType.Caption = Config.Language.GetTranslation("ManageAccount.lblType", "Type");
            colAccountName.Caption = Config.Language.GetTranslation("ManageAccount.lblName", "Name");
            colAccountNumber.Caption = Config.Language.GetTranslation("ManageAccount.lblNumber", "Number");
            colCurrencyName.Caption = Config.Language.GetTranslation("ManageAccount.lblCurrency", "Currency");
            colBalance.Caption = Config.Language.GetTranslation("ManageAccount.lblBalance", "Balance");
            colBankAccount.Caption = Config.Language.GetTranslation("ManageAccount.OnlineAccount", "Attached online account");

            if (DBManager.Instance.IsProfileLoaded)
            {
                try
                {
                    accounts = DALManager.GetAllAccounts();
                    transactions = DALManager.GetAllTransactions();
                    bsAccounts.DataSource = accounts;
                    gvAccounts.RefreshData();
                }
                catch (Exception ex)
                {
                    // The exception is logged and then rethrown, so the caller still sees the
                    // failure.
                    MyLog.Logging.Log("AccountsViewer.RefreshData", ex.Message, ex.StackTrace);
                    throw;
                }
            }
        }

        public void OnAdd()
        {
            // German-language setups use the online-banking dialog unless the licence is PRO
            // without BankingLite. OnEdit applies the same test, so both paths open the same kind
            // of dialog.
            if (Config.isGerman && (Config.License != AbCommons.Enums.LicenseTypeEnum.PRO || Config.BankingLite))
            {
                // An empty-GUID string is passed where OnEdit passes the selected account's ID.
                ManageAccountDE manageAccountDE = new ManageAccountDE(Guid.Empty.ToString());
                if (manageAccountDE.ShowDialog() == DialogResult.OK)
                    RefreshData();
            }
            else 
            {
                ManageAccount manageAccount = new ManageAccount(Guid.Empty.ToString());
                if (manageAccount.ShowDialog() == DialogResult.OK)
                    RefreshData();
            }
        }

        public void OnEdit() 
        {
            // Only the first selected row is used below, so any other selected rows are ignored.
            if (gvAccounts.SelectedRowsCount == 0)
                return;

            if (Config.isGerman && (Config.License != AbCommons.Enums.LicenseTypeEnum.PRO || Config.BankingLite))
            {
                // GetDataSourceRowIndex turns the view's row handle into a position in accounts,
                // which stays valid after sorting because accounts is the bound list.
                ManageAccountDE manageAccount = new ManageAccountDE(accounts[gvAccounts.GetDataSourceRowIndex(gvAccounts.GetSelectedRows()[0])].ID);

                if (manageAccount.ShowDialog() == DialogResult.OK)
                    RefreshData();
            }
            else
            {
                ManageAccount manageAccount = new ManageAccount(accounts[gvAccounts.GetDataSourceRowIndex(gvAccounts.GetSelectedRows()[0])].ID);

                if (manageAccount.ShowDialog() == DialogResult.OK)
                    RefreshData();
            }
        }
         
        public void OnDelete() 
        {
            if (gvAccounts.SelectedRowsCount == 0)
                return;

            String question = Config.Language.GetTranslation("AccountsViewer.ConfirmDelete", "Are you sure you want to delete this account?");
            String yes = Config.Language.GetTranslation("Yes", "Yes");
            String no = Config.Language.GetTranslation("No", "No");

            // Any result other than OK leaves the account in place.
            if (MyMessageBox.ShowBox(Config.ApplicationName, question, yes, no, MyMessageBoxImage.QuestionMark) != DialogResult.OK)
                return;

            DALManager.DeleteAccount(accounts[gvAccounts.GetDataSourceRowIndex(gvAccounts.GetSelectedRows()[0])].ID);
            // Reloading rebinds the grid, so the deleted account drops out of both the grid and
            // accounts and the row indices line up again.
            RefreshData();
        }

        private void gvAccounts_DoubleClick(object sender, EventArgs e) 
        {
            OnEdit();
        }

        public void Export() 
        {
            // Builds the same landscape document from grdAccounts as Print, then writes it in the
            // format picked in the dialog; a cancelled dialog writes nothing.
            CompositeLink link = new CompositeLink(new DevExpress.XtraPrinting.PrintingSystem());
            link.Landscape = true;

            PrintableComponentLink printableLink = new PrintableComponentLink();
            printableLink.Component = grdAccounts;
            link.Links.Add(printableLink);

            link.CreateDocument();

            ExportFileDialog dialog = new ExportFileDialog();
            // The suggested path is the desktop plus the translated title; this fallback has no
            // leading spaces, unlike the one used for the label.
            string path = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), Config.Language.GetTranslation("AccountsViewer.lblTitle", "Accounts"));

            if (dialog.ShowFileDialog(path) == DialogResult.OK)
            {
                switch (dialog.Format)
                {
                    case ExportFileFormat.Pdf:
                        link.PrintingSystem.ExportToPdf(dialog.FileName);
                        break;

                    case ExportFileFormat.Html:
                        link.PrintingSystem.ExportToHtml(dialog.FileName);
                        break;

                    case ExportFileFormat.Excel:
                        link.PrintingSystem.ExportToXls(dialog.FileName);
                        break;

                    case ExportFileFormat.Rtf:
                        link.PrintingSystem.ExportToRtf(dialog.FileName);
                        break;
                }
            }
        }

        public void Print() 
        {
            CompositeLink link = new CompositeLink(new DevExpress.XtraPrinting.PrintingSystem());
            link.Landscape = true;

            PrintableComponentLink printableLink = new PrintableComponentLink();
            printableLink.Component = grdAccounts;
            link.Links.Add(printableLink);
            link.CreateDocument();

            link.ShowPreviewDialog();
        }

        public bool BankaccountVisibility
        {
            set 
            {
                if (value)
                {
                    colBankAccount.Visible = true;
                    // 10 is above the 0 to 3 that the designer gives the other visible columns, so
                    // this column is shown after them.
                    colBankAccount.VisibleIndex = 10;
                }
                else
                {
                    colBankAccount.Visible = false;
                }
            }
        }

        private void gvAccounts_CustomColumnDisplayText(object sender, CustomColumnDisplayTextEventArgs e)
        {
            // colBalance has no FieldName in the designer, so this handler is its only source of
            // text.
            if (e.Column == colBalance)
            {
                // Negative row handles, such as group rows, keep their default text.
                if (e.RowHandle >= 0)
                {
                    Account row = gvAccounts.GetRow(e.RowHandle) as Account;
                    Double value = 0.0;

                    // Every cached transaction is scanned each time the cell is drawn, and an
                    // account with none shows 0. Example: amounts 100 and -30 for this account
                    // give 70, formatted with the account's currency code.
                    transactions.ForEach(t =>
                        {
                            if (t.AccountID == row.ID)
                                value += t.Amount;
                        });

                    e.DisplayText = MoneyFormatter.Default.Format(row.CurrencyCode, value, null); 
                }
            }
        }
    }
}
