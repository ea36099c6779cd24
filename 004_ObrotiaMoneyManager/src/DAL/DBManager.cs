/*
 * Keeps one process-wide store for the profile list, the open profile's SQLite connection string,
 * currency rates and zip backups of profiles. The profile list lives in memory in profiles;
 * LoadProfileList reads it from Config.ProfileFile by XML serialization and SaveProfileList
 * overwrites that file. LoadProfile must run before ConnectionString or GetRates are used, since
 * both read the loaded profile, and UnloadProfile clears that state again. Export writes each
 * profile's data file, then its bank XML files, then its summary-view XML files into a zip, and
 * importFile reads them back in that same order to copy them under a new profile name.
 */
using System;
using System.Collections.Generic;
using System.Data.SQLite;
using System.Globalization;
using System.IO;
using Obrotia.MoneyManager.BO;
using MyLog;
using Obrotia.Configuration;
using System.Xml.Serialization;
using System.Xml;
using System.Reflection;
using ICSharpCode.SharpZipLib.Zip;
using ICSharpCode.SharpZipLib.Core;

namespace Obrotia.MoneyManager.DAL
{
    /// <summary>
    /// Singleton: the private constructor and the static instance mean every caller shares
    /// Instance, and with it the loaded profile and the profile list.
    /// </summary>
    public class DBManager
    {
        /// <summary>
        /// Created when the type is first initialized, so the settings folder is ensured before any
        /// member of Instance runs.
        /// </summary>
        private static DBManager instance = new DBManager();
        /// <summary>
        /// Creates Config.SettingFolderPath when it is missing; a failure is logged and swallowed,
        /// so construction never throws and callers still get an instance when the folder could not
        /// be made.
        /// </summary>
        private DBManager()
        {
            try
            {
                if (!Directory.Exists(Config.SettingFolderPath))
                {
                    Directory.CreateDirectory(Config.SettingFolderPath);
                }
            }
            catch (Exception exc)
            {
                Logging.Log("DBManager.ctor" + exc.Message + exc.StackTrace);
            }
        }

        public static DBManager Instance
        {
            get { return instance; }
        }
        /// <summary>
        /// The profile opened by LoadProfile; null before the first load and after UnloadProfile.
        /// </summary>
        private Profile profile;
        public Profile Profile
        {
            get { return profile; }
        }
        /// <summary>
        /// True from the connection setup in LoadProfile until the next UnloadProfile.
        /// </summary>
        private bool isProfileLoaded;
        /// <summary>
        /// A missing data file is created through FillSQL.CreateDB, while an existing one first
        /// gets the version 2 step if needed; then the connection string is built and
        /// DALManager.LoadDB runs. The version 3 step runs last, once the connection string and
        /// loaded flag are set. Example: a stored Version of 1.5 is raised to 2.0 and saved, then
        /// to 3.0 and saved again; a null Version skips both steps.
        /// </summary>
        public void LoadProfile(Profile prof, string password)
        {
            if (!File.Exists(prof.DataLocationPath))
            {
                // CreateDB returns a category language or null; only a non-null value overrides
                // the profile's CategoryLanguage.
                String language = FillSQL.CreateDB(prof.DataLocationPath, password);
                if (language != null)
                    prof.CategoryLanguage = language;
                // The profile's bank-contact folder, which the online-banking screens list.
                Directory.CreateDirectory(Config.getBankFolder(prof.Name));
            }
            else
            {
                if (prof.Version.HasValue && prof.Version<2.0d&&prof.Version.HasValue)
                {
                    // SaveProfileList writes the in-memory profile list, so the raised Version
                    // reaches disk only when prof is one of the objects in that list.
                    FillSQL.changeDBVersionTwo(prof.DataLocationPath, password);
                    prof.Version = 2.0d;
                    SaveProfileList();
                }
            }
            this.profile = prof;
            // Without a password the connection string holds only the data source; with one, the
            // password is added as a second key.
            connectionString = "Data Source=" + prof.DataLocationPath;
            if (!String.IsNullOrEmpty(password))
                connectionString = String.Format("Data Source={0};Password={1}", prof.DataLocationPath, password);
            isProfileLoaded = true;
            DALManager.LoadDB();

            // Runs after DALManager.LoadDB with the new connection string already in place; a
            // Version just set to 2.0 above is still below 3.0, so a profile migrated from version
            // 1 goes through both steps in one load.
            if (prof.Version.HasValue && prof.Version<3.0d&&prof.Version.HasValue)
            {
                FillSQL.checkTransactionDates();
                prof.Version = 3.0d;
                SaveProfileList();
            }
        }
        /// <summary>
        /// Clears the open profile before DALManager.UnloadDB; ConnectionString must not be read
        /// again until the next LoadProfile, because its getter dereferences profile.
        /// </summary>
        public void UnloadProfile()
        {
            connectionString = "";
            profile = null;
            isProfileLoaded = false;
            DALManager.UnloadDB();
        }
        private string connectionString = "";
        public string ConnectionString
        { 
           get
            {
                // The file check runs on every read, so a data file deleted after LoadProfile
                // makes each later read throw.
                if (!File.Exists(profile.DataLocationPath))
                    throw new Exception("Profile Data file doesnot exist");
                return connectionString;
            }
        }

