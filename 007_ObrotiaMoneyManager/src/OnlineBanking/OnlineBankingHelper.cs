/*
 * Turns statement lines from the banking library into the program's bank transactions, and turns
 * those into ledger transactions, either directly or through saved online-banking templates. An
 * instance keeps the hash codes it has already issued, so CalculateHashCode, which
 * getBankTransactionObject calls, gives every line in one import a distinct code; Clear resets
 * that memory between runs. Static helpers compare a transfer with a booking, either by a
 * recomputed hash or by bank details, and format balances for display. checkTamplate gathers the
 * templates that match a booking, applies a single match at once, and when several match it lets
 * the user choose in a dialog run on the given control's thread.
 */
using System;
using System.Collections.Generic;
using System.Text;
using Galvira.FinTS;
using BO = Obrotia.MoneyManager.BO;
using Sw = Galvira.Swift;
using Obrotia.MoneyManager.DAL;
using DevExpress.XtraEditors;
using Obrotia.Configuration;
using Galvira.Swift;
using System.Windows.Forms;

namespace Obrotia.MoneyManager.OnlineBanking
{
    public class OnlineBankingHelper
    {
        /// <summary>
        /// Codes already returned by CalculateHashCode since construction or the last Clear. A
        /// repeated code is pushed to a new value, so two identical bookings in one import still
        /// end up with different codes.
        /// </summary>
        List<Int32> hashList;

        public OnlineBankingHelper()
        {
            hashList = new List<int>();
        }

        /// <summary>
        /// After this, an identical line gets the same code again as its first occurrence did, so
        /// clearing between imports makes repeated downloads of the same booking reproduce the same
        /// code.
        /// </summary>
        public void Clear()
        {
            hashList.Clear();
        }

        /// <summary>
        /// Builds one string from the account name and the line's fields in a fixed order, takes
        /// its string hash, then moves off any code already issued. Null or empty text fields are
        /// skipped rather than written, and no separators are inserted. Reordering or adding fields
        /// changes every code, and codes stored earlier would then no longer match new imports.
        /// </summary>
        public Int32 CalculateHashCode(SwiftStatementLine line, String accountName)
        {
            // erzeuge eindeutigen hashcode für eine Buchung, sodass Buchungen nur einmal auftreten
            StringBuilder sb = new StringBuilder();
            if (!string.IsNullOrEmpty(accountName))
            {
                sb.Append(accountName);
            }
            if (!string.IsNullOrEmpty(line.Currency))
            {
                sb.Append(line.Currency);
            }
            if (!string.IsNullOrEmpty(line.DebitCreditMark))
            {
                sb.Append(line.DebitCreditMark);
            }
            // Amount, entry date and value date are always appended, even when the text fields
            // around them are empty, so they anchor every code.
            sb.Append(line.DecValue);
            sb.Append(line.EntryDate.ToString());
            sb.Append(line.ValueDate.ToString());
            if (!string.IsNullOrEmpty(line.EntryText))
            {
                sb.Append(line.EntryText);
            }
            // Purpose lines are appended in array order with nothing between them; a null or empty
            // array adds nothing.
            if (line.PaymtPurpose != null && line.PaymtPurpose.Length > 0)
            {
                for (int i = 0; i < line.PaymtPurpose.Length; i++)
                {
                    sb.Append(line.PaymtPurpose[i]);
                }
            }
            if (!string.IsNullOrEmpty(line.PayeePayerAcctNo))
            {
                sb.Append(line.PayeePayerAcctNo);
            }
            if (!string.IsNullOrEmpty(line.PayeePayerBankCode))
            {
                sb.Append(line.PayeePayerBankCode);
            }
            if (!string.IsNullOrEmpty(line.PayeePayerName1))
            {
                sb.Append(line.PayeePayerName1);
            }
            if (!string.IsNullOrEmpty(line.PayeePayerName2))
            {
                sb.Append(line.PayeePayerName2);
            }
            if (!string.IsNullOrEmpty(line.TranTypeIdCode))
            {
                sb.Append(line.TranTypeIdCode);
            }
            if (!string.IsNullOrEmpty(line.BankRef))
            {
                sb.Append(line.BankRef);
            }
            if (!string.IsNullOrEmpty(line.CreditorId))
            {
                sb.Append(line.CreditorId);
            }
            if (!string.IsNullOrEmpty(line.EndToEndId))
            {
                sb.Append(line.EndToEndId);
            }
            // FundsCode is turned into text first and is appended only when that text is
            // non-empty.
            if (!string.IsNullOrEmpty(line.FundsCode.ToString()))
            {
                sb.Append(line.FundsCode.ToString());
            }
            if (!string.IsNullOrEmpty(line.MandateId))
            {
                sb.Append(line.MandateId);
            }
            if (!string.IsNullOrEmpty(line.OwnerRef))
            {
                sb.Append(line.OwnerRef);
            }
            if (!string.IsNullOrEmpty(line.PrimaNotaNo))
            {
                sb.Append(line.PrimaNotaNo);
            }
            if (!string.IsNullOrEmpty(line.SupplementaryDetails))
            {
                sb.Append(line.SupplementaryDetails);
            }
            if (!string.IsNullOrEmpty(line.TextKeyExt))
            {
                sb.Append(line.TextKeyExt);
            }
            if (!string.IsNullOrEmpty(line.ZkaTranCode))
            {
                sb.Append(line.ZkaTranCode);
            }
            String content = sb.ToString();
            // Example: two identical lines in one run. The first gets the hash of the content. The
            // second finds that hash taken, tries content + "0", and uses that hash unless it is
            // taken too, in which case it tries content + "1", and so on. A duplicate's code
            // therefore depends on how many identical lines came before it in the same run.
            Int32 hash = content.GetHashCode();
            int counter = 0;
            while (hashList.Contains(hash))
            {
                String itemContent = sb.ToString() + counter.ToString();
                hash = itemContent.GetHashCode();
                counter++;
            }
            // Registering the code here is what lets later calls in the same run step past it.
            hashList.Add(hash);
            return hash;
        }

