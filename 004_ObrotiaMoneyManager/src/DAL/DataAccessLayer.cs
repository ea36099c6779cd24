/*
 * Reads and writes the money manager's records in an SQLite database: repeating transactions and
 * their recurred dates, bookings, accounts, categories and subcategories, payees, transactions and
 * online banking templates. Every method opens its own connection from
 * DBManager.Instance.ConnectionString, runs parameterized SQL and disposes the connection before
 * returning, so nothing is kept between calls. Each Add/Edit method chooses INSERT or UPDATE by
 * checking whether the object's ID equals Guid.Empty's string form, and on insert writes a new
 * Guid string back into the object. Enum fields are stored as their names and parsed back with
 * Enum.Parse, except the template type, which is stored as an integer.
 */
using System;
using System.Collections.Generic;
using Obrotia.MoneyManager.BO;
using System.Data.SQLite;

namespace Obrotia.MoneyManager.DAL
{
    /// <summary>
    /// Declares no fields, so its public methods can be called in any order and from separate
    /// instances alike; the database file is the only state the calls share.
    /// </summary>
    class DataAccessLayer
    {

        #region Repeating Transactions

        /// <summary>
        /// Loads one repeating transaction by ID together with the dates recorded for it in
        /// RecurredTransactions. If no row matches, the returned object keeps whatever the
        /// RepeatingTransaction constructor gives it, and the second query still runs and adds any
        /// dates stored under that ID.
        /// </summary>
        public RepeatingTransaction GetRepeatingTransaction(string repeatingTransactionID)
        {
            // Created before the query so that a missing row yields this blank object rather than
            // null.
            RepeatingTransaction repeatingTransaction = new RepeatingTransaction();

            // Both queries below share this one connection, and leaving the using block closes it
            // even when a read throws.
            using (SQLiteConnection cnn = new SQLiteConnection(DBManager.Instance.ConnectionString))
            {
                cnn.Open();
                // The column order here fixes the ordinal indexes 0 to 5 used in the loop, so
                // adding or reordering columns means changing those indexes too.
                string query = "SELECT [ID], [BookingID], [RecurrenceType], [Description], [RecurrenceInfo], [StartDate] FROM RepeatingTransactions WHERE ID =@ID";

                using (SQLiteCommand SQLiteCommand = new SQLiteCommand(query, cnn))
                {
                    // The ID is bound as a parameter, not pasted into the SQL text, so whatever
                    // characters it holds reach the database as a value.
                    SQLiteCommand.Parameters.AddWithValue("@ID", repeatingTransactionID);
                    // Each row read overwrites the same object, so if several rows shared this ID
                    // the values of the last row read would remain.
                    using (SQLiteDataReader reader = SQLiteCommand.ExecuteReader())
                    while (reader.Read())
                    {
                        repeatingTransaction.ID = reader.GetString(0);
                        repeatingTransaction.BookingID = reader.GetString(1);
                        // RecurrenceType holds the enum member name written by
                        // AddEditRepeatingTransaction; Enum.Parse throws ArgumentException when
                        // the stored text is not a member name, for example after a member is
                        // renamed.
                        repeatingTransaction.RecurrenceType = (RecurrenceType)Enum.Parse(typeof(RecurrenceType), reader.GetString(2));
                        repeatingTransaction.Description = reader.GetString(3);
                        repeatingTransaction.RecurrenceInfo = reader.GetString(4);
                        repeatingTransaction.StartDate = reader.GetDateTime(5);
                    }
                }

                // RecurredTransactions stores dates under the repeating transaction's own ID, so
                // one repeating transaction can own many rows here, one per recorded date.
                query = "SELECT [Date] FROM RecurredTransactions WHERE ID =@ID";

                using (SQLiteCommand SQLiteCommand = new SQLiteCommand(query, cnn))
                {
                    SQLiteCommand.Parameters.AddWithValue("@ID", repeatingTransactionID);
                    using (SQLiteDataReader reader = SQLiteCommand.ExecuteReader())
                    while (reader.Read())
                    {
                        // Dates are appended in the order SQLite returns them, since this query
                        // has no ORDER BY.
                        repeatingTransaction.RecurredDates.Add(reader.GetDateTime(0));
                    }
                }
            }


            
            return repeatingTransaction;
        }

        /// <summary>
        /// Deletes the RepeatingTransactions row with this ID; an ID that matches no row deletes
        /// nothing and raises no error.
        /// </summary>
        public void DeleteRepeatingTransaction(string repeatingTransactionID)
        {
            string command = "DELETE FROM RepeatingTransactions WHERE ID = @ID";

            using (SQLiteConnection cnn = new SQLiteConnection(DBManager.Instance.ConnectionString))
            {
                cnn.Open();
                using (SQLiteCommand SQLiteCommand = new SQLiteCommand(command, cnn))
                {
                    SQLiteCommand.Parameters.AddWithValue("@ID", repeatingTransactionID);
                    SQLiteCommand.ExecuteNonQuery();
                }
            }
        }

        /// <summary>
        /// Returns every repeating transaction with its recurred dates, running one extra query per
        /// row, so N stored rows cost N+1 queries. An empty table gives an empty list, not null.
        /// </summary>
        public List<RepeatingTransaction> GetAllRepeatingTransactions()
        {
            List<RepeatingTransaction> repeatingTransactions = new List<RepeatingTransaction>();

            using (SQLiteConnection cnn = new SQLiteConnection(DBManager.Instance.ConnectionString))
            {
                cnn.Open();
                string query = "SELECT [ID], [BookingID], [RecurrenceType], [Description], [RecurrenceInfo], [StartDate] FROM RepeatingTransactions";

                using (SQLiteCommand SQLiteCommand = new SQLiteCommand(query, cnn))
                {
                    using (SQLiteDataReader reader = SQLiteCommand.ExecuteReader())
                    while (reader.Read())
                    {
                        // A fresh object per row keeps each list entry independent of the others.
                        RepeatingTransaction repeatingTransaction = new RepeatingTransaction();

                        repeatingTransaction.ID = reader.GetString(0);
                        repeatingTransaction.BookingID = reader.GetString(1);
                        repeatingTransaction.RecurrenceType = (RecurrenceType)Enum.Parse(typeof(RecurrenceType), reader.GetString(2));
                        repeatingTransaction.Description = reader.GetString(3);
                        repeatingTransaction.RecurrenceInfo = reader.GetString(4);
                        repeatingTransaction.StartDate = reader.GetDateTime(5);

                        // Reassigning query does not disturb the outer command, which already
                        // holds its own text; the inner command runs on the same open connection
                        // while the outer reader is still positioned on the current row.
                        query = "SELECT [Date] FROM RecurredTransactions WHERE ID =@ID";

                        using (SQLiteCommand SQLiteCommand2 = new SQLiteCommand(query, cnn))
                        {
                            // Keyed by the ID just read from the outer row, so each object
                            // collects only its own dates.
                            SQLiteCommand2.Parameters.AddWithValue("@ID", repeatingTransaction.ID);
                            using (SQLiteDataReader reader2 = SQLiteCommand2.ExecuteReader())
                            while (reader2.Read())
                            {
                                repeatingTransaction.RecurredDates.Add(reader2.GetDateTime(0));
                            }
                        }

                        // Added only after its dates are loaded, so every entry in the list is
                        // complete when the method returns.
                        repeatingTransactions.Add(repeatingTransaction);
                    }
                }
            }

            return repeatingTransactions;
        }

