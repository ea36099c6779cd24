/*
 * Looks up localized names for a few fixed categories in per-language XML files in a "lang" folder
 * beside the executing assembly, and falls back to English literals when it can't. Each public
 * getter first makes sure the profile has a category language. If none is set,
 * findCategoryLanguage tries candidate languages and stores the first one whose category with ID 1
 * and all of its subcategories exist in the database. The getter then loads that language's file
 * and reads the Name attribute of the Category with its own ID. Every load sets XmlResolver to
 * null, so external resources referenced by the XML are not fetched.
 */
using System;
using System.Reflection;
using System.Xml;
using Obrotia.Configuration;
using Obrotia.MoneyManager.BO;
using System.IO;

namespace Obrotia.MoneyManager.DAL
{
    public static class CategoryTranslation
    {
        public static string getAccountTranslation()
        {
            // Because of short-circuiting, the probe runs only when no language is stored yet. A
            // successful probe saves the language to the profile as a side effect, so later calls
            // skip it.
            if (string.IsNullOrEmpty(DBManager.Instance.Profile.CategoryLanguage) && !findCategoryLanguage())
            {
                return "Account";
            }

            // The result is null for any language other than "en" whose file is missing, and then
            // the English literal below is returned.
            string filename = GetCategoriesFileName(DBManager.Instance.Profile.CategoryLanguage);
            if (!string.IsNullOrEmpty(filename))
            {
                XmlDocument doc = new XmlDocument();
                doc.XmlResolver = null;
                // Load is not inside a try, so a missing or malformed file raises an exception to
                // the caller instead of falling back.
                doc.Load(filename);

                // IDs are compared as attribute strings, so "1" here and "01" in
                // getOpeningTranslation select different Category elements.
                XmlNode node = doc.SelectSingleNode("Categories/Category[@ID='1']");
                if (node != null)
                {
                    string account = node.Attributes["Name"].Value;
                    if (!string.IsNullOrEmpty(account))
                    {
                        return account;
                    }
                }
            }

            return "Account";
        }

        public static string getOpeningTranslation()
        {
            if (string.IsNullOrEmpty(DBManager.Instance.Profile.CategoryLanguage) && !findCategoryLanguage())
            {
                return "Opening";
            }

            string filename = GetCategoriesFileName(DBManager.Instance.Profile.CategoryLanguage);
            if (!string.IsNullOrEmpty(filename))
            {
                XmlDocument doc = new XmlDocument();
                doc.XmlResolver = null;
                doc.Load(filename);

                // Uses "01", not "1": XPath compares the attribute text, so this is a separate
                // entry from the one getAccountTranslation reads.
                XmlNode node = doc.SelectSingleNode("Categories/Category[@ID='01']");
                if (node != null)
                {
                    string opening = node.Attributes["Name"].Value;
                    if (!string.IsNullOrEmpty(opening))
                    {
                        return opening;
                    }
                }
            }

            return "Opening";
        }

        public static string getNewYearTranslation()
        {
            if (string.IsNullOrEmpty(DBManager.Instance.Profile.CategoryLanguage) && !findCategoryLanguage())
            {
                return "New year";
            }

            string filename = GetCategoriesFileName(DBManager.Instance.Profile.CategoryLanguage);
            if (!string.IsNullOrEmpty(filename))
            {
                XmlDocument doc = new XmlDocument();
                doc.XmlResolver = null;
                doc.Load(filename);

                // "04" is the entry for the new year label; like the other getters, an empty Name
                // falls through to the English default.
                XmlNode node = doc.SelectSingleNode("Categories/Category[@ID='04']");
                if (node != null)
                {
                    string newYear = node.Attributes["Name"].Value;
                    if (!string.IsNullOrEmpty(newYear))
                    {
                        return newYear;
                    }
                }
            }

            return "New year";
        }

        public static string getChargebackTranslation()
        {
            if (string.IsNullOrEmpty(DBManager.Instance.Profile.CategoryLanguage) && !findCategoryLanguage())
            {
                return "Chargeback";
            }

            string filename = GetCategoriesFileName(DBManager.Instance.Profile.CategoryLanguage);
            if (!string.IsNullOrEmpty(filename))
            {
                XmlDocument doc = new XmlDocument();
                doc.XmlResolver = null;
                doc.Load(filename);

                // Reads the entry with ID "03"; a missing node or empty Name yields "Chargeback".
                XmlNode node = doc.SelectSingleNode("Categories/Category[@ID='03']");
                if (node != null)
                {
                    string chargeback = node.Attributes["Name"].Value;
                    if (!string.IsNullOrEmpty(chargeback))
                    {
                        return chargeback;
                    }
                }
            }
            return "Chargeback";
        }