        /// <summary>
        /// Hashes the transfer's payee id and number (lowercased), its date and Amount2, and the
        /// booking's payer name (lowercased), bank code and account number. It does not touch
        /// hashList, so equal inputs always give the same code. It returns 0 when either argument
        /// is null or when anything throws, and 0 is the value the checking overload treats as "no
        /// code".
        /// </summary>
        public static int CalculateTransferHashCode(BO.Transaction action, BO.BankTransaction transaction)
        {
            try
            {
                if (action != null && transaction != null)
                {
                    StringBuilder sb = new StringBuilder();

                    if (action.PayeeID != null)
                    {
                        sb.Append(action.PayeeID.ToLower());
                    }
                    if (action.Number != null)
                    {
                        sb.Append(action.Number.ToLower());
                    }
                    sb.Append(action.Date);
                    sb.Append(action.Amount2);
                    if (transaction.PayeePayerName != null)
                    {
                        sb.Append(transaction.PayeePayerName.ToLower());
                    }
                    if (transaction.BankCode != null)
                    {
                        sb.Append(transaction.BankCode);
                    }
                    if (transaction.AccountNo != null)
                    {
                        sb.Append(transaction.AccountNo);
                    }
                    String content = sb.ToString();
                    Int32 hash = content.GetHashCode();
                    return hash;
                }
                else
                {
                    return 0;
                }
            }
            catch (Exception)
            {
                return 0;
            }
        }

