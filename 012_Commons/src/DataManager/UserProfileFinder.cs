/*
 * Finds Mozilla Firefox and Navigator profile folders under the user's application data folder and
 * keeps, in two static lists, the profile names chosen for scanning. InitUserProfiles checks which
 * browsers are installed and passes each existing profiles folder to LetUserChooseProfile. That
 * method reads the names through GetProfiles, falls back to GetDefaultProfileNameList when none
 * are found, opens ChooseProfileForm when several exist and no choice was made yet, and otherwise
 * takes the single one. GetReaderForSelectedProfile and GetMozillaProfileDir later match file
 * paths and folder names against these lists. A failure inside LetUserChooseProfile adds that
 * browser type to the ignored types.
 */
using System;
using System.Collections.Generic;
using System.IO;
using Commons.GUI;
using Commons.Helper;

namespace Commons.DataManager
{
    public class UserProfileFinder
    {
        /// <summary>
        /// An empty list means no profile has been chosen for that browser yet, which
        /// LetUserChooseProfile checks before asking again; the setters below replace the list
        /// object rather than adding to it.
        /// </summary>
        public static List<string> enabledFirefoxProfileNames = new List<string>();
        public static List<string> enabledNavigatorProfileNames = new List<string>();

        public static List<string> GetProfiles(string profilesDirPath)
        {
            try
            {
                // A missing folder yields an empty list; null is returned only after an exception
                // has been logged.
                if (!Directory.Exists(profilesDirPath))
                {
                    Logger.LogError("Path for Firefox profiles NOT found: " + profilesDirPath);
                    return new List<string>();
                }
                string[] profileDirekctories = Directory.GetDirectories(profilesDirPath);
                List<string> profiles = new List<string>();
                foreach (string profileDirekctory in profileDirekctories)
                {
                    DirectoryInfo profDir = new DirectoryInfo(profileDirekctory);
                    // Only folder names containing a dot count, and the name is the text after the
                    // first dot: "abc123.default" gives "default", "a.b.c" gives "b.c".
                    if (profDir.Name.Contains(".") )
                    {
                        int begin = profDir.Name.IndexOf(".")+1;
                        profiles.Add(profDir.Name.Substring (begin, profDir.Name.Length - begin));
                    }
                }
                return profiles;
            }
            catch (Exception ex)
            {
                Logger.HandleFatalException (ex);
            }
            return null;
        }

        public static void SetEnabledNavigatorProfile(List<string> names)
        {
            enabledNavigatorProfileNames = names;
        }

        public static void SetEnabledFirefoxProfile(List<string> names)
        {
            enabledFirefoxProfileNames = names;
        }

        /// <summary>
        /// Returns the first reader whose file path, looked up in filePathReaderMapping, contains
        /// any enabled name for the browser type plus "\Profiles". Other browser types, a null
        /// reader list (which is logged), no match or an exception all give null.
        /// </summary>
        public static StreamReader GetReaderForSelectedProfile(List<StreamReader> readers, BrowserTypeFinder.BrowserType bType)
        {
            try
            {
                if (readers == null)
                {
                    Logger.LogError("getReaderForSelectedProfile: readers = null");
                }
                if (bType == BrowserTypeFinder.BrowserType.FIREFOX_2 || bType == BrowserTypeFinder.BrowserType.FIREFOX_3 ||
                    bType == BrowserTypeFinder.BrowserType.NAVIGATOR)
                {
                    List<string> names;
                    string profileType;
                    // Both branches use the same folder marker; only the list of enabled names
                    // differs.
                    if (bType == BrowserTypeFinder.BrowserType.NAVIGATOR)
                    {
                        names = enabledNavigatorProfileNames;
                        profileType = "\\Profiles";
                    }
                    else
                    {
                        names = enabledFirefoxProfileNames;
                        profileType = "\\Profiles";
                    }
                    if (readers != null)
                    {
                        foreach (StreamReader reader in readers)
                        {
                            string FilePath = FileFinder.StaticFileFinder.filePathReaderMapping[reader];

                            foreach (string name in names)
                            {
                                // Matching is a case-sensitive substring test on the whole path,
                                // so a short name can match paths of other profiles that contain
                                // it.
                                if (FilePath.Contains(name) && FilePath.Contains(profileType))
                                {
                                    return reader;
                                }
                            }
                        }
                    }
                        
                }
            }
            catch (Exception ex)
            {
                Logger.HandleFatalException (ex);
            }

            return null;
        }