        /// <summary>
        /// Inserts a new repeating transaction or updates an existing one. For an existing one it
        /// first deletes all its RecurredTransactions rows, so after an edit the stored date
        /// history is empty until dates are added again through AddRecurredInfo.
        /// </summary>
        public void AddEditRepeatingTransaction(RepeatingTransaction repeatingTransaction)
        {
            // UPDATE is the default statement and is swapped for INSERT below only when the ID
            // marks a record that has not been stored yet.
            string command = "UPDATE RepeatingTransactions SET [BookingID]=@BookingID, [RecurrenceType]=@RecurrenceType, [Description]=@Description, [RecurrenceInfo]=@RecurrenceInfo, [StartDate]=@StartDate WHERE ID=@ID";

            // Kept in a flag because the ID is replaced a few lines below, after which comparing
            // it with Guid.Empty could no longer tell a new record from an existing one.
            bool isNew = false;
            // An ID equal to Guid.Empty.ToString() marks an unsaved object; the test is an ordinal
            // string comparison, so only that exact text takes the INSERT path.
            if (repeatingTransaction.ID == Guid.Empty.ToString())
            {
                command = "INSERT INTO RepeatingTransactions(ID, BookingID, [RecurrenceType], [Description], [RecurrenceInfo], [StartDate]) VALUES(@ID, @BookingID, @RecurrenceType, @Description, @RecurrenceInfo, @StartDate)";
                // The new ID is written back into the caller's object, so once the call returns
                // the caller holds the key under which the row was stored.
                repeatingTransaction.ID = Guid.NewGuid().ToString();

                isNew = true;
            }

            using (SQLiteConnection cnn = new SQLiteConnection(DBManager.Instance.ConnectionString))
            {
                cnn.Open();

                // Skipped for new records, because no dates can exist yet under a freshly
                // generated ID.
                if( !isNew )
                {
                    //clear existing recurred dates
                    using (SQLiteCommand deleteRecurredTransactions = new SQLiteCommand("DELETE FROM [RecurredTransactions] WHERE ID=@ID", cnn))
                    {
                        deleteRecurredTransactions.Parameters.AddWithValue("@ID", repeatingTransaction.ID);
                        deleteRecurredTransactions.ExecuteNonQuery();
                    }
                }

                // An UPDATE whose ID matches no row changes nothing and inserts nothing, so an
                // object with a non-empty ID that was never stored ends up not saved, without an
                // error.
                using (SQLiteCommand SQLiteCommand = new SQLiteCommand(command, cnn))
                {
                    SQLiteCommand.Parameters.AddWithValue("@ID", repeatingTransaction.ID);
                    SQLiteCommand.Parameters.AddWithValue("@BookingID", repeatingTransaction.BookingID);
                    // Stored as the enum name, the form that Enum.Parse in GetRepeatingTransaction
                    // and GetAllRepeatingTransactions expects.
                    SQLiteCommand.Parameters.AddWithValue("@RecurrenceType", repeatingTransaction.RecurrenceType.ToString());
                    SQLiteCommand.Parameters.AddWithValue("@Description", repeatingTransaction.Description);
                    SQLiteCommand.Parameters.AddWithValue("@RecurrenceInfo", repeatingTransaction.RecurrenceInfo);
                    SQLiteCommand.Parameters.AddWithValue("@StartDate", repeatingTransaction.StartDate);
                    // This statement runs separately after the recurred dates were deleted, with
                    // no transaction around the two, so if it throws the earlier delete has
                    // already taken effect.
                    SQLiteCommand.ExecuteNonQuery();
                }
            }
        }

        /// <summary>
        /// Records one occurrence date of a repeating transaction as a new RecurredTransactions
        /// row. Nothing here checks for an existing row with the same ID and date, so calling it
        /// twice for one date stores two rows unless the table itself rejects the second.
        /// </summary>
        public void AddRecurredInfo(string repeatingTransactionID, DateTime recurredDate)
        {
            string query = "INSERT INTO [RecurredTransactions]([ID], [DATE]) VALUES(@ID, @DATE)";

            using (SQLiteConnection cnn = new SQLiteConnection(DBManager.Instance.ConnectionString))
            {
                cnn.Open();

                using (SQLiteCommand SQLiteCommand = new SQLiteCommand(query, cnn))
                {
                    SQLiteCommand.Parameters.AddWithValue("@ID", repeatingTransactionID);
                    SQLiteCommand.Parameters.AddWithValue("@Date", recurredDate);
                    SQLiteCommand.ExecuteNonQuery();
                }
            }
        }

        #endregion Repeating Transactions

        #region Booking

        /// <summary>
        /// Returns the booking with this ID, or a default-constructed Booking when none matches.
        /// The return inside the loop stops after the first row, and leaving the using blocks
        /// disposes the reader, the command and the connection.
        /// </summary>
        public Booking GetBooking(string bookingID)
        {
            using (SQLiteConnection cnn = new SQLiteConnection(DBManager.Instance.ConnectionString))
            {
                cnn.Open();
                string query = "SELECT [ID], [Name], TransactionType, AccountID, PayeeID, CategoryID, SubCategoryID, Memo, Number, [Amount], [Amount2] FROM Bookings WHERE ID =@ID";

                using (SQLiteCommand SQLiteCommand = new SQLiteCommand(query, cnn))
                {
                    SQLiteCommand.Parameters.AddWithValue("@ID", bookingID);
                    using (SQLiteDataReader reader = SQLiteCommand.ExecuteReader())
                    while (reader.Read())
                    {
                        // TransactionType is parsed from its stored name, and Amount and Amount2
                        // are read as doubles from columns 9 and 10.
                        return new Booking
                        {
                            ID = reader.GetString(0),
                            Name = reader.GetString(1),
                            TransactionType = (TransactionType)Enum.Parse(typeof(TransactionType), reader.GetString(2)),
                            AccountID = reader.GetString(3),
                            PayeeID = reader.GetString(4),
                            CategoryID = reader.GetString(5),
                            SubCategoryID = reader.GetString(6),
                            Memo = reader.GetString(7),
                            Number = reader.GetString(8),
                            Amount = reader.GetDouble(9),
                            Amount2 = reader.GetDouble(10)
                        };
                    }
                }
            }
            // Reached only when the query returned no row; callers get an empty object rather than
            // null, so they must inspect its fields to tell a miss from a hit.
            return new Booking();
        }

        /// <summary>
        /// Deletes the booking row with this ID; an ID that matches no row leaves the table
        /// unchanged.
        /// </summary>
        public void DeleteBooking(string bookingID)
        {
            string command = "DELETE FROM Bookings WHERE ID = @ID";

            using (SQLiteConnection cnn = new SQLiteConnection(DBManager.Instance.ConnectionString))
            {
                cnn.Open();
                using (SQLiteCommand SQLiteCommand = new SQLiteCommand(command, cnn))
                {
                    SQLiteCommand.Parameters.AddWithValue("@ID", bookingID);
                    SQLiteCommand.ExecuteNonQuery();
                }
            }
        }

