using System;
using System.Collections.Generic;
using Obrotia.MoneyManager.BO;

namespace Obrotia.MoneyManager.DAL
{
    public static class DALManager
    {
        #region Members
        /// accounts
        private static List<Account> accounts;
        /// payees
        private static List<Payee> payees;
        /// categories
        private static List<Category> categories;
        /// subcategories
        private static List<SubCategory> subcategories;
        /// transactions
        private static List<Transaction> transactions;
        /// bookings
        private static List<Booking> bookings;
        /// repeating transactions
        private static List<RepeatingTransaction> repeatingTransactions;
        #endregion

        /// <summary>
        /// The cache is filled only when a connection string is already known. Until LoadDB runs,
        /// every list stays null and the getters and edit methods below, which use the lists
        /// directly, fail.
        /// </summary>
        static DALManager()
        {
            //Only load the db when it is known
            //Needed for android upgrade
            if (!string.IsNullOrEmpty(DBManager.Instance.ConnectionString))
            {
                LoadDB();
            }
        }

        /// <summary>
        /// Order matters. Accounts, payees, categories and subcategories must be loaded before
        /// transactions and bookings, because filling their display names looks them up in those
        /// lists. Bookings must be loaded before repeating transactions, which take their
        /// BookingName from GetBooking.
        /// </summary>
        public static void LoadDB()
        {
            accounts = GetAllAccountsDB();
            payees = GetAllPayeesDB();
            categories = GetAllCategoriesDB();
            subcategories = GetAllSubCategoriesDB();
            transactions = GetAllTransactionsDB();
            bookings = GetAllBookingsDB();
            repeatingTransactions = GetAllRepeatingTransactionsDB();
        }

        /// <summary>
        /// After this, every cached accessor fails until LoadDB is called again. The database
        /// itself is not touched.
        /// </summary>
        public static void UnloadDB()
        {
            accounts = null;
            payees = null;
            categories = null;
            subcategories = null;
            transactions = null;
            bookings = null;
            repeatingTransactions = null;
        }

        #region GetAll
        /// <summary>
        /// Get all available accounts
        /// </summary>
        /// <returns>List<Account></returns>
        private static List<Account> GetAllAccountsDB()
        {
            // get database object
            DataAccessLayer facade = new DataAccessLayer();
            // get all accounts
            List<Account> all = facade.GetAllAccounts();
            // return accounts
            return all;
        }
        /// <summary>
        /// Get all available payees
        /// </summary>
        /// <returns>List<Payee></returns>
        private static List<Payee> GetAllPayeesDB()
        {
            // get database object
            DataAccessLayer facade = new DataAccessLayer();
            // get all payees
            List<Payee> all = facade.GetAllPayees();
            // sort payees
            all.Sort();
            // return payees
            return all;
        }
        /// <summary>
        /// Get all available categories
        /// </summary>
        /// <returns>List<Category></returns>
        private static List<Category> GetAllCategoriesDB()
        {
            // get database object
            DataAccessLayer facade = new DataAccessLayer();
            // get all categories
            List<Category> all = facade.GetAllCategories();
            // sort category
            all.Sort();
            // return categories
            return all;
        }
        /// <summary>
        /// Get all available subcategories
        /// </summary>
        /// <returns>List<SubCategory></returns>
        private static List<SubCategory> GetAllSubCategoriesDB()
        {
            // get database object
            DataAccessLayer facade = new DataAccessLayer();
            // get all subcategories
            List<SubCategory> all = facade.GetAllSubCategories();
            // sort
            all.Sort();
            // return
            return all;
        }
        /// <summary>
        /// Get all available transactions
        /// </summary>
        /// <returns>List<Transaction></returns>
        private static List<Transaction> GetAllTransactionsDB()
        {
            // get database object
            DataAccessLayer facade = new DataAccessLayer();
            // Rates are read once for the whole load and reused for every transaction and transfer
            // mirror.
            Dictionary<string, double> rates = DBManager.Instance.GetRates();

            // get all transactions
            List<Transaction> all = facade.GetAllTransactions();
            //Fill bo with data necessary for widget and overview screen
            if (all != null)
            {
                foreach (Transaction t in all)
                {
                    // Account and payee names, and the currency code, are only set when the owning
                    // account is found. A transaction of an unknown account keeps the empty
                    // CurrencyCode it was created with, which has no rate, and is therefore left
                    // unconverted below.
                    Account account = GetAccount(t.AccountID);
                    if (account != null)
                    {
                        t.AccountName = account.Name;
                        t.CurrencyCode = account.CurrencyCode;
                        t.PayeeName = GetPayeeName(t.PayeeID);
                    }

                    // An empty or null CategoryID leaves the category names unset. An unknown ID
                    // also leaves them unset here, unlike fillTransaction, which clears them.
                    if (!string.IsNullOrEmpty(t.CategoryID))
                    {
                        Category cat = categories.Find(c => c.ID == t.CategoryID);
                        if (cat != null)
                        {
                            t.CategoryName = cat.Name;
                            t.DashboardCategoryName = cat.Name;
                        }
                    }
                    if (!string.IsNullOrEmpty(t.SubCategoryID))
                    {
                        SubCategory subcat = subcategories.Find(s => s.ID == t.SubCategoryID);
                        if (subcat != null)
                        {
                            t.SubCategoryName = subcat.Name;
                            t.DashboardSubCategoryName = subcat.Name;
                        }
                    }

                    t.AmountInDefaultCurrency = t.Amount;
                    // Conversion runs only when both the profile's default currency and the
                    // transaction's currency have a rate. Otherwise the raw amount is used as if
                    // it were already in the default currency. Example: rates EUR 1.0 and USD
                    // 1.10, default EUR, amount 55 USD gives 55 * 1.0 / 1.10 = 50.
                    if (rates != null && rates.Count > 0 && rates.ContainsKey(DBManager.Instance.Profile.DefaultCurrencyCode)
                        && rates.ContainsKey(t.CurrencyCode))
                    {
                        t.AmountInDefaultCurrency = t.AmountInDefaultCurrency * rates[DBManager.Instance.Profile.DefaultCurrencyCode] / rates[t.CurrencyCode];
                    }
                    // The positive copy keeps the sign-free value for views that need magnitudes
                    // only. Expenses and income both come out non-negative here.
                    t.AmountInDefaultCurrencyPositive = Math.Abs(t.AmountInDefaultCurrency);
                }

                // Also include transfers in the transaction list by duplicating and adapting them
                List<Transaction> transferTransactions = new List<Transaction>();
                // Mirrors are collected in a separate list and appended afterwards. Adding to the
                // list while ForEach walks it would throw. Mirrors are built after the
                // name-filling loop so they can copy the names already set.
                all.ForEach(t =>
                {
                    if (t.TransactionType == TransactionType.Transfer)
                    {
                        Transaction transferT = getComplementaryTransaction(t, rates);
                        if (transferT != null)
                        {
                            transferTransactions.Add(transferT);
                        }
                    }
                });
                // After this the cache holds two entries per transfer with the same ID. Sorting
                // afterwards puts the mirrors among the other transactions.
                all.AddRange(transferTransactions);
                all.Sort();
            }
            else
            {
                // An empty list replaces null so later Find and FindAll calls on the cache do not
                // need a null check.
                all = new List<Transaction>();
            }
            return all;
        }

