/*
 * Creates, opens and upgrades the SQLite database that holds accounts, transactions, bookings,
 * categories, payees and online templates. CreateDB builds every table, then the delete triggers
 * that keep references between tables consistent, then seeds categories and subcategories from a
 * language-specific XML file picked by GetCategoriesFileName. That helper records the language it
 * chose in the static language field, and CreateDB returns that value. changeDBVersionTwo adds
 * extra triggers to an existing database. checkTransactionDates gives a time of day to
 * transactions stored at midnight.
 */
using System;
using System.IO;
using System.Xml;
using System.Data.SQLite;
using System.Reflection;
using Obrotia.MoneyManager.BO;
using Obrotia.Configuration;


namespace Obrotia.MoneyManager.DAL
{
    class FillSQL
    {
        /// <summary>
        /// Shared static state: it is written only by GetCategoriesFileName, so CreateDB's return
        /// value is only meaningful after that helper has run within the same call.
        /// </summary>
        private static string language = "";
        
        /// <summary>
        /// test, if database can be opened
        /// </summary>
        /// <param name="fileName">full filename</param>
        /// <param name="password">password</param>
        /// <returns>success</returns>
        public static bool ValidateConnection(string fileName, string password)
        {
            // Any failure, whether a bad path, a wrong password or an unreadable file, ends in the
            // catch block, so the caller only learns true or false.
            try
            {
                String dbConnection = String.Format("Data Source={0}; Password={1}; Version=3;New=True;Compress=True;", fileName, password);

                using (SQLiteConnection connection = new SQLiteConnection(dbConnection))
                {
                    connection.Open();

                    // Opening the connection alone may not read the file, so this query on the
                    // schema table forces a real read, which fails when the password is wrong.
                    using (SQLiteCommand command = new SQLiteCommand("SELECT count(*) FROM sqlite_master", connection))
                    {
                        command.ExecuteScalar();
                    }
                }

                return true;
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// create new database
        /// </summary>
        /// <param name="fileName">full path to file</param>
        /// <param name="password">password</param>
        /// <returns>language of default categories</returns>
        public static string CreateDB(string fileName, string password)
        {
            // IDs are NVARCHAR(36), the length of a Guid.ToString() string such as those inserted
            // further down; Amount2, MonthlyLimit, IgnoreMonth and the flag columns default to 0.
            String db = "CREATE TABLE [Accounts] ([ID] NVARCHAR(36)  NOT NULL PRIMARY KEY, [AccountType] NVARCHAR(36)  NOT NULL, [Name] NVARCHAR(50)  UNIQUE NOT NULL, [BankAccount] NVARCHAR(50) NOT NULL, [Number] NVARCHAR(50)  NOT NULL, [CurrencyCode] NVARCHAR(5)  NOT NULL, [Comment] TEXT  NULL, [UpdateDate] DATE NULL)";

            String db1 = "CREATE TABLE [Bookings] ( [ID] NVARCHAR(36) NOT NULL PRIMARY KEY, [Name] NVARCHAR(50) NOT NULL, [TransactionType] NVARCHAR(36) NOT NULL, [AccountID] NVARCHAR(36)  NOT NULL, [PayeeID] NVARCHAR(36)  NULL, [CategoryID] NVARCHAR(36)  NULL, [SubCategoryID] NVARCHAR(36)  NULL, [Memo] TEXT  NULL, [Number] NVARCHAR(50) NULL, [Amount] FLOAT NOT NULL, [Amount2] FLOAT DEFAULT '0' NULL)";

            String db2 = "CREATE TABLE [Categories] ( [ID] NVARCHAR(36)  PRIMARY KEY NOT NULL, [Name] NVARCHAR(50)  NOT NULL, [ExpenseType] NVARCHAR(50)  NOT NULL, [MonthlyLimit] fLOAT DEFAULT '0' NULL, [IgnoreMonth] INTEGER DEFAULT '0' NULL)";

            String db3 = "CREATE TABLE [RepeatingTransactions] ([ID] NVARCHAR(36) NOT NULL PRIMARY KEY, [BookingID] NVARchar(36) NOT NULL, [RecurrenceType] NVARCHAR(10) NOT NULL, [Description] TEXT NULL, [RecurrenceInfo] TEXT NULL, [StartDate] TIMESTAMP DEFAULT CURRENT_TIMESTAMP NOT NULL)";

            String db4 = "CREATE TABLE [RecurredTransactions] ([ID] NVARCHAR(36) NOT NULL, [Date] TIMESTAMP NOT NULL)";

            String db5 = "CREATE TABLE [Payees] ([ID] NVARCHAR(36)  NOT NULL PRIMARY KEY, [Name] NVARCHAR(50)  NOT NULL, [Address] TEXT  NULL, [City] NVARCHAR(50)  NULL, [State] NVARCHAR(50)  NULL, [ZipCode] NVARCHAR(10)  NULL, [Country] NVARCHAR(50)  NULL, [PhoneNo] NVARCHAR(50)  NULL, [FaxNo] NVARCHAR(50)  NULL, [EmailID] NVARCHAR(50)  NULL, [WebSite] NVARCHAR(50)  NULL, [Comment] TEXT  NULL)";

            String db6 = "CREATE TABLE [SubCategories] ( [ID] NVARCHAR(36)  PRIMARY KEY NOT NULL, [CategoryID] NVARCHAR(36)  NOT NULL, [Name] NVARCHAR(50)  NOT NULL, [MonthlyLimit] flOAT DEFAULT '0' NULL, [IgnoreMonth] INTEGER DEFAULT '0' NULL)";

            String db7 = "CREATE TABLE [Transactions] ([ID] NVARCHAR(36)  NOT NULL PRIMARY KEY, [Priority]  INTEGER DEFAULT '0' NULL, [AccountID] NVARCHAR(36)  NOT NULL, [TransactionType] NVARCHAR(36) NOT NULL, [PayeeID] NVARCHAR(36)  NULL, [CategoryID] NVARCHAR(36)  NULL, [SubCategoryID] NVARCHAR(36)  NULL, [Memo] TEXT  NULL, [Number] NVARCHAR(50) NULL, [Date] DATE DEFAULT CURRENT_TIMESTAMP NULL, [Amount] FLOAT NOT NULL, [Amount2] FLOAT DEFAULT '0' NULL, [TransactionHashCode] INTEGER DEFAULT '0' NOT NULL, [TransferHashCode] INTEGER DEFAULT '0' NOT NULL, [Online] BOOLEAN DEFAULT '0' NOT NULL)";

            String db8 = "CREATE TABLE [OnlineTemplates] ([ID] NVARCHAR(36)  NOT NULL PRIMARY KEY, [Content] NVARCHAR(50)  NOT NULL, [Type] INTEGER DEFAULT '0' NOT NULL, [Exact] BOOLEAN DEFAULT '0' NOT NULL, [Transfer] BOOLEAN DEFAULT '0' NOT NULL, [Income] BOOLEAN DEFAULT '0' NOT NULL, [Memo] TEXT NULL, [AccountID] NVARCHAR(36) NULL, [UserID] NVARCHAR(36) NULL, [CategoryID] NVARCHAR(36)  NULL, [SubCategoryID] NVARCHAR(36)  NULL)";

            // fileName must contain a directory part, because Path.GetDirectoryName returns an
            // empty string for a bare name and CreateDirectory rejects that. An existing directory
            // is accepted.
            Directory.CreateDirectory(Path.GetDirectoryName(fileName));

            // Deleting an account also deletes every transaction and booking whose AccountID or
            // PayeeID equals that account's ID.
            var db11 = "CREATE TRIGGER [FK_Accounts_Transactions] BEFORE DELETE ON [Accounts] FOR EACH ROW BEGIN DELETE from Transactions WHERE AccountID = OLD.ID;  DELETE from Transactions WHERE PayeeID = OLD.ID; DELETE From Bookings WHERE AccountID = OLD.ID; DELETE From Bookings WHERE PayeeID = OLD.ID;END";
            var db12 = "CREATE TRIGGER [FK_Bookings_RepeatingTransactions] BEFORE DELETE ON [Bookings] FOR EACH ROW BEGIN DELETE from RepeatingTransactions WHERE BookingID = OLD.ID; END";

            // Deleting a category does not delete rows that use it: in transactions, bookings and
            // online templates it blanks both CategoryID and SubCategoryID to empty strings, so no
            // subcategory is left without its category.
            var db13a = "CREATE TRIGGER [FK_Categories_Transactions] BEFORE DELETE ON [Categories] FOR EACH ROW BEGIN UPDATE Transactions SET CategoryID='', SubCategoryID='' WHERE CategoryID = OLD.ID; UPDATE Bookings SET CategoryID='', SubCategoryID='' WHERE CategoryID = OLD.ID; UPDATE OnlineTemplates SET CategoryID='', SubCategoryID='' WHERE CategoryID = OLD.ID; END";
            // Online templates keep the payee in UserID, so that column is the one blanked here,
            // while the other two tables use PayeeID.
            var db13b = "CREATE TRIGGER [FK_Payees_Transactions] BEFORE DELETE ON [Payees] FOR EACH ROW BEGIN UPDATE Transactions SET PayeeID='' WHERE PayeeID = OLD.ID; UPDATE Bookings SET PayeeID='' WHERE PayeeID = OLD.ID; UPDATE OnlineTemplates SET UserID='' WHERE UserID = OLD.ID; END";
            var db13c = "CREATE TRIGGER [FK_SubCategories_Transactions] BEFORE DELETE ON [SubCategories] FOR EACH ROW BEGIN UPDATE Transactions SET SubCategoryID='' WHERE SubCategoryID = OLD.ID; UPDATE Bookings SET SubCategoryID='' WHERE SubCategoryID = OLD.ID; UPDATE OnlineTemplates SET SubCategoryID='' WHERE SubCategoryID = OLD.ID; END";

            // RecurredTransactions rows share the ID of their repeating transaction. Deleting a
            // booking therefore runs db12 and then this trigger, which clears the whole chain.
            var db14 = "CREATE TRIGGER [FK_RepeatingTransactions_Recurred] BEFORE DELETE ON [RepeatingTransactions] FOR EACH ROW BEGIN DELETE from RecurredTransactions WHERE ID = OLD.ID; END";
           
            // An empty password gives a plain connection string. Otherwise the same string as in
            // ValidateConnection is used, so both open the file the same way.
            var dbStr = "Data Source=" + fileName;
            if (!string.IsNullOrEmpty(password))
            {
                dbStr = String.Format("Data Source={0}; Password={1}; Version=3;New=True;Compress=True;", fileName, password);
            }

            // Create a table
            using (SQLiteConnection connection = new SQLiteConnection(dbStr))
            {
                connection.Open();

                using (SQLiteCommand command = new SQLiteCommand(db, connection))
                {
                    command.ExecuteNonQuery();
                }

                using (SQLiteCommand command = new SQLiteCommand(db1, connection))
                {
                    command.ExecuteNonQuery();
                }

                using (SQLiteCommand command = new SQLiteCommand(db2, connection))
                {
                    command.ExecuteNonQuery();
                }

                using (SQLiteCommand command = new SQLiteCommand(db3, connection))
                {
                    command.ExecuteNonQuery();
                }

                using (SQLiteCommand command = new SQLiteCommand(db4, connection))
                {
                    command.ExecuteNonQuery();
                }

                using (SQLiteCommand command = new SQLiteCommand(db5, connection))
                {
                    command.ExecuteNonQuery();
                }

                using (SQLiteCommand command = new SQLiteCommand(db6, connection))
                {
                    command.ExecuteNonQuery();
                }

                using (SQLiteCommand command = new SQLiteCommand(db7, connection))
                {
                    command.ExecuteNonQuery();
                }

                using (SQLiteCommand command = new SQLiteCommand(db8, connection))
                {
                    command.ExecuteNonQuery();
                }

                // Tables are created first and triggers afterwards. None of these statements is
                // guarded, so running CreateDB on a file that already has these tables throws at
                // the first CREATE TABLE.
                using (SQLiteCommand command = new SQLiteCommand(db11, connection))
                {
                    command.ExecuteNonQuery();
                }

                using (SQLiteCommand command = new SQLiteCommand(db12, connection))
                {
                    command.ExecuteNonQuery();
                }

                using (SQLiteCommand command = new SQLiteCommand(db13a, connection))
                {
                    command.ExecuteNonQuery();
                }

                using (SQLiteCommand command = new SQLiteCommand(db13b, connection))
                {
                    command.ExecuteNonQuery();
                }

                using (SQLiteCommand command = new SQLiteCommand(db13c, connection))
                {
                    command.ExecuteNonQuery();
                }

                using (SQLiteCommand command = new SQLiteCommand(db14, connection))
                {
                    command.ExecuteNonQuery();
                }

                // Fill default categories
                var doc = new XmlDocument();
                // Besides the path, this call sets the language field that is returned at the end.
                var xmlFile = GetCategoriesFileName();
                if (!string.IsNullOrEmpty(xmlFile))
                {
                    doc.Load(xmlFile);

                    // Top-level categories are the XML entries whose ParentID is 0. Each gets a
                    // fresh GUID here, and the XML's own ID attribute is used only to find its
                    // children.
                    foreach(XmlNode xmlCategory in doc.SelectNodes("Categories/Category[@ParentID='0']"))
                    {
                        var categoryGuid = Guid.NewGuid().ToString();
                        db = "INSERT INTO Categories(ID, Name, ExpenseType) VALUES(@id, @name, @type)";

                        using (SQLiteCommand command = new SQLiteCommand(db, connection))
                        {
                            command.Parameters.AddWithValue("@id", categoryGuid);
                            command.Parameters.AddWithValue("@name", xmlCategory.Attributes["Name"].Value);
                            command.Parameters.AddWithValue("@type", xmlCategory.Attributes["Type"].Value);
                            command.ExecuteNonQuery();
                        }

                        // Subcategories are entries whose ParentID equals this category's XML ID.
                        // For example, ID 5 picks up entries with ParentID='5', and each is stored
                        // with the new GUID of its parent instead of 5.
                        foreach (XmlNode xmlSubcat in doc.SelectNodes(String.Format("Categories/Category[@ParentID='{0}']", xmlCategory.Attributes["ID"].Value)))
                        {
                            db = "INSERT INTO SubCategories(ID, Name, CategoryID) VALUES(@id, @name, @categoryId)";

                            using (SQLiteCommand command = new SQLiteCommand(db, connection))
                            {
                                command.Parameters.AddWithValue("@id", Guid.NewGuid().ToString());
                                command.Parameters.AddWithValue("@name", xmlSubcat.Attributes["Name"].Value);
                                command.Parameters.AddWithValue("@categoryId", categoryGuid);
                                command.ExecuteNonQuery();
                            }
                        }
                    }
                    // The tables and triggers already exist at this point whichever branch runs,
                    // so a null return only means that no categories were seeded.
                    return language;
                }
                else
                {
                    return null;
                }
                    

            }
        }

        /// <summary>
        /// Find categories file, depending on settings and leave it in global variable 'language'.
        /// </summary>
        /// <returns>full path of file. 'null' if not found</returns>
        private static string GetCategoriesFileName()
        {
            // The lang folder is expected next to the running assembly, not in the current working
            // directory.
            var langDir = Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), "lang");
            var culture = Config.Language.getCultureString();
            // English needs no suffixed file, so "en" skips straight to the default. The system
            // language is only tried when a non-English culture is configured and has no file of
            // its own.
            if (culture != null && !culture.Equals("en", StringComparison.CurrentCultureIgnoreCase))
            {
                var file = Path.Combine(langDir, String.Format("Categories.{0}.xml", culture));
                if (File.Exists(file))
                {
                    language = culture;
                    return file;
                }
                else 
                {
                    // For example, if "fr" is configured and Categories.fr.xml is missing but the
                    // system culture is "de" and Categories.de.xml exists, the German file is used
                    // and language becomes "de".
                    culture = Config.Language.LanguageInfo.LanguageCultureName; // system language
                    if (culture != null && !culture.Equals("en", StringComparison.CurrentCultureIgnoreCase))
                    {
                        file = Path.Combine(langDir, String.Format("Categories.{0}.xml", culture));
                        if (File.Exists(file))
                        {
                            language = culture;
                            return file;
                        }
                    }
                }
            }
            // Fallback path: the unsuffixed Categories.xml with language "en". It is returned
            // without checking that the file exists, so a missing file surfaces later in doc.Load.
            language = "en";
            return Path.Combine(langDir, "Categories.xml");
        }