        /// <summary>
        /// Loads every booking into a new list in the order SQLite returns them, as the query sets
        /// no ORDER BY; an empty table gives an empty list.
        /// </summary>
        public List<Booking> GetAllBookings()
        {
            List<Booking> bookings = new List<Booking>();

            using (SQLiteConnection cnn = new SQLiteConnection(DBManager.Instance.ConnectionString))
            {
                cnn.Open();
                // Same columns in the same order as in GetBooking, so both mappings rely on index
                // 9 being Amount and index 10 being Amount2.
                string query = "SELECT [ID], [Name], [TransactionType], [AccountID], PayeeID, CategoryID, SubCategoryID, Memo, Number, [Amount], [Amount2] FROM Bookings";

                using (SQLiteCommand SQLiteCommand = new SQLiteCommand(query, cnn))
                {
                    using (SQLiteDataReader reader = SQLiteCommand.ExecuteReader())
                    while (reader.Read())
                    {
                        Booking booking = new Booking();
                        booking.ID = reader.GetString(0);
                        booking.Name = reader.GetString(1);
                        booking.TransactionType = (TransactionType)Enum.Parse(typeof(TransactionType), reader.GetString(2));
                        booking.AccountID = reader.GetString(3);
                        booking.PayeeID = reader.GetString(4);
                        booking.CategoryID = reader.GetString(5);
                        booking.SubCategoryID = reader.GetString(6);
                        booking.Memo = reader.GetString(7);
                        booking.Number = reader.GetString(8);
                        booking.Amount = reader.GetDouble(9);
                        booking.Amount2 = reader.GetDouble(10);

                        bookings.Add(booking);
                    }
                }
            }

            return bookings;
        }

        /// <summary>
        /// Inserts the booking when its ID equals Guid.Empty's string form, otherwise updates the
        /// row with that ID. Both statements use one parameter set, so every field is written each
        /// time, including fields the caller did not change.
        /// </summary>
        public void AddEditBooking(Booking booking)
        {
            string command = "UPDATE Bookings SET [Name]=@Name, TransactionType=@TransactionType, AccountID=@AccountID, " +
                                                "PayeeID=@PayeeID, CategoryID=@CategoryID, SubCategoryID=@SubCategoryID, " +
                                                "Memo=@Memo, Number=@Number, [Amount]=@Amount, [Amount2]=@Amount2 " +
                                                "WHERE ID=@ID";

            if (booking.ID == Guid.Empty.ToString())
            {
                command = "INSERT INTO Bookings(ID, [Name], TransactionType, AccountID, PayeeID, CategoryID, SubCategoryID, Memo, Number, [Amount], [Amount2]) " +
                            "VALUES(@ID, @Name, @TransactionType, @AccountID, @PayeeID, @CategoryID, @SubCategoryID, @Memo, @Number, @Amount, @Amount2)";
                // Assigned before the parameters are bound, so @ID below carries the new key and
                // the caller's object ends up holding the same value as the stored row.
                booking.ID = Guid.NewGuid().ToString();
            }

            using (SQLiteConnection cnn = new SQLiteConnection(DBManager.Instance.ConnectionString))
            {
                cnn.Open();
                using (SQLiteCommand SQLiteCommand = new SQLiteCommand(command, cnn))
                {
                    SQLiteCommand.Parameters.AddWithValue("@ID", booking.ID);
                    SQLiteCommand.Parameters.AddWithValue("@Name", booking.Name);
                    // Written as the enum name so that GetBooking and GetAllBookings can parse it
                    // back with Enum.Parse.
                    SQLiteCommand.Parameters.AddWithValue("@TransactionType", booking.TransactionType.ToString());
                    SQLiteCommand.Parameters.AddWithValue("@AccountID", booking.AccountID);
                    SQLiteCommand.Parameters.AddWithValue("@PayeeID", booking.PayeeID);
                    SQLiteCommand.Parameters.AddWithValue("@CategoryID", booking.CategoryID);
                    SQLiteCommand.Parameters.AddWithValue("@SubCategoryID", booking.SubCategoryID);
                    SQLiteCommand.Parameters.AddWithValue("@Memo", booking.Memo);
                    SQLiteCommand.Parameters.AddWithValue("@Number", booking.Number);
                    SQLiteCommand.Parameters.AddWithValue("@Amount", booking.Amount);
                    SQLiteCommand.Parameters.AddWithValue("@Amount2", booking.Amount2);
                    SQLiteCommand.ExecuteNonQuery();
                }
            }
        }

        #endregion Booking

        #region Account

        /// <summary>
        /// Looks up one account by ID and returns the first matching row, or a default Account when
        /// none matches.
        /// </summary>
        public Account GetAccount(string accountID)
        {
            using (SQLiteConnection cnn = new SQLiteConnection(DBManager.Instance.ConnectionString))
            {
                cnn.Open();
                string query = "SELECT [ID], [AccountType], [Name], [BankAccount], [Number], [CurrencyCode] , [Comment], [UpdateDate] FROM Accounts WHERE ID =@ID";

                using (SQLiteCommand SQLiteCommand = new SQLiteCommand(query, cnn))
                {
                    SQLiteCommand.Parameters.AddWithValue("@ID", accountID);
                    using (SQLiteDataReader reader = SQLiteCommand.ExecuteReader())
                    while (reader.Read())
                    {
                        // The table's UpdateDate column feeds the LastUpdate property; the names
                        // differ between table and object, and AddEditAccount writes the same
                        // pairing back.
                        return new Account
                        {
                            ID = reader.GetString(0),
                            AccountType = reader.GetString(1),
                            Name = reader.GetString(2),
                            BankAccount = reader.GetString(3),
                            Number = reader.GetString(4),
                            CurrencyCode = reader.GetString(5),
                            Comment = reader.GetString(6),
                            LastUpdate = reader.GetDateTime(7)
                        };
                    }
                }
            }
            // Reached only when no row matched the ID.
            return new Account();
        }

        /// <summary>
        /// Deletes the account row with this ID; an ID that matches no row deletes nothing and
        /// raises no error.
        /// </summary>
        public void DeleteAccount(string accountID)
        {
            string command = "DELETE FROM Accounts WHERE ID = @ID";

            using (SQLiteConnection cnn = new SQLiteConnection(DBManager.Instance.ConnectionString))
            {
                cnn.Open();
                using (SQLiteCommand SQLiteCommand = new SQLiteCommand(command, cnn))
                {
                    SQLiteCommand.Parameters.AddWithValue("@ID", accountID);
                    SQLiteCommand.ExecuteNonQuery();
                }
            }
        }

        /// <summary>
        /// Reads every account into a new list in the order SQLite returns them; an empty table
        /// gives an empty list.
        /// </summary>
        public List<Account> GetAllAccounts()
        {
            List<Account> accounts = new List<Account>();

            using (SQLiteConnection cnn = new SQLiteConnection(DBManager.Instance.ConnectionString))
            {
                cnn.Open();
                string query = "SELECT [ID], [AccountType], [Name], [BankAccount], [Number], [CurrencyCode] , [Comment], [UpdateDate] FROM Accounts";

                using (SQLiteCommand SQLiteCommand = new SQLiteCommand(query, cnn))
                {
                    using (SQLiteDataReader reader = SQLiteCommand.ExecuteReader())
                    while (reader.Read())
                    {
                        Account account = new Account();

                        account.ID = reader.GetString(0);
                        account.AccountType = reader.GetString(1);
                        account.Name = reader.GetString(2);
                        account.BankAccount = reader.GetString(3);
                        account.Number = reader.GetString(4);
                        account.CurrencyCode = reader.GetString(5);
                        account.Comment = reader.GetString(6);
                        // UpdateDate maps to LastUpdate here as well, as in GetAccount.
                        account.LastUpdate = reader.GetDateTime(7);

                        accounts.Add(account);
                    }
                }
            }

            return accounts;
        }

