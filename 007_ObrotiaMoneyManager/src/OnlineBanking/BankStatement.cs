/*
 * Runs a wizard that downloads account statements over online banking for a linked account, sorts
 * each downloaded booking against what the account already holds, and saves the bookings the user
 * keeps. RefreshData lists every account whose BankAccount holds a "bankcode/accountnumber" pair.
 * A click on one of them (item_click) resolves the local account, the stored bank contact and the
 * online account into fields. Next on the summary page calls Read, which sends the request, parses
 * the MT940 reply into transactionsList and starts backgroundWorker_Read to classify the entries
 * before the grid shows them. Next on the grid page starts backgroundWorker1, which saves the
 * entries marked for import; its completion handler then checks the balance and stamps the
 * account's LastUpdate. The steps share state through the fields, so they must run in that order,
 * and RefreshData clears them for a new run.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Text;
using System.Windows.Forms;
using Obrotia.Configuration;
using Obrotia.MoneyManager.BO;
using Obrotia.MoneyManager.DAL;
using DevExpress.Utils;
using DevExpress.XtraBars;
using global::MyLog;
using Galvira.FinTS;
using Galvira.FinTS.Forms;
using Galvira.Swift;
using DevExpress.XtraEditors;
using Vista_Api;

namespace Obrotia.MoneyManager.OnlineBanking
{
    /// <summary>
    /// User control that hosts the statement wizard. The host passes its form through setParent so
    /// the banking dialog has an owner window. It also subscribes to ToAccountPressed and
    /// ToHelpPressed, which fire from the two links shown when no account is linked.
    /// </summary>
    public class BankStatement : XtraUserControl
    {
        #region Member

        /// <summary>
        /// Bank contact whose ContactName matches the clicked item, loaded from the profile's bank
        /// folder. It supplies the UPD and BPD data and is passed to the request builder and to
        /// FinScriptSendOrder.Execute.
        /// </summary>
        private FinContact contact;
        /// <summary>
        /// UPD entry for the online account number. It is null when the contact has no UPD or the
        /// number is not listed, and then Read sends no customer ID.
        /// </summary>
        private FinAcctInfo acctInfo;
        /// <summary>
        /// Local account picked by name in item_click. It receives the imported bookings, the
        /// balance correction and LastUpdate.
        /// </summary>
        private Account account;
        /// <summary>
        /// Built from the contact in item_click after checking IsSupported; Read uses it to build
        /// the period request.
        /// </summary>
        private FinAcctMvmtsSpecifiedPeriodBuilder acctMvmtsBuilder;
        /// <summary>
        /// Online account used for the request and for transfer hash checks; it comes from
        /// acctInfo.Acct or from createFinAccount.
        /// </summary>
        private FinAcct bankaccount;
        /// <summary>
        /// Owner form handed to FinScriptSendOrder.Execute; it stays null until setParent is
        /// called.
        /// </summary>
        private Form parent;

        /// <summary>
        /// Set by the read worker when it sees a pending cancellation; the completion handler then
        /// resets the wizard instead of showing results.
        /// </summary>
        private bool cancel;
        /// <summary>
        /// True when the statement yielded no lines; the completion handler then shows the
        /// no-entries tab.
        /// </summary>
        private bool noEntries;
        /// <summary>
        /// Formatted opening balance text. It stays null when no statement was parsed, and the
        /// label then keeps whatever it already shows.
        /// </summary>
        private string beginAmount;
        private string endAmount;

        /// <summary>
        /// Downloaded bookings in statement order. The grid binds to this list, OnEdit indexes into
        /// it by data-source row, and the import worker saves the entries whose ToImport is set.
        /// </summary>
        private List<BankTransaction> transactionsList;

        /// <summary>
        /// Phase counter, 0 to 3, raised by the read worker. Each ReportProgress(0) that follows an
        /// increase makes the ProgressChanged handler reveal the status labels for the phase
        /// reached.
        /// </summary>
        private int progress;
        /// <summary>
        /// Set only for a custom date range; null means the download runs up to now. It decides
        /// whether the balance is checked and what LastUpdate becomes.
        /// </summary>
        private DateTime? endDate;
        /// <summary>
        /// Signed closing balance of the statement, negative when the bank reports it as debit; the
        /// import completion handler compares it with the stored sum.
        /// </summary>
        private double finishSaldo;
        /// <summary>
        /// True from Read until the import ends, a cancel, or a reset through the cancel button.
        /// </summary>
        private bool working;
        public event ButtonPressed ToAccountPressed;
        public event ButtonPressed ToHelpPressed;

        #endregion
        #region cTor

        /// <summary>
        /// Builds the controls and hides the result tab headers, so the completion page shows only
        /// the content of the tab chosen in code.
        /// </summary>
        public BankStatement()
        {
            InitializeComponent();
            xtraTabControl_Final.ShowTabHeader = DevExpress.Utils.DefaultBoolean.False;

            // Each legend icon and its caption get the same tooltip, so hovering either one
            // explains that status.
            toolTip1.SetToolTip(pictureBox7, "Eintrag stimmt mit einer bereits importierten OnlineBanking Buchung überein!");
            toolTip1.SetToolTip(labelControl4, "Eintrag stimmt mit einer bereits importierten OnlineBanking Buchung überein!");

            toolTip1.SetToolTip(pictureBox9, "Eintrag stimmt mit einem Tamplate überein und wurde automatisch zugeordnet!");
            toolTip1.SetToolTip(labelControl6, "Eintrag stimmt mit einem Tamplate überein und wurde automatisch zugeordnet!");

            toolTip1.SetToolTip(pictureBox6, "Eintrag wurde bereits von Ihnen bearbeitet!");
            toolTip1.SetToolTip(labelControl8, "Eintrag wurde bereits von Ihnen bearbeitet!");

            toolTip1.SetToolTip(labelControl12, "Eintrag stimmt mit einer bereits vorhandenen manuellen Buchung überein und sollte nach Möglichkeit geprüft werden!");
            toolTip1.SetToolTip(pictureBox13, "Eintrag stimmt mit einer bereits vorhandenen manuellen Buchung überein und sollte nach Möglichkeit geprüft werden!");

            toolTip1.SetToolTip(pictureBox8, "Eintrag wurde noch nicht bearbeitet und würde ohne Zuordnung importiert werden!");
            toolTip1.SetToolTip(labelControl10, "Eintrag wurde noch nicht bearbeitet und würde ohne Zuordnung importiert werden!");
        }

        #endregion
        #region properties

        /// <summary>
        /// Only false is acted on: it clears the flag and asks whichever worker is busy to cancel.
        /// Assigning true changes nothing.
        /// </summary>
        public bool Working
        {
            get
            {
                return working;
            }
            set
            {
                if (!value)
                {
                    working = false;
                    if (backgroundWorker_Read.IsBusy)
                    {
                        // CancelAsync only sets CancellationPending; the worker stops at its next
                        // check of that flag.
                        backgroundWorker_Read.CancelAsync();
                    }
                    if (backgroundWorker1.IsBusy)
                    {
                        backgroundWorker1.CancelAsync();
                    }
                }
            }
        }

        #endregion
        #region public methods

        public void setParent(Form p)
        {
            parent = p;
        }

        /// <summary>
        /// Returns the wizard to the account selection with a default range of one month back to
        /// today. It clears every field a previous run filled, hides the progress and legend
        /// labels, and rebuilds the account list from the database.
        /// </summary>
        public void RefreshData()
        {
            try
            {
                wizardControl.SelectedPage = welcomeWizardPage1;
                dateEdit_From.DateTime = DateTime.Today.AddMonths(-1);
                dateEdit_To.DateTime = DateTime.Today;
                radioGroup_TimeSpan.SelectedIndex = 0;

                account = null;
                contact = null;
                acctInfo = null;
                acctMvmtsBuilder = null;
                bankaccount = null;
                transactionsList = null;

                bindingSource1.DataSource = null;
                groupControl_Legend.Visible = false;
                label2.Visible = label3.Visible = label4.Visible = label5.Visible = label6.Visible = label_ImportReady.Visible = false;
                // Forgetting the last clicked row stops the first grid click of a new run from
                // counting as a repeat click.
                row = -1;
                progressBar1.Visible = false;
                progressBar1.Value = 0;
                progressBar2.Value = 0;
                endDate = null;
                finishSaldo = 0.0;
                bool noAccounts = true;
                // Items are stacked with a 3-pixel gap. For example, with items 40 pixels high
                // they sit at y = 3, 46 and 89.
                int top = 3;
                xtraScrollableControl1.Controls.Clear();
                // The loop variable hides the field of the same name, which was just set to null
                // and stays null here.
                foreach (var account in DALManager.GetAllAccounts())
                {
                    if (!String.IsNullOrEmpty(account.BankAccount))
                    {
                        string name = account.Name;
                        // The text is split at the first "/". For example, "12345678/987654" gives
                        // bankCode "12345678" and accountNumber "987654". Without a "/", IndexOf
                        // returns -1 and Substring throws, and the catch below rethrows that
                        // exception.
                        string bankCode = account.BankAccount.Substring(0, account.BankAccount.IndexOf("/"));
                        string accountNumber = account.BankAccount.Remove(0, account.BankAccount.IndexOf("/") + 1);
                        var item = new BankStatementItem(name, bankCode, accountNumber);
                        item.BorderStyle = BorderStyle.FixedSingle;
                        item.BackColor = Color.White;
                        // A click on the item reaches item_click, which needs all three of its
                        // strings to be non-empty.
                        item.click += item_click;
                        item.Location = new Point(3, top);
                        top += item.Height + 3;
                        xtraScrollableControl1.Controls.Add(item);
                        noAccounts = false;

                    }
                }
                // With no linked account, the selection box is replaced by the error text and the
                // links to account management and help.
                if (noAccounts)
                {
                    groupControl1.Visible = false;
                    labelControl_Error.Visible = true;
                    pictureBox_Error1.Visible = labelControl_Error2.Visible = true;
                    commandLink_ToAccount.Visible = commandLink_Help.Visible = true;
                }
                else
                {
                    groupControl1.Visible = true;
                    labelControl_Error.Visible = false;
                    pictureBox_Error1.Visible = labelControl_Error2.Visible = false;
                    commandLink_ToAccount.Visible = commandLink_Help.Visible = false;
                }
            }
            catch (Exception)
            {
                throw;
            }
        }
        #endregion
        #region events

        /// <summary>
        /// Resolves the selection step by step: the local account by name, then the bank contact by
        /// name, then the online account from the UPD or built by createFinAccount, then BPD and
        /// support for the statement request. Each failure shows the error tab on the completion
        /// page. On success the wizard moves to the date page. An empty argument throws instead.
        /// </summary>
        private void item_click(string name, string accountName, string onlineAccount)
        {
            if (!String.IsNullOrEmpty(name) && !String.IsNullOrEmpty(accountName) && !String.IsNullOrEmpty(onlineAccount))
            {
                try
                {
                    // Find returns the first account with that name, so of two accounts with the
                    // same name only the first can be reached.
                    account = DALManager.GetAllAccounts().Find(p => p.Name == name);
                    if (account == null)
                    {
                        xtraTabControl_Final.SelectedTabPage = xtraTabPage_Error;
                        wizardControl.FinishText = "Beenden";
                        wizardControl.SelectedPage = completionWizardPage;
                        labelControl_ErrorFinal.Text = "Das interne Konto existiert nicht in der Datenbank!";
                        return;
                    }

                    // Without a bank folder the method returns silently and the wizard stays on
                    // the selection page.
                    string bankfolder = Config.getBankFolder(DBManager.Instance.Profile.Name);
                    if (bankfolder == null)
                    {
                        return;
                    }

                    // Reads the contacts stored as .xml files in that folder; the first one with a
                    // matching ContactName is used.
                    var contacts = new FinContactFolder(bankfolder, ".xml");
                    foreach (FinContact contactte in contacts)
                    {
                        if (contactte.ContactName == accountName)
                        {
                            contact = contactte;
                            break;
                        }
                    }
                    if (contact == null)
                    {
                        xtraTabControl_Final.SelectedTabPage = xtraTabPage_Error;
                        wizardControl.FinishText = "Beenden";
                        wizardControl.SelectedPage = completionWizardPage;
                        labelControl_ErrorFinal.Text = "Der Name des Bankaccounts ist nicht bekannt. \r\nMöglicherweise wurde der Account oder die Datei mit den Bankdaten gelöscht!";
                        return;
                    }
                    // Without UPD data, or when the UPD does not list the number, the account is
                    // built from the number and the contact's bank code.
                    if (contact.UPD != null)
                    {
                        acctInfo = contact.UPD.FindAccount(onlineAccount);
                        if (acctInfo != null)
                        {
                            bankaccount = acctInfo.Acct;
                        }
                        else
                        {
                            bankaccount = createFinAccount(onlineAccount, contact.BankCode);
                        }
                    }
                    else
                    {
                        bankaccount = createFinAccount(onlineAccount, contact.BankCode);
                    }
                    // No return follows here, so the BPD and support checks below still run
                    // afterwards.
                    if (bankaccount == null)
                    {
                        xtraTabControl_Final.SelectedTabPage = xtraTabPage_Error;
                        wizardControl.FinishText = "Beenden";
                        wizardControl.SelectedPage = completionWizardPage;
                        labelControl_ErrorFinal.Text = "Das Bankkonto ist unter dem Bankaccount nicht bekannt!";
                    }

                    // The request builder needs the bank parameter data, so a contact without BPD
                    // stops here.
                    if (contact.BPD == null)
                    {
                        xtraTabControl_Final.SelectedTabPage = xtraTabPage_Error;
                        wizardControl.FinishText = "Beenden";
                        wizardControl.SelectedPage = completionWizardPage;
                        labelControl_ErrorFinal.Text = "Der Account enthält keine Bankinformationen. \r\nMöglicherweise muss der Account synchronisiert werden.";
                        return;
                    }

                    acctMvmtsBuilder = new FinAcctMvmtsSpecifiedPeriodBuilder(contact);
                    if (acctMvmtsBuilder == null || !acctMvmtsBuilder.IsSupported)
                    {
                        xtraTabControl_Final.SelectedTabPage = xtraTabPage_Error;
                        wizardControl.FinishText = "Beenden";
                        wizardControl.SelectedPage = completionWizardPage;
                        labelControl_ErrorFinal.Text = "Das Herunterladen von Kontoauszügen wird von dem Bankkonto nicht unterstützt.";
                        return;
                    }
                    wizardControl.SelectedPage = xtratabpage_Date;
                }
                catch (Exception)
                {
                    throw;
                }
            }
            else
            {
                // Names each empty argument on its own line. For example, if name and
                // onlineAccount are empty, the message has the header, "name is null" and
                // "onlineAccount is null".
                var message = new StringBuilder();
                message.AppendLine("BankStatement.item_click Argument Error");
                if (String.IsNullOrEmpty(name))
                {
                    message.AppendLine("name is null");
                }
                if (String.IsNullOrEmpty(accountName))
                {
                    message.AppendLine("accountName is null");
                }
                if (String.IsNullOrEmpty(onlineAccount))
                {
                    message.AppendLine("onlineAccount is null");
                }
                throw new ArgumentException(message.ToString());
            }
        }

        /// <summary>
        /// Fallback online account for a number the UPD does not list. It always returns a new
        /// object with EUR currency.
        /// </summary>
        private FinAcct createFinAccount(string AcctNo, string BankCode)
        {
            var retValue = new FinAcct(AcctNo, "280", BankCode)
                               {
                                   Currency = "EUR"
                               };
            return retValue;
        }

        /// <summary>
        /// While the read worker runs, this only requests cancellation, and that worker's
        /// completion handler resets the wizard once it has seen the flag. In every other state the
        /// reset happens at once.
        /// </summary>
        private void wizardControl_CancelClick(object sender, CancelEventArgs e)
        {
            if (backgroundWorker_Read.IsBusy)
            {
                backgroundWorker_Read.CancelAsync();
            }
            else
            {
                RefreshData();
                working = false;
                wizardControl.SelectedPage = welcomeWizardPage1;
            }
        }

        /// <summary>
        /// Index 0 downloads everything since the last update and needs no dates; index 1 enables
        /// the from/to editors.
        /// </summary>
        private void radioGroup_TimeSpan_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (radioGroup_TimeSpan.SelectedIndex == 0)
            {
                labelControl1.Enabled = labelControl2.Enabled = dateEdit_From.Enabled = dateEdit_To.Enabled = false;
            }
            else
            {
                labelControl1.Enabled = labelControl2.Enabled = dateEdit_From.Enabled = dateEdit_To.Enabled = true;
            }
        }

        /// <summary>
        /// Runs on Next before the wizard moves to the following page in the order set in
        /// InitializeComponent. On the date page it fills the summary labels. On the summary page
        /// it starts the download with Read. On the grid page it starts the import worker.
        /// </summary>
        private void wizardControl_NextClick(object sender, DevExpress.XtraWizard.WizardCommandButtonClickEventArgs e)
        {
            if (wizardControl.SelectedPage == xtratabpage_Date)
            {
                wizardControl.NextText = "Daten auslesen";
                // These fields are set by a successful item_click, which is the only path shown to
                // the date page.
                labelControl_AccountName.Text = account.Name;
                labelControl_OnlineAccount.Text = contact.ContactName;
                labelControl_KtnNo.Text = bankaccount.AcctNo;
                if (radioGroup_TimeSpan.SelectedIndex == 0)
                {
                    labelControl_TimeSpan.Text = "Es werden die alle Einträge, seit dem letzten Download heruntergeladen.\r\nBeim ersten Import sind das alle existierenden Einträge seit dem 01.01.2000.";
                }
                else if (radioGroup_TimeSpan.SelectedIndex == 1)
                {
                    string timeSpan = string.Format("Es werden alle Einträge zwischen dem {0} und dem {1} heruntergeladen.", dateEdit_From.DateTime.ToShortDateString(), dateEdit_To.DateTime.ToShortDateString());
                    labelControl_TimeSpan.Text = timeSpan;
                }
                else
                {
                    labelControl_TimeSpan.Text = "-";
                }
            }
            else if (wizardControl.SelectedPage == wizardPage_ImportSummary)
            {
                wizardControl.NextText = "Weiter";
                Read();
            }
            else if (wizardControl.SelectedPage == wizardPage_Table)
            {
                // The legend is hidden while the import runs.
                if (backgroundWorker1.IsBusy)
                {
                    backgroundWorker1.CancelAsync();
                }
                groupControl_Legend.Visible = false;
                backgroundWorker1.RunWorkerAsync();
            }
        }

        /// <summary>
        /// Runs on the UI thread. It picks the date range, builds and sends the statement request
        /// through the contact, and parses the booked part as MT940. It then converts every
        /// statement line into a BankTransaction and records both balances, and only afterwards
        /// starts the read worker to classify the list. Any exception shows a message box and
        /// resets the wizard.
        /// </summary>
        private void Read()
        {
            if (backgroundWorker_Read.IsBusy)
            {
                backgroundWorker_Read.CancelAsync();
            }

            working = true;

            try
            {
                beginAmount = null;
                endAmount = null;

                SwiftDate fromDate = default(SwiftDate);
                SwiftDate toDate = default(SwiftDate);
                SwiftStatement stmt = null;
                transactionsList = new List<BankTransaction>();

                if (radioGroup_TimeSpan.SelectedIndex == 0)
                {
                    // "New since last download" starts one day before LastUpdate, so bookings from
                    // that day are fetched again and then caught by the hash check. An account
                    // never updated keeps the default fromDate.
                    if (account.LastUpdate != default(DateTime))
                    {
                        fromDate = new SwiftDate(account.LastUpdate.AddDays(-1));
                    }
                }
                else if (radioGroup_TimeSpan.SelectedIndex == 1)
                {
                    // A custom range also records endDate, which later becomes LastUpdate and
                    // limits the balance check.
                    fromDate = new SwiftDate(dateEdit_From.DateTime);
                    toDate = new SwiftDate(dateEdit_To.DateTime);
                    endDate = dateEdit_To.DateTime;
                }
                else
                {
                    // Any other index falls back to the last 14 days; the radio group defines only
                    // two items.
                    DateTime s = DateTime.Today;
                    s = s.AddDays(-14);
                    fromDate = new SwiftDate(s);
                }

                // The customer ID comes only from the UPD entry; a built account sends none.
                String CustID = acctInfo != null ? acctInfo.CustID : null;
                FinAcctMvmtsSpecifiedPeriod finOrder = acctMvmtsBuilder.Build(bankaccount, false, fromDate, toDate, 0, null);
                // Sends the order and waits for it on the UI thread, using parent as the owner
                // window.
                FinScriptSendOrder.Execute(parent, contact, finOrder, CustID);

                // Without booked data, stmt stays null and transactionsList stays empty, so the
                // read worker reports no entries.
                var booked = finOrder.BookedTrans;
                if (booked != null)
                {
                    stmt = SwiftStatement.ReadMT940(booked, true);
                }

                if (stmt != null)
                {
                    OnlineBankingHelper helper = new OnlineBankingHelper();
                    beginAmount = OnlineBankingHelper.formatBalance(stmt.OpeningBalance, "Anfangssaldo");
                    // Each statement line becomes one BankTransaction tagged with the local
                    // account name, in statement order.
                    foreach (SwiftStatementLine stl in stmt.StatementLines)
                    {
                        var bt = helper.getBankTransactionObject(stl, account.Name);
                        transactionsList.Add(bt);
                    }
                    endAmount = OnlineBankingHelper.formatBalance(stmt.ClosingBalance, "Endsaldo");
                    // The sign comes from the debit flag. For example, a closing amount of 250.00
                    // marked as debit gives finishSaldo -250.0.
                    if (stmt.ClosingBalance.IsDebit)
                    {
                        finishSaldo = -Convert.ToDouble(stmt.ClosingBalance.Amount);
                    }
                    else
                    {
                        finishSaldo = Convert.ToDouble(stmt.ClosingBalance.Amount);
                    }
                }
                // The worker starts even for an empty list, because its completion handler is what
                // shows the no-entries result.
                backgroundWorker_Read.RunWorkerAsync();
            }
            catch (SwiftException ex)
            {
                // Shows the SWIFT error code, the line and the field that failed to parse, then
                // starts over.
                MessageBox.Show(string.Format("Swift Error {0} at Line {1} Field was:\n\n{2}", ex.Code, ex.Line, ex.Field != null ? ex.Field.ToString() : "n/a"), "Swift Exception");
                RefreshData();
                working = false;
                wizardControl.SelectedPage = welcomeWizardPage1;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString(), "Exception");
                RefreshData();
                working = false;
                wizardControl.SelectedPage = welcomeWizardPage1;
            }
        }

        /// <summary>
        /// Classifies each downloaded entry in up to four passes. Pass one matches stored hash
        /// codes, pass two matches transfers, pass three looks for manual bookings and pass four
        /// applies templates. Entries found in the stored data get Exists or MaybeManuallyImported
        /// and lose ToImport. Progress phases and percentages go to the UI through ReportProgress.
        /// </summary>
        private void backgroundWorker_Read_DoWork(object sender, DoWorkEventArgs e)
        {
            try
            {
                progress = 0;
                noEntries = false;
                cancel = false;
                OnlineBankingHelper helper = new OnlineBankingHelper();
                if (transactionsList.Count > 0)
                {
                    // Phase 1 reveals the progress bar and the "checking for duplicates" labels; a
                    // percentage of 0 leaves the bar as it is.
                    progress++;
                    backgroundWorker_Read.ReportProgress(0);
                    if (backgroundWorker_Read.CancellationPending)
                    {
                        cancel = true;
                        return;
                    }

                    // Four passes each add one step per entry. For example, with 5 entries total
                    // is 20, and after the first pass step is 5, which shows 25 %. With no stored
                    // transactions only the template pass runs, so the bar stops near 25 %.
                    double total = transactionsList.Count*4;
                    int step = 0;
                    List<Transaction> transactions = DALManager.GetAllTransactions(account);
                    if (transactions != null && transactions.Count > 0)
                    {
                        foreach (var transactionParameter in transactionsList)
                        {
                            var transaction = transactionParameter;
                            // Pass one: a stored transaction with the same hash code means the
                            // booking was already imported online.
                            Transaction t = transactions.Find(p => p.TransactionHashCode == transaction.HashCode);
                            if (t != null)
                            {
                                transactionParameter.Imported = Assign.Exists;
                                transactionParameter.ToImport = false;
                            }
                            if (backgroundWorker_Read.CancellationPending)
                            {
                                cancel = true;
                                return;
                            }
                            step += 1;
                            backgroundWorker_Read.ReportProgress(calculateProgress(step, total));
                        }

                        List<Transaction> transfers = DALManager.GetAllTransferTransactions(account);
                        // With no transfers, pass two is counted in one step so that later
                        // percentages stay aligned with total.
                        if (transfers == null || transfers.Count==0)
                        {
                            step += transactionsList.Count;
                            backgroundWorker_Read.ReportProgress(calculateProgress(step, total));
                        }
                        else
                        {
                            // Pass two checks only entries not already found. For each transfer it
                            // tries the stored transfer hash code, then the helper overload that
                            // takes the whole transaction, then an exact match of date, amount and
                            // Number against Purpose. The first hit ends the search for that
                            // entry.
                            foreach (var transactionParameter in transactionsList)
                            {
                                if (transactionParameter.Imported != Assign.Exists)
                                {
                                    foreach (Transaction transaction in transfers)
                                    {
                                        if (backgroundWorker_Read.CancellationPending)
                                        {
                                            cancel = true;
                                            return;
                                        }
                                        if (OnlineBankingHelper.CheckTransferHashCode(account.ID, transactionParameter, bankaccount, transaction.TransferHashCode))
                                        {
                                            transactionParameter.Imported = Assign.Exists;
                                            transactionParameter.ToImport = false;
                                            break;
                                        }
                                        if (OnlineBankingHelper.CheckTransferHashCode(account.ID, transactionParameter, bankaccount, transaction))
                                        {
                                            transactionParameter.Imported = Assign.Exists;
                                            transactionParameter.ToImport = false;
                                            break;
                                        }
                                        double amount = Convert.ToDouble(transactionParameter.Value);
                                        // The date comparison here includes the time of day, while
                                        // pass three compares calendar days only.
                                        if (transaction.Date == transactionParameter.BookingDate && transaction.Amount == amount && transaction.Number == transactionParameter.Purpose)
                                        {
                                            transactionParameter.Imported = Assign.MaybeManuallyImported;
                                            transactionParameter.ToImport = false;
                                            break;
                                        }
                                    }
                                }
                                if (backgroundWorker_Read.CancellationPending)
                                {
                                    cancel = true;
                                    return;
                                }
                                step += 1;
                                backgroundWorker_Read.ReportProgress(calculateProgress(step, total));
                            }
                        }
                        // Pass three: an entry still unassigned that matches a stored non-online
                        // booking in amount, Number against Purpose and calendar day is marked as
                        // possibly entered by hand and is not imported.
                        foreach (var transactionParameter in transactionsList)
                        {
                            if (transactionParameter.Imported == Assign.Not)
                            {
                                foreach (Transaction transaction in transactions)
                                {
                                    if (!transaction.Online)
                                    {
                                        double amount = Convert.ToDouble(transactionParameter.Value);
                                        if (transaction.Amount == amount && transaction.Number == transactionParameter.Purpose)
                                        {
                                            if (transaction.Date.Date == transactionParameter.BookingDate.Date)
                                            {
                                                transactionParameter.Imported = Assign.MaybeManuallyImported;
                                                transactionParameter.ToImport = false;
                                                break;
                                            }
                                        }
                                    }
                                }
                            }
                            step += 1;
                            backgroundWorker_Read.ReportProgress(calculateProgress(step, total));
                        }
                    }
                    // Phase 2 reveals the "check finished" and "automatic assignment" labels
                    // before the template pass.
                    progress++;
                    backgroundWorker_Read.ReportProgress(0);
                    for (int i = 0; i < transactionsList.Count; i++)
                    {
                        // Pass four: only entries that are still unassigned are offered to the
                        // template check, which also receives this control.
                        if (transactionsList[i].Imported == Assign.Not)
                        {
                            OnlineBankingHelper.checkTamplate(transactionsList[i], account, this);
                        }
                        step += 1;
                        backgroundWorker_Read.ReportProgress(calculateProgress(step, total));
                    }
                    // Phase 3 reveals the "assignment finished" label.
                    progress++;
                    backgroundWorker_Read.ReportProgress(0);
                }
                else
                {
                    // An empty download skips all passes; the completion handler shows the
                    // no-entries tab.
                    noEntries = true;
                    return;
                }
            }
            catch (Exception ex)
            {
                // The exception is shown and swallowed, so the completion handler still runs with
                // cancel false and shows the grid with whatever classification was reached.
                MessageBox.Show(ex.ToString(), "Exception");
            }
        }

        /// <summary>
        /// Integer percentage, truncated. For example, step 7 of total 20 gives 35, and step 1 of
        /// total 3 gives 33.
        /// </summary>
        private int calculateProgress(int step, double total)
        {
            double y = (((step)/total)*100);
            return (int) y;
        }

        /// <summary>
        /// Phase labels are only ever switched on, so earlier phases stay visible. Zero
        /// percentages, which carry only phase changes, leave the bar value alone.
        /// </summary>
        private void backgroundWorker_Read_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            if (progress == 1)
            {
                progressBar1.Visible = true;
                label2.Visible = true;
                label3.Visible = true;
            }
            if (progress == 2)
            {
                label4.Visible = true;
                label5.Visible = true;
            }
            if (progress == 3)
            {
                label6.Visible = true;
            }
            if (e.ProgressPercentage > 0)
            {
                progressBar1.Value = e.ProgressPercentage;
            }
        }

        /// <summary>
        /// A cancel resets the wizard, and an empty download shows the no-entries result. Otherwise
        /// the list is bound to the grid with both balances, and the wizard moves to the grid page
        /// with Next relabelled for the import. The working flag stays true on the grid path until
        /// the import ends.
        /// </summary>
        private void backgroundWorker_Read_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            if (!cancel)
            {
                if (noEntries)
                {
                    xtraTabControl_Final.SelectedTabPage = xtraTabPage_NoEntires;
                    wizardControl.FinishText = "Beenden";
                    wizardControl.SelectedPage = completionWizardPage;
                    working = false;
                }
                else
                {
                    bindingSource1.DataSource = transactionsList;
                    gridControl1.RefreshDataSource();
                    gridControl1.Refresh();

                    // A missing balance leaves the label's current text in place.
                    if (!String.IsNullOrEmpty(beginAmount))
                    {
                        labelControl_BeginAmount.Text = beginAmount;
                    }
                    if (!String.IsNullOrEmpty(endAmount))
                    {
                        labelControl_EndAmount.Text = endAmount;
                    }
                    groupControl_Legend.Visible = true;
                    wizardControl.NextText = "Import starten";
                    wizardControl.SelectedPage = wizardPage_Table;
                }
            }
            else
            {
                RefreshData();
                working = false;
                wizardControl.SelectedPage = welcomeWizardPage1;
            }
        }

        /// <summary>
        /// Finishing always returns to a freshly loaded account selection.
        /// </summary>
        private void wizardControl_FinishClick(object sender, CancelEventArgs e)
        {
            RefreshData();
            wizardControl.SelectedPage = welcomeWizardPage1;
        }

        /// <summary>
        /// Handle of the last row that raised RowClick; -1 means none since the last reset.
        /// </summary>
        private int row = -1;
        /// <summary>
        /// works because RowClick is called twice after Click!
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void gridView1_RowClick(object sender, DevExpress.XtraGrid.Views.Grid.RowClickEventArgs e)
        {
            // Two RowClick events in a row with the same handle open the editor. Row then keeps
            // that handle, so a further click on the same row opens it again.
            if (row == e.RowHandle)
            {
                OnEdit();
            }
            row = e.RowHandle;
        }

        /// <summary>
        /// Opens the assignment dialog for the selected row. GetDataSourceRowIndex maps the row,
        /// which may be sorted, back to its index in transactionsList. When the dialog returns OK
        /// and a Transaction was assigned, the entry is marked Manually. The import later saves
        /// that Transaction in place of one built by the helper.
        /// </summary>
        private void OnEdit()
        {
            if (gridView1.SelectedRowsCount == 0)
            {
                return;
            }
            BankTransaction trans = (BankTransaction)transactionsList[gridView1.GetDataSourceRowIndex(gridView1.GetSelectedRows()[0])];
            if (trans == null)
            {
                return;
            }
            AssignOnlineTransaction aot = new AssignOnlineTransaction(trans, account);
            DialogResult result = aot.ShowDialog();
            if (result == DialogResult.OK && trans.Transaction != null)
            {
                trans.Imported = Assign.Manually;
                gridView1.RefreshData();
            }
        }

        private void simpleButton1_Click(object sender, EventArgs e)
        {
            OnEdit();
        }

        /// <summary>
        /// Moves the account's opening transaction before the oldest downloaded entry if needed.
        /// For example, with the oldest entry on day D and the opening booking on day D or later,
        /// the opening booking moves to D minus one. It then saves every entry whose ToImport is
        /// set and reports progress per entry. A final -1 signals that the import is done.
        /// </summary>
        private void backgroundWorker1_DoWork(object sender, DoWorkEventArgs e)
        {
            if (transactionsList != null)
            {
                DateTime? date = OnlineBankingHelper.GetOldersEntryDate(transactionsList);
                if (date!=null)
                {
                    Transaction open = DALManager.GetOpeningTransaction(account.ID);
                    if (open.Date >= date.Value.Date)
                    {
                        open.Date=date.Value.Date.AddDays(-1);
                        DALManager.AddEditTransaction(open);
                    }
                }
                // With an empty list the loop never runs, so total is never used as a divisor.
                double total = transactionsList.Count;
                int step = 0;
                foreach (var transaction in transactionsList)
                {
                    if (transaction.ToImport)
                    {
                        // A Transaction prepared for the entry is saved as it is; otherwise the
                        // helper builds one from the downloaded data.
                        if (transaction.Transaction != null)
                        {
                            DALManager.AddEditTransaction(transaction.Transaction);
                        }
                        else
                        {
                            Transaction t = OnlineBankingHelper.CreateTransaction(transaction, account);
                            DALManager.AddEditTransaction(t);
                        }
                    }
                    step++;
                    backgroundWorker1.ReportProgress(calculateProgress(step, total));
                }
            }
            // -1 is outside the bar's range and serves only as a "finished" signal for the handler
            // below.
            backgroundWorker1.ReportProgress(-1);
        }

        private void backgroundWorker1_ProgressChanged(object sender, ProgressChangedEventArgs e)
        {
            if (e.ProgressPercentage == -1)
            {
                label_ImportReady.Visible = true;
            }
            else
            {
                progressBar2.Value = e.ProgressPercentage;
            }
        }

        /// <summary>
        /// An exception in the import worker arrives here as e.Error and shows the error tab.
        /// Otherwise the balance is checked and a correction offered when the range reaches today,
        /// LastUpdate is stored, and the success tab is shown.
        /// </summary>
        private void backgroundWorker1_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
        {
            if (e.Error != null)
            {
                working = false;
                xtraTabControl_Final.SelectedTabPage = xtraTabPage_Error;
                wizardControl.FinishText = "Beenden";
                wizardControl.SelectedPage = completionWizardPage;
                labelControl_ErrorFinal.Text = "Beim Import ist ein Fehler aufgetreten:\r\n" + e.Error.Message;
                return;
            }
            // Comparing the short date strings tests for the same calendar day, so the balance
            // check runs only when the download reached today.
            if (endDate == null || endDate.Value.ToShortDateString() == DateTime.Today.ToShortDateString())
            {
                var transactions = DALManager.GetAllTransactions(account);
                double sum = 0;
                if (transactions != null && transactions.Count > 0)
                {
                    foreach (Transaction transaction in transactions)
                    {
                        // Only transactions booked on this account count toward the stored
                        // balance.
                        if (transaction.AccountID.Equals(account.ID))
                        {
                            sum += transaction.Amount;
                        }
                    }
                    // The values are rounded to cents before comparing, and the question appears
                    // only when they differ. For example, finishSaldo 1250.40 against a sum of
                    // 1200.00 offers a correction of 50.40. It is booked only when the box returns
                    // DialogResult.OK.
                    if ((Math.Round(finishSaldo, 2) != Math.Round(sum, 2)) && MyMessageBox.ShowBox("Falscher Saldo", "Der Saldo des Onlinekontos entspricht nicht dem Saldo des verknüpften Sparfuchs Kontos! \r\nMöchten Sie eine Ausgleichsbuchung tätigen?", "Ja", "Nein", MyMessageBoxImage.QuestionMark) ==
                        DialogResult.OK)
                    {
                        // The correcting booking is a Special transaction filed under the income
                        // category and the subcategory whose names come from CategoryTranslation.
                        var transaction = new Transaction
                                                 {
                                                     TransactionType = TransactionType.Special,
                                                     AccountID = account.ID,
                                                     CategoryID = DALManager.GetAllCategories().Find(c => c.Name == CategoryTranslation.getAccountTranslation() && c.ExpenseType == ExpenseType.Income).ID
                                                 };
                        transaction.SubCategoryID = DALManager.GetAllSubCategories().Find(s => s.Name == CategoryTranslation.getChargebackTranslation() && s.CategoryID == transaction.CategoryID).ID;
                        transaction.PayeeID = account.ID;
                        transaction.CurrencyCode = account.CurrencyCode;
                        // The amount carries a sign, so a stored sum above the bank balance
                        // produces a negative correction.
                        double amount = finishSaldo - sum;
                        transaction.Amount = amount;
                        transaction.Date = DateTime.Today;
                        DALManager.AddEditTransaction(transaction);
                    }
                }
            }
            // The next "new since last download" run starts one day before this value.
            if (endDate==null)
            {
                account.LastUpdate = DateTime.Now;
            }
            else
            {
                account.LastUpdate = endDate.Value;
            }

            // Saves LastUpdate, which was changed only in memory above.
            DALManager.AddEditAccount(account);
            working = false;
            xtraTabControl_Final.SelectedTabPage = xtraTabPage_Success;
            wizardControl.SelectedPage = completionWizardPage;
        }

        /// <summary>
        /// Raised from the link shown when no account is linked; nothing happens without a
        /// subscriber.
        /// </summary>
        private void commandLink_ToAccount_Click(object sender, EventArgs e)
        {
            if (ToAccountPressed != null)
            {
                ToAccountPressed();
            }
        }

        private void commandLink_Help_Click(object sender, EventArgs e)
        {
            if (ToHelpPressed != null)
            {
                ToHelpPressed();
            }
        }

        #endregion
        #region designer

        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Disposes the designer container, which owns the binding source and the tooltip.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Creates and arranges the controls. The order in wizardControl.Pages fixes the sequence
        /// that Next walks through. Both workers report progress, support cancellation and are
        /// wired to the handlers above. The grid columns bind to BankTransaction properties by
        /// FieldName string, so renaming those properties leaves the columns empty without a
        /// compile error.
        /// </summary>
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new Obrotia.MoneyManager.Properties.BlankResources(typeof(BankStatement));
            wizardControl = new DevExpress.XtraWizard.WizardControl();
            groupControl_Legend = new DevExpress.XtraEditors.GroupControl();
            labelControl6 = new DevExpress.XtraEditors.LabelControl();
            labelControl12 = new DevExpress.XtraEditors.LabelControl();
            labelControl10 = new DevExpress.XtraEditors.LabelControl();
            labelControl8 = new DevExpress.XtraEditors.LabelControl();
            labelControl4 = new DevExpress.XtraEditors.LabelControl();
            pictureBox9 = new System.Windows.Forms.PictureBox();
            pictureBox8 = new System.Windows.Forms.PictureBox();
            pictureBox7 = new System.Windows.Forms.PictureBox();
            pictureBox13 = new System.Windows.Forms.PictureBox();
            pictureBox6 = new System.Windows.Forms.PictureBox();
            welcomeWizardPage1 = new DevExpress.XtraWizard.WelcomeWizardPage();
            groupControl1 = new DevExpress.XtraEditors.GroupControl();
            xtraScrollableControl1 = new DevExpress.XtraEditors.XtraScrollableControl();
            commandLink_Help = new Vista_Api.CommandLink();
            commandLink_ToAccount = new Vista_Api.CommandLink();
            labelControl_Error2 = new DevExpress.XtraEditors.LabelControl();
            labelControl_Error = new DevExpress.XtraEditors.LabelControl();
            pictureBox1 = new System.Windows.Forms.PictureBox();
            pictureBox_Error1 = new System.Windows.Forms.PictureBox();
            xtratabpage_Date = new DevExpress.XtraWizard.WizardPage();
            pictureBox2 = new System.Windows.Forms.PictureBox();
            labelControl2 = new DevExpress.XtraEditors.LabelControl();
            labelControl1 = new DevExpress.XtraEditors.LabelControl();
            dateEdit_To = new DevExpress.XtraEditors.DateEdit();
            dateEdit_From = new DevExpress.XtraEditors.DateEdit();
            radioGroup_TimeSpan = new DevExpress.XtraEditors.RadioGroup();
            completionWizardPage = new DevExpress.XtraWizard.CompletionWizardPage();
            xtraTabControl_Final = new DevExpress.XtraTab.XtraTabControl();
            xtraTabPage_Success = new DevExpress.XtraTab.XtraTabPage();
            labelControl_Finished = new DevExpress.XtraEditors.LabelControl();
            pictureBox11 = new System.Windows.Forms.PictureBox();
            xtraTabPage_Error = new DevExpress.XtraTab.XtraTabPage();
            labelControl_ErrorFinal = new DevExpress.XtraEditors.LabelControl();
            pictureBox3 = new System.Windows.Forms.PictureBox();
            xtraTabPage_NoEntires = new DevExpress.XtraTab.XtraTabPage();
            labelControl11 = new DevExpress.XtraEditors.LabelControl();
            pictureBox12 = new System.Windows.Forms.PictureBox();
            wizardPage_ImportSummary = new DevExpress.XtraWizard.WizardPage();
            labelControl_TimeSpan = new DevExpress.XtraEditors.LabelControl();
            labelControl9 = new DevExpress.XtraEditors.LabelControl();
            labelControl_KtnNo = new DevExpress.XtraEditors.LabelControl();
            labelControl7 = new DevExpress.XtraEditors.LabelControl();
            labelControl_OnlineAccount = new DevExpress.XtraEditors.LabelControl();
            labelControl5 = new DevExpress.XtraEditors.LabelControl();
            labelControl_AccountName = new DevExpress.XtraEditors.LabelControl();
            labelControl3 = new DevExpress.XtraEditors.LabelControl();
            pictureBox4 = new System.Windows.Forms.PictureBox();
            wizardPage_ReadProgress = new DevExpress.XtraWizard.WizardPage();
            progressBar1 = new System.Windows.Forms.ProgressBar();
            label6 = new System.Windows.Forms.Label();
            label5 = new System.Windows.Forms.Label();
            label4 = new System.Windows.Forms.Label();
            label3 = new System.Windows.Forms.Label();
            label2 = new System.Windows.Forms.Label();
            label1 = new System.Windows.Forms.Label();
            pictureBox5 = new System.Windows.Forms.PictureBox();
            wizardPage_Table = new DevExpress.XtraWizard.WizardPage();
            simpleButton1 = new DevExpress.XtraEditors.SimpleButton();
            gridControl1 = new DevExpress.XtraGrid.GridControl();
            bindingSource1 = new System.Windows.Forms.BindingSource(components);
            gridView1 = new DevExpress.XtraGrid.Views.Grid.GridView();
            colToImport = new DevExpress.XtraGrid.Columns.GridColumn();
            colimportedImage = new DevExpress.XtraGrid.Columns.GridColumn();
            repositoryItemPictureEdit1 = new DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit();
            colBookingDate = new DevExpress.XtraGrid.Columns.GridColumn();
            colValueDate = new DevExpress.XtraGrid.Columns.GridColumn();
            colTransactionType = new DevExpress.XtraGrid.Columns.GridColumn();
            colPurpose = new DevExpress.XtraGrid.Columns.GridColumn();
            colAmount = new DevExpress.XtraGrid.Columns.GridColumn();
            labelControl_EndAmount = new DevExpress.XtraEditors.LabelControl();
            labelControl_BeginAmount = new DevExpress.XtraEditors.LabelControl();
            wizardPage_Importing = new DevExpress.XtraWizard.WizardPage();
            progressBar2 = new System.Windows.Forms.ProgressBar();
            label_ImportReady = new System.Windows.Forms.Label();
            label8 = new System.Windows.Forms.Label();
            pictureBox10 = new System.Windows.Forms.PictureBox();
            backgroundWorker_Read = new System.ComponentModel.BackgroundWorker();
            backgroundWorker1 = new System.ComponentModel.BackgroundWorker();
            toolTip1 = new System.Windows.Forms.ToolTip(components);
            ((System.ComponentModel.ISupportInitialize)(wizardControl)).BeginInit();
            wizardControl.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(groupControl_Legend)).BeginInit();
            groupControl_Legend.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(pictureBox9)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(pictureBox8)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(pictureBox7)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(pictureBox13)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(pictureBox6)).BeginInit();
            welcomeWizardPage1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(groupControl1)).BeginInit();
            groupControl1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(pictureBox1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(pictureBox_Error1)).BeginInit();
            xtratabpage_Date.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(pictureBox2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(dateEdit_To.Properties.VistaTimeProperties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(dateEdit_To.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(dateEdit_From.Properties.VistaTimeProperties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(dateEdit_From.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(radioGroup_TimeSpan.Properties)).BeginInit();
            completionWizardPage.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(xtraTabControl_Final)).BeginInit();
            xtraTabControl_Final.SuspendLayout();
            xtraTabPage_Success.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(pictureBox11)).BeginInit();
            xtraTabPage_Error.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(pictureBox3)).BeginInit();
            xtraTabPage_NoEntires.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(pictureBox12)).BeginInit();
            wizardPage_ImportSummary.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(pictureBox4)).BeginInit();
            wizardPage_ReadProgress.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(pictureBox5)).BeginInit();
            wizardPage_Table.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(gridControl1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(bindingSource1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(gridView1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(repositoryItemPictureEdit1)).BeginInit();
            wizardPage_Importing.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(pictureBox10)).BeginInit();
            SuspendLayout();
            // 
            // wizardControl
            // 
            wizardControl.CancelText = "Abbrechen";
            wizardControl.Controls.Add(groupControl_Legend);
            wizardControl.Controls.Add(welcomeWizardPage1);
            wizardControl.Controls.Add(xtratabpage_Date);
            wizardControl.Controls.Add(completionWizardPage);
            wizardControl.Controls.Add(wizardPage_ImportSummary);
            wizardControl.Controls.Add(wizardPage_ReadProgress);
            wizardControl.Controls.Add(wizardPage_Table);
            wizardControl.Controls.Add(wizardPage_Importing);
            wizardControl.Dock = System.Windows.Forms.DockStyle.Fill;
            wizardControl.FinishText = "Beenden";
            wizardControl.Location = new System.Drawing.Point(0, 0);
            wizardControl.Name = "wizardControl";
            wizardControl.NextText = "Weiter";
            wizardControl.Pages.AddRange(new DevExpress.XtraWizard.BaseWizardPage[] {
                welcomeWizardPage1,
                xtratabpage_Date,
                wizardPage_ImportSummary,
                wizardPage_ReadProgress,
                wizardPage_Table,
                wizardPage_Importing,
                completionWizardPage});
            wizardControl.PreviousText = "";
            wizardControl.Size = new System.Drawing.Size(1006, 534);
            wizardControl.Text = "";
            wizardControl.WizardStyle = DevExpress.XtraWizard.WizardStyle.WizardAero;
            wizardControl.CancelClick += new System.ComponentModel.CancelEventHandler(wizardControl_CancelClick);
            wizardControl.FinishClick += new System.ComponentModel.CancelEventHandler(wizardControl_FinishClick);
            wizardControl.NextClick += new DevExpress.XtraWizard.WizardCommandButtonClickEventHandler(wizardControl_NextClick);
            // 
            // groupControl_Legend
            // 
            groupControl_Legend.Appearance.BackColor = System.Drawing.Color.White;
            groupControl_Legend.Appearance.Options.UseBackColor = true;
            groupControl_Legend.Controls.Add(labelControl6);
            groupControl_Legend.Controls.Add(labelControl12);
            groupControl_Legend.Controls.Add(labelControl10);
            groupControl_Legend.Controls.Add(labelControl8);
            groupControl_Legend.Controls.Add(labelControl4);
            groupControl_Legend.Controls.Add(pictureBox9);
            groupControl_Legend.Controls.Add(pictureBox8);
            groupControl_Legend.Controls.Add(pictureBox7);
            groupControl_Legend.Controls.Add(pictureBox13);
            groupControl_Legend.Controls.Add(pictureBox6);
            groupControl_Legend.Location = new System.Drawing.Point(204, 42);
            groupControl_Legend.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat;
            groupControl_Legend.LookAndFeel.UseDefaultLookAndFeel = false;
            groupControl_Legend.LookAndFeel.UseWindowsXPTheme = true;
            groupControl_Legend.Name = "groupControl_Legend";
            groupControl_Legend.Size = new System.Drawing.Size(483, 64);
            groupControl_Legend.TabIndex = 12;
            groupControl_Legend.Text = "Legende";
            groupControl_Legend.Visible = false;
            // 
            // labelControl6
            // 
            labelControl6.Cursor = System.Windows.Forms.Cursors.Hand;
            labelControl6.Location = new System.Drawing.Point(181, 25);
            labelControl6.Name = "labelControl6";
            labelControl6.Size = new System.Drawing.Size(153, 13);
            labelControl6.TabIndex = 1;
            labelControl6.Text = "Eintrag automatisch zugeordnet";
            // 
            // labelControl12
            // 
            labelControl12.Cursor = System.Windows.Forms.Cursors.Hand;
            labelControl12.Location = new System.Drawing.Point(23, 44);
            labelControl12.Name = "labelControl12";
            labelControl12.Size = new System.Drawing.Size(115, 13);
            labelControl12.TabIndex = 1;
            labelControl12.Text = "Eintrag bereits angelegt";
            // 
            // labelControl10
            // 
            labelControl10.Cursor = System.Windows.Forms.Cursors.Hand;
            labelControl10.Location = new System.Drawing.Point(360, 25);
            labelControl10.Name = "labelControl10";
            labelControl10.Size = new System.Drawing.Size(118, 13);
            labelControl10.TabIndex = 1;
            labelControl10.Text = "Eintrag nicht zugeordnet";
            // 
            // labelControl8
            // 
            labelControl8.Cursor = System.Windows.Forms.Cursors.Hand;
            labelControl8.Location = new System.Drawing.Point(181, 44);
            labelControl8.Name = "labelControl8";
            labelControl8.Size = new System.Drawing.Size(150, 13);
            labelControl8.TabIndex = 1;
            labelControl8.Text = "Eintrag vom Nutzer zugeordnet";
            // 
            // labelControl4
            // 
            labelControl4.Cursor = System.Windows.Forms.Cursors.Hand;
            labelControl4.Location = new System.Drawing.Point(23, 25);
            labelControl4.Name = "labelControl4";
            labelControl4.Size = new System.Drawing.Size(119, 13);
            labelControl4.TabIndex = 1;
            labelControl4.Text = "Eintrag bereits importiert";
            // 
            // pictureBox9
            // 
            pictureBox9.Cursor = System.Windows.Forms.Cursors.Hand;
            pictureBox9.Image = Properties.Resources.Yellow16;
            pictureBox9.Location = new System.Drawing.Point(162, 23);
            pictureBox9.Name = "pictureBox9";
            pictureBox9.Size = new System.Drawing.Size(16, 16);
            pictureBox9.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            pictureBox9.TabIndex = 0;
            pictureBox9.TabStop = false;
            // 
            // pictureBox8
            // 
            pictureBox8.Cursor = System.Windows.Forms.Cursors.Hand;
            pictureBox8.Image = Properties.Resources.Red16;
            pictureBox8.Location = new System.Drawing.Point(340, 23);
            pictureBox8.Name = "pictureBox8";
            pictureBox8.Size = new System.Drawing.Size(16, 16);
            pictureBox8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            pictureBox8.TabIndex = 0;
            pictureBox8.TabStop = false;
            // 
            // pictureBox7
            // 
            pictureBox7.Cursor = System.Windows.Forms.Cursors.Hand;
            pictureBox7.Image = Properties.Resources.Green16;
            pictureBox7.Location = new System.Drawing.Point(4, 23);
            pictureBox7.Name = "pictureBox7";
            pictureBox7.Size = new System.Drawing.Size(16, 16);
            pictureBox7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            pictureBox7.TabIndex = 0;
            pictureBox7.TabStop = false;
            // 
            // pictureBox13
            // 
            pictureBox13.Cursor = System.Windows.Forms.Cursors.Hand;
            pictureBox13.Image = Properties.Resources.Gray16;
            pictureBox13.Location = new System.Drawing.Point(4, 43);
            pictureBox13.Name = "pictureBox13";
            pictureBox13.Size = new System.Drawing.Size(16, 16);
            pictureBox13.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            pictureBox13.TabIndex = 0;
            pictureBox13.TabStop = false;
            // 
            // pictureBox6
            // 
            pictureBox6.Cursor = System.Windows.Forms.Cursors.Hand;
            pictureBox6.Image = Properties.Resources.Blue16;
            pictureBox6.Location = new System.Drawing.Point(162, 43);
            pictureBox6.Name = "pictureBox6";
            pictureBox6.Size = new System.Drawing.Size(16, 16);
            pictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            pictureBox6.TabIndex = 0;
            pictureBox6.TabStop = false;
            // 
            // welcomeWizardPage1
            // 
            welcomeWizardPage1.AllowBack = false;
            welcomeWizardPage1.AllowCancel = false;
            welcomeWizardPage1.AllowNext = false;
            welcomeWizardPage1.Controls.Add(groupControl1);
            welcomeWizardPage1.Controls.Add(commandLink_Help);
            welcomeWizardPage1.Controls.Add(commandLink_ToAccount);
            welcomeWizardPage1.Controls.Add(labelControl_Error2);
            welcomeWizardPage1.Controls.Add(labelControl_Error);
            welcomeWizardPage1.Controls.Add(pictureBox1);
            welcomeWizardPage1.Controls.Add(pictureBox_Error1);
            welcomeWizardPage1.Name = "welcomeWizardPage1";
            welcomeWizardPage1.Size = new System.Drawing.Size(946, 372);
            welcomeWizardPage1.Text = "Online Kontoauszüge";
            // 
            // groupControl1
            // 
            groupControl1.Appearance.BackColor = System.Drawing.Color.White;
            groupControl1.Appearance.Options.UseBackColor = true;
            groupControl1.Controls.Add(xtraScrollableControl1);
            groupControl1.Location = new System.Drawing.Point(368, 15);
            groupControl1.LookAndFeel.SkinName = "iMaginary";
            groupControl1.LookAndFeel.UseDefaultLookAndFeel = false;
            groupControl1.Name = "groupControl1";
            groupControl1.Size = new System.Drawing.Size(562, 344);
            groupControl1.TabIndex = 6;
            groupControl1.Text = "Kontoauswahl";
            // 
            // xtraScrollableControl1
            // 
            xtraScrollableControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            xtraScrollableControl1.Location = new System.Drawing.Point(2, 22);
            xtraScrollableControl1.Name = "xtraScrollableControl1";
            xtraScrollableControl1.Size = new System.Drawing.Size(558, 320);
            xtraScrollableControl1.TabIndex = 0;
            // 
            // commandLink_Help
            // 
            commandLink_Help.BackColor = System.Drawing.Color.White;
            commandLink_Help.Description = " Dort finden Sie das Handbuch und das Video";
            commandLink_Help.FlatStyle = System.Windows.Forms.FlatStyle.System;
            commandLink_Help.Location = new System.Drawing.Point(436, 226);
            commandLink_Help.Name = "commandLink_Help";
            commandLink_Help.Size = new System.Drawing.Size(377, 65);
            commandLink_Help.TabIndex = 7;
            commandLink_Help.TabStop = false;
            commandLink_Help.Text = "Zur Hilfe";
            commandLink_Help.UseVisualStyleBackColor = false;
            commandLink_Help.Visible = false;
            commandLink_Help.Click += new System.EventHandler(commandLink_Help_Click);
            // 
            // commandLink_ToAccount
            // 
            commandLink_ToAccount.BackColor = System.Drawing.Color.White;
            commandLink_ToAccount.Description = " Dort können Sie ein Konto mit einem Onlinekonto verknüpfen";
            commandLink_ToAccount.FlatStyle = System.Windows.Forms.FlatStyle.System;
            commandLink_ToAccount.Location = new System.Drawing.Point(436, 155);
            commandLink_ToAccount.Name = "commandLink_ToAccount";
            commandLink_ToAccount.Size = new System.Drawing.Size(377, 65);
            commandLink_ToAccount.TabIndex = 7;
            commandLink_ToAccount.TabStop = false;
            commandLink_ToAccount.Text = "Zur Kontoverwaltung";
            commandLink_ToAccount.UseVisualStyleBackColor = false;
            commandLink_ToAccount.Visible = false;
            commandLink_ToAccount.Click += new System.EventHandler(commandLink_ToAccount_Click);
            // 
            // labelControl_Error2
            // 
            labelControl_Error2.Appearance.Font = new System.Drawing.Font("Tahoma", 9F);
            labelControl_Error2.Appearance.ForeColor = System.Drawing.Color.Black;
            labelControl_Error2.Appearance.Options.UseFont = true;
            labelControl_Error2.Appearance.Options.UseForeColor = true;
            labelControl_Error2.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            labelControl_Error2.Location = new System.Drawing.Point(506, 80);
            labelControl_Error2.Name = "labelControl_Error2";
            labelControl_Error2.Size = new System.Drawing.Size(307, 42);
            labelControl_Error2.TabIndex = 5;
            labelControl_Error2.Text = "Informationen zum Online Banking finden Sie im Handbuch unter Online Banking oder im Video zum Online Banking. Diese finden Sie in der Hilfe.";
            labelControl_Error2.Visible = false;
            // 
            // labelControl_Error
            // 
            labelControl_Error.Appearance.Font = new System.Drawing.Font("Tahoma", 9F);
            labelControl_Error.Appearance.ForeColor = System.Drawing.Color.Black;
            labelControl_Error.Appearance.Options.UseFont = true;
            labelControl_Error.Appearance.Options.UseForeColor = true;
            labelControl_Error.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            labelControl_Error.Location = new System.Drawing.Point(506, 60);
            labelControl_Error.Name = "labelControl_Error";
            labelControl_Error.Size = new System.Drawing.Size(280, 14);
            labelControl_Error.TabIndex = 5;
            labelControl_Error.Text = "Es ist kein Konto mit einem Onlinekonto verknüpft!";
            labelControl_Error.Visible = false;
            // 
            // pictureBox1
            // 
            pictureBox1.BackColor = System.Drawing.Color.Transparent;
            pictureBox1.Image = Properties.Resources.Fotolia_26492662_XS;
            pictureBox1.Location = new System.Drawing.Point(24, 80);
            pictureBox1.Name = "pictureBox1";
            pictureBox1.Size = new System.Drawing.Size(291, 195);
            pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            pictureBox1.TabIndex = 0;
            pictureBox1.TabStop = false;
            // 
            // pictureBox_Error1
            // 
            pictureBox_Error1.BackColor = System.Drawing.Color.Transparent;
            pictureBox_Error1.Image = Properties.Resources.Gnome_Process_Stop_64;
            pictureBox_Error1.Location = new System.Drawing.Point(436, 60);
            pictureBox_Error1.Name = "pictureBox_Error1";
            pictureBox_Error1.Size = new System.Drawing.Size(64, 64);
            pictureBox_Error1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            pictureBox_Error1.TabIndex = 4;
            pictureBox_Error1.TabStop = false;
            pictureBox_Error1.Visible = false;
            // 
            // xtratabpage_Date
            // 
            xtratabpage_Date.AllowBack = false;
            xtratabpage_Date.Controls.Add(pictureBox2);
            xtratabpage_Date.Controls.Add(labelControl2);
            xtratabpage_Date.Controls.Add(labelControl1);
            xtratabpage_Date.Controls.Add(dateEdit_To);
            xtratabpage_Date.Controls.Add(dateEdit_From);
            xtratabpage_Date.Controls.Add(radioGroup_TimeSpan);
            xtratabpage_Date.Name = "xtratabpage_Date";
            xtratabpage_Date.Size = new System.Drawing.Size(946, 372);
            xtratabpage_Date.Text = "Zeitraum auswählen";
            // 
            // pictureBox2
            // 
            pictureBox2.BackColor = System.Drawing.Color.White;
            pictureBox2.Image = Properties.Resources.Calendar_256;
            pictureBox2.Location = new System.Drawing.Point(45, 61);
            pictureBox2.Name = "pictureBox2";
            pictureBox2.Size = new System.Drawing.Size(226, 257);
            pictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            pictureBox2.TabIndex = 5;
            pictureBox2.TabStop = false;
            // 
            // labelControl2
            // 
            labelControl2.Appearance.ForeColor = System.Drawing.Color.Navy;
            labelControl2.Appearance.Options.UseForeColor = true;
            labelControl2.Enabled = false;
            labelControl2.Location = new System.Drawing.Point(569, 213);
            labelControl2.Name = "labelControl2";
            labelControl2.Size = new System.Drawing.Size(13, 13);
            labelControl2.TabIndex = 4;
            labelControl2.Text = "bis";
            // 
            // labelControl1
            // 
            labelControl1.Appearance.ForeColor = System.Drawing.Color.Navy;
            labelControl1.Appearance.Options.UseForeColor = true;
            labelControl1.Enabled = false;
            labelControl1.Location = new System.Drawing.Point(411, 213);
            labelControl1.Name = "labelControl1";
            labelControl1.Size = new System.Drawing.Size(18, 13);
            labelControl1.TabIndex = 4;
            labelControl1.Text = "von";
            // 
            // dateEdit_To
            // 
            dateEdit_To.EditValue = new System.DateTime(2010, 11, 1, 0, 0, 0, 0);
            dateEdit_To.Enabled = false;
            dateEdit_To.Location = new System.Drawing.Point(588, 210);
            dateEdit_To.Name = "dateEdit_To";
            dateEdit_To.Properties.Appearance.ForeColor = System.Drawing.Color.Navy;
            dateEdit_To.Properties.Appearance.Options.UseForeColor = true;
            dateEdit_To.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
                new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            dateEdit_To.Properties.MinValue = new System.DateTime(2000, 1, 1, 0, 0, 0, 0);
            dateEdit_To.Properties.VistaTimeProperties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
                new DevExpress.XtraEditors.Controls.EditorButton()});
            dateEdit_To.Size = new System.Drawing.Size(128, 20);
            dateEdit_To.TabIndex = 2;
            // 
            // dateEdit_From
            // 
            dateEdit_From.EditValue = new System.DateTime(2000, 1, 1, 0, 0, 0, 0);
            dateEdit_From.Enabled = false;
            dateEdit_From.Location = new System.Drawing.Point(435, 210);
            dateEdit_From.Name = "dateEdit_From";
            dateEdit_From.Properties.Appearance.ForeColor = System.Drawing.Color.Navy;
            dateEdit_From.Properties.Appearance.Options.UseForeColor = true;
            dateEdit_From.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
                new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            dateEdit_From.Properties.MinValue = new System.DateTime(2000, 1, 1, 0, 0, 0, 0);
            dateEdit_From.Properties.VistaTimeProperties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
                new DevExpress.XtraEditors.Controls.EditorButton()});
            dateEdit_From.Size = new System.Drawing.Size(128, 20);
            dateEdit_From.TabIndex = 1;
            // 
            // radioGroup_TimeSpan
            // 
            radioGroup_TimeSpan.EditValue = false;
            radioGroup_TimeSpan.Location = new System.Drawing.Point(380, 99);
            radioGroup_TimeSpan.Name = "radioGroup_TimeSpan";
            radioGroup_TimeSpan.Properties.Appearance.Font = new System.Drawing.Font("Tahoma", 12F);
            radioGroup_TimeSpan.Properties.Appearance.ForeColor = System.Drawing.Color.Navy;
            radioGroup_TimeSpan.Properties.Appearance.Options.UseFont = true;
            radioGroup_TimeSpan.Properties.Appearance.Options.UseForeColor = true;
            radioGroup_TimeSpan.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            radioGroup_TimeSpan.Properties.Items.AddRange(new DevExpress.XtraEditors.Controls.RadioGroupItem[] {
                new DevExpress.XtraEditors.Controls.RadioGroupItem(true, "Neue Kontoauszüge herunterladen"),
                new DevExpress.XtraEditors.Controls.RadioGroupItem(false, "Zeitraum für Kontoauszüge angeben")});
            radioGroup_TimeSpan.Size = new System.Drawing.Size(411, 118);
            radioGroup_TimeSpan.TabIndex = 0;
            radioGroup_TimeSpan.SelectedIndexChanged += new System.EventHandler(radioGroup_TimeSpan_SelectedIndexChanged);
            // 
            // completionWizardPage
            // 
            completionWizardPage.AllowBack = false;
            completionWizardPage.Controls.Add(xtraTabControl_Final);
            completionWizardPage.Name = "completionWizardPage";
            completionWizardPage.Size = new System.Drawing.Size(946, 372);
            completionWizardPage.Text = "Zusammenfassung";
            // 
            // xtraTabControl_Final
            // 
            xtraTabControl_Final.Dock = System.Windows.Forms.DockStyle.Fill;
            xtraTabControl_Final.Location = new System.Drawing.Point(0, 0);
            xtraTabControl_Final.LookAndFeel.UseDefaultLookAndFeel = false;
            xtraTabControl_Final.LookAndFeel.UseWindowsXPTheme = true;
            xtraTabControl_Final.Name = "xtraTabControl_Final";
            xtraTabControl_Final.SelectedTabPage = xtraTabPage_Success;
            xtraTabControl_Final.Size = new System.Drawing.Size(946, 372);
            xtraTabControl_Final.TabIndex = 0;
            xtraTabControl_Final.TabPages.AddRange(new DevExpress.XtraTab.XtraTabPage[] {
                xtraTabPage_Success,
                xtraTabPage_Error,
                xtraTabPage_NoEntires});
            // 
            // xtraTabPage_Success
            // 
            xtraTabPage_Success.Controls.Add(labelControl_Finished);
            xtraTabPage_Success.Controls.Add(pictureBox11);
            xtraTabPage_Success.Name = "xtraTabPage_Success";
            xtraTabPage_Success.Size = new System.Drawing.Size(938, 344);
            xtraTabPage_Success.Text = "Success";
            // 
            // labelControl_Finished
            // 
            labelControl_Finished.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
            labelControl_Finished.Appearance.Options.UseFont = true;
            labelControl_Finished.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            labelControl_Finished.Location = new System.Drawing.Point(361, 156);
            labelControl_Finished.Name = "labelControl_Finished";
            labelControl_Finished.Size = new System.Drawing.Size(430, 16);
            labelControl_Finished.TabIndex = 2;
            labelControl_Finished.Text = "Vorgang erfolgreich beendet!";
            // 
            // pictureBox11
            // 
            pictureBox11.Image = Properties.Resources.Gnome_Emblem_Default_64;
            pictureBox11.Location = new System.Drawing.Point(281, 126);
            pictureBox11.Name = "pictureBox11";
            pictureBox11.Size = new System.Drawing.Size(64, 64);
            pictureBox11.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            pictureBox11.TabIndex = 1;
            pictureBox11.TabStop = false;
            // 
            // xtraTabPage_Error
            // 
            xtraTabPage_Error.Controls.Add(labelControl_ErrorFinal);
            xtraTabPage_Error.Controls.Add(pictureBox3);
            xtraTabPage_Error.Name = "xtraTabPage_Error";
            xtraTabPage_Error.Size = new System.Drawing.Size(947, 368);
            xtraTabPage_Error.Text = "Error";
            // 
            // labelControl_ErrorFinal
            // 
            labelControl_ErrorFinal.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
            labelControl_ErrorFinal.Appearance.Options.UseFont = true;
            labelControl_ErrorFinal.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            labelControl_ErrorFinal.Location = new System.Drawing.Point(351, 160);
            labelControl_ErrorFinal.Name = "labelControl_ErrorFinal";
            labelControl_ErrorFinal.Size = new System.Drawing.Size(486, 16);
            labelControl_ErrorFinal.TabIndex = 1;
            labelControl_ErrorFinal.Text = "Fehler!";
            // 
            // pictureBox3
            // 
            pictureBox3.Image = Properties.Resources.Gnome_Process_Stop_64;
            pictureBox3.Location = new System.Drawing.Point(255, 134);
            pictureBox3.Name = "pictureBox3";
            pictureBox3.Size = new System.Drawing.Size(64, 64);
            pictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            pictureBox3.TabIndex = 0;
            pictureBox3.TabStop = false;
            // 
            // xtraTabPage_NoEntires
            // 
            xtraTabPage_NoEntires.Controls.Add(labelControl11);
            xtraTabPage_NoEntires.Controls.Add(pictureBox12);
            xtraTabPage_NoEntires.Name = "xtraTabPage_NoEntires";
            xtraTabPage_NoEntires.Size = new System.Drawing.Size(947, 368);
            xtraTabPage_NoEntires.Text = "NoEntries";
            // 
            // labelControl11
            // 
            labelControl11.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
            labelControl11.Appearance.Options.UseFont = true;
            labelControl11.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            labelControl11.Location = new System.Drawing.Point(377, 158);
            labelControl11.Name = "labelControl11";
            labelControl11.Size = new System.Drawing.Size(297, 16);
            labelControl11.TabIndex = 4;
            labelControl11.Text = "Keine neuen Einträge vorhanden!";
            // 
            // pictureBox12
            // 
            pictureBox12.Image = Properties.Resources.Gnome_Emblem_Default_64;
            pictureBox12.Location = new System.Drawing.Point(297, 132);
            pictureBox12.Name = "pictureBox12";
            pictureBox12.Size = new System.Drawing.Size(64, 64);
            pictureBox12.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            pictureBox12.TabIndex = 3;
            pictureBox12.TabStop = false;
            // 
            // wizardPage_ImportSummary
            // 
            wizardPage_ImportSummary.Controls.Add(labelControl_TimeSpan);
            wizardPage_ImportSummary.Controls.Add(labelControl9);
            wizardPage_ImportSummary.Controls.Add(labelControl_KtnNo);
            wizardPage_ImportSummary.Controls.Add(labelControl7);
            wizardPage_ImportSummary.Controls.Add(labelControl_OnlineAccount);
            wizardPage_ImportSummary.Controls.Add(labelControl5);
            wizardPage_ImportSummary.Controls.Add(labelControl_AccountName);
            wizardPage_ImportSummary.Controls.Add(labelControl3);
            wizardPage_ImportSummary.Controls.Add(pictureBox4);
            wizardPage_ImportSummary.Name = "wizardPage_ImportSummary";
            wizardPage_ImportSummary.Size = new System.Drawing.Size(946, 372);
            wizardPage_ImportSummary.Text = "Importierungsinformationen";
            // 
            // labelControl_TimeSpan
            // 
            labelControl_TimeSpan.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
            labelControl_TimeSpan.Appearance.Options.UseFont = true;
            labelControl_TimeSpan.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            labelControl_TimeSpan.Location = new System.Drawing.Point(463, 237);
            labelControl_TimeSpan.Name = "labelControl_TimeSpan";
            labelControl_TimeSpan.Size = new System.Drawing.Size(362, 16);
            labelControl_TimeSpan.TabIndex = 1;
            labelControl_TimeSpan.Text = "-";
            // 
            // labelControl9
            // 
            labelControl9.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
            labelControl9.Appearance.Options.UseFont = true;
            labelControl9.Location = new System.Drawing.Point(308, 237);
            labelControl9.Name = "labelControl9";
            labelControl9.Size = new System.Drawing.Size(56, 16);
            labelControl9.TabIndex = 1;
            labelControl9.Text = "Zeitraum:";
            // 
            // labelControl_KtnNo
            // 
            labelControl_KtnNo.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
            labelControl_KtnNo.Appearance.Options.UseFont = true;
            labelControl_KtnNo.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            labelControl_KtnNo.Location = new System.Drawing.Point(463, 180);
            labelControl_KtnNo.Name = "labelControl_KtnNo";
            labelControl_KtnNo.Size = new System.Drawing.Size(362, 16);
            labelControl_KtnNo.TabIndex = 1;
            labelControl_KtnNo.Text = "-";
            // 
            // labelControl7
            // 
            labelControl7.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
            labelControl7.Appearance.Options.UseFont = true;
            labelControl7.Location = new System.Drawing.Point(308, 180);
            labelControl7.Name = "labelControl7";
            labelControl7.Size = new System.Drawing.Size(85, 16);
            labelControl7.TabIndex = 1;
            labelControl7.Text = "Kontonummer:";
            // 
            // labelControl_OnlineAccount
            // 
            labelControl_OnlineAccount.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
            labelControl_OnlineAccount.Appearance.Options.UseFont = true;
            labelControl_OnlineAccount.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            labelControl_OnlineAccount.Location = new System.Drawing.Point(463, 124);
            labelControl_OnlineAccount.Name = "labelControl_OnlineAccount";
            labelControl_OnlineAccount.Size = new System.Drawing.Size(362, 16);
            labelControl_OnlineAccount.TabIndex = 1;
            labelControl_OnlineAccount.Text = "-";
            // 
            // labelControl5
            // 
            labelControl5.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
            labelControl5.Appearance.Options.UseFont = true;
            labelControl5.Location = new System.Drawing.Point(308, 124);
            labelControl5.Name = "labelControl5";
            labelControl5.Size = new System.Drawing.Size(90, 16);
            labelControl5.TabIndex = 1;
            labelControl5.Text = "Online Account:";
            // 
            // labelControl_AccountName
            // 
            labelControl_AccountName.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
            labelControl_AccountName.Appearance.Options.UseFont = true;
            labelControl_AccountName.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            labelControl_AccountName.Location = new System.Drawing.Point(463, 69);
            labelControl_AccountName.Name = "labelControl_AccountName";
            labelControl_AccountName.Size = new System.Drawing.Size(362, 16);
            labelControl_AccountName.TabIndex = 1;
            labelControl_AccountName.Text = "-";
            // 
            // labelControl3
            // 
            labelControl3.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
            labelControl3.Appearance.Options.UseFont = true;
            labelControl3.Location = new System.Drawing.Point(308, 69);
            labelControl3.Name = "labelControl3";
            labelControl3.Size = new System.Drawing.Size(37, 16);
            labelControl3.TabIndex = 1;
            labelControl3.Text = "Konto:";
            // 
            // pictureBox4
            // 
            pictureBox4.BackColor = System.Drawing.Color.Transparent;
            pictureBox4.Image = ((System.Drawing.Image)(resources.GetObject("pictureBox4.Image")));
            pictureBox4.Location = new System.Drawing.Point(27, 69);
            pictureBox4.Name = "pictureBox4";
            pictureBox4.Size = new System.Drawing.Size(207, 184);
            pictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            pictureBox4.TabIndex = 0;
            pictureBox4.TabStop = false;
            // 
            // wizardPage_ReadProgress
            // 
            wizardPage_ReadProgress.AllowBack = false;
            wizardPage_ReadProgress.AllowNext = false;
            wizardPage_ReadProgress.Controls.Add(progressBar1);
            wizardPage_ReadProgress.Controls.Add(label6);
            wizardPage_ReadProgress.Controls.Add(label5);
            wizardPage_ReadProgress.Controls.Add(label4);
            wizardPage_ReadProgress.Controls.Add(label3);
            wizardPage_ReadProgress.Controls.Add(label2);
            wizardPage_ReadProgress.Controls.Add(label1);
            wizardPage_ReadProgress.Controls.Add(pictureBox5);
            wizardPage_ReadProgress.Name = "wizardPage_ReadProgress";
            wizardPage_ReadProgress.Size = new System.Drawing.Size(946, 372);
            wizardPage_ReadProgress.Text = "In Bearbeitung ...";
            // 
            // progressBar1
            // 
            progressBar1.BackColor = System.Drawing.Color.White;
            progressBar1.Location = new System.Drawing.Point(355, 154);
            progressBar1.Name = "progressBar1";
            progressBar1.Size = new System.Drawing.Size(200, 20);
            progressBar1.Step = 1;
            progressBar1.TabIndex = 3;
            progressBar1.Visible = false;
            // 
            // label6
            // 
            label6.AutoSize = true;
            label6.BackColor = System.Drawing.Color.White;
            label6.Font = new System.Drawing.Font("Tahoma", 9F);
            label6.Location = new System.Drawing.Point(377, 310);
            label6.Name = "label6";
            label6.Size = new System.Drawing.Size(118, 14);
            label6.TabIndex = 2;
            label6.Text = "Zuordnung beendet";
            label6.Visible = false;
            // 
            // label5
            // 
            label5.AutoSize = true;
            label5.BackColor = System.Drawing.Color.White;
            label5.Font = new System.Drawing.Font("Tahoma", 9F);
            label5.Location = new System.Drawing.Point(377, 284);
            label5.Name = "label5";
            label5.Size = new System.Drawing.Size(272, 14);
            label5.TabIndex = 2;
            label5.Text = "Automatische Zuordnung wird vorgenommen ...";
            label5.Visible = false;
            // 
            // label4
            // 
            label4.AutoSize = true;
            label4.BackColor = System.Drawing.Color.White;
            label4.Font = new System.Drawing.Font("Tahoma", 9F);
            label4.Location = new System.Drawing.Point(377, 261);
            label4.Name = "label4";
            label4.Size = new System.Drawing.Size(101, 14);
            label4.TabIndex = 2;
            label4.Text = "Prüfung beendet";
            label4.Visible = false;
            // 
            // label3
            // 
            label3.AutoSize = true;
            label3.BackColor = System.Drawing.Color.White;
            label3.Font = new System.Drawing.Font("Tahoma", 9F);
            label3.Location = new System.Drawing.Point(377, 235);
            label3.Name = "label3";
            label3.Size = new System.Drawing.Size(256, 14);
            label3.TabIndex = 2;
            label3.Text = "Prüfung auf Doubletten wird durchgeführt ...\r\n";
            label3.Visible = false;
            // 
            // label2
            // 
            label2.AutoSize = true;
            label2.BackColor = System.Drawing.Color.White;
            label2.Font = new System.Drawing.Font("Tahoma", 9F);
            label2.Location = new System.Drawing.Point(377, 207);
            label2.Name = "label2";
            label2.Size = new System.Drawing.Size(163, 14);
            label2.TabIndex = 2;
            label2.Text = "Einlesen erfolgreich beendet";
            label2.Visible = false;
            // 
            // label1
            // 
            label1.AutoSize = true;
            label1.BackColor = System.Drawing.Color.White;
            label1.Font = new System.Drawing.Font("Tahoma", 9F);
            label1.Location = new System.Drawing.Point(377, 181);
            label1.Name = "label1";
            label1.Size = new System.Drawing.Size(164, 14);
            label1.TabIndex = 1;
            label1.Text = "Daten werden eingelesen ...";
            // 
            // pictureBox5
            // 
            pictureBox5.BackColor = System.Drawing.Color.Transparent;
            pictureBox5.Image = Properties.Resources.ReadBook;
            pictureBox5.Location = new System.Drawing.Point(404, 67);
            pictureBox5.Name = "pictureBox5";
            pictureBox5.Size = new System.Drawing.Size(99, 81);
            pictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            pictureBox5.TabIndex = 0;
            pictureBox5.TabStop = false;
            // 
            // wizardPage_Table
            // 
            wizardPage_Table.AllowBack = false;
            wizardPage_Table.Controls.Add(simpleButton1);
            wizardPage_Table.Controls.Add(gridControl1);
            wizardPage_Table.Controls.Add(labelControl_EndAmount);
            wizardPage_Table.Controls.Add(labelControl_BeginAmount);
            wizardPage_Table.Name = "wizardPage_Table";
            wizardPage_Table.Size = new System.Drawing.Size(946, 372);
            wizardPage_Table.Text = "Buchungszuordnung";
            // 
            // simpleButton1
            // 
            simpleButton1.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            simpleButton1.Location = new System.Drawing.Point(0, 328);
            simpleButton1.Name = "simpleButton1";
            simpleButton1.Size = new System.Drawing.Size(105, 22);
            simpleButton1.TabIndex = 19;
            simpleButton1.Text = "Zeile zuordnen";
            simpleButton1.Click += new System.EventHandler(simpleButton1_Click);
            // 
            // gridControl1
            // 
            gridControl1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            gridControl1.DataSource = bindingSource1;
            gridControl1.Location = new System.Drawing.Point(0, 29);
            gridControl1.MainView = gridView1;
            gridControl1.Name = "gridControl1";
            gridControl1.RepositoryItems.AddRange(new DevExpress.XtraEditors.Repository.RepositoryItem[] {
                repositoryItemPictureEdit1});
            gridControl1.ShowOnlyPredefinedDetails = true;
            gridControl1.Size = new System.Drawing.Size(922, 293);
            gridControl1.TabIndex = 1;
            gridControl1.ViewCollection.AddRange(new DevExpress.XtraGrid.Views.Base.BaseView[] {
                gridView1});
            // 
            // bindingSource1
            // 
            bindingSource1.DataSource = typeof(BankTransaction);
            // 
            // gridView1
            // 
            gridView1.Appearance.EvenRow.BackColor = System.Drawing.Color.Honeydew;
            gridView1.Appearance.EvenRow.BackColor2 = System.Drawing.Color.LightYellow;
            gridView1.Appearance.EvenRow.Options.UseBackColor = true;
            gridView1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple;
            gridView1.Columns.AddRange(new DevExpress.XtraGrid.Columns.GridColumn[] {
                colToImport,
                colimportedImage,
                colBookingDate,
                colValueDate,
                colTransactionType,
                colPurpose,
                colAmount});
            gridView1.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus;
            gridView1.GridControl = gridControl1;
            gridView1.Name = "gridView1";
            gridView1.OptionsCustomization.AllowGroup = false;
            gridView1.OptionsSelection.EnableAppearanceFocusedCell = false;
            gridView1.OptionsSelection.UseIndicatorForSelection = false;
            gridView1.OptionsView.EnableAppearanceEvenRow = true;
            gridView1.OptionsView.ShowGroupPanel = false;
            gridView1.RowClick += new DevExpress.XtraGrid.Views.Grid.RowClickEventHandler(gridView1_RowClick);
            // 
            // colToImport
            // 
            colToImport.Caption = "Importieren";
            colToImport.FieldName = "ToImport";
            colToImport.Name = "colToImport";
            colToImport.Visible = true;
            colToImport.VisibleIndex = 0;
            colToImport.Width = 101;
            // 
            // colimportedImage
            // 
            colimportedImage.Caption = " ";
            colimportedImage.ColumnEdit = repositoryItemPictureEdit1;
            colimportedImage.FieldName = "importedImage";
            colimportedImage.Name = "colimportedImage";
            colimportedImage.Visible = true;
            colimportedImage.VisibleIndex = 1;
            colimportedImage.Width = 29;
            // 
            // repositoryItemPictureEdit1
            // 
            repositoryItemPictureEdit1.Name = "repositoryItemPictureEdit1";
            // 
            // colBookingDate
            // 
            colBookingDate.Caption = "Buchungsdatum";
            colBookingDate.FieldName = "BookingDate";
            colBookingDate.Name = "colBookingDate";
            colBookingDate.OptionsColumn.AllowEdit = false;
            colBookingDate.Visible = true;
            colBookingDate.VisibleIndex = 2;
            colBookingDate.Width = 101;
            // 
            // colValueDate
            // 
            colValueDate.Caption = "Wertstellungsdatum";
            colValueDate.FieldName = "ValueDate";
            colValueDate.Name = "colValueDate";
            colValueDate.OptionsColumn.AllowEdit = false;
            colValueDate.Visible = true;
            colValueDate.VisibleIndex = 3;
            colValueDate.Width = 112;
            // 
            // colTransactionType
            // 
            colTransactionType.Caption = "Buchungstyp";
            colTransactionType.FieldName = "TransactionType";
            colTransactionType.Name = "colTransactionType";
            colTransactionType.OptionsColumn.AllowEdit = false;
            colTransactionType.Visible = true;
            colTransactionType.VisibleIndex = 4;
            colTransactionType.Width = 211;
            // 
            // colPurpose
            // 
            colPurpose.Caption = "Verwendungszweck";
            colPurpose.FieldName = "Purpose";
            colPurpose.Name = "colPurpose";
            colPurpose.OptionsColumn.AllowEdit = false;
            colPurpose.Visible = true;
            colPurpose.VisibleIndex = 5;
            colPurpose.Width = 264;
            // 
            // colAmount
            // 
            colAmount.Caption = "Betrag";
            colAmount.FieldName = "Amount";
            colAmount.Name = "colAmount";
            colAmount.OptionsColumn.AllowEdit = false;
            colAmount.Visible = true;
            colAmount.VisibleIndex = 6;
            colAmount.Width = 107;
            // 
            // labelControl_EndAmount
            // 
            labelControl_EndAmount.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
            labelControl_EndAmount.Appearance.Options.UseFont = true;
            labelControl_EndAmount.Appearance.Options.UseTextOptions = true;
            labelControl_EndAmount.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far;
            labelControl_EndAmount.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None;
            labelControl_EndAmount.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            labelControl_EndAmount.Dock = System.Windows.Forms.DockStyle.Bottom;
            labelControl_EndAmount.Location = new System.Drawing.Point(0, 350);
            labelControl_EndAmount.Name = "labelControl_EndAmount";
            labelControl_EndAmount.Size = new System.Drawing.Size(946, 22);
            labelControl_EndAmount.TabIndex = 2;
            labelControl_EndAmount.Text = "Endsaldo: nicht unterstützt";
            // 
            // labelControl_BeginAmount
            // 
            labelControl_BeginAmount.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
            labelControl_BeginAmount.Appearance.ForeColor = System.Drawing.Color.Black;
            labelControl_BeginAmount.Appearance.Options.UseFont = true;
            labelControl_BeginAmount.Appearance.Options.UseForeColor = true;
            labelControl_BeginAmount.Appearance.Options.UseTextOptions = true;
            labelControl_BeginAmount.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far;
            labelControl_BeginAmount.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None;
            labelControl_BeginAmount.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            labelControl_BeginAmount.Dock = System.Windows.Forms.DockStyle.Top;
            labelControl_BeginAmount.Location = new System.Drawing.Point(0, 0);
            labelControl_BeginAmount.Name = "labelControl_BeginAmount";
            labelControl_BeginAmount.Size = new System.Drawing.Size(946, 23);
            labelControl_BeginAmount.TabIndex = 0;
            labelControl_BeginAmount.Text = "Anfangssaldo: nicht unterstützt";
            // 
            // wizardPage_Importing
            // 
            wizardPage_Importing.AllowBack = false;
            wizardPage_Importing.AllowCancel = false;
            wizardPage_Importing.AllowNext = false;
            wizardPage_Importing.Controls.Add(progressBar2);
            wizardPage_Importing.Controls.Add(label_ImportReady);
            wizardPage_Importing.Controls.Add(label8);
            wizardPage_Importing.Controls.Add(pictureBox10);
            wizardPage_Importing.Name = "wizardPage_Importing";
            wizardPage_Importing.Size = new System.Drawing.Size(946, 372);
            wizardPage_Importing.Text = "In Bearbeitung ...";
            // 
            // progressBar2
            // 
            progressBar2.Location = new System.Drawing.Point(373, 177);
            progressBar2.Name = "progressBar2";
            progressBar2.Size = new System.Drawing.Size(200, 20);
            progressBar2.Step = 1;
            progressBar2.TabIndex = 5;
            // 
            // label_ImportReady
            // 
            label_ImportReady.AutoSize = true;
            label_ImportReady.BackColor = System.Drawing.Color.White;
            label_ImportReady.Font = new System.Drawing.Font("Tahoma", 9F);
            label_ImportReady.Location = new System.Drawing.Point(380, 221);
            label_ImportReady.Name = "label_ImportReady";
            label_ImportReady.Size = new System.Drawing.Size(99, 14);
            label_ImportReady.TabIndex = 4;
            label_ImportReady.Text = "Import beendet!";
            label_ImportReady.Visible = false;
            // 
            // label8
            // 
            label8.AutoSize = true;
            label8.BackColor = System.Drawing.Color.White;
            label8.Font = new System.Drawing.Font("Tahoma", 9F);
            label8.Location = new System.Drawing.Point(380, 200);
            label8.Name = "label8";
            label8.Size = new System.Drawing.Size(188, 14);
            label8.TabIndex = 4;
            label8.Text = "Buchungen werden importiert ...";
            // 
            // pictureBox10
            // 
            pictureBox10.BackColor = System.Drawing.Color.Transparent;
            pictureBox10.Image = Properties.Resources.WriteBook;
            pictureBox10.Location = new System.Drawing.Point(412, 84);
            pictureBox10.Name = "pictureBox10";
            pictureBox10.Size = new System.Drawing.Size(99, 87);
            pictureBox10.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            pictureBox10.TabIndex = 3;
            pictureBox10.TabStop = false;
            // 
            // backgroundWorker_Read
            // 
            backgroundWorker_Read.WorkerReportsProgress = true;
            backgroundWorker_Read.WorkerSupportsCancellation = true;
            backgroundWorker_Read.DoWork += new System.ComponentModel.DoWorkEventHandler(backgroundWorker_Read_DoWork);
            backgroundWorker_Read.ProgressChanged += new System.ComponentModel.ProgressChangedEventHandler(backgroundWorker_Read_ProgressChanged);
            backgroundWorker_Read.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(backgroundWorker_Read_RunWorkerCompleted);
            // 
            // backgroundWorker1
            // 
            backgroundWorker1.WorkerReportsProgress = true;
            backgroundWorker1.WorkerSupportsCancellation = true;
            backgroundWorker1.DoWork += new System.ComponentModel.DoWorkEventHandler(backgroundWorker1_DoWork);
            backgroundWorker1.ProgressChanged += new System.ComponentModel.ProgressChangedEventHandler(backgroundWorker1_ProgressChanged);
            backgroundWorker1.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(backgroundWorker1_RunWorkerCompleted);
            // 
            // toolTip1
            // 
            toolTip1.BackColor = System.Drawing.Color.LightCyan;
            toolTip1.IsBalloon = true;
            toolTip1.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info;
            toolTip1.ToolTipTitle = "Bedeutung des Status";
            // 
            // BankStatement
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            Controls.Add(wizardControl);
            Name = "BankStatement";
            Size = new System.Drawing.Size(1006, 534);
            ((System.ComponentModel.ISupportInitialize)(wizardControl)).EndInit();
            wizardControl.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(groupControl_Legend)).EndInit();
            groupControl_Legend.ResumeLayout(false);
            groupControl_Legend.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(pictureBox9)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(pictureBox8)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(pictureBox7)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(pictureBox13)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(pictureBox6)).EndInit();
            welcomeWizardPage1.ResumeLayout(false);
            welcomeWizardPage1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(groupControl1)).EndInit();
            groupControl1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(pictureBox1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(pictureBox_Error1)).EndInit();
            xtratabpage_Date.ResumeLayout(false);
            xtratabpage_Date.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(pictureBox2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(dateEdit_To.Properties.VistaTimeProperties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(dateEdit_To.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(dateEdit_From.Properties.VistaTimeProperties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(dateEdit_From.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(radioGroup_TimeSpan.Properties)).EndInit();
            completionWizardPage.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(xtraTabControl_Final)).EndInit();
            xtraTabControl_Final.ResumeLayout(false);
            xtraTabPage_Success.ResumeLayout(false);
            xtraTabPage_Success.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(pictureBox11)).EndInit();
            xtraTabPage_Error.ResumeLayout(false);
            xtraTabPage_Error.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(pictureBox3)).EndInit();
            xtraTabPage_NoEntires.ResumeLayout(false);
            xtraTabPage_NoEntires.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(pictureBox12)).EndInit();
            wizardPage_ImportSummary.ResumeLayout(false);
            wizardPage_ImportSummary.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(pictureBox4)).EndInit();
            wizardPage_ReadProgress.ResumeLayout(false);
            wizardPage_ReadProgress.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(pictureBox5)).EndInit();
            wizardPage_Table.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(gridControl1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(bindingSource1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(gridView1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(repositoryItemPictureEdit1)).EndInit();
            wizardPage_Importing.ResumeLayout(false);
            wizardPage_Importing.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(pictureBox10)).EndInit();
            ResumeLayout(false);
        }

        private DevExpress.XtraWizard.WizardControl wizardControl;
        private DevExpress.XtraWizard.WelcomeWizardPage welcomeWizardPage1;
        private DevExpress.XtraWizard.WizardPage xtratabpage_Date;
        private DevExpress.XtraWizard.CompletionWizardPage completionWizardPage;
        private System.Windows.Forms.PictureBox pictureBox1;
        private DevExpress.XtraEditors.LabelControl labelControl_Error;
        private System.Windows.Forms.PictureBox pictureBox_Error1;
        private DevExpress.XtraEditors.DateEdit dateEdit_From;
        private DevExpress.XtraEditors.RadioGroup radioGroup_TimeSpan;
        private DevExpress.XtraEditors.LabelControl labelControl2;
        private DevExpress.XtraEditors.LabelControl labelControl1;
        private DevExpress.XtraEditors.DateEdit dateEdit_To;
        private System.Windows.Forms.PictureBox pictureBox2;
        /// <summary>
        /// Tab control on the completion page whose hidden tabs hold the success, error and
        /// no-entries results; code chooses the tab before showing the page.
        /// </summary>
        private DevExpress.XtraTab.XtraTabControl xtraTabControl_Final;
        private DevExpress.XtraTab.XtraTabPage xtraTabPage_Success;
        private DevExpress.XtraTab.XtraTabPage xtraTabPage_Error;
        private DevExpress.XtraEditors.LabelControl labelControl_ErrorFinal;
        private System.Windows.Forms.PictureBox pictureBox3;
        private DevExpress.XtraWizard.WizardPage wizardPage_ImportSummary;
        private System.Windows.Forms.PictureBox pictureBox4;
        private DevExpress.XtraEditors.LabelControl labelControl_TimeSpan;
        private DevExpress.XtraEditors.LabelControl labelControl9;
        private DevExpress.XtraEditors.LabelControl labelControl_KtnNo;
        private DevExpress.XtraEditors.LabelControl labelControl7;
        private DevExpress.XtraEditors.LabelControl labelControl_OnlineAccount;
        private DevExpress.XtraEditors.LabelControl labelControl5;
        private DevExpress.XtraEditors.LabelControl labelControl_AccountName;
        private DevExpress.XtraEditors.LabelControl labelControl3;
        private DevExpress.XtraWizard.WizardPage wizardPage_ReadProgress;
        /// <summary>
        /// Worker for the classification passes after a download; its progress and completion
        /// handlers drive the read progress page and the move to the grid.
        /// </summary>
        private System.ComponentModel.BackgroundWorker backgroundWorker_Read;
        private System.Windows.Forms.PictureBox pictureBox5;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Label label3;
        private DevExpress.XtraWizard.WizardPage wizardPage_Table;
        private DevExpress.XtraEditors.GroupControl groupControl1;
        private DevExpress.XtraEditors.XtraScrollableControl xtraScrollableControl1;
        private DevExpress.XtraGrid.GridControl gridControl1;
        /// <summary>
        /// Binding source between transactionsList and the grid; assigning null in RefreshData
        /// empties the grid.
        /// </summary>
        private System.Windows.Forms.BindingSource bindingSource1;
        private DevExpress.XtraGrid.Views.Grid.GridView gridView1;
        private DevExpress.XtraGrid.Columns.GridColumn colBookingDate;
        private DevExpress.XtraGrid.Columns.GridColumn colValueDate;
        private DevExpress.XtraGrid.Columns.GridColumn colTransactionType;
        private DevExpress.XtraEditors.LabelControl labelControl_EndAmount;
        private DevExpress.XtraEditors.LabelControl labelControl_BeginAmount;
        private DevExpress.XtraGrid.Columns.GridColumn colToImport;
        private DevExpress.XtraGrid.Columns.GridColumn colPurpose;
        private DevExpress.XtraGrid.Columns.GridColumn colAmount;
        private DevExpress.XtraEditors.GroupControl groupControl_Legend;
        private System.Windows.Forms.PictureBox pictureBox6;
        private System.Windows.Forms.PictureBox pictureBox9;
        private System.Windows.Forms.PictureBox pictureBox8;
        private System.Windows.Forms.PictureBox pictureBox7;
        private DevExpress.XtraEditors.LabelControl labelControl6;
        private DevExpress.XtraEditors.LabelControl labelControl10;
        private DevExpress.XtraEditors.LabelControl labelControl8;
        private DevExpress.XtraEditors.LabelControl labelControl4;
        private DevExpress.XtraGrid.Columns.GridColumn colimportedImage;
        private DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit repositoryItemPictureEdit1;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.Label label5;
        private DevExpress.XtraEditors.SimpleButton simpleButton1;
        /// <summary>
        /// Worker that saves the chosen bookings; its completion handler runs the balance check and
        /// stores LastUpdate.
        /// </summary>
        private System.ComponentModel.BackgroundWorker backgroundWorker1;
        private DevExpress.XtraWizard.WizardPage wizardPage_Importing;
        private System.Windows.Forms.Label label8;
        private System.Windows.Forms.PictureBox pictureBox10;
        private DevExpress.XtraEditors.LabelControl labelControl_Finished;
        private System.Windows.Forms.PictureBox pictureBox11;
        private DevExpress.XtraTab.XtraTabPage xtraTabPage_NoEntires;
        private DevExpress.XtraEditors.LabelControl labelControl11;
        private System.Windows.Forms.PictureBox pictureBox12;
        private System.Windows.Forms.PictureBox pictureBox13;
        private DevExpress.XtraEditors.LabelControl labelControl12;
        private System.Windows.Forms.ToolTip toolTip1;
        /// <summary>
        /// Progress bar of the read page, filled by the percentages of backgroundWorker_Read.
        /// </summary>
        private System.Windows.Forms.ProgressBar progressBar1;
        /// <summary>
        /// Progress bar of the import page, filled by the percentages of backgroundWorker1 and
        /// reset by RefreshData.
        /// </summary>
        private System.Windows.Forms.ProgressBar progressBar2;
        private System.Windows.Forms.Label label_ImportReady;
        private Vista_Api.CommandLink commandLink_ToAccount;
        private Vista_Api.CommandLink commandLink_Help;
        private DevExpress.XtraEditors.LabelControl labelControl_Error2;

        #endregion
    }
}