        public static string getTransferTranslation()
        {
            if (string.IsNullOrEmpty(DBManager.Instance.Profile.CategoryLanguage) && !findCategoryLanguage())
            {
                return "Transfer";
            }

            string filename = GetCategoriesFileName(DBManager.Instance.Profile.CategoryLanguage);
            if (!string.IsNullOrEmpty(filename))
            {
                XmlDocument doc = new XmlDocument();
                doc.XmlResolver = null;
                doc.Load(filename);

                // Reads the entry with ID "02"; a missing node or empty Name yields "Transfer".
                XmlNode node = doc.SelectSingleNode("Categories/Category[@ID='02']");
                if (node != null)
                {
                    string transfer = node.Attributes["Name"].Value;
                    if (!string.IsNullOrEmpty(transfer))
                    {
                        return transfer;
                    }
                }
            }
            return "Transfer";
        }

        private static bool findCategoryLanguage()
        {
            // The first match wins, so "de" beats the UI culture. For example, with culture "fr"
            // and both German and French categories present in the database, "de" is stored.
            return findCategoryLanguage("de") || findCategoryLanguage("en") || findCategoryLanguage(Config.Language.getCultureString());
        }

        /// <summary>
        /// Accepts a language only if its ID 1 category exists as an Income category and each of
        /// that category's child entries exists as a subcategory under it.
        /// </summary>
        private static bool findCategoryLanguage(string lang)
        {
            try
            {
                string filename = GetCategoriesFileName(lang);
                if (filename != null)
                {
                    XmlDocument doc = new XmlDocument();
                    doc.XmlResolver = null;
                    doc.Load(filename);

                    XmlNode node = doc.SelectSingleNode("Categories/Category[@ID='1']");
                    if (node != null)
                    {
                        string name = node.Attributes["Name"].Value;
                        // Matches on both name and Income type. Any exception raised during this
                        // lookup reaches the catch below and rejects the language.
                        string categoryID = DALManager.GetAllCategories().Find(c => c.Name == name && c.ExpenseType == ExpenseType.Income).ID;
                        if (!string.IsNullOrEmpty(categoryID))
                        {
                            // Selects the children whose ParentID is "1", the category just
                            // matched by name.
                            XmlNodeList nodeList = doc.SelectNodes(string.Format("Categories/Category[@ParentID='{0}']", 1));
                            if (nodeList != null)
                            {
                                // Starts as true, so a file with no child entries is accepted on
                                // the parent category alone.
                                bool allAvailable = true;
                                foreach (XmlNode subNode in nodeList)
                                {
                                    string CName = subNode.Attributes["Name"].Value;
                                    if (!string.IsNullOrEmpty(CName))
                                    {
                                        // check all necessary subcategories
                                        string subCategoryID = DALManager.GetAllSubCategories().Find(s => s.Name == CName && s.CategoryID == categoryID).ID;
                                        // The subcategory must belong to the matched category ID;
                                        // a subcategory with the same name under another category
                                        // doesn't count.
                                        if (
                                                string.IsNullOrEmpty(subCategoryID)
                                                )
                                        {
                                            // subcategory not found
                                            allAvailable = false;
                                        }
                                    }
                                    else
                                    {
                                        // A child entry with an empty Name also disqualifies the
                                        // language.
                                        allAvailable = false;
                                    }
                                }

                                if (allAvailable)
                                {
                                    // Persisting the language here is what lets the getters skip
                                    // probing next time.
                                    DBManager.Instance.Profile.CategoryLanguage = lang;
                                    DBManager.Instance.SaveProfileList();
                                    return true;
                                }

                            } // END: if (nodeList != null)
                        }
                    }
                }

                return false;		// found no language
            }
            catch (Exception)
            {
                // Any failure, such as bad XML or a data access error, is treated as "language not
                // available".
                return false;
            }
        }

        static string GetCategoriesFileName(string language)
        {
            // The folder sits next to the executing assembly, whatever the current working
            // directory is.
            String folderName = Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), "lang");

            if (language == null)
                return null;

            // English uses the unsuffixed file, and its existence is not checked. For example,
            // "EN" gives lang/Categories.xml, while "de" gives lang/Categories.de.xml only if that
            // file exists.
            if (language.Equals("en", StringComparison.CurrentCultureIgnoreCase))
            {
                return Path.Combine(folderName, @"Categories.xml");
            }

            String fileName = Path.Combine(folderName, String.Format(@"Categories.{0}.xml", language));

            if (File.Exists(fileName))
                return fileName;

            // Null tells callers to use the English defaults, or to try the next candidate
            // language.
            return null;
        }

    }
}