        /// <summary>
        /// this function detects all FF Profiles and lets the user Choose the profiels he wants to scan
        /// </summary>
        public static void InitUserProfiles (bool showInTaskbar)
        {
            try
            {
                // Firefox 2 and Firefox 3 share one profiles folder, so either being installed
                // leads to the same folder and a single choice.
                if ( BrowserTypeFinder.BrowserFinder.IsBrowserVersionInstalled (BrowserTypeFinder.BrowserType.FIREFOX_2 ) ||
                    BrowserTypeFinder.BrowserFinder.IsBrowserVersionInstalled(BrowserTypeFinder.BrowserType.FIREFOX_3))
                {
                    string test = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + @"\Mozilla\Firefox\Profiles";
                    if (Directory.Exists(test))
                    {
                        LetUserChooseProfile(test, showInTaskbar);
                    }
                }
                if (BrowserTypeFinder.BrowserFinder.IsBrowserVersionInstalled(BrowserTypeFinder.BrowserType.NAVIGATOR))
                {
                    string test = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + @"\Mozilla\Profiles";
                    if (Directory.Exists(test))
                    {
                        LetUserChooseProfile(test, showInTaskbar);
                    }
                }
            }
            catch (Exception ex)
            {
                Logger.HandleFatalException (ex);
            }
        }


        public static void LetUserChooseProfile(string profilesPath, bool showInTaskbar)
        {
            BrowserTypeFinder.BrowserType bType = BrowserTypeFinder.BrowserType.UNKNOWN_BROWSER_TYPE;
            try
            {
                // The Firefox test must come first because its path also contains "\Profiles".
                // Every Firefox folder is typed as FIREFOX_3, and any other path is left without
                // changes.
                if (profilesPath.Contains(@"\Firefox\Profiles"))
                {
                    bType = BrowserTypeFinder.BrowserType.FIREFOX_3;
                }
                else if (profilesPath.Contains(@"\Profiles"))
                {
                    bType = BrowserTypeFinder.BrowserType.NAVIGATOR;
                }
                else
                {
                    return;
                }


                string test = profilesPath;
                // Keeps only the text before the first '*'; a path without '*' is used unchanged.
                string profVerPath = test.Split('*')[0];
                List<string> profiles = GetProfiles(profVerPath);
                if (profiles.Count == 0)
                {
                    // The fallback returns a list holding a full prefs.js file path rather than a
                    // profile name. It can also return an empty list, which leads to the exception
                    // below, or throw itself.
                    profiles = GetDefaultProfileNameList(bType);
                }

                // The dialog opens only when several profiles exist and nothing is enabled yet for
                // this browser; the splash screen is closed first.
                if (profiles.Count > 1)
                {
                    if ((bType == BrowserTypeFinder.BrowserType.FIREFOX_3 && enabledFirefoxProfileNames.Count == 0) ||
                        bType == BrowserTypeFinder.BrowserType.NAVIGATOR && enabledNavigatorProfileNames.Count == 0)
                    {
                        SplashScreen.CloseForm();
                        ChooseProfileForm pFrm = new ChooseProfileForm(profiles, bType, showInTaskbar);
                        pFrm.ShowDialog();
                    }
                }
                else if (profiles.Count == 1)
                {
                    // A single profile is enabled automatically, but only if no profile was chosen
                    // earlier for that browser.
                    if (bType == BrowserTypeFinder.BrowserType.FIREFOX_3 && enabledFirefoxProfileNames.Count == 0)
                    {
                        List<string> list = new List<string>();
                        list.Add(profiles[0]);
                        enabledFirefoxProfileNames = list;
                    }
                    else if (bType == BrowserTypeFinder.BrowserType.NAVIGATOR && enabledNavigatorProfileNames.Count == 0)
                    {
                        List<string> list = new List<string>();
                        list.Add(profiles[0]);
                        enabledNavigatorProfileNames = list;
                    }
                }
                else
                {
                    // Reached when no profile was found at all; the catch below logs it and
                    // ignores the browser type.
                    throw new Exception(
                        "There are no profiles to scan, no Firefox Profile found in the path: " + profilesPath);
                }
            }
            catch (Exception ex)
            {
                // bType is still UNKNOWN_BROWSER_TYPE when the failure happened before the path
                // was classified.
                BrowserTypeFinder.BrowserFinder.AddIgnoredBrowserType(bType);
                Logger.LogException (ex);
            }
        }