        /// <summary>
        /// Rebuilds a string from the account id, the booking's purpose, booking date and value,
        /// and the bank account's holder name, bank code and account number, then reports whether
        /// its hash equals hashCode. A zero code, an empty account id or any null argument gives
        /// false at once, as does any exception.
        /// </summary>
        public static bool CheckTransferHashCode(string accountID, BO.BankTransaction transaction, FinAcct bankaccount, int hashCode)
        {
            if (hashCode == 0 || string.IsNullOrEmpty(accountID) || transaction == null || bankaccount == null)
            {
                return false;
            }

            try
            {
                StringBuilder sb = new StringBuilder();

                sb.Append(accountID.ToLower());
                if (!string.IsNullOrEmpty(transaction.Purpose))
                {
                    sb.Append(transaction.Purpose.ToLower());
                }
                sb.Append(transaction.BookingDate);
                // Converting to double drops the decimal's trailing scale: 12.50m is appended as
                // 12.5, not 12.50, written with the current culture's separator.
                double value = (double)transaction.Value;
                sb.Append(value);
                if (bankaccount.HolderName != null)
                {
                    sb.Append(bankaccount.HolderName.ToLower());
                }
                if (bankaccount.BankCode != null)
                {
                    sb.Append(bankaccount.BankCode);
                }
                if (bankaccount.AcctNo != null)
                {
                    sb.Append(bankaccount.AcctNo);
                }
                String content = sb.ToString();
                Int32 hash = content.GetHashCode();
                if (hash == hashCode)
                {
                    return true;
                }
                return false;
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Compares by bank details instead of a hash. The transfer's payee account must carry
        /// BankAccount as "name/number". The name is turned into a bank code through the first
        /// contact in the profile's bank folder whose ContactName equals it exactly, case included.
        /// The result is true only when date, account number, bank code and amount all agree with
        /// the booking.
        /// </summary>
        public static bool CheckTransferHashCode(string accountID, BO.BankTransaction transaction, FinAcct bankaccount, BO.Transaction transfer)
        {
            // This lookup runs before the try block, so anything thrown while reading transfer or
            // the account reaches the caller instead of becoming false.
            BO.Account account = DALManager.GetAccount(transfer.PayeeID);
            if (account == null || string.IsNullOrEmpty(account.BankAccount))
            {
                return false;
            }

            try
            {
                String bankFolderPath = Config.getBankFolder(DBManager.Instance.Profile.Name);
                IFinContactFolder bankAccountFolder = new FinContactFolder(bankFolderPath, ".xml");

                // Example: "Giro/123456" gives name "Giro" and number "123456". Text with no
                // slash, or with two or more slashes, does not split into exactly two parts and
                // returns false.
                string[] accountData = account.BankAccount.Split('/');
                if (accountData.Length != 2)
                {
                    return false;
                }
                string accountName = accountData[0];
                string accountNumber = accountData[1];
                string bankCode = null;
                // If no contact has that name, bankCode stays null and the check below returns
                // false.
                foreach (FinContact contact in bankAccountFolder)
                {
                    if (contact.ContactName.Equals(accountName))
                    {
                        bankCode = contact.BankCode;
                        break;
                    }
                }
                if (string.IsNullOrEmpty(bankCode) || string.IsNullOrEmpty(accountNumber))
                {
                    return false;
                }

                // Converting to decimal lets the amount be compared exactly with the decimal
                // Value. Decimal equality ignores scale, so -50.0 equals -50.00m.
                Decimal value = Convert.ToDecimal(transfer.Amount);

                // A null AccountNo or BankCode on the booking throws here, and the catch turns
                // that into false.
                if (transfer.Date == transaction.BookingDate && transaction.AccountNo.Equals(accountNumber) && transaction.BankCode.Equals(bankCode) && value == transaction.Value)
                {
                    return true;
                }
                return false;
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// Returns an empty string for null or empty input. Otherwise it hashes the text's bytes in
        /// the system default encoding with MD5 and returns the digest as uppercase hex byte pairs
        /// joined by hyphens.
        /// </summary>
        private static String GetMD5Hash(String TextToHash)
        {
            if (String.IsNullOrEmpty(TextToHash))
            {
                return String.Empty;
            }

            System.Security.Cryptography.MD5 md5Obj = new System.Security.Cryptography.MD5CryptoServiceProvider();
            byte[] bytesToHash = System.Text.Encoding.Default.GetBytes(TextToHash);
            byte[] result = md5Obj.ComputeHash(bytesToHash);

            return BitConverter.ToString(result);
        }

        /// <summary>
        /// Copies the line's fields into a new bank transaction. The purpose list takes the line's
        /// purpose texts when there are any; otherwise it falls back to the payer account number
        /// and payer name, adding whichever is non-empty. Each call also issues a new hash code
        /// through this instance, so converting the same line twice gives two different codes and
        /// grows hashList.
        /// </summary>
        public BO.BankTransaction getBankTransactionObject(SwiftStatementLine line, string accountName)
        {
            BO.BankTransaction transaction = new BO.BankTransaction();
            transaction.Currency = line.Currency;
            transaction.Mark = line.DebitCreditMark;
            transaction.Value = line.DecValue;
            transaction.BookingDate = line.EntryDate.ToDateTime();
            transaction.ValueDate = line.ValueDate.ToDateTime();
            transaction.TransactionType = line.EntryText;
            String[] purposes = line.PaymtPurpose;
            List<String> list = new List<string>();
            if (purposes.Length > 0)
            {
                for (int i = 0; i < purposes.Length; i++)
                {
                    list.Add(purposes[i]);
                }
            }
            else
            {
                if (!String.IsNullOrEmpty(line.PayeePayerAcctNo))
                {
                    list.Add(line.PayeePayerAcctNo);
                }
                if (!String.IsNullOrEmpty(line.PayeePayerName))
                {
                    list.Add(line.PayeePayerName);
                }
            }
            transaction.Purposes = list;
            transaction.AccountNo = line.PayeePayerAcctNo;
            transaction.BankCode = line.PayeePayerBankCode;
            transaction.PayeePayerName = line.PayeePayerName;
            transaction.TypeCode = line.TranTypeIdCode;
            // The hash is taken from the raw line and the account name, not from the fields copied
            // above, and it depends on the codes this instance has already issued in the run.
            transaction.HashCode = this.CalculateHashCode(line, accountName);
            return transaction;
        }

        /// <summary>
        /// Produces display text: the given text, " vom ", the date as day.month.year zero-padded
        /// to 2, 2 and 4 digits, a run of spaces, the amount from SwiftAmt.Format (called with ','
        /// and 2), then '-' for a debit or '+' otherwise, and four trailing spaces. Example: day 3
        /// of month 2 becomes "03.02." followed by the four-digit year.
        /// </summary>
        public static String formatBalance(SwiftBalance aBal, String sText)
        {
            StringBuilder sb = new StringBuilder();
            String pDatum = String.Format("{0:D2}.{1:D2}.{2:D4}", aBal.Date.Day, aBal.Date.Month, aBal.Date.Year);
            String value = SwiftAmt.Format(aBal.Amount, ',', 2);
            char kenn = (aBal.IsDebit ? '-' : '+');
            sb.Append(sText);
            sb.Append(" vom ");
            sb.Append(pDatum);
            sb.Append("              ");
            sb.Append(value);
            sb.Append(kenn);
            sb.Append("    ");
            return sb.ToString();
        }

        /// <summary>
        /// Builds a ledger transaction from a booking without a template. A value of zero or more
        /// becomes a Deposit and a negative value a Payment. The booking's hash code is carried
        /// over so the entry can be traced back to the import. If an argument is null, the
        /// ArgumentNullException names bankTransaction when that is null, and account otherwise.
        /// </summary>
        public static BO.Transaction CreateTransaction(BO.BankTransaction bankTransaction, BO.Account account)
        {
            if (bankTransaction != null && account != null)
            {
                BO.Transaction transaction = new BO.Transaction();
                if (bankTransaction.Value >= 0)
                {
                    transaction.TransactionType = BO.TransactionType.Deposit;
                }
                else
                {
                    transaction.TransactionType = BO.TransactionType.Payment;
                }
                transaction.Date = bankTransaction.BookingDate;
                transaction.AccountID = account.ID;
                transaction.Amount = Convert.ToDouble(bankTransaction.Value);
                // The ID is the all-zero GUID string rather than a fresh GUID.
                transaction.ID = Guid.Empty.ToString();
                transaction.TransactionHashCode = bankTransaction.HashCode;
                transaction.Online = true;
                if (bankTransaction.Purpose != null)
                {
                    transaction.Number = bankTransaction.Purpose;
                }
                if (bankTransaction.Currency != null)
                {
                    transaction.CurrencyCode = bankTransaction.Currency;
                }
                transaction.Memo = "OnlineImport";
                return transaction;
            }
            else
            {
                if (bankTransaction == null)
                    throw new ArgumentNullException("bankTransaction");
                else
                    throw new ArgumentNullException("account");
                    
            }
        }

        /// <summary>
        /// Collects matching templates in three lists: bank-connection matches, exact purpose
        /// matches and partial purpose matches. getItems returns them in that order, so that is the
        /// order the selection dialog shows, and with a single match index 0 is that match.
        /// </summary>
        private class MatchedTamplates
        {
            private List<BO.OnlineBankingTemplate> bank = new List<BO.OnlineBankingTemplate>();
            private List<BO.OnlineBankingTemplate> vzweckexact = new List<BO.OnlineBankingTemplate>();
            private List<BO.OnlineBankingTemplate> vzweck = new List<BO.OnlineBankingTemplate>();

            public void AddBank(BO.OnlineBankingTemplate temp)
            {
                bank.Add(temp);
            }

            public void AddVZweck(BO.OnlineBankingTemplate temp)
            {
                vzweck.Add(temp);
            }

            public void AddVZweckExakt(BO.OnlineBankingTemplate temp)
            {
                vzweckexact.Add(temp);
            }

            public int Count()
            {
                return bank.Count + vzweckexact.Count + vzweck.Count;
            }

            public void clear()
            {
                bank.Clear();
                vzweckexact.Clear();
                vzweck.Clear();
            }

            public List<BO.OnlineBankingTemplate> getItems()
            {
                List<BO.OnlineBankingTemplate> items = new List<BO.OnlineBankingTemplate>();

                if (bank.Count > 0)
                {
                    items.AddRange(bank);
                }
                if (vzweckexact.Count > 0)
                {
                    items.AddRange(vzweckexact);
                }
                if (vzweck.Count > 0)
                {
                    items.AddRange(vzweck);
                }

                return items;
            }
        }

        /// <summary>
        /// Reports whether a template assigned a ledger transaction to the booking; on success it
        /// sets the booking's Transaction and marks it Imported = Auto. Transfer templates apply to
        /// any amount, income templates only to Value &gt; 0 and other templates only to Value &lt;
        /// 0, so a zero-value booking can match only transfer templates.
        /// </summary>
        public static bool checkTamplate(BO.BankTransaction transaction, BO.Account account, Control control)
        {
            if (transaction == null || account == null)
            {
                return false;
            }
            MatchedTamplates matches = new MatchedTamplates();
            List<BO.OnlineBankingTemplate> tamplates = DALManager.GetAllOnlineTemplates();
            if (tamplates == null || tamplates.Count == 0)
            {
                return false;
            }

            foreach (BO.OnlineBankingTemplate temp in tamplates)
            {
                if (temp.Transfer || (!temp.Transfer && temp.Income && transaction.Value > 0) || (!temp.Transfer && !temp.Income && transaction.Value < 0))
                {
                    if (temp.Type == BO.TemplateType.Verwendungszweck)
                    {
                        if (!string.IsNullOrEmpty(temp.Content) && !string.IsNullOrEmpty(transaction.Purpose))
                        {
                            if (temp.Exact)
                            {
                                // Purpose templates compare case-insensitively through ToLower:
                                // exact templates need the whole purpose to be equal, the others
                                // only need the template text to appear somewhere in it.
                                if (temp.Content.ToLower() == transaction.Purpose.ToLower())
                                {
                                    matches.AddVZweckExakt(temp);
                                }
                            }
                            else
                            {
                                string purpose = transaction.Purpose.ToLower();
                                string content = temp.Content.ToLower();
                                if (purpose.Contains(content))
                                {
                                    matches.AddVZweck(temp);
                                }
                            }
                        }
                    }
                    else if (temp.Type == BO.TemplateType.Bankverbindung && !string.IsNullOrEmpty(temp.Content))
                    {
                        // Bank-connection content is "bankcode/accountno" and both parts must
                        // equal the booking's values exactly. Example: "10020030/12345" matches
                        // BankCode "10020030" with AccountNo "12345".
                        if (temp.Content.Contains("/") && !string.IsNullOrEmpty(transaction.BankCode) && !string.IsNullOrEmpty(transaction.AccountNo))
                        {
                            string[] searchvalue = temp.Content.Split(new string[] { "/" }, StringSplitOptions.None);
                            if (searchvalue.Length == 2)
                            {
                                if (transaction.BankCode == searchvalue[0] && transaction.AccountNo == searchvalue[1])
                                {
                                    matches.AddBank(temp);
                                }
                            }
                        }
                    }

                }
            }

            // With exactly one match the template is applied at once. If createTransaction returns
            // null, for example because the template points at a category that no longer exists,
            // the booking is left unchanged and false is returned.
            if (matches.Count() == 1)
            {
                BO.Transaction trans = createTransaction(transaction, matches.getItems()[0], account);
                if (trans == null)
                {
                    return false;
                }
                transaction.Transaction = trans;
                transaction.Imported = BO.Assign.Auto;
                return true;
            }
            else if (matches.Count() > 1)
            {
                bool result = false;
                // With several matches, the dialog is created and shown through control.Invoke on
                // the control's UI thread. Invoke blocks until the delegate finishes, so result is
                // already set when it is returned below. control is used only in this branch.
                // Cancelling the dialog or choosing nothing leaves result false.
                control.Invoke(new System.Threading.ThreadStart(() =>
                {
                    MatchingSelection select = new MatchingSelection(matches.getItems(), transaction);
                    if (select.ShowDialog() == DialogResult.OK)
                    {
                        BO.OnlineBankingTemplate template = select.GetSelection();
                        if (template != null)
                        {
                            BO.Transaction trans = createTransaction(transaction, template, account);
                            if (trans != null)
                            {
                                transaction.Transaction = trans;
                                transaction.Imported = BO.Assign.Auto;
                                result = true;
                            }
                        }
                    }
                }));
                return result;
            }
            return false;

        }

        /// <summary>
        /// Builds the ledger transaction for a booking from a template, returning null when the
        /// template cannot be applied. Date, account, amount, hash code, purpose, currency and an
        /// optional memo come from the booking and the template. The rest depends on whether the
        /// template describes a transfer.
        /// </summary>
        private static BO.Transaction createTransaction(BO.BankTransaction bankTransaction, BO.OnlineBankingTemplate template, BO.Account account)
        {
            BO.Transaction transaction = new BO.Transaction();
            transaction.Date = bankTransaction.BookingDate;
            transaction.AccountID = account.ID;
            transaction.Amount = Convert.ToDouble(bankTransaction.Value);
            transaction.ID = Guid.Empty.ToString();
            transaction.Online = true;
            transaction.TransactionHashCode = bankTransaction.HashCode;
            if (bankTransaction.Purpose != null)
            {
                transaction.Number = bankTransaction.Purpose;
            }
            if (bankTransaction.Currency != null)
            {
                transaction.CurrencyCode = bankTransaction.Currency;
            }
            if (!string.IsNullOrEmpty(template.Memo))
            {
                transaction.Memo = template.Memo;
            }

            if (template.Transfer)
            {
                transaction.TransactionType = BO.TransactionType.Transfer;
                // Transfers go to the income category whose name equals the account translation,
                // and to the subcategory in that category named by the transfer translation.
                transaction.CategoryID = (DALManager.GetAllCategories().Find(c => (c.ExpenseType == BO.ExpenseType.Income && c.Name == DAL.CategoryTranslation.getAccountTranslation()))).ID;
                transaction.SubCategoryID = (DALManager.GetAllSubCategories().Find((s) => (s.Name == DAL.CategoryTranslation.getTransferTranslation() && s.CategoryID == transaction.CategoryID))).ID;
                // A transfer needs a target account that differs from the booked account and
                // exists; otherwise the result is null. Amount2 is the converted amount with its
                // sign flipped, so the target account gets the opposite direction.
                if (!string.IsNullOrEmpty(template.AccountId) && !template.AccountId.Equals(account.ID))
                {
                    transaction.PayeeID = template.AccountId;
                    BO.Account destination = DALManager.GetAccount(template.AccountId);
                    if (destination == null)
                    {
                        return null;
                    }
                    double amount2 = calculateAmount2(account, destination, transaction.Amount);
                    transaction.Amount2 = -amount2;
                }
                else
                {
                    return null;
                }
            }
            else
            {
                // For other templates, the Income flag picks Deposit or Payment. Category,
                // subcategory and payee are set only when the id is non-empty and refers to a
                // stored entry; an id that is not found makes the whole result null.
                if (template.Income)
                {
                    transaction.TransactionType = BO.TransactionType.Deposit;
                }
                else
                {
                    transaction.TransactionType = BO.TransactionType.Payment;
                }
                if (!string.IsNullOrEmpty(template.CategoryId))
                {
                    BO.Category category = DALManager.GetAllCategories().Find((c) => c.ID == template.CategoryId);
                    if (category == null)
                    {
                        return null;
                    }
                    transaction.CategoryID = template.CategoryId;

                    if (!string.IsNullOrEmpty(template.SubcategoryId))
                    {
                        BO.SubCategory sub = DALManager.GetAllSubCategories().Find((c) => c.ID == template.SubcategoryId);
                        if (sub == null)
                        {
                            return null;
                        }
                        transaction.SubCategoryID = template.SubcategoryId;

                    }
                }
                if (!string.IsNullOrEmpty(template.UserId))
                {
                    BO.Payee payee = DALManager.GetAllPayees().Find((c) => c.ID == template.UserId);
                    if (payee == null)
                    {
                        return null;
                    }
                    transaction.PayeeID = template.UserId;
                }
                // Without a second account, Amount2 is simply the amount with its sign flipped.
                transaction.Amount2 = -transaction.Amount;
            }

            return transaction;
        }

        /// <summary>
        /// Converts an amount between the two accounts' currencies. When the codes are equal, the
        /// amount is returned unchanged and no rates are read. Otherwise it multiplies by rateDest
        /// / rateSource. Example: amount -100, rateSource 1.0, rateDest 1.1 gives about -110, which
        /// the caller negates to 110. Both currency codes must be keys in the rates dictionary, or
        /// the indexer throws.
        /// </summary>
        private static double calculateAmount2(BO.Account source, BO.Account destination, double amount)
        {
            double amount2 = 0;
            if (source.CurrencyCode == destination.CurrencyCode)
            {
                return amount;
            }
            Dictionary<String, double> rates = DBManager.Instance.GetRates();
            double rateSource = rates[source.CurrencyCode];
            double rateDest = rates[destination.CurrencyCode];
            double division = rateDest / rateSource;
            amount2 = amount * division;
            return amount2;
        }

        /// <summary>
        /// Returns the earliest BookingDate among the transactions flagged ToImport. It returns
        /// null for a null or empty list, and also when no item is flagged.
        /// </summary>
        public static DateTime? GetOldersEntryDate(List<BO.BankTransaction> transactions)
        {
            if (transactions != null && transactions.Count > 0)
            {
                DateTime? oldest = null;

                foreach (BO.BankTransaction item in transactions)
                {
                    if (item.ToImport)
                    {
                        // The first flagged item always sets oldest; after that, only a strictly
                        // earlier date replaces it.
                        if (oldest == null || item.BookingDate < oldest)
                        {
                            oldest = item.BookingDate;
                        }
                    }
                }
                return oldest;
            }
            return null;
        }
    }
}
