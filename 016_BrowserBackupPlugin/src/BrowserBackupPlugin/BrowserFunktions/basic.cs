using System;
using System.Collections.Generic;
using System.IO;
using Commons.AbsStates.XmlAccess;
using Commons.DataManager;
using Commons.DataManager.BrowserTypeFinder;
using RalreVex.Environment.Helper;

namespace BrowserBackupPlugin.BrowserFunktions
{
    public class browserNames
    {
        /// <summary>
        /// The browser a backup came from, as written into its descriptor.
        /// </summary>
        public enum Browsername
        {
            InternetExplorer,
            FireFox,
            FireFox3,
            Netscape,
            Safari,
            Chrome,
            Opera,
            Opera10,
            ObleNorBrowser
        }
    }

    /// <summary>
    /// A browser's backup handler. Each kind of data (bookmarks, history, cookies, passwords,
    /// contacts, settings, certificates, form data, add-ons) is a folder (p_&lt;kind&gt;path) and the
    /// files in it (p_&lt;kind&gt;name: names or a pattern, ';' between them; empty for the whole folder).
    /// A backup packs the files into a zip with the backup's descriptor (browser.xml); a restore
    /// copies them back from the unpacked zip.
    /// </summary>
    public abstract class basic
    {
        /// <summary>
        /// A backup's descriptor.
        /// </summary>
        public class BrowserObject
        {
            public string browsername;
            public string createdDate;
            public string comment;
            public string browserVersion;
        }

        protected const string xmlfile = "browser.xml";

        // What the unpacked backup says of itself (see dezipp), and the choices for the next backup
        // or restore.
        public static string BrowserName = string.Empty;
        public static string DateTime = string.Empty;
        public static string CurrentComment = string.Empty;
        public static string BrowserVersion = string.Empty;
        public static string CurrentProfileName;
        public static string password;

        public static string BrowserSettingsFolderBasePath =
            Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "ObleNorBrowser");

        public static string OblenorBrowserBbuPath = Path.Combine(BrowserSettingsFolderBasePath, "bbu");

        protected readonly List<string> list = new List<string>();
        protected string p_unzippath = StaticDataManager.TempDirectoryPath + Path.DirectorySeparatorChar;
        protected string p_bookmarkpath, p_bookmarkname, p_historypath, p_historyname, p_cookiepath, p_cookiename,
                         p_passwordpath, p_passwordname, p_contactpath, p_contactname, p_settingspath, p_settingsname,
                         p_zertificatepath, p_zertificatename, p_formdatapath, p_formdataname, p_addonspath, p_addonsname;

        public string CurrentBrowserName { get; protected set; }

        /// <summary>
        /// The browser the handler is for.
        /// </summary>
        public abstract BrowserType BrowserType { get; }

        public bool IsInstalled
        {
            get { return BrowserFinder.IsBrowserVersionInstalled(BrowserType); }
        }

        public static basic[] GetBrowserFunktions()
        {
            return new basic[]
            {
                new InternetExplorer(), new FireFox2(), new FireFox3(), new Netscape(), new Safari(), new Chrome(),
                new Opera(), new Opera10(), new OnlineBrowserBackup()
            };
        }

        /// <summary>
        /// Packs the browser's data and its descriptor into the zip, encrypted when a password is given.
        /// </summary>
        public void SaveBackup(string zipFile, string zipPassword)
        {
            list.Clear();
            CreateBrowserNameXML();
            list.Add(p_unzippath + xmlfile);
            CopyBookMarks(true, null);
            CopyHistory(true, null);
            CopyCookie(true, null);
            CopyPassword(true, null);
            CopyContact(true, null);
            CopySettings(true, null);
            CopyZertificate(true, null);
            CopyFormData(true, null);
            CopyAddOns(true, null);
            new ziplip().writeinzip(zipFile, list, zipPassword);
        }

        /// <summary>
        /// Unpacks a backup (with the password set in basic.password) into the temp folder's
        /// "browserdata" and reads its descriptor; returns that folder.
        /// </summary>
        public static string dezipp(string zipFile)
        {
            string folder = Path.Combine(StaticDataManager.TempDirectoryPath, "browserdata");
            StaticDataManager.RecursivelyDeleteFilesOrDirectories(folder);
            Directory.CreateDirectory(folder);
            new ziplip().DecompressFile(zipFile, folder);
            var browser = SerializationHelper.Deserialize(typeof(BrowserObject), Path.Combine(folder, xmlfile)) as BrowserObject;
            if (browser != null)
            {
                BrowserName = browser.browsername;
                DateTime = browser.createdDate;
                CurrentComment = browser.comment;
                BrowserVersion = browser.browserVersion;
            }
            return folder;
        }