        /// <summary>
        /// Looks first for a profile folder whose lowercased full path contains
        /// FF3_DEFAULT_PROFILENAME and holds prefs.js, then for any folder holding prefs.js. In
        /// both cases it returns a one-element list with that prefs.js path. A missing profiles
        /// folder gives an empty list.
        /// </summary>
        private static List<string> GetDefaultProfileNameList(BrowserTypeFinder.BrowserType bType)
        {
            string ff3ProfilDirPath = "(Path not found!)";
            try
            {
                string ff3ProfilesDir = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + @"\Mozilla\Firefox\Profiles";
                string navProfilesDir = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + @"\Mozilla\Profiles";
                ff3ProfilDirPath = bType == BrowserTypeFinder.BrowserType.NAVIGATOR ? navProfilesDir : ff3ProfilesDir;
                if (!Directory.Exists(ff3ProfilDirPath))
                {
                    return new List<string>();
                }
                // directly choose default dir or any existing dir
                string[] profiles = Directory.GetDirectories(ff3ProfilDirPath);
                foreach (string profile in profiles)
                {
                    if (profile.ToLower().Contains(StaticDataManager.FF3_DEFAULT_PROFILENAME) &&
                        File.Exists(profile + @"\prefs.js"))
                    {
                        List<string> list = new List<string>();
                        list.Add(profile + @"\prefs.js");
                        return list;
                    }
                }
                foreach (string profile in profiles)
                {
                    if (File.Exists(profile + @"\prefs.js"))
                    {
                        List<string> list = new List<string>();
                        list.Add(profile + @"\prefs.js");
                        return list;
                    }
                }
            }
            catch (Exception)
            {
                // Any I/O error is replaced by the same "no profiles" exception that is thrown
                // when no folder holds prefs.js.
                throw new Exception("The path " + ff3ProfilDirPath + " does not contain a Firefox Profile > There are no profiles to scan.");
            }
            throw new Exception("The path " + ff3ProfilDirPath + " does not contain a Firefox Profile > There are no profiles to scan.");
        }

        /// <summary>
        /// Returns the first Firefox profile folder whose name contains an enabled profile name,
        /// trimmed and compared case-insensitively, or an empty string when none matches. There is
        /// no try block here, so a missing Profiles folder throws DirectoryNotFoundException to the
        /// caller.
        /// </summary>
        public static  string GetMozillaProfileDir()
        {
            string test = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
            string ff3ProfilDirPath = test + @"\Mozilla\Firefox\Profiles";
            string[] profiles = Directory.GetDirectories(ff3ProfilDirPath);
            foreach (string profile in profiles)
            {
                DirectoryInfo dir = new DirectoryInfo(profile);
                foreach (string ffile in enabledFirefoxProfileNames)
                {
                    if (dir.Name.ToLower().Contains(ffile.ToLower().Trim()))
                    {
                        return profile;
                    }
                }
            }

            return string.Empty;
        }
    }
}