        /// <summary>
        /// Builds the currency list from an XML resource embedded in the assembly, one entry per
        /// Currencies/Currency node in document order. Each node needs Code and Name attributes,
        /// since a missing one throws on .Value. A new list is returned per call.
        /// </summary>
        public List<Currency> GetCurrencies()
        {
            XmlDocument doc = new XmlDocument();
            using (System.IO.Stream xml = Assembly.GetExecutingAssembly().GetManifestResourceStream("Obrotia.MoneyManager.DAL.Currencies.xml"))
                doc.Load(xml);
            List<Currency> lstCurrency = new List<Currency>();

            foreach (XmlNode xnode in doc.SelectNodes("Currencies/Currency"))
            {
                Currency cur = new Currency();
                cur.Code = xnode.Attributes["Code"].Value;
                cur.Name = xnode.Attributes["Name"].Value;
                lstCurrency.Add(cur);
            }

            return lstCurrency;
        }

        public bool ValidateConnection(String fileName, String password)
        {
            return FillSQL.ValidateConnection(fileName, password);
        }
        /// <summary>
        /// Profiles hands out this same list object, so changes callers make to it are written by
        /// the next SaveProfileList.
        /// </summary>
        List<Profile> profiles = new List<Profile>();
        public List<Profile> Profiles
        {
            get
            {
                return profiles;
            }
        }
        /// <summary>
        /// The list is replaced with an empty one before reading, so a missing or unreadable
        /// profile file leaves an empty list; read errors are logged, not thrown.
        /// </summary>
        public void LoadProfileList()
        {
            profiles = new List<Profile>();
            if (!File.Exists(Config.ProfileFile))
                return;
            try
            {
                XmlSerializer serializer = new XmlSerializer(profiles.GetType());

                using (XmlReader reader = new XmlTextReader(Config.ProfileFile))
                {
                    profiles = (List<Profile>)serializer.Deserialize(reader);
                }
            }
            catch (Exception exc)
            {

                Logging.Log("DBManager.LoadProfileList" + exc.Message + exc.StackTrace);
            }
        }
        /// <summary>
        /// Reads a separate copy of the profile file, removes the first profile whose Name matches
        /// exactly, and rewrites the file. The in-memory profiles list is left unchanged;
        /// LoadProfileList picks up the removal.
        /// </summary>
        public void DeleteProfileFromList(String profileName)
        {
            if (!File.Exists(Config.ProfileFile))
                return;
            List<Profile> arrProfiles = new List<Profile>();
            try
            {
                XmlSerializer serializer = new XmlSerializer(profiles.GetType());

                using (XmlReader reader = new XmlTextReader(Config.ProfileFile))
                {
                    arrProfiles = (List<Profile>)serializer.Deserialize(reader);
                }
            }
            catch (Exception exc)
            {

                Logging.Log("DBManager.DeleteProfileFromList.Load" + exc.Message + exc.StackTrace);
            }
            if (arrProfiles != null && arrProfiles.Count > 0)
            {
                // Find returns only the first match, so further profiles with the same name stay
                // in the file.
                Profile prof = arrProfiles.Find(p => { return p.Name == profileName; });
                if (prof != null)
                {
                    // The file is rewritten only when a profile was actually removed; an unknown
                    // name or a failed read leaves it as it was.
                    if (arrProfiles.Remove(prof))
                    {
                        try
                        {
                            XmlSerializer serializer = new XmlSerializer(profiles.GetType());
                            using (XmlWriter writer = XmlWriter.Create(Config.ProfileFile))
                            {
                                serializer.Serialize(writer, arrProfiles);
                            }
                        }
                        catch (Exception exc)
                        {

                            Logging.Log("DBManager.DeleteProfileFromList.Save", exc.Message, exc.StackTrace);
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Overwrites Config.ProfileFile with the whole in-memory list; failures are logged and not
        /// thrown, so callers can't tell whether the write happened.
        /// </summary>
        public void SaveProfileList()
        {
            try
            {
                XmlSerializer serializer = new XmlSerializer(profiles.GetType());
                using (XmlWriter writer = XmlWriter.Create(Config.ProfileFile))
                {
                    serializer.Serialize(writer, profiles);
                }
            }
            catch (Exception exc)
            {

                Logging.Log("DBManager.SaveDriveList", exc.Message, exc.StackTrace);
            }
        }

        public bool IsProfileLoaded
        {
            get
            {
                return isProfileLoaded;
            }
        }

        /// <summary>
        /// Returns eight translated account-type labels in a fixed order, each with its English
        /// text as the fallback; the list is rebuilt per call, so Config.Language is consulted each
        /// time.
        /// </summary>
        public List<String> GetAccountTypes()
        {
            List<String> lstAcoounts = new List<string>()
            {
                Config.Language.GetTranslation("AccountType.Bank", "Bank"),
                Config.Language.GetTranslation("AccountType.Cash", "Cash"),
                Config.Language.GetTranslation("AccountType.CreditCard", "Credit Card"),
                Config.Language.GetTranslation("AccountType.Investment", "Investment"),
                Config.Language.GetTranslation("AccountType.Loan", "Loan"),
                Config.Language.GetTranslation("AccountType.Retirement", "Retirement"),
                Config.Language.GetTranslation("AccountType.Savings", "Savings"),
                Config.Language.GetTranslation("AccountType.Other", "Other"),

            };
            return lstAcoounts;
        }

        /// <summary>
        /// Reads rates from Config.RatingsFile as Rates/Rate elements with CurrencyCode and Value
        /// attributes; elements missing either attribute are skipped. A repeated code makes
        /// Dictionary.Add throw out of this method. Needs a loaded profile, because the default
        /// currency is read from Instance.Profile; with no rates file the result holds only that
        /// currency at 1.
        /// </summary>
        public Dictionary<string, double> GetRates()
        {
            Dictionary<string, double> ratesInfo = new Dictionary<string, double>();
            if (!File.Exists(Config.RatingsFile))
            {
                ratesInfo.Add(Instance.Profile.DefaultCurrencyCode, 1);
                return ratesInfo;
            }
            XmlDocument doc = new XmlDocument();
            doc.Load(Config.RatingsFile);
            foreach (XmlNode xn in doc.SelectNodes("Rates/Rate"))
            {
                if (xn.Attributes != null)
                {
                    XmlAttribute codeAtt = xn.Attributes["CurrencyCode"];
                    XmlAttribute valueAtt = xn.Attributes["Value"];
                    if (codeAtt != null && valueAtt!=null)
                    {
                        String cur = codeAtt.Value;
                        String rat = valueAtt.Value;
                        double r = 0;
                        try
                        {
                            // A value is parsed with the invariant culture first; if that fails,
                            // commas and dots are swapped and it is parsed again, and a value that
                            // still fails becomes 0. Example: "0,85", as SaveRates writes it under
                            // a comma-decimal culture, fails the first parse, becomes "0.85" and
                            // yields 0.85.
                            r = double.Parse(rat, NumberStyles.Float, CultureInfo.InvariantCulture);
                        }
                        catch (Exception)
                        {
                            rat = changeCommaDot(rat);
                            try
                            {
                                r = double.Parse(rat, NumberStyles.Float, CultureInfo.InvariantCulture);
                            }
                            catch (Exception)
                            {
                                r = 0;
                            }

                        }
                        ratesInfo.Add(cur, r);
                    }
                }
            }
            // A rate for the default currency that is given in the file is kept; the value 1 is
            // added only when the file leaves that currency out.
            if(!ratesInfo.ContainsKey(Instance.Profile.DefaultCurrencyCode))
                ratesInfo.Add(Instance.Profile.DefaultCurrencyCode, 1);
            return ratesInfo;
        }
        /// <summary>
        /// Swaps the commas and dots it finds. The positions of both characters are collected from
        /// the unchanged string before any change, so a dot turned into a comma is not turned back
        /// by the second pass. Example: "1.5,2" gives dot list [1] and comma list [3] and returns
        /// "1,5.2".
        /// </summary>
        private static String changeCommaDot(String t)
        {

            String s = "";
            List<Int32> lstComma = new List<int>();
            List<Int32> lstDot = new List<int>();
            int cho = 0;
            while (cho != -1)
            {
                cho = t.IndexOf(".", cho + 1, StringComparison.InvariantCultureIgnoreCase);
                if (cho >= 0)
                    lstDot.Add(cho);
            }
            int cho2 = 0;
            while (cho2 != -1)
            {
                cho2 = t.IndexOf(",", cho2 + 1, StringComparison.InvariantCultureIgnoreCase);
                if (cho2 >= 0)
                    lstComma.Add(cho2);
            }
            if (lstDot.Count <= 0 && lstComma.Count <= 0)
                s = t;
            else
            {
                char[] chars = t.ToCharArray();
                if (lstDot.Count > 0)
                {
                    foreach (int i in lstDot)
                        chars[i] = ',';
                }
                if (lstComma.Count > 0)
                {
                    foreach (int i in lstComma)
                        chars[i] = '.';
                }
                s = new String(chars);

            }
            return s;
        }

        /// <summary>
        /// Writes the rates in the Rates/Rate shape that GetRates reads and replaces the whole
        /// file. Values use double.ToString() with the current culture, which is why GetRates
        /// retries with commas and dots swapped. Any failure is swallowed and not reported to the
        /// caller.
        /// </summary>
        public void SaveRates(Dictionary<string, double> ratesInfo)
        {
            try
            {
                XmlDocument doc = new XmlDocument();
                XmlNode root = doc.CreateNode(XmlNodeType.Element, "Rates", "");
                doc.AppendChild(root);
                foreach (String st in ratesInfo.Keys)
                {
                    XmlNode node = doc.CreateNode(XmlNodeType.Element, "Rate", "");
                    root.AppendChild(node);
                    XmlAttribute cAttribute = doc.CreateAttribute("CurrencyCode");
                    cAttribute.Value = st;
                    node.Attributes.Append(cAttribute);
                    XmlAttribute vAttribute = doc.CreateAttribute("Value");
                    vAttribute.Value = ratesInfo[st].ToString();
                    node.Attributes.Append(vAttribute);
                }
                doc.Save(Config.RatingsFile);

            }
            catch (Exception)
            {

            }
        }

        /// <summary>
        /// Writes a zip at path holding the profile list file and, for each profile whose data file
        /// exists, that data file plus the .xml files of its bank and summary-view folders. An
        /// existing file at path is deleted first, even when the method then throws because the
        /// list is empty. Any failure while writing returns false rather than throwing.
        /// </summary>
        public bool exportAllProfiles(string path)
        {
            if (File.Exists(path))
                File.Delete(path);

            bool res;
            if (profiles != null && profiles.Count > 0)
            {
                try
                {
                    byte[] buffer = new byte[4096];           // 4K is optimum

                    using (ZipOutputStream zipout = new ZipOutputStream(File.Create(path)))
                    {
                        // Level 0 stores entries without compression.
                        zipout.SetLevel(0);

                        ZipEntry profilesEntry = new ZipEntry(Path.GetFileName(Config.ProfileFile));
                        zipout.PutNextEntry(profilesEntry);
                        // The list file is copied as it is on disk, so profiles whose data file is
                        // missing are still listed in the archive although no files of theirs
                        // follow.
                        using (FileStream streamReader = File.OpenRead(Config.ProfileFile))
                        {
                            StreamUtils.Copy(streamReader, zipout, buffer);
                        }
                        foreach (Profile pro in profiles)
                        {
                            if (File.Exists(pro.DataLocationPath))
                            {
                                //profileName to folderName
                                var profName = new DirectoryInfo(Path.GetDirectoryName(pro.DataLocationPath)).Name;
                                // Entries are grouped by the name of the folder holding the data
                                // file, not by the profile name; importFile rebuilds this path
                                // from the profile name, so the two must agree. Example: data at
                                // ...\Home\Home.profile gives the entry
                                // Profiles\Home\Home.profile.
                                String basePath = "Profiles\\" + profName;

                                //Profile
                                String zipfile = Path.Combine(basePath, Path.GetFileName(pro.DataLocationPath));
                                ZipEntry myEntry = new ZipEntry(zipfile);
                                zipout.PutNextEntry(myEntry);
                                using (FileStream streamReader = File.OpenRead(pro.DataLocationPath))
                                {
                                    StreamUtils.Copy(streamReader, zipout, buffer);
                                }

                                //Bank
                                String bankPath = Config.getBankFolder(pro.Name);
                                // The order data file, bank files, view files matters: importFile
                                // reads the entries sequentially and ends each group at the first
                                // entry outside it.
                                if (Directory.Exists(bankPath))
                                {
                                    zipfile = Path.Combine(basePath, Config.BankFolderName);
                                    //get Files
                                    string[] arrFiles = Directory.GetFiles(bankPath);
                                    if (arrFiles.Length > 0)
                                    {
                                        foreach (String file in arrFiles)
                                        {
                                            // Only .xml files are taken, and the comparison is
                                            // case-sensitive, so a file ending in .XML is not
                                            // included.
                                            if (Path.GetExtension(file) == ".xml")
                                            {
                                                String zipfileWithPath = Path.Combine(zipfile, Path.GetFileName(file));
                                                myEntry = new ZipEntry(zipfileWithPath);
                                                zipout.PutNextEntry(myEntry);
                                                using (FileStream streamReader = File.OpenRead(file))
                                                {
                                                    StreamUtils.Copy(streamReader, zipout, buffer);
                                                }
                                            }

                                        }
                                    }
                                }
                                //Views
                                String viewPath = Config.getSummaryViewsFolder(pro.Name);
                                if (Directory.Exists(viewPath))
                                {
                                    zipfile = Path.Combine(basePath, Config.SummaryViewsFolderName);
                                    //get Files

                                    string[] arrFiles = Directory.GetFiles(viewPath);
                                    if (arrFiles.Length > 0)
                                    {
                                        foreach (String file in arrFiles)
                                        {
                                            if (Path.GetExtension(file) == ".xml")
                                            {
                                                String zipfileWithPath = Path.Combine(zipfile, Path.GetFileName(file));
                                                myEntry = new ZipEntry(zipfileWithPath);
                                                zipout.PutNextEntry(myEntry);
                                                using (FileStream streamReader = File.OpenRead(file))
                                                {
                                                    StreamUtils.Copy(streamReader, zipout, buffer);
                                                }
                                            }

                                        }
                                    }
                                }
                            }
                        }
                    }
                    res = true;
                }
                catch (Exception)
                {
                    res = false;
                }
            }
            else
                throw new ApplicationException("No profiles exist");
            return res;
        }
        /// <summary>
        /// Exports one profile from the in-memory list in the same layout as exportAllProfiles,
        /// except that the first entry holds this single Profile serialized instead of the list
        /// file. The name checks run only after any existing file at path has been deleted; an
        /// empty or unknown name throws ArgumentException.
        /// </summary>
        public bool exportProfile(String profileName, String path)
        {
            if (File.Exists(path))
                File.Delete(path);
            if (String.IsNullOrEmpty(profileName))
                throw new ArgumentException("Profile argument is null!");
            Profile pro = null;
            foreach (Profile p in profiles)
            {
                if (p.Name == profileName)
                {
                    pro = p;
                    break;
                }
            }
            if (pro == null)
                throw new ArgumentException("Profile doesn´t exist! ProfileName: " + profileName);

            bool res;
            try
            {
                byte[] buffer = new byte[4096];           // 4K is optimum

                using (ZipOutputStream zipout = new ZipOutputStream(File.Create(path)))
                {
                    zipout.SetLevel(0);

                    // The entry takes the list file's name, but its content is one Profile
                    // element, which is why importProfile reads it with a Profile serializer.
                    ZipEntry profilesEntry = new ZipEntry(Path.GetFileName(Config.ProfileFile));
                    zipout.PutNextEntry(profilesEntry);
                    XmlSerializer serializer = new XmlSerializer(pro.GetType());
                    serializer.Serialize(zipout, pro);
                    // When the data file is missing, the archive holds only the profile entry and
                    // the method still returns true.
                    if (File.Exists(pro.DataLocationPath))
                    {
                        //profileName to folderName
                        var profName = new DirectoryInfo(Path.GetDirectoryName(pro.DataLocationPath)).Name;
                        String basePath = "Profiles\\" + profName;
                        //Profile
                        String zipfile = Path.Combine(basePath, Path.GetFileName(pro.DataLocationPath));
                        ZipEntry myEntry = new ZipEntry(zipfile);
                        zipout.PutNextEntry(myEntry);
                        using (FileStream streamReader = File.OpenRead(pro.DataLocationPath))
                        {
                            StreamUtils.Copy(streamReader, zipout, buffer);
                        }

                        //Bank
                        String bankPath = Config.getBankFolder(pro.Name);
                        if (Directory.Exists(bankPath))
                        {
                            zipfile = Path.Combine(basePath, Config.BankFolderName);
                            //get Files
                            string[] arrFiles = Directory.GetFiles(bankPath);
                            if (arrFiles.Length > 0)
                            {
                                foreach (String file in arrFiles)
                                {
                                    if (Path.GetExtension(file) == ".xml")
                                    {
                                        String zipfileWithPath = Path.Combine(zipfile, Path.GetFileName(file));
                                        myEntry = new ZipEntry(zipfileWithPath);
                                        zipout.PutNextEntry(myEntry);
                                        using (FileStream streamReader = File.OpenRead(file))
                                        {
                                            StreamUtils.Copy(streamReader, zipout, buffer);
                                        }
                                    }

                                }
                            }
                        }
                        //Views
                        String viewPath = Config.getSummaryViewsFolder(pro.Name);
                        if (Directory.Exists(viewPath))
                        {
                            zipfile = Path.Combine(basePath, Config.SummaryViewsFolderName);
                            //get Files
                            string[] arrFiles = Directory.GetFiles(viewPath);
                            if (arrFiles.Length > 0)
                            {
                                foreach (String file in arrFiles)
                                {
                                    if (Path.GetExtension(file) == ".xml")
                                    {
                                        String zipfileWithPath = Path.Combine(zipfile, Path.GetFileName(file));
                                        myEntry = new ZipEntry(zipfileWithPath);
                                        zipout.PutNextEntry(myEntry);
                                        using (FileStream streamReader = File.OpenRead(file))
                                        {
                                            StreamUtils.Copy(streamReader, zipout, buffer);
                                        }
                                    }

                                }
                            }
                        }
                    }
                }
                res = true;
            }
            catch (Exception)
            {
                res = false;
            }
            return res;
        }

        /// <summary>
        /// Reads the profile list from the first entry named exactly Profiles.xml and stops there.
        /// Returns null when the backup is missing, no such entry exists, or the entry can't be
        /// read as a list, since read errors are swallowed. Its Profile objects carry the Name and
        /// DataLocationPath that importFile uses to find their entries.
        /// </summary>
        public List<Profile> importProfiles(String pathToBackup)
        {
            if (!File.Exists(pathToBackup))
                return null;
            List<Profile> lstProf = null;
            ZipEntry curEntry = null;
            using (ZipInputStream zip = new ZipInputStream(File.OpenRead(pathToBackup)))
            {
                try
                {
                    while ((curEntry = zip.GetNextEntry()) != null)
                    {
                        if (curEntry.Name == "Profiles.xml")
                        {
                            XmlSerializer serializer = new XmlSerializer(typeof(List<Profile>));
                            Object ob = serializer.Deserialize(zip);
                            if (ob != null)
                                lstProf = (List<Profile>)ob;
                            break;
                        }
                    }
                }
                catch (Exception)
                {
                }
            }
            return lstProf;
        }

        /// <summary>
        /// Reads a backup written by exportProfile and returns its profile in a one-item list. All
        /// entries are scanned, and only the first Profiles.xml entry that deserializes is kept. A
        /// Profiles.xml holding a list does not deserialize as one Profile; the error is swallowed
        /// and the result is null.
        /// </summary>
        public List<Profile> importProfile(String pathToBackup)
        {
            if (!File.Exists(pathToBackup))
                return null;
            List<Profile> lstProf = null;
            ZipEntry curEntry = null;
            using (ZipInputStream zip = new ZipInputStream(File.OpenRead(pathToBackup)))
            {
                try
                {
                    while ((curEntry = zip.GetNextEntry()) != null)
                    {

                        if (curEntry.Name == "Profiles.xml")
                        {
                            XmlSerializer serializer = new XmlSerializer(typeof(Profile));
                            Object ob = serializer.Deserialize(zip);
                            if (ob != null)
                            {
                                Profile pro = (Profile)ob;
                                if (lstProf == null)
                                    lstProf = new List<Profile>() { pro };
                            }
                        }
                    }
                }
                catch (Exception)
                {
                }
            }
            return lstProf;
        }

        /// <summary>
        /// Exact, case-sensitive match on Name against the in-memory list; false when the list is
        /// empty.
        /// </summary>
        public bool profileExist(String profileName)
        {
            if (profiles != null && profiles.Count > 0)
            {
                foreach (Profile p in profiles)
                {
                    if (p.Name == profileName)
                        return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Copies each given profile out of the backup and adds it to the list under its NewName.
        /// importFile runs first because it finds archive entries by the old Name and writes into a
        /// folder named NewName; only after it succeeds is Name overwritten. A failed profile makes
        /// the result false, but the others still run, and the list is saved afterwards either way.
        /// </summary>
        public bool import(List<Profile> work, String pathToBackup)
        {
            bool ret = true;
            foreach (Profile pro1 in work)
            {
                // Same folder and file name that importFile creates under Config.ProfileFolder.
                String newLocation = pro1.NewName + "\\" + pro1.NewName + ".profile";
                if (importFile(pathToBackup, pro1))
                {
                    //remove old profile
                    Profile oldProf = profiles.Find(p => { return p.Name == pro1.NewName; });
                    if (oldProf != null)
                    {
                        profiles.Remove(oldProf);
                    }
                    pro1.Name = pro1.NewName;
                    pro1.DataLocation = newLocation;
                    pro1.NewName = null;
                    pro1.UseAsDefaultProfile = false;
                    profiles.Add(pro1);

                }
                else
                    ret = false;
            }
            // Clears the default flag on all profiles, existing ones included, so none is marked
            // default after an import.
            foreach (Profile pro in profiles)
                pro.UseAsDefaultProfile = false;
            SaveProfileList();
            return ret;
        }
        /// <summary>
        /// Copies one profile's files from the backup into Config.ProfileFolder\NewName: the data
        /// file as NewName.profile, then the bank and summary-view files into their folders.
        /// Returns false when the backup or the data entry is missing or any step throws; once the
        /// data entry is found and copied, missing bank or view entries still give true.
        /// </summary>
        private bool importFile(String pathToBackup, Profile pro)
        {
            if (!File.Exists(pathToBackup))
                return false;

            try
            {
                byte[] buffer = new byte[4096];
                String profName = pro.Name;
                // Trailing dots are stripped before the entry path is built. The folder name that
                // export recorded can lack them, since Windows drops trailing dots from directory
                // names. Example: a profile named "Home.." is looked up under "Profiles/Home/".
                while (profName.EndsWith("."))
                    profName = profName.Substring(0, profName.Length - 1);

                // Uses forward slashes while export writes backslashes; each entry name goes
                // through Replace before comparing, so both forms match.
                String myPath = "Profiles/" + profName + "/" + Path.GetFileName(pro.DataLocationPath);

                using (ZipInputStream zip = new ZipInputStream(File.OpenRead(pathToBackup)))
                {
                    ZipEntry curEntry;
                    // Skips entries until the data file; running out of entries returns false
                    // before any folder is created.
                    do
                    {
                        curEntry = zip.GetNextEntry();
                        if (curEntry == null)
                            return false;
                    }
                    while (curEntry.Name.Replace('\\', '/') != myPath);
                    //profile
                    String dic = Path.Combine(Config.ProfileFolder, pro.NewName);
                    if (!Directory.Exists(dic))
                        Directory.CreateDirectory(dic);
                    String newFilePath = Path.Combine(dic, pro.NewName + ".profile");
                    using (System.IO.FileStream streamWriter = System.IO.File.Create(newFilePath))
                    {
                        // ZipInputStream returns only the current entry's data, so this copies
                        // just the data file.
                        StreamUtils.Copy(zip, streamWriter, buffer);
                    }
                    //Bank
                    var proFolder = "Profiles/" + profName + "/" + Config.BankFolderName;
                    var dest = Path.Combine(dic, Config.BankFolderName);
                    // The bank and views folders are created even when the archive holds no files
                    // for them.
                    if (!Directory.Exists(dest))
                        Directory.CreateDirectory(dest);

                    // Bank files are the entries that directly follow the data file; the first
                    // entry whose name doesn't contain the bank folder path ends the loop and
                    // stays in curEntry for the views step. Contains is used, not a prefix test,
                    // and any subfolders are flattened by Path.GetFileName.
                    while ((curEntry = zip.GetNextEntry()) != null && curEntry.Name.Replace('\\', '/').Contains(proFolder))
                    {
                        String newBankFilePath = Path.Combine(dest, Path.GetFileName(curEntry.Name.Replace('\\', '/')));

                        using (System.IO.FileStream streamWriter = System.IO.File.Create(newBankFilePath))
                        {
                            StreamUtils.Copy(zip, streamWriter, buffer);
                        }
                    }
                    //Views
                    var viewFolder = "Profiles/" + profName + "/" + Config.SummaryViewsFolderName;
                    var viewDest = Path.Combine(dic, Config.SummaryViewsFolderName);
                    if (!Directory.Exists(viewDest))
                        Directory.CreateDirectory(viewDest);
                    // isFirst makes the first test reuse the entry that ended the bank loop
                    // instead of reading past it. Example: with entries data, bank\a.xml,
                    // views\v.xml, the bank loop copies a.xml and stops on v.xml, and the first
                    // views test checks v.xml without reading further. If the bank loop ended at
                    // the archive's end, curEntry is null and no views are copied.
                    Boolean isFirst = true;
                    while ((isFirst ? curEntry != null : (curEntry = zip.GetNextEntry()) != null) && curEntry.Name.Replace('\\', '/').Contains(viewFolder))
                    {
                        isFirst = false;
                        String newViewFilePath = Path.Combine(viewDest, Path.GetFileName(curEntry.Name.Replace('\\', '/')));
                        using (System.IO.FileStream streamWriter = System.IO.File.Create(newViewFilePath))
                        {
                            StreamUtils.Copy(zip, streamWriter, buffer);
                        }
                    }

                    // Returns from inside the using block, so the archive stream is closed on this
                    // path as well as on the early false return.
                    return true;

                }


            }
            catch (Exception)
            {
                return false;
            }

        }
    }
}