        /// <summary>
        /// Builds the mirror half of a transfer as seen from the receiving account. Account and
        /// payee are swapped, Amount and Amount2 are swapped, and the ID is kept, so both halves
        /// share one ID in the cache. Returns null when the payee ID is not a known account, so no
        /// mirror is made for it.
        /// </summary>
        private static Transaction getComplementaryTransaction(Transaction t, Dictionary<string, double> rates)
        {
            // AddEditTransaction passes null here, so rates are fetched fresh. The bulk load
            // passes its own table so it is not fetched once per transfer.
            if (rates == null || rates.Count == 0)
            {
                rates = DBManager.Instance.GetRates();
            }

            /// fill missing infos 
            Transaction transferT = new Transaction();
            // A shared ID is what GetTransaction, DeleteTransaction and the public
            // getComplementaryTransaction rely on to find both halves of a transfer together.
            transferT.ID = t.ID;
            transferT.AccountID = t.PayeeID;
            transferT.AccountName = t.PayeeName;
            transferT.PayeeID = t.AccountID;
            transferT.PayeeName = t.AccountName;
            transferT.Amount = t.Amount2;
            transferT.Amount2 = t.Amount;
            transferT.CategoryID = t.CategoryID;
            transferT.CategoryName = t.CategoryName;
            transferT.DashboardCategoryName = t.DashboardCategoryName;
            transferT.DashboardSubCategoryName = t.DashboardSubCategoryName;
            transferT.SubCategoryID = t.SubCategoryID;
            transferT.SubCategoryName = t.SubCategoryName;
            transferT.TransactionType = TransactionType.Transfer;
            transferT.Date = t.Date;
            transferT.Memo = t.Memo;
            transferT.Number = t.Number;
            transferT.TransactionHashCode = t.TransactionHashCode;
            transferT.TransferHashCode = t.TransferHashCode;
            transferT.Priority = t.Priority;

            // The currency of the mirror is that of the receiving account, so its default-currency
            // amount is converted from that currency rather than the sender's.
            Account account = GetAccount(t.PayeeID);
            if (account == null)
            {
                return null;
            }
            transferT.CurrencyCode = account.CurrencyCode;

            //Calculate amount in default currency
            transferT.AmountInDefaultCurrency = transferT.Amount;
            if (rates != null && rates.Count > 0 && rates.ContainsKey(DBManager.Instance.Profile.DefaultCurrencyCode) && rates.ContainsKey(transferT.CurrencyCode))
            {
                transferT.AmountInDefaultCurrency = transferT.AmountInDefaultCurrency * rates[DBManager.Instance.Profile.DefaultCurrencyCode] / rates[transferT.CurrencyCode];
            }
            transferT.AmountInDefaultCurrencyPositive = Math.Abs(transferT.AmountInDefaultCurrency);

            return transferT;
        }

        /// <summary>
        /// Get all available bookings
        /// </summary>
        /// <returns>List<Booking></returns>
        private static List<Booking> GetAllBookingsDB()
        {
            // DataAccessLayer
            DataAccessLayer facade = new DataAccessLayer();
            // get bookings
            List<Booking> all = facade.GetAllBookings();
            //Fill Bo with data necessary for widget
            foreach (Booking b in all)
            {
                b.AccountName = facade.GetAccount(b.AccountID).Name;
                b.PayeeName = GetPayeeName(b.PayeeID);

                if (!string.IsNullOrEmpty(b.CategoryID))
                {
                    b.CategoryName = categories.Find(c => c.ID == b.CategoryID).Name;
                }
                if (!string.IsNullOrEmpty(b.SubCategoryID))
                {
                    b.SubCategoryName = subcategories.Find(s => s.ID == b.SubCategoryID).Name;
                }
            }
            // sort bookings
            all.Sort();

            // return bookings
            return all;
        }
        /// <summary>
        /// Get all available repeating transactions
        /// </summary>
        /// <returns>List<RepeatingTransaction></returns>
        private static List<RepeatingTransaction> GetAllRepeatingTransactionsDB()
        {
            // DataAccessLayer
            DataAccessLayer facade = new DataAccessLayer();
            // get repeating transactions
            List<RepeatingTransaction> all = facade.GetAllRepeatingTransactions();
            foreach (RepeatingTransaction rt in all)
                rt.BookingName = GetBooking(rt.BookingID).Name;
            // sort repeating transactions
            all.Sort();

            // return repeating transactions
            return all;
        }
        #endregion

        #region DataManagmentMethods

        /// <summary>
        /// Change the current password to a new password
        /// </summary>
        /// <param name="newPassword">the new password</param>
        /// <returns></returns>
        public static bool ChangePassword(string newPassword)
        {
            // Any failure from the data layer is swallowed and reported only as false.
            try
            {
                DataAccessLayer facade = new DataAccessLayer();
                facade.ChangePassword(newPassword);
                return true;
            }
            catch
            {
                return false;
            }
        }
        #endregion

