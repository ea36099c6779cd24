using System;
using System.IO;
using Commons.DataManager;
using Commons.DataManager.BrowserTypeFinder;

namespace BrowserBackupPlugin.BrowserFunktions
{
    public class InternetExplorer : basic
    {
        public InternetExplorer()
        {
            CurrentBrowserName = browserNames.Browsername.InternetExplorer.ToString();
            p_bookmarkpath = Environment.GetFolderPath(Environment.SpecialFolder.Favorites);
            p_cookiepath = Environment.GetFolderPath(Environment.SpecialFolder.Cookies);
            p_historypath = Environment.GetFolderPath(Environment.SpecialFolder.History);
        }

        public override BrowserType BrowserType { get { return BrowserType.INTERNET_EXPLORER; } }
    }

    /// <summary>
    /// Firefox 2: its files in the chosen profile (basic.CurrentProfileName), else in the first one.
    /// </summary>
    public class FireFox2 : basic
    {
        protected readonly string profilesPath;

        /// <summary>
        /// The program's own place of the Firefox profiles, where Commons' UserProfileFinder finds them.
        /// </summary>
        protected static string FirefoxProfilesPath
        {
            get { return Path.Combine(Path.Combine(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Mozilla"), "Firefox"), "Profiles"); }
        }

        public FireFox2() : this(FirefoxProfilesPath)
        {
            CurrentBrowserName = browserNames.Browsername.FireFox.ToString();
            SetFiles("bookmarks.html", "history.dat", "cookies.txt", "signons*.txt;key3.db", "cert8.db", "formhistory.dat");
        }

        protected FireFox2(string profilesPath)
        {
            this.profilesPath = profilesPath;
        }

        public override BrowserType BrowserType { get { return BrowserType.FIREFOX_2; } }

        public string[] GetProfiles()
        {
            return (UserProfileFinder.GetProfiles(profilesPath) ?? new System.Collections.Generic.List<string>()).ToArray();
        }

        protected void SetFiles(string bookmarks, string history, string cookies, string passwords, string certificates, string formData)
        {
            string profile = ProfileFolder();
            p_bookmarkpath = p_historypath = p_cookiepath = p_passwordpath = p_settingspath = p_zertificatepath = p_formdatapath = profile;
            p_bookmarkname = bookmarks;
            p_historyname = history;
            p_cookiename = cookies;
            p_passwordname = passwords;
            p_settingsname = "prefs.js";
            p_zertificatename = certificates;
            p_formdataname = formData;
            p_addonspath = profile == null ? null : Path.Combine(profile, "extensions");
        }

        /// <summary>
        /// A profile's folder is named "&lt;key&gt;.&lt;profile name&gt;".
        /// </summary>
        private string ProfileFolder()
        {
            if (!Directory.Exists(profilesPath))
                return null;
            foreach (string folder in Directory.GetDirectories(profilesPath))
            {
                string name = Path.GetFileName(folder);
                if (name.Contains(".") && (CurrentProfileName == null || name.Substring(name.IndexOf('.') + 1) == CurrentProfileName))
                    return folder;
            }
            return null;
        }
    }

    public class FireFox3 : FireFox2
    {
        public FireFox3() : this(FirefoxProfilesPath)
        {
            CurrentBrowserName = browserNames.Browsername.FireFox3.ToString();
        }

        protected FireFox3(string profilesPath) : base(profilesPath)
        {
            SetFiles("places.sqlite", "places.sqlite", "cookies.sqlite", "logins.json;key4.db", "cert9.db", "formhistory.sqlite");
        }

        public override BrowserType BrowserType { get { return BrowserType.FIREFOX_3; } }
    }

    /// <summary>
    /// Netscape Navigator 9 keeps its profiles as Firefox 3 does.
    /// </summary>
    public class Netscape : FireFox3
    {
        public Netscape() : base(Path.Combine(Path.Combine(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Netscape"), "Navigator"), "Profiles"))
        {
            CurrentBrowserName = browserNames.Browsername.Netscape.ToString();
        }

        public override BrowserType BrowserType { get { return BrowserType.NAVIGATOR; } }
    }

    public class Safari : basic
    {
        public Safari()
        {
            CurrentBrowserName = browserNames.Browsername.Safari.ToString();
            string folder = Path.GetDirectoryName(BrowserFinder.PreferedSafariConfigFilePath);
            p_bookmarkpath = p_historypath = p_settingspath = p_formdatapath = folder;
            p_bookmarkname = "Bookmarks.plist";
            p_historyname = "History.plist";
            p_settingsname = "Preferences.plist";
            p_formdataname = "Form Values";
            p_cookiepath = Path.Combine(folder, "Cookies");
            p_cookiename = "Cookies.plist";
        }

        public override BrowserType BrowserType { get { return BrowserType.SAFARI; } }
    }

    public class Chrome : basic
    {
        public Chrome()
        {
            CurrentBrowserName = browserNames.Browsername.Chrome.ToString();
            string profile = Path.Combine(BrowserFinder.GetChromeUserDataPath(), "Default");
            p_bookmarkpath = p_historypath = p_cookiepath = p_passwordpath = p_settingspath = p_formdatapath = profile;
            p_bookmarkname = "Bookmarks";
            p_historyname = "History";
            p_cookiename = "Cookies";
            p_passwordname = "Login Data";
            p_settingsname = "Preferences";
            p_formdataname = "Web Data";
            p_addonspath = Path.Combine(profile, "Extensions");
        }

        public override BrowserType BrowserType { get { return BrowserType.CHROME; } }
    }

    public class Opera : basic
    {
        public Opera()
        {
            CurrentBrowserName = browserNames.Browsername.Opera.ToString();
            string profile = BrowserFinder.GetOperaProfileDir(Environment.SpecialFolder.ApplicationData);
            p_bookmarkpath = p_historypath = p_cookiepath = p_passwordpath = p_contactpath = p_settingspath = p_zertificatepath = profile;
            p_bookmarkname = "opera6.adr;bookmarks.adr";
            p_historyname = "global_history.dat";
            p_cookiename = "cookies4.dat";
            p_passwordname = "wand.dat";
            p_contactname = "contacts.adr";
            p_settingsname = "operaprefs.ini";
            p_zertificatename = "opcert6.dat";
            p_addonspath = Path.Combine(profile, "widgets");
        }

        public override BrowserType BrowserType { get { return BrowserType.OPERA; } }
    }

    public class Opera10 : Opera
    {
        public Opera10()
        {
            CurrentBrowserName = browserNames.Browsername.Opera10.ToString();
        }

        public override BrowserType BrowserType { get { return BrowserType.OPERA_10; } }
    }
}