        public static string GetOblenorBrowserBbuFilePath()
        {
            return Path.Combine(Path.Combine(StaticDataManager.TempDirectoryPath, "browserdata"), "bbu.zip");
        }

        public virtual void CreateBrowserNameXML()
        {
            Directory.CreateDirectory(StaticDataManager.TempDirectoryPath);
            var browserObject = new BrowserObject
            {
                browsername = CurrentBrowserName,
                createdDate = System.DateTime.Now.ToString(),
                comment = CurrentComment,
                browserVersion = CurrentBrowserVersion(BrowserType)
            };
            SerializationHelper.Serialize(browserObject, p_unzippath + xmlfile);
        }

        public static string CurrentBrowserVersion(BrowserType type)
        {
            Browser browser = BrowserFinder.GetBrowserByType(type);
            return browser == null || browser.BrowserVersion == null ? string.Empty : browser.BrowserVersion;
        }

        /// <summary>
        /// A restore must not write into the files of a running browser.
        /// </summary>
        protected void Check_BrowserOpen()
        {
            if (BrowserFinder.IsBrowserRunning(BrowserType))
                throw new InvalidOperationException(StaticLanguageManager.language.GetEntry("_CloseBrowserFirst", CurrentBrowserName));
        }

        public virtual string CopyBookMarks(bool export, string importpath) { return Copy(export, importpath, p_bookmarkpath, p_bookmarkname); }
        public virtual string CopyHistory(bool export, string importpath) { return Copy(export, importpath, p_historypath, p_historyname); }
        public virtual string CopyCookie(bool export, string importpath) { return Copy(export, importpath, p_cookiepath, p_cookiename); }
        public virtual string CopyPassword(bool export, string importpath) { return Copy(export, importpath, p_passwordpath, p_passwordname); }
        public virtual string CopyContact(bool export, string importpath) { return Copy(export, importpath, p_contactpath, p_contactname); }
        public virtual string CopySettings(bool export, string importpath) { return Copy(export, importpath, p_settingspath, p_settingsname); }
        public virtual string CopyZertificate(bool export, string importpath) { return Copy(export, importpath, p_zertificatepath, p_zertificatename); }
        public virtual string CopyFormData(bool export, string importpath) { return Copy(export, importpath, p_formdatapath, p_formdataname); }
        public virtual string CopyAddOns(bool export, string importpath) { return Copy(export, importpath, p_addonspath, p_addonsname); }

        /// <summary>
        /// The ObleNor browser's own backup file, from the unpacked backup into its folder.
        /// </summary>
        public void CopyOblenorBbuFileToBeRestored()
        {
            string bbu = GetOblenorBrowserBbuFilePath();
            if (!File.Exists(bbu))
                return;
            Directory.CreateDirectory(OblenorBrowserBbuPath);
            File.Copy(bbu, Path.Combine(OblenorBrowserBbuPath, Path.GetFileName(bbu)), true);
        }

        /// <summary>
        /// Backup: lists the files (or the folder) to pack. Restore: copies them from importpath
        /// into the folder. Empty when done, else the error's text.
        /// </summary>
        private string Copy(bool export, string importpath, string path, string names)
        {
            if (string.IsNullOrEmpty(path))
                return string.Empty;
            try
            {
                if (!export)
                    Check_BrowserOpen();
                if (string.IsNullOrEmpty(names))
                {
                    string folder = Path.Combine(importpath ?? string.Empty, Path.GetFileName(path));
                    if (export && Directory.Exists(path) && !list.Contains(path))
                        list.Add(path);
                    else if (!export && Directory.Exists(folder))
                        CopyDirectory(folder, path);
                    return string.Empty;
                }
                foreach (string name in names.Split(';'))
                {
                    foreach (string file in FileXmlHelper.GetFilesList(Path.Combine(export ? path : importpath, name)))
                    {
                        if (export)
                        {
                            if (!list.Contains(file))
                                list.Add(file);
                        }
                        else
                        {
                            Directory.CreateDirectory(path);
                            File.Copy(file, Path.Combine(path, Path.GetFileName(file)), true);
                        }
                    }
                }
                return string.Empty;
            }
            catch (Exception ex)
            {
                return ex.ToString();
            }
        }

        private static void CopyDirectory(string source, string destination)
        {
            Directory.CreateDirectory(destination);
            foreach (string file in Directory.GetFiles(source))
                File.Copy(file, Path.Combine(destination, Path.GetFileName(file)), true);
            foreach (string dir in Directory.GetDirectories(source))
                CopyDirectory(dir, Path.Combine(destination, Path.GetFileName(dir)));
        }
    }
}