        #region Account
        /// <summary>
        /// Get one accounts
        /// </summary>
        /// <param name="accountID">ID of the account</param>
        /// <returns>Account</returns>
        public static Account GetAccount(string accountID)
        {
            // get accounts
            Account account = accounts.Find(delegate(Account p) { return p.ID == accountID; });
            // return accountss
            return account;
        }
        /// <summary>
        /// Delete a account
        /// </summary>
        /// <param name="accountID">ID of the account to delete</param>
        public static void DeleteAccount(string accountID)
        {
            //delete summary/transaction entries
            if (transactions != null && transactions.Count > 0)
            {
                // When an item is removed, the index steps back and the count is refreshed, so the
                // element that moves into the freed slot is not skipped. Transactions where the
                // account is the payee, that is transfers into it, are removed as well.
                int count = transactions.Count;
                for (int i = 0; i < count; i++)
                {
                    if (transactions[i].AccountID == accountID || transactions[i].PayeeID == accountID)
                    {
                        transactions.Remove(transactions[i]);
                        i--;
                        count = transactions.Count;
                    }
                }
            }

            //delete booking entries
            if (bookings != null && bookings.Count > 0)
            {
                // Same removal pattern for bookings that use the account either as the owner or as
                // the payee.
                int count = bookings.Count;
                for (int i = 0; i < count; i++)
                {
                    if (bookings[i].AccountID == accountID || bookings[i].PayeeID == accountID)
                    {
                        bookings.Remove(bookings[i]);
                        i--;
                        count = bookings.Count;
                    }
                }
            }

            //delete recurring transaction entries -> unused for global version until now

            //delete account
            Account accountToDelete = accounts.Find(delegate(Account p) { return p.ID == accountID; });
            if (accountToDelete != null)
            {
                accounts.Remove(accountToDelete);
            }

            //from database
            DataAccessLayer facade = new DataAccessLayer();
            // The in-memory lists are cleaned up before the database call. If the database call
            // throws, the cache already no longer shows the account.
            facade.DeleteAccount(accountID);
        }
        /// <summary>
        /// Get all available accounts
        /// </summary>
        /// <returns>List<Account></returns>
        public static List<Account> GetAllAccounts()
        {
            // The live cached list is sorted in place and returned, so callers share and can
            // change the cache itself.
            accounts.Sort();
            return accounts;
        }
        /// <summary>
        /// Add or edit a account
        /// </summary>
        /// <param name="account">Account to add or edit</param>
        public static void AddEditAccount(Account account)
        {
            Account accountToUpdate = accounts.Find(delegate(Account p) { return p.ID == account.ID; });
            if (accountToUpdate != null)
            {
                // changes name to new name
                List<Transaction> accountTransaction = transactions.FindAll(delegate(Transaction p) { return p.AccountID == account.ID; });
                if (accountTransaction.Count > 0)
                {
                    foreach (Transaction al in accountTransaction)
                    {
                        al.AccountName = account.Name;
                    }
                }

                // remove old account
                accounts.Remove(accountToUpdate);
            }

            // add account
            accounts.Add(account);

            // save it to database
            DataAccessLayer facade = new DataAccessLayer();
            facade.AddEditAccount(account);
        }
        #endregion
        #region Payee
        /// <summary>
        /// Get one payee
        /// </summary>
        /// <param name="payeeID">ID of the payee</param>
        /// <returns>Payee</returns>
        public static Payee GetPayee(string payeeID)
        {
            // get trans
            Payee payee = payees.Find(delegate(Payee p) { return p.ID == payeeID; });
            // return trans
            return payee;
        }
        /// <summary>
        /// Delete a payee
        /// </summary>
        /// <param name="payeeID">ID of the payee to delete</param>
        public static void DeletePayee(string payeeID)
        {
            // delete summary/transaction entries
            if (transactions != null && transactions.Count > 0)
            {
                // Only the ID is cleared. PayeeName keeps its old text in the cache until the data
                // is reloaded.
                foreach (Transaction t in transactions)
                {
                    if (t.PayeeID == payeeID)
                        t.PayeeID = "";
                }
            }

            // delete booking entries
            if (bookings != null && bookings.Count > 0)
            {
                foreach (Booking b in bookings)
                {
                    if (b.PayeeID == payeeID)
                        b.PayeeID = "";
                }
            }

            //delete payee
            Payee payeeToDelete = payees.Find(delegate(Payee p) { return p.ID == payeeID; });
            if (payeeToDelete != null)
            {
                payees.Remove(payeeToDelete);
            }

            // from database
            DataAccessLayer facade = new DataAccessLayer();
            facade.DeletePayee(payeeID);
        }
        /// <summary>
        /// Get all available payees
        /// </summary>
        /// <returns>List<Payee></returns>
        public static List<Payee> GetAllPayees()
        {
            payees.Sort();
            return payees;
        }

        /// <summary>
        /// Add or edit a payee
        /// </summary>
        /// <param name="payee">Payee to add or edit</param>
        public static void AddEditPayee(Payee payee)
        {
            // Renaming updates the payee name on every cached transaction and booking that uses
            // this payee. A new payee is simply added to the list.
            Payee payeeToUpdate = payees.Find(delegate(Payee p) { return p.ID == payee.ID; });
            if (payeeToUpdate != null)
            {
                // changes name to new name
                List<Transaction> payeeTransaction = transactions.FindAll(delegate(Transaction p) { return p.PayeeID == payee.ID; });
                if (payeeTransaction.Count > 0)
                {
                    foreach (Transaction pt in payeeTransaction)
                    {
                        pt.PayeeName = payee.Name;
                    }
                }
                List<Booking> payeeBooking = bookings.FindAll(delegate(Booking p) { return p.PayeeID == payee.ID; });
                if (payeeBooking.Count > 0)
                {
                    foreach (Booking pb in payeeBooking)
                    {
                        pb.PayeeName = payee.Name;
                    }
                }
            }
            else
            {
                // add payee
                payees.Add(payee);
            }
            // save it to database
            DataAccessLayer facade = new DataAccessLayer();
            facade.AddEditPayee(payee);
        }

        /// <summary>
        /// Gets a payee or an account name
        /// </summary>
        /// <param name="id">payee or account id</param>
        /// <returns>name of the payee or account</returns>
        private static string GetPayeeName(string id)
        {
            // Payees are searched before accounts, so an ID that exists in both lists resolves to
            // the payee's name. An ID found in neither list yields an empty string.
            Payee payee = payees.Find(delegate(Payee p) { return p.ID == id; });
            if (payee != null)
            {
                return payee.Name;
            }
            Account account = GetAccount(id);
            if (account != null)
            {
                return account.Name;
            }
            return "";
        }
        #endregion