        /// <summary>
        /// Inserts or updates an account using the same Guid.Empty test as the other Add/Edit
        /// methods. AccountType is a plain string on this object and is stored exactly as given,
        /// unlike the enum-typed fields of other records.
        /// </summary>
        public void AddEditAccount(Account account)
        {
            string command = "UPDATE Accounts SET AccountType = @AccountType, Name = @Name, BankAccount = @BankAccount, " +
                    "Number = @Number, CurrencyCode = @CurrencyCode, Comment = @Comment, UpdateDate = @UpdateDate WHERE ID=@ID";

            if (account.ID == Guid.Empty.ToString())
            {
                command = "INSERT INTO Accounts(ID, AccountType, Name, BankAccount, Number, CurrencyCode, Comment, UpdateDate) " +
                    "VALUES(@ID, @AccountType, @Name, @BankAccount, @Number, @CurrencyCode, @Comment, @UpdateDate)";
                account.ID = Guid.NewGuid().ToString();
            }

            using (SQLiteConnection cnn = new SQLiteConnection(DBManager.Instance.ConnectionString))
            {
                cnn.Open();

                // The catch only rethrows with throw;, which keeps the original exception and its
                // stack trace, so callers see the same failure as without the try, and the using
                // block still closes the connection.
                try
                {
                    using (SQLiteCommand SQLiteCommand = new SQLiteCommand(command, cnn))
                    {
                        SQLiteCommand.Parameters.AddWithValue("@ID", account.ID);
                        SQLiteCommand.Parameters.AddWithValue("@AccountType", account.AccountType);
                        SQLiteCommand.Parameters.AddWithValue("@Name", account.Name);
                        SQLiteCommand.Parameters.AddWithValue("@BankAccount", account.BankAccount);
                        SQLiteCommand.Parameters.AddWithValue("@Number", account.Number);
                        SQLiteCommand.Parameters.AddWithValue("@CurrencyCode", account.CurrencyCode);
                        SQLiteCommand.Parameters.AddWithValue("@Comment", account.Comment);
                        // LastUpdate is saved into UpdateDate as the caller set it; this method
                        // does not stamp the current time itself.
                        SQLiteCommand.Parameters.AddWithValue("@UpdateDate", account.LastUpdate);
                        SQLiteCommand.ExecuteNonQuery();
                    }
                }
                catch (Exception)
                {
                    throw;
                }
            }
        }

        #endregion Account

        #region Category

        /// <summary>
        /// Returns the category with this ID, or a default Category when none matches.
        /// </summary>
        public Category GetCategory(string categoryID)
        {
            using (SQLiteConnection cnn = new SQLiteConnection(DBManager.Instance.ConnectionString))
            {
                cnn.Open();
                string query = "SELECT ID, Name, ExpenseType, MonthlyLimit, IgnoreMonth FROM Categories WHERE ID=@ID";

                using (SQLiteCommand SQLiteCommand = new SQLiteCommand(query, cnn))
                {
                    SQLiteCommand.Parameters.AddWithValue("@ID", categoryID);
                    using (SQLiteDataReader reader = SQLiteCommand.ExecuteReader())
                    while (reader.Read())
                    {
                        // ExpenseType is parsed from its stored name; IgnoreMonth comes back as an
                        // int, the same column that MarkCategoryMonthlyLimit writes.
                        return new Category
                        {
                            ID = reader.GetString(0),
                            Name = reader.GetString(1),
                            ExpenseType = (ExpenseType)Enum.Parse(typeof(ExpenseType), reader.GetString(2)),
                            MonthlyLimit = reader.GetDouble(3),
                            IgnoreMonth = reader.GetInt32(4)
                        };
                    }
                }
            }
            return new Category();
        }

        /// <summary>
        /// Adds up MonthlyLimit over all subcategories of the given category; for example,
        /// subcategories with limits 50 and 25.5 give 75.5. SQL SUM over no rows yields NULL, which
        /// arrives here as DBNull.Value and is returned as 0.
        /// </summary>
        public double GetSubCategorySum(string categoryID)
        {
            using (SQLiteConnection cnn = new SQLiteConnection(DBManager.Instance.ConnectionString))
            {
                cnn.Open();
                string query = "SELECT SUM(MonthlyLimit) FROM SubCategories WHERE CategoryID=@CategoryID";

                using (SQLiteCommand SQLiteCommand = new SQLiteCommand(query, cnn))
                {
                    SQLiteCommand.Parameters.AddWithValue("@CategoryID", categoryID);
                    object countSum = SQLiteCommand.ExecuteScalar();
                    if (countSum == DBNull.Value)
                        return 0;

                    return Convert.ToDouble(countSum);
                }
            }
        }

        public double GetCategoryMonthlyLimit(string categoryID)
        {
            using (SQLiteConnection cnn = new SQLiteConnection(DBManager.Instance.ConnectionString))
            {
                cnn.Open();
                string query = "SELECT MonthlyLimit FROM Categories WHERE ID=@ID";

                using (SQLiteCommand SQLiteCommand = new SQLiteCommand(query, cnn))
                {
                    SQLiteCommand.Parameters.AddWithValue("@ID", categoryID);
                    return Convert.ToDouble(SQLiteCommand.ExecuteScalar());
                }
            }
        }

        /// <summary>
        /// Loads every category into a new list; an empty table gives an empty list.
        /// </summary>
        public List<Category> GetAllCategories()
        {
            List<Category> categories = new List<Category>();

            using (SQLiteConnection cnn = new SQLiteConnection(DBManager.Instance.ConnectionString))
            {
                cnn.Open();
                string query = "SELECT ID, Name, ExpenseType, MonthlyLimit, IgnoreMonth FROM Categories";

                using (SQLiteCommand SQLiteCommand = new SQLiteCommand(query, cnn))
                {
                    using (SQLiteDataReader reader = SQLiteCommand.ExecuteReader())
                    while (reader.Read())
                    {
                        Category category = new Category();

                        category.ID = reader.GetString(0);
                        category.Name = reader.GetString(1);
                        category.ExpenseType = (ExpenseType)Enum.Parse(typeof(ExpenseType), reader.GetString(2));
                        category.MonthlyLimit = reader.GetDouble(3);
                        category.IgnoreMonth = reader.GetInt32(4);

                        categories.Add(category);
                    }
                }
            }

            return categories;
        }

        /// <summary>
        /// Loads the subcategories of all categories into one list; each SubCategory carries its
        /// parent's CategoryID, which is the only link back to a Category.
        /// </summary>
        public List<SubCategory> GetAllSubCategories()
        {
            List<SubCategory> categories = new List<SubCategory>();

            using (SQLiteConnection cnn = new SQLiteConnection(DBManager.Instance.ConnectionString))
            {
                cnn.Open();
                string query = "SELECT [ID], [CategoryID], [Name], [MonthlyLimit], [IgnoreMonth] FROM SubCategories";

                using (SQLiteCommand SQLiteCommand = new SQLiteCommand(query, cnn))
                {
                    using (SQLiteDataReader reader = SQLiteCommand.ExecuteReader())
                    while (reader.Read())
                    {
                        SubCategory category = new SubCategory();

                        category.ID = reader.GetString(0);
                        category.CategoryID = reader.GetString(1);
                        category.Name = reader.GetString(2);
                        category.MonthlyLimit = reader.GetDouble(3);
                        category.IgnoreMonth = reader.GetInt32(4);

                        categories.Add(category);
                    }
                }
            }
            return categories;
        }

