/*
 * Reads the Firefox 2 cookies.txt of the selected profile, treating each line that is not a
 * comment or empty as a tab-separated record. Each record is named "sixth field@first field", and
 * that name is used both as the cookie's source and as its CookiePath. RefreshCookiesList rebuilds
 * the unprotected and protected lists and publishes them. DeleteCookiesList rewrites the file
 * without the listed, unprotected records and then refreshes. A per-instance flag set by deletion
 * makes CleanNeeded return false from then on for that instance.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;
using BrowserLibs.Cleanup.EventManager;
using BrowserLibs.Cleanup.Interfaces;
using BrowserLibs.DataManager.Cookies;
using Commons.DataManager;
using Commons.DataManager.BrowserTypeFinder;
using Commons.DataManager.FileFinder;
using Commons.Helper;

namespace BrowserLibs.Cleanup.MozillaFirefox2
{
    /// <summary>
    /// Provides cookies for Firefox 2
    /// </summary>
    internal class Firefox2CookieProvider : ICookieProvider
    {
        /// <summary>
        /// Per instance, and set only by DeleteCookiesList; no shown code clears it.
        /// </summary>
        private bool cookiesAlreadyCleaned;
        readonly List<CookieListItem> cookiesList = new List<CookieListItem>();
        readonly List<CookieListItem> protectedCookiesList = new List<CookieListItem>();

        /// <summary>
        /// Gets the cookies.
        /// </summary>
        /// <value>The cookies.</value>
        public List<CookieListItem> Cookies
        {
            get { return cookiesList; }
        }

        

        /// <summary>
        /// Deletes cookies unprotected from cookie that have been found by RefreshCookiesList in the 
        /// given list
        /// </summary>
        /// <param name="cookiesDeleteList">The cookies list.</param>
        public void DeleteCookiesList(List<CookieListItem> cookiesDeleteList)
        {
            // Holds the text to write back: comment and empty lines are added while the file is
            // read, and the kept records are appended after all of them.
            String newText = "";
            StreamReader cookieFileReader = null;
            List<String> cookieLines = new List<String>();
            Encoding textEncoding = null;
            try
            {
                // Readers are opened for every profile that matches the pattern, but only the
                // selected profile's reader is read.
                List<StreamReader> cookieFileReaders = StaticFileFinder.OpenFile("APPDATA",
                                                                                    "\\Mozilla\\Firefox\\Profiles\\*\\cookies.txt");
                if (cookieFileReaders.Count > 0)
                {
                    cookieFileReader =
                        UserProfileFinder.GetReaderForSelectedProfile(cookieFileReaders,BrowserType.FIREFOX_2);
                    if (cookieFileReader != null)
                    {
                        // The encoding is captured so the file is written back in the same
                        // encoding.
                        textEncoding = cookieFileReader.CurrentEncoding;
                        while (!cookieFileReader.EndOfStream)
                        {
                            String line = cookieFileReader.ReadLine();
                            if (line.StartsWith("#") || line.Length < 1)
                            {
                                newText += line + '\n';
                            }
                            else
                            {
                                cookieLines.Add(line);
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // Lines read before a failure are still processed below.
                Logger.LogException(ex);
            }
            finally
            {
                try
                {
                    if(cookieFileReader != null)
                    {
                        // The closed reader is still used later as the key into
                        // filePathReaderMapping.
                        cookieFileReader.Close();
                    }
                }
                catch (Exception ex)
                {
                    Logger.LogException(ex);
                }
                
            }
            foreach (string cookieLine in cookieLines)
            {
                // Example: "a\tb\tc\td\te\tf\tg" gives domain "f", issuer "a" and CookiePath
                // "f@a".
                string[] splitted = cookieLine.Split(new string[] { "\t" }, StringSplitOptions.None);
                string domain = splitted[5];
                string issuer = splitted[0];
                CookieListItem cookie = new CookieListItem(domain + '@' + issuer,BrowserType.FIREFOX_2);
                cookie.CookiePath = domain + '@' + issuer;
                bool cookieProtected = CookieDataManager.IsCookieProtected(cookie);
                // Records are matched against the list by CookiePath string; a protected record is
                // kept even if it appears in the list.
                if (cookieProtected || (cookiesDeleteList != null && !cookiesDeleteList.Exists(item => item.CookiePath == cookie.CookiePath)))
                {
                    // Protected cookie lines and lines not in the given list are written back; a null list
                    // keeps only the protected ones.
                    newText += cookieLine + '\n';
                }
            }
            // If no reader was selected, the file is not written, but the refresh still runs and
            // the flag is still set.
            if (cookieFileReader != null && textEncoding != null)
            {
                // Looks up the file path of the selected reader so the same file is overwritten.
                String path = StaticFileFinder.filePathReaderMapping[cookieFileReader];
                StaticFileFinder.WriteFile(path, newText, textEncoding);
            }
            RefreshCookiesList();
            // From here on, CleanNeeded on this instance returns false, even after deleting only
            // the Google cookies.
            cookiesAlreadyCleaned = true;
        }
        /// <summary>
        /// Refreshes the cookies list.
        /// </summary>
        public void RefreshCookiesList()
        {
            // The lists are cleared first, so an early return below leaves them empty and
            // unpublished.
            cookiesList.Clear();
            protectedCookiesList.Clear();
            List<StreamReader> cookieFiles = StaticFileFinder.OpenFile("APPDATA",
                                                                       "\\Mozilla\\Firefox\\Profiles\\*\\cookies.txt");
            if (cookieFiles == null)
            {
                Logger.LogError("FF2: RefreshCookiesList: No Readers for cookies.txt replied.");
                return;
            }
            StreamReader cookieReader = UserProfileFinder.GetReaderForSelectedProfile(cookieFiles,BrowserType.FIREFOX_2);
            if (cookieReader == null)
            {
                Logger.LogError("Firefox2CookieProvider.RefreshCookiesList(): No reader for Firefox profile found");
                return;
            }
            List<String> cookieEntries = new List<String>();
            try
            {
                while (!cookieReader.EndOfStream)
                {
                    String line = cookieReader.ReadLine();
                    if (!line.StartsWith("#") && line.Length >= 1)
                    {
                        cookieEntries.Add(line);
                    }
                }
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }
            
            // Closed only after reading, outside the try.
            cookieReader.Close();
            foreach (String entry in cookieEntries)
            {
                try
                {
                    // A record with fewer than six fields throws here; it is logged and skipped.
                    string[] splitted = entry.Split(new string[] { "\t" }, StringSplitOptions.None);
                    string domain = splitted[5];
                    string issuer = splitted[0];
                    CookieListItem cookie = new CookieListItem(domain + '@' + issuer,BrowserType.FIREFOX_2);
                    cookie.CookiePath = domain + '@' + issuer;
                    bool cookieProtected = CookieDataManager.IsCookieProtected(cookie);
                    if (!cookieProtected)
                    {
                        cookiesList.Add(cookie);
                    }
                    else
                    {
                        protectedCookiesList.Add(cookie);
                    }
                }
                catch (Exception ex)
                {
                    Logger.LogException(ex);
                    //Don't add it, go ahead
                }
            }
            // Publishes before the stale-protected cleanup runs, whereas the Internet Explorer
            // provider runs that cleanup before its scan.
            StaticActionsHub.RefreshCookieList(BrowserType.FIREFOX_2, false, cookiesList);
            StaticActionsHub.RefreshCookieList(BrowserType.FIREFOX_2, true, protectedCookiesList);
            CookieDataManager.DeleteNonExistantProtectedCookies(cookiesList, protectedCookiesList,BrowserType.FIREFOX_2);
        }
        /// <summary>
        /// Checks whether cleaning of cookies list is needed
        /// </summary>
        /// <returns>true if cleaning is needed</returns>
        public Boolean CleanNeeded()
        {
            // After a deletion on this instance, returns false without reading the file.
            if (cookiesAlreadyCleaned)
            {
                return false;
            }
            RefreshCookiesList();
            return cookiesList.Count > 0;
        }

        /// <summary>
        /// Checks if prefered cookies cleanup is needed
        /// </summary>
        /// <returns>True if prefered cookie clean is needed</returns>
        public bool PrefCookiesCleanNeeded()
        {
            // Ignores the cleaned flag, so this still rereads the file after a deletion.
            RefreshCookiesList();
            foreach (CookieListItem item in cookiesList)
            {
                if (item.CookieSource.ToLower().Contains("google"))
                {
                    return true;
                }
            }
            return false;
        }
        /// <summary>
        /// Cleans the google cookies
        /// </summary>
        public void CleanGoogleCookies()
        {
            List<CookieListItem> googleCookies = new List<CookieListItem>();
            RefreshCookiesList();
            foreach (CookieListItem item in cookiesList)
            {
                if (item.CookieSource.ToLower().Contains("google"))
                {
                    googleCookies.Add(item);
                }
            }
            // Removes the matching records from cookies.txt and sets the cleaned flag.
            DeleteCookiesList(googleCookies);
        }
    }
}