        /// <summary>
        /// Apply db DBVersion 2 changes
        /// </summary>
        /// <param name="fileName">path to file</param>
        public static void changeDBVersionTwo(string fileName, string password)
        {
            // These triggers only update OnlineTemplates. The 2 suffix keeps their names apart
            // from the triggers created in CreateDB, but CREATE TRIGGER has no IF NOT EXISTS, so a
            // second run on the same file throws.
            String db13a = "CREATE TRIGGER [FK_Categories_Transactions2] BEFORE DELETE ON [Categories] FOR EACH ROW BEGIN UPDATE OnlineTemplates SET CategoryID='', SubCategoryID='' WHERE CategoryID = OLD.ID; END";
            String db13b = "CREATE TRIGGER [FK_Payees_Transactions2] BEFORE DELETE ON [Payees] FOR EACH ROW BEGIN UPDATE OnlineTemplates SET UserID='' WHERE UserID = OLD.ID; END";
            String db13c = "CREATE TRIGGER [FK_SubCategories_Transactions2] BEFORE DELETE ON [SubCategories] FOR EACH ROW BEGIN UPDATE OnlineTemplates SET SubCategoryID='' WHERE SubCategoryID = OLD.ID; END";

            // Connection string built the same way as in CreateDB, so a password-protected file
            // opens with the same settings.
            var dbStr = "Data Source=" + fileName;
            if (!string.IsNullOrEmpty(password))
            {
                dbStr = String.Format("Data Source={0}; Password={1}; Version=3;New=True;Compress=True;", fileName, password);
            }
            using (SQLiteConnection connection = new SQLiteConnection(dbStr))
            {
                connection.Open();

                using (SQLiteCommand command = new SQLiteCommand(db13a, connection))
                {
                    command.ExecuteNonQuery();
                }

                using (SQLiteCommand command = new SQLiteCommand(db13b, connection))
                {
                    command.ExecuteNonQuery();
                }

                using (SQLiteCommand command = new SQLiteCommand(db13c, connection))
                {
                    command.ExecuteNonQuery();
                }
            }
        }