        /// <summary>
        /// Inserts a category when its ID equals Guid.Empty's string form, otherwise updates it.
        /// Subcategories are not touched here; they are saved through AddEditSubCategory.
        /// </summary>
        public void AddEditCategory(Category category)
        {
            string command = "UPDATE Categories SET Name = @Name, ExpenseType = @ExpenseType, MonthlyLimit=@MonthlyLimit, IgnoreMonth=@IgnoreMonth WHERE ID=@ID";

            if (category.ID == Guid.Empty.ToString())
            {
                command = "INSERT INTO Categories(ID, Name, ExpenseType, MonthlyLimit, IgnoreMonth) VALUES(@ID, @Name, @ExpenseType, @MonthlyLimit, @IgnoreMonth)";
                category.ID = Guid.NewGuid().ToString();
            }

            using (SQLiteConnection cnn = new SQLiteConnection(DBManager.Instance.ConnectionString))
            {
                cnn.Open();
                using (SQLiteCommand SQLiteCommand = new SQLiteCommand(command, cnn))
                {
                    SQLiteCommand.Parameters.AddWithValue("@ID", category.ID);
                    SQLiteCommand.Parameters.AddWithValue("@Name", category.Name);
                    // Stored by name, matching the Enum.Parse in GetCategory and GetAllCategories.
                    SQLiteCommand.Parameters.AddWithValue("@ExpenseType", category.ExpenseType.ToString());
                    SQLiteCommand.Parameters.AddWithValue("@MonthlyLimit", category.MonthlyLimit);
                    SQLiteCommand.Parameters.AddWithValue("@IgnoreMonth", category.IgnoreMonth);
                    SQLiteCommand.ExecuteNonQuery();
                }
            }
        }

        /// <summary>
        /// Uses the same insert-or-update rule as AddEditCategory; the UPDATE also rewrites
        /// CategoryID, so saving an edited subcategory can move it under another category.
        /// </summary>
        public void AddEditSubCategory(SubCategory subcategory)
        {
            string command = "UPDATE SubCategories SET Name = @Name, CategoryID = @CategoryID, MonthlyLimit=@MonthlyLimit, IgnoreMonth=@IgnoreMonth WHERE ID=@ID";

            if (subcategory.ID == Guid.Empty.ToString())
            {
                command = "INSERT INTO SubCategories(ID, Name, CategoryID, MonthlyLimit, IgnoreMonth) VALUES(@ID, @Name, @CategoryID, @MonthlyLimit, @IgnoreMonth)";
                subcategory.ID = Guid.NewGuid().ToString();
            }

            using (SQLiteConnection cnn = new SQLiteConnection(DBManager.Instance.ConnectionString))
            {
                cnn.Open();
                using (SQLiteCommand SQLiteCommand = new SQLiteCommand(command, cnn))
                {
                    SQLiteCommand.Parameters.AddWithValue("@ID", subcategory.ID);
                    SQLiteCommand.Parameters.AddWithValue("@Name", subcategory.Name);
                    SQLiteCommand.Parameters.AddWithValue("@CategoryID", subcategory.CategoryID);
                    SQLiteCommand.Parameters.AddWithValue("@MonthlyLimit", subcategory.MonthlyLimit);
                    SQLiteCommand.Parameters.AddWithValue("@IgnoreMonth", subcategory.IgnoreMonth);
                    SQLiteCommand.ExecuteNonQuery();
                }
            }
        }

        /// <summary>
        /// Takes the whole Category but uses only its ID; a null argument throws
        /// NullReferenceException when the ID is read, after the connection is open but before the
        /// delete runs.
        /// </summary>
        public void DeleteCategory(Category category)
        {
            string command = "DELETE FROM Categories WHERE ID=@ID";

            using (SQLiteConnection cnn = new SQLiteConnection(DBManager.Instance.ConnectionString))
            {
                cnn.Open();
                using (SQLiteCommand SQLiteCommand = new SQLiteCommand(command, cnn))
                {
                    SQLiteCommand.Parameters.AddWithValue("@ID", category.ID);
                    SQLiteCommand.ExecuteNonQuery();
                }
            }
        }

        /// <summary>
        /// Same as DeleteCategory for one SubCategories row: only the object's ID is used, and an
        /// ID with no matching row deletes nothing.
        /// </summary>
        public void DeleteSubCategory(SubCategory subcategory)
        {
            string command = "DELETE FROM SubCategories WHERE ID=@ID";

            using (SQLiteConnection cnn = new SQLiteConnection(DBManager.Instance.ConnectionString))
            {
                cnn.Open();
                using (SQLiteCommand SQLiteCommand = new SQLiteCommand(command, cnn))
                {
                    SQLiteCommand.Parameters.AddWithValue("@ID", subcategory.ID);
                    SQLiteCommand.ExecuteNonQuery();
                }
            }
        }

        /// <summary>
        /// Writes the given month number into the category's IgnoreMonth column and nothing else,
        /// leaving MonthlyLimit unchanged; the value is stored as passed, with no range check.
        /// </summary>
        public void MarkCategoryMonthlyLimit(string categoryID, int month)
        {
            string command = "UPDATE Categories SET IgnoreMonth=@IgnoreMonth WHERE ID=@ID";

            using (SQLiteConnection cnn = new SQLiteConnection(DBManager.Instance.ConnectionString))
            {
                cnn.Open();
                using (SQLiteCommand SQLiteCommand = new SQLiteCommand(command, cnn))
                {
                    SQLiteCommand.Parameters.AddWithValue("@ID", categoryID);
                    SQLiteCommand.Parameters.AddWithValue("@IgnoreMonth", month);
                    SQLiteCommand.ExecuteNonQuery();
                }
            }
        }

        /// <summary>
        /// Subcategory counterpart of MarkCategoryMonthlyLimit, setting IgnoreMonth on the
        /// SubCategories row with this ID; an unknown ID updates nothing.
        /// </summary>
        public void MarkSubCategoryMonthlyLimit(string subcategoryID, int month)
        {
            string command = "UPDATE SubCategories SET IgnoreMonth=@IgnoreMonth WHERE ID=@ID";

            using (SQLiteConnection cnn = new SQLiteConnection(DBManager.Instance.ConnectionString))
            {
                cnn.Open();
                using (SQLiteCommand SQLiteCommand = new SQLiteCommand(command, cnn))
                {
                    SQLiteCommand.Parameters.AddWithValue("@ID", subcategoryID);
                    SQLiteCommand.Parameters.AddWithValue("@IgnoreMonth", month);
                    SQLiteCommand.ExecuteNonQuery();
                }
            }
        }

        #endregion Category

        #region Payee

