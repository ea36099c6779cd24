using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using BankData = FinTSBank.BankData;
using BankServer = FinTSBank.BankServer;
using Galvira.FinTS;
using Galvira.FinTS.Online;
using Galvira.Swift;
using Obrotia.MoneyManager.BO;
using Obrotia.MoneyManager.OnlineBanking;
using Xunit;

namespace MoneyManagerApp.Tests
{
    /// <summary>
    /// The statement download of a linked account, as the online-banking screens run it: the bank
    /// contact is synchronised (the admin's sync), the account's statement is fetched in a dialog
    /// (FinScriptSendOrder) and its lines become transactions (BankStatement). The stand-in bank
    /// (stubs/FinTSBank, bank.xml) runs on a free port of 127.0.0.1.
    /// </summary>
    public class StatementDownloadTests : IDisposable, IFinDocket, IFinCredentialForm
    {
        private readonly BankServer bank;
        private readonly FinContact contact;
        private readonly StringBuilder docket = new StringBuilder();
        private string pin;

        public StatementDownloadTests()
        {
            TcpListener port = new TcpListener(IPAddress.Loopback, 0);
            port.Start();
            int number = ((IPEndPoint)port.LocalEndpoint).Port;
            port.Stop();
            bank = new BankServer(BankData.Load(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "bank.xml")), number);
            FinOnlineBanking.BankInfoURL = bank.Url;
            contact = new FinContact(bank.Url, 300, null, "12345678", "testuser") { ContactName = "12345678" };
        }

        public void Dispose()
        {
            bank.Dispose();
        }

        public void Append(FinDocketIcon icon, string text) { docket.AppendLine(text); }
        public void TraceAppend(string text) { }
        public void TraceAppendLine(string text) { }
        public bool GetCredential(FinContact aContact, FinCredential credential) { credential.SecretValue = pin; return true; }
        public void ShowPromptAuthenticateSecure(FinContact aContact, string prompt) { }
        public void HidePromptAuthenticateSecure(FinContact aContact, FinAuthenticateResult result) { }

        private FinOnlineBanking Banking(string enteredPin)
        {
            pin = enteredPin;
            return new FinOnlineBanking(this, this, null, null);
        }

        [Fact]
        public void StatementOfTheLinkedAccountArrivesAsTransactions()
        {
            Assert.Equal(FinOnlineBankingResult.Success, Banking("12345").SyncContact(contact));
            FinAcctInfo linked = contact.UPD.FindAccount("1234567890");

            FinOnlineBanking banking = Banking("12345");
            Assert.Equal(FinOnlineBankingResult.Success, banking.BeginDialog(contact, linked.CustID));
            FinAcctMvmtsSpecifiedPeriod order = new FinAcctMvmtsSpecifiedPeriodBuilder(contact).Build(linked.Acct, false, default(SwiftDate), default(SwiftDate), 0, null);
            Assert.Equal(FinOnlineBankingResult.Success, banking.SendOrder(order, false));
            banking.TermDialog();

            Account account = new Account { ID = Guid.NewGuid().ToString(), Name = "Girokonto", CurrencyCode = "EUR" };
            Transaction[] transactions = SwiftStatement.ReadMT940(order.BookedTrans, true).StatementLines
                .Select(line => OnlineBankingHelper.CreateTransaction(new OnlineBankingHelper().getBankTransactionObject(line, account.Name), account)).ToArray();
            Assert.Equal(new[] { -450.00, 2500.00, -62.30 }, transactions.Select(t => t.Amount).ToArray());
            Assert.Equal(new[] { TransactionType.Payment, TransactionType.Deposit, TransactionType.Payment }, transactions.Select(t => t.TransactionType).ToArray());
            Assert.Equal(new DateTime(2026, 1, 15), transactions[1].Date);
            Assert.All(transactions, t => Assert.Equal(account.ID, t.AccountID));
        }

        [Fact]
        public void WrongPinIsAnsweredWithTheBanksMessage()
        {
            Assert.Equal(FinOnlineBankingResult.Failed, Banking("99999").SyncContact(contact));
            Assert.Contains("9931 Anmeldung gescheitert - Benutzerkennung oder PIN falsch.", docket.ToString());
            Assert.Null(contact.UPD);
        }
    }
}