        #region Category
        /// <summary>
        /// Get all available categories
        /// </summary>
        /// <returns>List<Category></returns>
        public static List<Category> GetAllCategories()
        {
            categories.Sort();
            return categories;
        }
        #endregion
        #region SubCategory
        /// <summary>
        /// Get all available subcategories
        /// </summary>
        /// <returns>List<SubCategory></returns>
        public static List<SubCategory> GetAllSubCategories()
        {
            subcategories.Sort();
            return subcategories;
        }
        #endregion

        public static void AddEditCategory(Category category)
        {
            Category categoryToUpdate = categories.Find(delegate(Category p) { return p.ID == category.ID; });
            if (categoryToUpdate != null)
            {
                // changes name to new name
                List<Transaction> payeeTransaction = transactions.FindAll(delegate(Transaction p) { return p.CategoryID == category.ID; });
                if (payeeTransaction.Count > 0)
                {
                    foreach (Transaction pt in payeeTransaction)
                    {
                        pt.CategoryName = category.Name;
                        pt.DashboardCategoryName = category.Name;
                    }
                }
                List<Booking> payeeBooking = bookings.FindAll(delegate(Booking p) { return p.CategoryID == category.ID; });
                if (payeeBooking.Count > 0)
                {
                    foreach (Booking pb in payeeBooking)
                    {
                        pb.CategoryName = category.Name;
                    }
                }

                // remove old category
                categories.Remove(categoryToUpdate);
            }
            // add category
            categories.Add(category);
            // save it to database
            DataAccessLayer facade = new DataAccessLayer();
            facade.AddEditCategory(category);
        }

        public static void AddEditSubCategory(SubCategory subcategory)
        {

            SubCategory subcategoryToUpdate = subcategories.Find(delegate(SubCategory p) { return p.ID == subcategory.ID; });
            if (subcategoryToUpdate != null)
            {
                // changes name to new name
                List<Transaction> subcategoryTransaction = transactions.FindAll(delegate(Transaction p) { return p.SubCategoryID == subcategory.ID; });
                if (subcategoryTransaction.Count > 0)
                {
                    foreach (Transaction pt in subcategoryTransaction)
                    {
                        pt.SubCategoryName = subcategory.Name;
                        pt.DashboardSubCategoryName = subcategory.Name;
                    }
                }
                List<Booking> subcategoryBooking = bookings.FindAll(delegate(Booking p) { return p.SubCategoryID == subcategory.ID; });
                if (subcategoryBooking.Count > 0)
                {
                    foreach (Booking pb in subcategoryBooking)
                    {
                        pb.SubCategoryName = subcategory.Name;
                    }
                }

                // remove old subcategory
                subcategories.Remove(subcategoryToUpdate);
            }
            // add subcategory
            subcategories.Add(subcategory);
            // save it to database
            DataAccessLayer facade = new DataAccessLayer();
            facade.AddEditSubCategory(subcategory);

            //update monthly limit if needed
            Category category = categories.Find(delegate(Category p) { return p.ID == subcategory.CategoryID; });
            // A monthly limit of 0 is left alone. A non-zero limit is raised to the stored sum of
            // its subcategories when that sum is higher. Example: limit 200 and subcategory sum
            // 250 gives a new limit of 250, saved through AddEditCategory. The sum is read from
            // the database after this subcategory was saved.
            if (category != null && category.MonthlyLimit != 0)
            {
                double sum = facade.GetSubCategorySum(category.ID);
                if (category.MonthlyLimit < sum)
                {
                    category.MonthlyLimit = sum;
                    AddEditCategory(category);
                }
            }
        }

        public static double GetSubCategorySum(string categoryID)
        {
            DataAccessLayer facade = new DataAccessLayer();
            return facade.GetSubCategorySum(categoryID);
        }

        public static double GetCategoryMonthlyLimit(string categoryID)
        {
            DataAccessLayer facade = new DataAccessLayer();
            return facade.GetCategoryMonthlyLimit(categoryID);
        }

        /// <summary>
        /// Delete a category
        /// </summary>
        /// <param name="category">the category to delete</param>
        public static void DeleteCategory(Category category)
        {
            // delete summary/transaction entries
            if (transactions != null && transactions.Count > 0)
            {
                foreach (Transaction t in transactions)
                {
                    // Clearing a category also clears the subcategory fields, since a subcategory
                    // without its category is not kept on a transaction.
                    if (t.CategoryID != null &&
                        t.CategoryID == category.ID)
                    {
                        t.CategoryID = "";
                        t.CategoryName = "";
                        t.DashboardCategoryName = "";
                        t.SubCategoryID = "";
                        t.SubCategoryName = "";
                        t.DashboardSubCategoryName = "";
                    }
                }
            }

            // delete booking entries
            if (bookings != null && bookings.Count > 0)
            {
                foreach (Booking b in bookings)
                {
                    // Bookings follow the same rule: category and subcategory are cleared
                    // together.
                    if (b.CategoryID != null &&
                        b.CategoryID == category.ID)
                    {
                        b.CategoryID = "";
                        b.CategoryName = "";
                        b.SubCategoryID = "";
                        b.SubCategoryName = "";
                    }
                }
            }

            // delete recurring transaction entries -> not needed, recurring transaction is made for each

            //delete category
            Category categoryToDelete = categories.Find(delegate(Category p) { return p.ID == category.ID; });
            if (categoryToDelete != null)
            {
                categories.Remove(categoryToDelete);
            }

            // from database
            DataAccessLayer facade = new DataAccessLayer();
            facade.DeleteCategory(category);
        }

        /// <summary>
        /// Delete a subcategory
        /// </summary>
        /// <param name="subcategory">the subcategory to delete</param>
        public static void DeleteSubCategory(SubCategory subcategory)
        {
            // delete summary/transaction entries
            if (transactions != null && transactions.Count > 0)
            {
                foreach (Transaction t in transactions)
                {
                    // Only the subcategory fields are cleared. The category of the transaction
                    // stays.
                    if (t.SubCategoryID != null &&
                        t.SubCategoryID == subcategory.ID)
                    {
                        t.SubCategoryID = "";
                        t.SubCategoryName = "";
                    }
                }
            }

            // delete booking entries
            if (bookings != null && bookings.Count > 0)
            {
                foreach (Booking b in bookings)
                {
                    if (b.SubCategoryID != null &&
                        b.SubCategoryID == subcategory.ID)
                    {
                        b.SubCategoryID = "";
                        b.SubCategoryName = "";
                    }
                }
            }

            // delete recurring transaction entries -> not needed, recurring transaction is made for each

            //delete subcategory
            SubCategory subcategoryToDelete = subcategories.Find(delegate(SubCategory p) { return p.ID == subcategory.ID; });
            if (subcategoryToDelete != null)
            {
                subcategories.Remove(subcategoryToDelete);
            }

            // from database
            DataAccessLayer facade = new DataAccessLayer();
            facade.DeleteSubCategory(subcategory);
        }