        /// <summary>
        /// Returns the payee with this ID, or a default Payee when none matches; all twelve
        /// selected columns are read as strings.
        /// </summary>
        public Payee GetPayee(string payeeID)
        {
            using (SQLiteConnection cnn = new SQLiteConnection(DBManager.Instance.ConnectionString))
            {
                cnn.Open();
                string query = "SELECT [ID], [Name], [Address], [City], [State], [ZipCode], [Country], [PhoneNo], [FaxNo], [EmailID], [WebSite], [Comment] FROM Payees WHERE ID =@ID";
                using (SQLiteCommand SQLiteCommand = new SQLiteCommand(query, cnn))
                {
                    SQLiteCommand.Parameters.AddWithValue("@ID", payeeID);
                    using (SQLiteDataReader reader = SQLiteCommand.ExecuteReader())
                    while (reader.Read())
                    {
                        return new Payee
                        {
                            ID = reader.GetString(0),
                            Name = reader.GetString(1),
                            Address = reader.GetString(2),
                            City = reader.GetString(3),
                            State = reader.GetString(4),
                            ZipCode = reader.GetString(5),
                            Country = reader.GetString(6),
                            PhoneNo = reader.GetString(7),
                            FaxNo = reader.GetString(8),
                            EmailID = reader.GetString(9),
                            WebSite = reader.GetString(10),
                            Comment = reader.GetString(11)
                        };
                    }
                }
            }
            return new Payee();
        }

        /// <summary>
        /// Deletes the payee row with this ID; an ID that matches no row leaves the table
        /// unchanged.
        /// </summary>
        public void DeletePayee(string payeeID)
        {
            string command = "DELETE FROM Payees WHERE ID = @ID";

            using (SQLiteConnection cnn = new SQLiteConnection(DBManager.Instance.ConnectionString))
            {
                cnn.Open();
                using (SQLiteCommand SQLiteCommand = new SQLiteCommand(command, cnn))
                {
                    SQLiteCommand.Parameters.AddWithValue("@ID", payeeID);
                    SQLiteCommand.ExecuteNonQuery();
                }
            }
        }

        /// <summary>
        /// Loads every payee into a new list in the order SQLite returns them.
        /// </summary>
        public List<Payee> GetAllPayees()
        {
            List<Payee> payees = new List<Payee>();

            using (SQLiteConnection cnn = new SQLiteConnection(DBManager.Instance.ConnectionString))
            {
                cnn.Open();
                const string query = "SELECT [ID], [Name], [Address], [City], [State], [ZipCode], [Country], [PhoneNo], [FaxNo], [EmailID], [WebSite], [Comment] FROM Payees";

                using (SQLiteCommand SQLiteCommand = new SQLiteCommand(query, cnn))
                {
                    using (SQLiteDataReader reader = SQLiteCommand.ExecuteReader())
                    while (reader.Read())
                    {
                        Payee payee = new Payee();
                        payee.ID = reader.GetString(0);
                        payee.Name = reader.GetString(1);
                        payee.Address = reader.GetString(2);
                        payee.City = reader.GetString(3);
                        payee.State = reader.GetString(4);
                        payee.ZipCode = reader.GetString(5);
                        payee.Country = reader.GetString(6);
                        payee.PhoneNo = reader.GetString(7);
                        payee.FaxNo = reader.GetString(8);
                        payee.EmailID = reader.GetString(9);
                        payee.WebSite = reader.GetString(10);
                        payee.Comment = reader.GetString(11);

                        payees.Add(payee);
                    }
                }
            }
            return payees;
        }

        /// <summary>
        /// Inserts or updates a payee using the Guid.Empty test; every address and contact field is
        /// written from the object on each call, so blank fields on the object overwrite stored
        /// values.
        /// </summary>
        public void AddEditPayee(Payee payee)
        {
            string command = "UPDATE Payees SET Name=@Name, Address=@Address, City=@City , State=@State, ZipCode=@ZipCode, Country=@Country, PhoneNo=@PhoneNo, FaxNo=@FaxNo, EmailID=@EmailID, WebSite=@WebSite, Comment=@Comment WHERE ID=@ID";
            if (payee.ID == Guid.Empty.ToString())
            {
                command = "INSERT INTO Payees( ID, Name, Address, City, State, ZipCode, Country, PhoneNo, FaxNo, EmailID, WebSite, Comment) " +
                        "VALUES( @ID, @Name, @Address, @City, @State, @ZipCode, @Country, @PhoneNo, @FaxNo, @EmailID, @WebSite, @Comment)";
                // The caller's object receives the new key before binding, so the inserted row and
                // the object share it after the call.
                payee.ID = Guid.NewGuid().ToString();
            }

            using (SQLiteConnection cnn = new SQLiteConnection(DBManager.Instance.ConnectionString))
            {
                cnn.Open();

                using (SQLiteCommand SQLiteCommand = new SQLiteCommand(command, cnn))
                {
                    SQLiteCommand.Parameters.AddWithValue("@ID", payee.ID);
                    SQLiteCommand.Parameters.AddWithValue("@Name", payee.Name);
                    SQLiteCommand.Parameters.AddWithValue("@Address", payee.Address);
                    SQLiteCommand.Parameters.AddWithValue("@City", payee.City);
                    SQLiteCommand.Parameters.AddWithValue("@State", payee.State);
                    SQLiteCommand.Parameters.AddWithValue("@ZipCode", payee.ZipCode);
                    SQLiteCommand.Parameters.AddWithValue("@Country", payee.Country);
                    SQLiteCommand.Parameters.AddWithValue("@PhoneNo", payee.PhoneNo);
                    SQLiteCommand.Parameters.AddWithValue("@FaxNo", payee.FaxNo);
                    SQLiteCommand.Parameters.AddWithValue("@EmailID", payee.EmailID);
                    SQLiteCommand.Parameters.AddWithValue("@WebSite", payee.WebSite);
                    SQLiteCommand.Parameters.AddWithValue("@Comment", payee.Comment);
                    SQLiteCommand.ExecuteNonQuery();
                }
            }
        }

        #endregion Payee

        #region Transaction

        /// <summary>
        /// Returns one transaction by ID, or a default Transaction when none matches. Unlike
        /// GetAllTransactions it does not read Priority, TransactionHashCode, TransferHashCode or
        /// Online, so those properties keep their defaults on the returned object.
        /// </summary>
        public Transaction GetTransaction(string transactionID)
        {
            using (SQLiteConnection cnn = new SQLiteConnection(DBManager.Instance.ConnectionString))
            {
                cnn.Open();
                string query = "SELECT ID, AccountID, TransactionType, PayeeID, CategoryID, SubCategoryID, Memo, Number, [Date], [Amount], [Amount2] FROM Transactions WHERE ID =@ID";

                using (SQLiteCommand SQLiteCommand = new SQLiteCommand(query, cnn))
                {
                    SQLiteCommand.Parameters.AddWithValue("@ID", transactionID);
                    using (SQLiteDataReader reader = SQLiteCommand.ExecuteReader())
                    while (reader.Read())
                    {
                        return new Transaction
                        {
                            ID = reader.GetString(0),
                            AccountID = reader.GetString(1),
                            TransactionType = (TransactionType)Enum.Parse(typeof(TransactionType), reader.GetString(2)),
                            PayeeID = reader.GetString(3),
                            CategoryID = reader.GetString(4),
                            SubCategoryID = reader.GetString(5),
                            Memo = reader.GetString(6),
                            Number = reader.GetString(7),
                            Date = reader.GetDateTime(8),
                            Amount = reader.GetDouble(9),
                            Amount2 = reader.GetDouble(10)
                        };
                    }
                }
            }
            // Reached only when no row matched the ID.
            return new Transaction();
        }