        /// <summary>
        /// check transaction dates to set the exact time and to avoid equal timestamps
        /// </summary>
        public static void checkTransactionDates()
        {
            var transactions = DALManager.GetAllTransactions();
            // Uses DALManager both to load and to save, so every change goes through the same path
            // as normal edits.
            if (transactions != null && transactions.Count > 0)
            {
                // check timestamps
                var noTimeTransactions =
                    transactions.FindAll(p => p.Date.Hour == 0 && p.Date.Minute == 0 && p.Date.Second == 0);
                if (noTimeTransactions.Count > 0)
                {
                    // The current time is read once, so every changed transaction starts from the
                    // same clock value and the counter alone keeps the values apart.
                    var today = DateTime.Now;
                    int counter = 0;
                    foreach (var noTimeTransaction in noTimeTransactions)
                    {
                        var oldDay = noTimeTransaction.Date;
                        // Keeps each transaction's own date and copies in the current time of day,
                        // including milliseconds.
                        var newDay = new DateTime(oldDay.Year, oldDay.Month, oldDay.Day, today.Hour, today.Minute,
                            today.Second, today.Millisecond);
                        // The counter adds one second per transaction. At 14:05:30.250, three
                        // midnight entries become 14:05:30.250, 14:05:31.250 and 14:05:32.250 on
                        // their own dates, so two entries from the same day never share a
                        // timestamp.
                        noTimeTransaction.Date = newDay.AddSeconds(counter);
                        counter++;

                        // Each transaction is saved as soon as it is changed, so an exception part
                        // way through leaves the earlier ones already updated.
                        DALManager.AddEditTransaction(noTimeTransaction);
                    }
                }
            }
        }
    }
}