        #region Transaction

        public static Transaction GetOpeningTransaction(string accountID)
        {
            Account account = GetAccount(accountID);
            // The opening entry is found by the localized opening name of its subcategory, so it
            // depends on the current translation matching the stored subcategory name.
            SubCategory cat = GetAllSubCategories().Find(delegate(SubCategory s) { return s.Name == CategoryTranslation.getOpeningTranslation(); });
            return GetAllTransactions(account).Find(delegate(Transaction p) { return p.SubCategoryID == cat.ID && p.AccountID == accountID; });
        }

        /// <summary>
        /// Get the earliest transaction date of a specific account
        /// </summary>
        /// <param name="accountID">ID of the account</param>
        /// <returns></returns>
        public static DateTime? GetEarliestTransactionDate(string accountID)
        {
            Account account = GetAccount(accountID);
            SubCategory cat = GetAllSubCategories().Find(delegate(SubCategory s) { return s.Name == CategoryTranslation.getOpeningTranslation(); });
            // Opening-balance entries are excluded, so the earliest date reflects real bookings
            // only. Transfers into the account, where it is the payee, count too. Null when
            // nothing else exists.
            List<Transaction> all = GetAllTransactions(account).FindAll(delegate(Transaction p) { return p.SubCategoryID != cat.ID; });

            if (all.Count > 0)
            {
                DateTime earliestDate = all[0].Date;
                foreach (Transaction t in all)
                {
                    if (t.Date < earliestDate)
                    {
                        earliestDate = t.Date;
                    }
                }
                return earliestDate;
            }

            return null;
        }

        /// <summary>
        /// Get one transaction
        /// </summary>
        /// <param name="transactionID">ID of the transaction</param>
        /// <returns>Transaction</returns>
        public static Transaction GetTransaction(string transactionID)
        {
            // More than one cached entry per ID means a transfer and its mirror. In that case the
            // database copy decides which one belongs to the account stored there.
            List<Transaction> trans = transactions.FindAll(delegate(Transaction p) { return p.ID == transactionID; });
            if (trans.Count == 0)
            {
                return null;
            }
            else if (trans.Count == 1)
            {
                return trans[0];
            }
            //can this really happen?
            else
            {
                //get transaction with a shift operation from the db
                DataAccessLayer facade = new DataAccessLayer();
                Transaction toFd = facade.GetTransaction(transactionID);

                //compare id's
                foreach (Transaction each in trans)
                {
                    // The first cached half whose account matches the database record is returned.
                    // If none matches, the method falls through and returns null.
                    if (each.AccountID == toFd.AccountID)
                    {
                        return each;
                    }
                }
            }

            return null;
        }
        /// <summary>
        /// Get all available transactions
        /// </summary>
        /// <returns>List<Transaction></returns>
        public static List<Transaction> GetAllTransactions()
        {
            // Returns the live cache, including the mirrored transfer halves.
            return transactions;
        }

        /// <summary>
        /// Returns the other cached entry that shares this transaction's ID, meaning the opposite
        /// half of a transfer. Entries are compared by reference, so the argument must be the
        /// cached instance itself. Otherwise the first entry found with that ID is returned, which
        /// may be the same transfer half. Null when no entry has that ID.
        /// </summary>
        public static Transaction getComplementaryTransaction(Transaction transaction)
        {
            List<Transaction> transactions = DALManager.transactions.FindAll(delegate(Transaction p) { return p.ID == transaction.ID; });
            if (transactions.Count == 0)
            {
                return null;
            }
            else
            {
                foreach (Transaction each in transactions)
                {
                    if (each != transaction)
                    {
                        return each;
                    }
                }
            }
            return null;
        }

        /// <summary>
        /// Delete a transaction
        /// </summary>
        /// <param name="transactionID">ID of the transaction to delete</param>
        public static void DeleteTransaction(string transactionID)
        {
            //delete all transactions with the passed transactionID
            List<Transaction> trans = transactions.FindAll(delegate(Transaction p) { return p.ID == transactionID; });
            if (trans.Count > 0)
            {
                foreach (Transaction each in trans)
                {
                    transactions.Remove(each);
                }
            }

            // delete from database
            DataAccessLayer facade = new DataAccessLayer();
            facade.DeleteTransaction(transactionID);
        }

        /// <summary>
        /// Get all available transactions
        /// </summary>
        /// <returns>List<Transaction></returns>
        public static List<Transaction> GetAllTransactions(Account account)
        {
            // all transactions
            List<Transaction> allTransactions = new List<Transaction>();

            // Matches the account both as owner and as payee. With mirrored transfers in the
            // cache, a transfer can therefore appear twice, once from each side.
            foreach (Transaction t in transactions)
            {
                if (t.AccountID == account.ID ||
                    t.PayeeID == account.ID)
                {
                    allTransactions.Add(t);
                }
            }

            return allTransactions;
        }

        /// <summary>
        /// Get all available transactions linked to other accounts
        /// </summary>
        /// <param name="account"></param>
        /// <returns></returns>
        public static List<Transaction> GetAllTransferTransactions(Account account)
        {
            // all transactions
            List<Transaction> allTransactions = new List<Transaction>();

            // Only entries owned by the account are returned, which for transfers includes the
            // mirrors whose AccountID is this account.
            foreach (Transaction t in transactions)
            {
                if (t.AccountID == account.ID &&
                    t.TransactionType == TransactionType.Transfer)
                {
                    allTransactions.Add(t);
                }
            }

            return allTransactions;
        }