        /// <summary>
        /// Deletes the transaction row with this ID; an ID that matches no row deletes nothing and
        /// raises no error.
        /// </summary>
        public void DeleteTransaction(string transactionID)
        {
            string command = "DELETE FROM Transactions WHERE ID = @ID";

            using (SQLiteConnection cnn = new SQLiteConnection(DBManager.Instance.ConnectionString))
            {
                cnn.Open();
                using (SQLiteCommand SQLiteCommand = new SQLiteCommand(command, cnn))
                {
                    SQLiteCommand.Parameters.AddWithValue("@ID", transactionID);
                    SQLiteCommand.ExecuteNonQuery();
                }
            }
        }

        /// <summary>
        /// Loads every transaction with all fifteen stored columns, including Priority, both hash
        /// codes and the Online flag, which the other two read methods skip.
        /// </summary>
        public List<Transaction> GetAllTransactions()
        {
            List<Transaction> transactions = new List<Transaction>();

            using (SQLiteConnection cnn = new SQLiteConnection(DBManager.Instance.ConnectionString))
            {
                cnn.Open();
                // ORDER BY [Date] returns the list in ascending date order; rows sharing a date
                // come back in no guaranteed order among themselves.
                string query = "SELECT ID, AccountID, TransactionType, PayeeID, CategoryID, SubCategoryID, Memo, Number, [Date], [Amount], [Amount2], Priority, [TransactionHashCode], [TransferHashCode], [Online] FROM Transactions ORDER BY [Date]";

                using (SQLiteCommand SQLiteCommand = new SQLiteCommand(query, cnn))
                {
                    using (SQLiteDataReader reader = SQLiteCommand.ExecuteReader())
                    while (reader.Read())
                    {
                        Transaction transaction = new Transaction();
                        transaction.ID = reader.GetString(0);
                        transaction.AccountID = reader.GetString(1);
                        transaction.TransactionType = (TransactionType)Enum.Parse(typeof(TransactionType), reader.GetString(2));
                        transaction.PayeeID = reader.GetString(3);
                        transaction.CategoryID = reader.GetString(4);
                        transaction.SubCategoryID = reader.GetString(5);
                        transaction.Memo = reader.GetString(6);
                        transaction.Number = reader.GetString(7);
                        transaction.Date = reader.GetDateTime(8);
                        transaction.Amount = reader.GetDouble(9);
                        transaction.Amount2 = reader.GetDouble(10);
                        transaction.Priority = reader.GetInt32(11);
                        // Any exception while reading column 12 as an integer leaves
                        // TransactionHashCode at 0, so the row still loads and the rest of the
                        // list is not lost.
                        try
                        {
                            transaction.TransactionHashCode = reader.GetInt32(12);
                        }
                        catch (Exception)
                        {
                            transaction.TransactionHashCode = 0;
                        }
                        // Same fallback for TransferHashCode: 0 whenever column 13 cannot be read
                        // as an integer.
                        try
                        {
                            transaction.TransferHashCode = reader.GetInt32(13);
                        }
                        catch (Exception)
                        {
                            transaction.TransferHashCode = 0;
                        }

                        // Online is read without such a fallback, so an exception here propagates
                        // out of the method and no list is returned.
                        transaction.Online = reader.GetBoolean(14);

                        transactions.Add(transaction);
                    }
                }
            }
            return transactions;
        }

        /// <summary>
        /// Inserts or updates a transaction, writing all fifteen columns including Priority, both
        /// hash codes and Online; the Guid.Empty test selects INSERT and assigns a fresh ID back to
        /// the object first.
        /// </summary>
        public void AddEditTransaction(Transaction transaction)
        {
            string command = "UPDATE Transactions SET AccountID=@AccountID, TransactionType=@TransactionType, PayeeID=@PayeeID, CategoryID=@CategoryID, " +
                                                        "SubCategoryID=@SubCategoryID, Memo=@Memo, Number=@Number, [Date]=@Date, [Amount]=@Amount, [Amount2]=@Amount2, Priority=@Priority, [TransactionHashCode]=@TransactionHashCode, [TransferHashCode]=@TransferHashCode, [Online]=@Online " +
                                                        " WHERE ID=@ID";

            if (transaction.ID == Guid.Empty.ToString())
            {
                command = "INSERT INTO Transactions(ID, AccountID, TransactionType, PayeeID, CategoryID, SubCategoryID, Memo, Number, [Date], [Amount], [Amount2], [Priority], [TransactionHashCode], [TransferHashCode], [Online]) " +
                            "VALUES(@ID, @AccountID, @TransactionType, @PayeeID, @CategoryID, @SubCategoryID, @Memo, @Number, @Date, @Amount, @Amount2, @Priority, @TransactionHashCode, @TransferHashCode, @Online)";
                transaction.ID = Guid.NewGuid().ToString();
            }

            using (SQLiteConnection cnn = new SQLiteConnection(DBManager.Instance.ConnectionString))
            {
                cnn.Open();
                using (SQLiteCommand SQLiteCommand = new SQLiteCommand(command, cnn))
                {
                    SQLiteCommand.Parameters.AddWithValue("@ID", transaction.ID);
                    SQLiteCommand.Parameters.AddWithValue("@AccountID", transaction.AccountID);
                    // Stored as the enum name, which is what the Enum.Parse calls and the filter
                    // in GetAllTransactions(TransactionType) compare against.
                    SQLiteCommand.Parameters.AddWithValue("@TransactionType", transaction.TransactionType.ToString());
                    SQLiteCommand.Parameters.AddWithValue("@PayeeID", transaction.PayeeID);
                    SQLiteCommand.Parameters.AddWithValue("@CategoryID", transaction.CategoryID);
                    SQLiteCommand.Parameters.AddWithValue("@SubCategoryID", transaction.SubCategoryID);
                    SQLiteCommand.Parameters.AddWithValue("@Memo", transaction.Memo);
                    SQLiteCommand.Parameters.AddWithValue("@Number", transaction.Number);
                    SQLiteCommand.Parameters.AddWithValue("@Date", transaction.Date);
                    SQLiteCommand.Parameters.AddWithValue("@Amount", transaction.Amount);
                    SQLiteCommand.Parameters.AddWithValue("@Amount2", transaction.Amount2);
                    SQLiteCommand.Parameters.AddWithValue("@Priority", transaction.Priority);
                    SQLiteCommand.Parameters.AddWithValue("@TransactionHashCode", transaction.TransactionHashCode);
                    SQLiteCommand.Parameters.AddWithValue("@TransferHashCode", transaction.TransferHashCode);
                    SQLiteCommand.Parameters.AddWithValue("@Online", transaction.Online);
                    SQLiteCommand.ExecuteNonQuery();
                }
            }
        }

        /// <summary>
        /// Returns only transactions whose stored TransactionType text matches
        /// transactionType.ToString(). Priority, the hash codes and Online are not read, so they
        /// keep their defaults on each returned object.
        /// </summary>
        public List<Transaction> GetAllTransactions(TransactionType transactionType)
        {
            List<Transaction> transactions = new List<Transaction>();

            using (SQLiteConnection cnn = new SQLiteConnection(DBManager.Instance.ConnectionString))
            {
                cnn.Open();
                // This query has no ORDER BY, unlike the unfiltered GetAllTransactions, so rows
                // arrive in the order SQLite returns them.
                const string query = "SELECT ID, AccountID, TransactionType, PayeeID, CategoryID, SubCategoryID, Memo, Number, [Date], [Amount], [Amount2] FROM Transactions WHERE [TransactionType] = @TransactionType";

                using (SQLiteCommand SQLiteCommand = new SQLiteCommand(query, cnn))
                {
                    // Bound as the enum name because that is how AddEditTransaction writes this
                    // column; binding the numeric value instead would match nothing.
                    SQLiteCommand.Parameters.AddWithValue("@TransactionType", transactionType.ToString());
                    using (SQLiteDataReader reader = SQLiteCommand.ExecuteReader())
                    while (reader.Read())
                    {
                        Transaction transaction = new Transaction();
                        transaction.ID = reader.GetString(0);
                        transaction.AccountID = reader.GetString(1);
                        transaction.TransactionType = (TransactionType)Enum.Parse(typeof(TransactionType), reader.GetString(2));
                        transaction.PayeeID = reader.GetString(3);
                        transaction.CategoryID = reader.GetString(4);
                        transaction.SubCategoryID = reader.GetString(5);
                        transaction.Memo = reader.GetString(6);
                        transaction.Number = reader.GetString(7);
                        transaction.Date = reader.GetDateTime(8);
                        transaction.Amount = reader.GetDouble(9);
                        transaction.Amount2 = reader.GetDouble(10);

                        transactions.Add(transaction);
                    }
                }
            }
            return transactions;
        }

        #endregion Transaction

        #region Online Banking Templates

        /// <summary>
        /// Delete a tamplate from the database.
        /// </summary>
        /// <param name="tamplateID">The id of the tamplate.</param>
        public void DeleteOnlineTemplate(string tamplateID)
        {
            // An ID that matches no template row deletes nothing and raises no error.
            const string command = "DELETE FROM OnlineTemplates WHERE ID = @ID";

            using (SQLiteConnection cnn = new SQLiteConnection(DBManager.Instance.ConnectionString))
            {
                cnn.Open();
                using (SQLiteCommand SQLiteCommand = new SQLiteCommand(command, cnn))
                {
                    SQLiteCommand.Parameters.AddWithValue("@ID", tamplateID);
                    SQLiteCommand.ExecuteNonQuery();
                }
            }
        }

        /// <summary>
        /// Returns all online banking tamplates from the database as list.
        /// </summary>
        /// <returns>All online banking tamplates as list.</returns>
        public List<OnlineBankingTemplate> GetAllOnlineTemplates()
        {
            List<OnlineBankingTemplate> templates = new List<OnlineBankingTemplate>();

            using (SQLiteConnection cnn = new SQLiteConnection(DBManager.Instance.ConnectionString))
            {
                cnn.Open();
                // The column order here fixes the indexes 0 to 10 read in the loop below.
                const string query = "SELECT [ID], [Content], [Type], [Exact], [Transfer], [Income], [Memo], [AccountID], [UserID], [CategoryID], [SubCategoryID] FROM OnlineTemplates";

                using (SQLiteCommand SQLiteCommand = new SQLiteCommand(query, cnn))
                {
                    using (SQLiteDataReader reader = SQLiteCommand.ExecuteReader())
                    while (reader.Read())
                    {
                        OnlineBankingTemplate loader = new OnlineBankingTemplate();
                        loader.TemplateId = reader.GetString(0);
                        loader.Content = reader.GetString(1);
                        // Type is stored as an integer and cast straight to TemplateType; the cast
                        // does not validate, so a number with no matching member is kept as is
                        // rather than rejected.
                        loader.Type = (TemplateType)reader.GetInt32(2);
                        loader.Exact = reader.GetBoolean(3);
                        loader.Transfer = reader.GetBoolean(4);
                        loader.Income = reader.GetBoolean(5);
                        loader.Memo = reader.GetString(6);
                        loader.AccountId = reader.GetString(7);
                        loader.UserId = reader.GetString(8);
                        loader.CategoryId = reader.GetString(9);
                        loader.SubcategoryId = reader.GetString(10);

                        templates.Add(loader);
                    }
                }
            }
            return templates;
        }

        /// <summary>
        /// Adds a tamplate to the database or edits a tamplate in the database.
        /// </summary>
        /// <param name="template">The template.</param>
        public void AddEditOnlineTemplate(OnlineBankingTemplate template)
        {
            string command = "UPDATE OnlineTemplates SET Content = @Content, Type = @Type, Exact = @Exact, Transfer = @Transfer, Income = @Income, Memo = @Memo, AccountID = @AccountID, UserID = @UserID, CategoryID = @CategoryID, SubCategoryID = @SubCategoryID WHERE ID=@ID";

            // An ID equal to Guid.Empty's string form marks a template that has not been stored;
            // it receives a fresh Guid string before the INSERT runs, and the caller's object
            // keeps that new ID.
            if (template.TemplateId == Guid.Empty.ToString())
            {
                command = "INSERT INTO OnlineTemplates(ID, Content, Type, Exact, Transfer, Income, Memo, AccountID, UserID, CategoryID, SubCategoryID) VALUES(@ID, @Content, @Type, @Exact, @Transfer, @Income, @Memo, @AccountID, @UserID, @CategoryID, @SubCategoryID)";
                template.TemplateId = Guid.NewGuid().ToString();
            }

            using (SQLiteConnection cnn = new SQLiteConnection(DBManager.Instance.ConnectionString))
            {
                cnn.Open();

                // The catch only rethrows, keeping the original exception and stack trace, and the
                // using block still disposes the connection.
                try
                {
                    using (SQLiteCommand SQLiteCommand = new SQLiteCommand(command, cnn))
                    {
                        SQLiteCommand.Parameters.AddWithValue("@ID", template.TemplateId);
                        SQLiteCommand.Parameters.AddWithValue("@Content", template.Content);
                        // Written as the enum's integer value, the counterpart of the cast in
                        // GetAllOnlineTemplates; renumbering TemplateType members would change
                        // what stored rows read back as.
                        SQLiteCommand.Parameters.AddWithValue("@Type", (int)template.Type);
                        SQLiteCommand.Parameters.AddWithValue("@Exact", template.Exact);
                        SQLiteCommand.Parameters.AddWithValue("@Transfer", template.Transfer);
                        SQLiteCommand.Parameters.AddWithValue("@Income", template.Income);
                        SQLiteCommand.Parameters.AddWithValue("@Memo", template.Memo);
                        SQLiteCommand.Parameters.AddWithValue("@AccountID", template.AccountId);
                        SQLiteCommand.Parameters.AddWithValue("@UserID", template.UserId);
                        SQLiteCommand.Parameters.AddWithValue("@CategoryID", template.CategoryId);
                        SQLiteCommand.Parameters.AddWithValue("@SubCategoryID", template.SubcategoryId);
                        SQLiteCommand.ExecuteNonQuery();
                    }
                }
                catch (Exception)
                {
                    throw;
                }
            }
        }

        #endregion Online Banking Templates

        /// <summary>
        /// Change the current password.
        /// </summary>
        /// <param name="newPassword">New password.</param>
        public void ChangePassword(string newPassword)
        {
            // Opens a connection with the current connection string and changes the password of
            // the open database through System.Data.SQLite's SQLiteConnection.ChangePassword;
            // DBManager's connection string is not changed here.
            using (SQLiteConnection cnn = new SQLiteConnection(DBManager.Instance.ConnectionString))
            {
                cnn.Open();
                // ChangePassword needs an open connection, so it runs right after Open; the
                // connection is then disposed, and later calls open fresh connections from
                // DBManager.Instance.ConnectionString.
                cnn.ChangePassword(newPassword);
            }
        }
    }
}