        /// <summary>
        /// Add or edit a transaction
        /// </summary>
        /// <param name="transaction">Transaction to add or edit</param>
        public static void AddEditTransaction(Transaction transaction)
        {
            // delete within transactions-dictionary - because records are hashed
            List<Transaction> transactionsToUpdate = transactions.FindAll(delegate(Transaction p) { return p.ID == transaction.ID; });
            // All entries with this ID are removed, which for a transfer means both the old half
            // and its old mirror. A fresh mirror is built below.
            if (transactionsToUpdate.Count > 0)
            {
                foreach (Transaction each in transactionsToUpdate)
                {
                    transactions.Remove(each);
                }
            }
            //Modify the Date so that the indvidual transaction will be only returned once
            //(so that repeating transactions and transactions with the same date get sorted correctly).

            //when hours, minutes and seconds are 0 the date has no time information
            if (transaction.Date.Hour == 0 && transaction.Date.Minute == 0 && transaction.Date.Second == 0)
            {
                //add the current time to the date as time component
                DateTime now = DateTime.Now;
                DateTime date = transaction.Date;
                DateTime newDate = new DateTime(date.Year, date.Month, date.Day, now.Hour, now.Minute, now.Second, now.Millisecond);
                transaction.Date = newDate;
            }

            // The date is then moved forward one millisecond at a time until no cached transaction
            // has exactly the same date. The old version of this transaction was removed above, so
            // it does not count as a clash. Example: if 14:05:09.123 and .124 are taken, the new
            // entry gets .125.
            Transaction t1 = transactions.Find(delegate(Transaction p) { return p.Date == transaction.Date; });
            while (t1 != null)
            {
                transaction.Date = transaction.Date.AddMilliseconds(1);
                t1 = transactions.Find(delegate(Transaction p) { return p.Date == transaction.Date; });
            }
            //add missing data, that was not display on transaction screen
            fillTransaction(transaction);

            //workaround, because dotnet and sql do not work with milli seconds
            //modify date, so that transaction get unique and sorted without milli seconds
            //I know its hacky and not nice, but I don't want to delete batch transactions.

            // add transaction
            Transaction complementary = null;
            // The transaction is added before its mirror is built. The mirror is derived from the
            // filled-in transaction and does not depend on the cache order.
            transactions.Add(transaction);

            if (transaction.TransactionType == TransactionType.Transfer)
            {
                // Passing null forces getComplementaryTransaction to read the current rates.
                complementary = getComplementaryTransaction(transaction, null);
                if (complementary != null)
                {
                    transactions.Add(complementary);
                }
            }

            // save it to database
            DataAccessLayer facade = new DataAccessLayer();
            // Only the transaction itself is saved. The mirror exists in the cache only and is
            // derived again on the next load.
            facade.AddEditTransaction(transaction);
            if (complementary != null)
            {
                // The ID is copied to the mirror again after saving, so the two halves share
                // whatever ID the transaction carries once the save has finished.
                complementary.ID = transaction.ID;
            }
        }

        /// <summary>
        /// Helper method to fill missing values in trans for overview or widget 
        /// </summary>
        /// <param name="transaction"></param>
        private static void fillTransaction(Transaction transaction)
        {
            // An empty AccountID leaves the account name and currency as they were. An unknown ID
            // clears the name but keeps the previous currency code.
            if (!string.IsNullOrEmpty(transaction.AccountID))
            {
                Account account = accounts.Find(delegate(Account p) { return p.ID == transaction.AccountID; });
                if (account != null)
                {
                    transaction.AccountName = account.Name;
                    transaction.CurrencyCode = account.CurrencyCode;
                }
                else
                {
                    transaction.AccountName = "";
                }
            }
            // The payee ID is looked up first as a payee and then as an account, because a
            // transfer stores the receiving account in PayeeID. If neither matches, the name is
            // cleared.
            if (!string.IsNullOrEmpty(transaction.PayeeID))
            {
                Payee payee = payees.Find(delegate(Payee p) { return p.ID == transaction.PayeeID; });
                if (payee != null)
                {
                    transaction.PayeeName = payee.Name;
                }
                else
                {
                    // or recipient
                    Account account = accounts.Find(delegate(Account p) { return p.ID == transaction.PayeeID; });
                    if (account != null)
                    {
                        transaction.PayeeName = account.Name;
                    }
                    else
                    {
                        transaction.PayeeName = "";
                    }
                }
            }
            if (!string.IsNullOrEmpty(transaction.CategoryID))
            {
                Category cat = categories.Find(delegate(Category p) { return p.ID == transaction.CategoryID; });
                if (cat != null)
                {
                    transaction.CategoryName = cat.Name;
                    transaction.DashboardCategoryName = cat.Name;
                }
                else
                {
                    transaction.CategoryName = "";
                    transaction.DashboardCategoryName = "";
                }
            }
            if (!string.IsNullOrEmpty(transaction.SubCategoryID))
            {
                SubCategory subcat = subcategories.Find(delegate(SubCategory p) { return p.ID == transaction.SubCategoryID; });
                if (subcat != null)
                {
                    transaction.SubCategoryName = subcat.Name;
                    transaction.DashboardSubCategoryName = subcat.Name;
                }
                else
                {
                    transaction.SubCategoryName = "";
                    transaction.DashboardSubCategoryName = "";
                }
            }
            //Calculate amount in default currency
            Dictionary<string, double> rates = DBManager.Instance.GetRates();
            transaction.AmountInDefaultCurrency = transaction.Amount;
            // Here, unlike the bulk load, a null CurrencyCode is checked before the lookup. Such a
            // transaction keeps its unconverted amount.
            if (rates != null && rates.Count > 0 && rates.ContainsKey(DBManager.Instance.Profile.DefaultCurrencyCode)
                && transaction.CurrencyCode != null && rates.ContainsKey(transaction.CurrencyCode))
            {
                transaction.AmountInDefaultCurrency = transaction.AmountInDefaultCurrency * rates[DBManager.Instance.Profile.DefaultCurrencyCode] / rates[transaction.CurrencyCode];
            }
            transaction.AmountInDefaultCurrencyPositive = Math.Abs(transaction.AmountInDefaultCurrency);
        }
        #endregion
        #region Summary
        /// <summary>
        /// Filters by type only. Transfers and their mirrors are never included.
        /// </summary>
        public static List<Transaction> GetAllPaymentTransactions()
        {
            // all transactions
            List<Transaction> allTransactions = new List<Transaction>();

            foreach (Transaction t in transactions)
            {
                if (t.TransactionType == TransactionType.Payment)
                {
                    allTransactions.Add(t);
                }
            }

            return allTransactions;
        }
        public static List<Transaction> GetAllNonPaymentTransactions()
        {
            // all transactions
            List<Transaction> allTransactions = new List<Transaction>();

            foreach (Transaction t in transactions)
            {
                if (t.TransactionType == TransactionType.Deposit)
                {
                    allTransactions.Add(t);
                }
            }

            return allTransactions;
        }
        /// <summary>
        /// Same live list as GetAllTransactions, mirrors included.
        /// </summary>
        public static List<Transaction> GetAllSummaryTransactions()
        {
            return transactions;
        }
        #endregion
        #region Booking
        /// <summary>
        /// Get one booking
        /// </summary>
        /// <param name="bookingID">ID of the booking</param>
        /// <returns>Booking</returns>
        public static Booking GetBooking(string bookingID)
        {
            // get booking
            Booking booking = bookings.Find(delegate(Booking p) { return p.ID == bookingID; });
            // return booking
            return booking;
        }
        /// <summary>
        /// Delete a booking
        /// </summary>
        /// <param name="bookingID">ID of the booking to delete</param>
        public static void DeleteBooking(string bookingID)
        {
            // delete booking from recurring transactions
            if (repeatingTransactions != null && repeatingTransactions.Count > 0)
            {
                // Repeating transactions based on this booking are removed from the cache with the
                // same step-back loop. The database call below receives only the booking ID.
                int count = repeatingTransactions.Count;
                for (int i = 0; i < count; i++)
                {
                    if (repeatingTransactions[i].BookingID == bookingID)
                    {
                        repeatingTransactions.Remove(repeatingTransactions[i]);
                        i--;
                        count = repeatingTransactions.Count;
                    }
                }
            }
            // delete booking
            Booking bookingToDelete = bookings.Find(delegate(Booking p) { return p.ID == bookingID; });
            if (bookingToDelete != null)
            {
                bookings.Remove(bookingToDelete);
            }
            // delete booking from database
            DataAccessLayer facade = new DataAccessLayer();
            facade.DeleteBooking(bookingID);
        }
        /// <summary>
        /// Get all available bookings
        /// </summary>
        /// <returns>List<Booking></returns>
        public static List<Booking> GetAllBookings()
        {
            bookings.Sort();
            return bookings;
        }
        /// <summary>
        /// Add or edit a booking
        /// </summary>
        /// <param name="booking">Booking to add or edit</param>
        public static void AddEditBooking(Booking booking)
        {
            Booking bookingToUpdate = bookings.Find(delegate(Booking p) { return p.ID == booking.ID; });
            if (bookingToUpdate != null)
            {
                // chnage name to new (in case the name of the booking changed)
                List<RepeatingTransaction> bookingRepeatingTransactions = repeatingTransactions.FindAll(delegate(RepeatingTransaction p) { return p.BookingID == booking.ID; });
                if (bookingRepeatingTransactions.Count > 0)
                {
                    foreach (RepeatingTransaction rt in bookingRepeatingTransactions)
                    {
                        rt.BookingName = booking.Name;
                    }
                }
                // remove old booking
                bookings.Remove(bookingToUpdate);
            }
            // Names are filled before the booking enters the cache. An ID that matches nothing
            // clears its name, and an empty ID leaves the name unchanged.
            fillBooking(booking);
            // add booking
            bookings.Add(booking);
            // save booking to database
            DataAccessLayer facade = new DataAccessLayer();
            facade.AddEditBooking(booking);
        }

        /// <summary>
        /// Helper method to fill all names of properties bound to ID properties
        /// </summary>
        /// <param name="booking"></param>
        private static void fillBooking(Booking booking)
        {
            if (!string.IsNullOrEmpty(booking.AccountID))
            {
                Account account = accounts.Find(delegate(Account p) { return p.ID == booking.AccountID; });
                if (account != null)
                {
                    booking.AccountName = account.Name;
                }
                else
                {
                    booking.AccountName = "";
                }
            }
            if (!string.IsNullOrEmpty(booking.PayeeID))
            {
                Payee payee = payees.Find(delegate(Payee p) { return p.ID == booking.PayeeID; });
                if (payee != null)
                {
                    booking.PayeeName = payee.Name;
                }
                else
                {
                    // or recipient
                    Account account = accounts.Find(delegate(Account p) { return p.ID == booking.PayeeID; });
                    if (account != null)
                    {
                        booking.PayeeName = account.Name;
                    }
                    else
                    {
                        booking.PayeeName = "";
                    }
                }
            }
            if (!string.IsNullOrEmpty(booking.CategoryID))
            {
                Category cat = categories.Find(delegate(Category p) { return p.ID == booking.CategoryID; });
                if (cat != null)
                {
                    booking.CategoryName = cat.Name;
                }
                else
                {
                    booking.CategoryName = "";
                }
            }
            if (!string.IsNullOrEmpty(booking.SubCategoryID))
            {
                SubCategory subcat = subcategories.Find(delegate(SubCategory p) { return p.ID == booking.SubCategoryID; });
                if (subcat != null)
                {
                    booking.SubCategoryName = subcat.Name;
                }
                else
                {
                    booking.SubCategoryName = "";
                }
            }
        }
        #endregion
        #region RepeatingTransaction
        /// <summary>
        /// Get one repeating transaction
        /// </summary>
        /// <param name="repeatingTransactionID">ID of the repeating transaction</param>
        /// <returns>RepeatingTransaction</returns>
        public static RepeatingTransaction GetRepeatingTransaction(string repeatingTransactionID)
        {
            // get repeating transaction
            RepeatingTransaction repeatingTransaction = repeatingTransactions.Find(delegate(RepeatingTransaction p) { return p.ID == repeatingTransactionID; });
            // return repeating transaction
            return repeatingTransaction;
        }
        /// <summary>
        /// Delete a repeating transaction
        /// </summary>
        /// <param name="repeatingTransactionID">ID of the repeating transaction to delete</param>
        public static void DeleteRepeatingTransaction(string repeatingTransactionID)
        {
            RepeatingTransaction itemToRemove = repeatingTransactions.Find(delegate(RepeatingTransaction p) { return p.ID == repeatingTransactionID; });

            // remove repeating transaction
            if (itemToRemove != null)
            {
                repeatingTransactions.Remove(itemToRemove);
            }
            // delete repeating transaction from database
            DataAccessLayer facade = new DataAccessLayer();
            facade.DeleteRepeatingTransaction(repeatingTransactionID);
        }
        /// <summary>
        /// Get all available repeating transaction
        /// </summary>
        /// <returns>List<RepeatingTransaction></returns>
        public static List<RepeatingTransaction> GetAllRepeatingTransactions()
        {
            repeatingTransactions.Sort();
            return repeatingTransactions;
        }
        /// <summary>
        /// Add or edit a repeating transaction
        /// </summary>
        /// <param name="repeatingTransaction">RepeatingTransaction to add or edit</param>
        public static void AddEditRepeatingTransaction(RepeatingTransaction repeatingTransaction)
        {
            RepeatingTransaction repeatingTransactionToUpdate = repeatingTransactions.Find(delegate(RepeatingTransaction p) { return p.ID == repeatingTransaction.ID; });

            if (repeatingTransactionToUpdate != null)
            {
                // remove old repeating transaction
                repeatingTransactions.Remove(repeatingTransactionToUpdate);
            }
            // An empty BookingID keeps the incoming BookingName. An unknown booking ID clears it.
            if (!string.IsNullOrEmpty(repeatingTransaction.BookingID))
            {
                Booking booking = bookings.Find(delegate(Booking p) { return p.ID == repeatingTransaction.BookingID; });
                if (booking != null)
                {
                    repeatingTransaction.BookingName = booking.Name;
                }
                else
                {
                    repeatingTransaction.BookingName = "";
                }
            }
            // add repeating transaction
            repeatingTransactions.Add(repeatingTransaction);
            // save repeating transaction to database
            DataAccessLayer facade = new DataAccessLayer();
            facade.AddEditRepeatingTransaction(repeatingTransaction);
        }

        public static void AddRecurredInfo(string repeatingTransactionID, DateTime recurredDate)
        {
            RepeatingTransaction repeatingTransactionToUpdate = repeatingTransactions.Find(delegate(RepeatingTransaction p) { return p.ID == repeatingTransactionID; });
            if (repeatingTransactionToUpdate != null)
            {
                // The recurred date is recorded in memory only when the repeating transaction is
                // cached, but it is always written to the database.
                repeatingTransactionToUpdate.RecurredDates.Add(recurredDate);
            }
            DataAccessLayer facade = new DataAccessLayer();
            facade.AddRecurredInfo(repeatingTransactionID, recurredDate);
        }
        #endregion
        #region Monthly Category Limit
        /// <summary>
        /// Mark a category for the entire month or forever
        /// </summary>
        /// <param name="categoryID">id of the category</param>
        /// <param name="month">1 - 12 for month, where 1 is January, -1 if only ignore current month</param>
        public static void MarkCategoryMonthlyLimit(string categoryID, int month)
        {
            Category cat = categories.Find(delegate(Category p) { return p.ID == categoryID; });
            if (cat != null)
            {
                cat.IgnoreMonth = month;
            }

            //mark category in database
            DataAccessLayer facade = new DataAccessLayer();
            facade.MarkCategoryMonthlyLimit(categoryID, month);
        }
        #endregion
        #region Monthly subCategory Limit
        /// <summary>
        /// Mark a subCategory for the entire month or forever
        /// </summary>
        /// <param name="subcategoryID">id of the subcategory</param>
        /// <param name="month">1 - 12 for month, where 1 is January, -1 if only ignore current month</param>
        public static void MarkSubCategoryMonthlyLimit(string subcategoryID, int month)
        {
            SubCategory subcat = subcategories.Find(delegate(SubCategory p) { return p.ID == subcategoryID; });
            if (subcat != null)
            {
                subcat.IgnoreMonth = month;
            }

            //mark subcategory in database
            DataAccessLayer facade = new DataAccessLayer();
            facade.MarkSubCategoryMonthlyLimit(subcategoryID, month);
        }
        #endregion
        #region Reports
        /// <summary>
        /// Gets the account balance from all the transaction dates, ordered by the date
        /// </summary>
        public static List<AccountBalance> GetAccountBalances()
        {
            List<AccountBalance> result = new List<AccountBalance>();
            // With no transactions there are no dates, so an empty list is returned without
            // touching the accounts.
            if (transactions.Count == 0)
            {
                return result;
            }
            // Sorts the shared transaction list in place, which also changes the order seen by
            // every caller holding the list.
            transactions.Sort();

            // store all transaction dates
            List<DateTime> transactionDates = new List<DateTime>();
            // Distinct calendar days are collected. Times of day are dropped, so several entries
            // on one day count as one date.
            transactions.ForEach(t =>
            {
                if (!transactionDates.Contains(t.Date.Date))
                {
                    transactionDates.Add(t.Date.Date);
                }
            });

            // One entry is produced per day and account, for example 3 days and 2 accounts give 6
            // entries. Each balance is the running total in the default currency up to the end of
            // that day, counting only entries whose AccountID is the account. Transfers into an
            // account are counted through their mirrors.
            foreach (DateTime dt in transactionDates)
            {
                foreach (Account a in accounts)
                {
                    AccountBalance balance = new AccountBalance();
                    balance.AccountName = a.Name;
                    balance.Date = dt;
                    transactions.FindAll(t => t.Date.Date <= dt && t.AccountID == a.ID).ForEach(t1 => { balance.Balance += t1.AmountInDefaultCurrency; });

                    result.Add(balance);
                }
            }

            return result;
        }
        #endregion
        #region OnlineBanking

        /// <summary>
        /// Delete a Online Banking template
        /// </summary>
        /// <param name="tamplateID">ID of the Online Banking template to delete</param>
        public static void DeleteOnlineTamplate(string tamplateID)
        {
            // delete from database
            DataAccessLayer facade = new DataAccessLayer();
            facade.DeleteOnlineTemplate(tamplateID);
        }

        /// <summary>
        /// Get all available Online Banking
        /// </summary>
        /// <returns>List<OnlineBanking></returns>
        public static List<OnlineBankingTemplate> GetAllOnlineTemplates()
        {
            // get database object
            DataAccessLayer facade = new DataAccessLayer();
            // get all templates
            List<OnlineBankingTemplate> all = facade.GetAllOnlineTemplates();
            // return
            return all;
        }
        /// <summary>
        /// Add or edit a Online Banking
        /// </summary>
        /// <param name="template">Online Banking to add or edit</param>
        public static void AddEditOnlineTemplate(OnlineBankingTemplate template)
        {
            // save template to database
            DataAccessLayer facade = new DataAccessLayer();
            facade.AddEditOnlineTemplate(template);
        }
        #endregion
    }
}
