/*
 * Frees disk space and history left by Firefox 3 profiles under the user's local and roaming
 * application data folders. Each area comes as a pair: a clean method that deletes, and an
 * explicitly implemented CleanNeeded that scans the same places and reports whether anything is
 * there to delete. Callers therefore reach the three CleanNeeded variants only through their
 * interface types. The cache and offline-cache checks share a recursive size helper and a 512 KiB
 * threshold. The download-list pair shares one lock, so on a given instance a check cannot probe
 * the download databases while a clean is deleting from them.
 */
#region

using System;
using System.Collections.Generic;
using System.Data.SQLite;
using System.IO;
using BrowserLibs.Cleanup.Interfaces;
using Commons.DataManager;
using Commons.DataManager.FileFinder;
using Commons.Helper;
using CleanupPlugin.Logic.HelperClasses.Interfaces;

#endregion

namespace BrowserLibs.Cleanup.MozillaFirefox3
{
    /// <summary>
    /// Holds no state apart from the download-list lock. Profile folders are looked up again on
    /// every call, so results follow whatever profiles exist at that moment.
    /// </summary>
    internal class Firefox3Cleaner : ICleanCache, ICleanOfflineContent, ICleanDownloadList
    {
        /// <summary>
        /// Table inside each downloads.sqlite whose rows are emptied by the clean and probed by the
        /// check.
        /// </summary>
        private const string MOZ_DOWNLOADS = "moz_downloads";

        #region ICleanCache Members

        /// <summary>
        /// Works in two phases. The first finds Cache folders under the local profile root and
        /// empties them with no surrounding try, so an I/O error while listing them ends the method
        /// before the second phase. The second phase works on the roaming profile root and the
        /// current profile and is wrapped as a whole, so the first failure there skips every later
        /// step in it.
        /// </summary>
        public void CleanBrowserCache()
        {
            string appDataDir = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData);
            string profileDir = appDataDir + "\\Mozilla\\Firefox\\Profiles\\";
            List<string> cacheFolders = StaticFileFinder.RecursivelyFindPathName(profileDir, "Cache");

            foreach (string cacheFolder in cacheFolders)
            {
                string[] getFolders = Directory.GetDirectories(cacheFolder);
                foreach (string f in getFolders)
                {
                    // The empty exclusion list means nothing inside the subfolder is kept.
                    StaticDataManager.RecursivelyDeleteFiles(f, new List<string>());
                }

                // Delete trash in cache folder
                string[] getFiles = Directory.GetFiles(cacheFolder);
                foreach (string f in getFiles)
                {
                    try
                    {
                        // Each top-level cache file is deleted on its own, so one locked file is
                        // only logged and does not stop the rest.
                        File.Delete(f);
                    }
                    catch (Exception ex)
                    {
                        Logger.LogExpectedException(ex);
                    }
                }
            }

            try
            {
                string appDataDir2 = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
                string profileDir2 = appDataDir2 + "\\Mozilla\\Firefox\\Profiles\\";
                // Log and session store files are taken from this one profile only, while the
                // preference databases and the two folders are collected across all profiles.
                string currentProfileDir = UserProfileFinder.GetMozillaProfileDir();

                IList<string> prefFileList = StaticFileFinder.RecursivelyFindPathName(profileDir2, "content-prefs.sqlite");
                foreach (string filePath in prefFileList)
                {
                    StaticDataManager.DeleteFile(filePath);
                }

                DeleteMozillaDir("minidumps");
                DeleteMozillaDir("bookmarkbackups");

                // Remove Firefox log files
                string[] dirToSearch = Directory.GetFiles(currentProfileDir);
                foreach (string fileName in dirToSearch)
                {
                    // The match is case-sensitive on the full path, so 'errors.log' is deleted but
                    // a name ending in '.LOG' is kept.
                    if (fileName.EndsWith(".log")) StaticDataManager.DeleteFile(fileName);
                }

                // remove session store files
                dirToSearch = Directory.GetFiles(currentProfileDir);
                foreach (string fileName in dirToSearch)
                {
                    FileInfo fi = new FileInfo(fileName);
                    // The test is on the bare file name, so 'sessionstore.js' and
                    // 'sessionstore-1.js' match but 'sessionstore.bak' does not.
                    if (fi.Name.StartsWith("sessionstore") && fi.Name.EndsWith(".js"))
                        StaticDataManager.DeleteFile(fileName);
                }
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }
        }

        /// <summary>
        /// Deletes every folder with the given name found anywhere under the roaming profile root,
        /// across all profiles, together with its contents.
        /// </summary>
        private static void DeleteMozillaDir(string directory)
        {
            string appDataDir = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
            string profileDir = appDataDir + "\\Mozilla\\Firefox\\Profiles\\";
            List<string> mozDir = StaticFileFinder.RecursivelyFindPathName(profileDir, directory);

            foreach (string dir in mozDir)
            {
                StaticDataManager.RecursivelyDeleteFilesOrDirectories(dir, new List<string>());
            }
        }

        /// <summary>
        /// Returns true as soon as a deletable item turns up, checking in this order: preference
        /// databases, minidumps folders, bookmark backup folders, log files and session store
        /// files. Only when none of these exists does cache size decide. The cache is measured
        /// first regardless, so the full walk is paid even when an early return follows. Nothing
        /// here is wrapped in a try, so a failing directory listing propagates to the caller.
        /// </summary>
        bool ICleanCache.CleanNeeded()
        {
            double cacheSize = 0;
            string appDataDir = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData);
            string profileDir = appDataDir + "\\Mozilla\\Firefox\\Profiles\\";
            List<string> cacheFolders = StaticFileFinder.RecursivelyFindPathName(profileDir, "Cache");

            foreach (string cacheFolder in cacheFolders)
            {
                string[] getFolders = Directory.GetDirectories(cacheFolder);
                foreach (string dir in getFolders)
                {
                    cacheSize += RecursivelyGetFilesize(dir);
                }

                // Files in cache folder
                string[] getFiles = Directory.GetFiles(cacheFolder);
                foreach (string fileName in getFiles)
                {
                    try
                    {
                        cacheSize += (new FileInfo(fileName)).Length;
                    }
                    catch (Exception ex)
                    {
                        Logger.LogExpectedException(ex);
                    }
                }
            }

            string appDataDir2 = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
            string profileDir2 = appDataDir2 + "\\Mozilla\\Firefox\\Profiles\\";
            string currentProfileDir = UserProfileFinder.GetMozillaProfileDir();

            IList<string> prefFileList = StaticFileFinder.RecursivelyFindPathName(profileDir2, "content-prefs.sqlite");
            if (prefFileList.Count > 0)
                return true;

            // minidumps (Firefox Crash Reporter)
            IList<string> minidumpsList = StaticFileFinder.RecursivelyFindPathName(profileDir2, "minidumps");
            if (minidumpsList.Count > 0)
                return true;

            IList<string> bookmarkbackupsList = StaticFileFinder.RecursivelyFindPathName(profileDir2, "bookmarkbackups");
            if (bookmarkbackupsList.Count > 0)
                return true;

            // Firefox log files
            string[] dirToSearch = Directory.Exists(currentProfileDir) ? Directory.GetFiles(currentProfileDir) : new string[0];
            foreach (string fileName in dirToSearch)
            {
                if (fileName.EndsWith(".log")) return true;
            }

            // session store files
            dirToSearch = Directory.Exists(currentProfileDir) ? Directory.GetFiles(currentProfileDir) : new string[0];
            foreach (string fileName in dirToSearch)
            {
                FileInfo fi = new FileInfo(fileName);
                if (fi.Name.StartsWith("sessionstore") && fi.Name.EndsWith(".js"))
                    return true;
            }

            // The threshold is 524,288 bytes. Two cache folders of 300 KiB each give 614,400 bytes
            // and return true; a single 300 KiB folder returns false.
            return (cacheSize > 512 * 1024);
        }

        /// <summary>
        /// Sums file lengths depth-first below dir and returns the total as a double. A file whose
        /// size cannot be read is logged and counted as zero, but a folder that cannot be listed
        /// throws out of the whole recursion.
        /// </summary>
        private static double RecursivelyGetFilesize(string dir)
        {
            double dirSize = 0;
            string[] allSubDirs = Directory.GetDirectories(dir);
            foreach (string subDir in allSubDirs)
            {
                dirSize += RecursivelyGetFilesize(subDir);
            }

            string[] allFiles = Directory.GetFiles(dir);
            foreach (string fileName in allFiles)
            {
                try
                {
                    dirSize += (new FileInfo(fileName)).Length;
                }
                catch (Exception ex)
                {
                    Logger.LogExpectedException(ex);
                }
            }
            return dirSize;
        }

        #endregion

        #region ICleanOfflineContent Members

        /// <summary>
        /// Applies the same scheme as the first phase of the cache clean to 'OfflineCache' folders
        /// under the local profile root. Only the per-file deletes are guarded; other errors are
        /// not caught.
        /// </summary>
        public void CleanOfflineContent()
        {
            string appDataDir = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData);
            string profileDir = appDataDir + "\\Mozilla\\Firefox\\Profiles\\";
            List<string> cacheFolders = StaticFileFinder.RecursivelyFindPathName(profileDir, "OfflineCache");

            foreach (string cacheFolder in cacheFolders)
            {
                string[] getFolders = Directory.GetDirectories(cacheFolder);
                foreach (string folder in getFolders)
                {
                    StaticDataManager.RecursivelyDeleteFiles(folder, new List<string>());
                }

                // Delete trash in cache folder
                string[] getFiles = Directory.GetFiles(cacheFolder);
                foreach (string fileName in getFiles)
                {
                    try
                    {
                        File.Delete(fileName);
                    }
                    catch (Exception ex)
                    {
                        Logger.LogExpectedException(ex);
                    }
                }
            }
        }

        /// <summary>
        /// Repeats only the size part of ICleanCache.CleanNeeded: true when all offline caches
        /// together exceed 512 KiB, with no other triggers.
        /// </summary>
        bool ICleanOfflineContent.CleanNeeded()
        {
            double cacheSize = 0;
            string appDataDir = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData);
            string profileDir = appDataDir + "\\Mozilla\\Firefox\\Profiles\\";
            List<string> cacheFolders = StaticFileFinder.RecursivelyFindPathName(profileDir, "OfflineCache");

            foreach (string cacheFolder in cacheFolders)
            {
                string[] getFolders = Directory.GetDirectories(cacheFolder);
                foreach (string dir in getFolders)
                {
                    cacheSize += RecursivelyGetFilesize(dir);
                }

                // Files in cache folder
                string[] getFiles = Directory.GetFiles(cacheFolder);
                foreach (string fileName in getFiles)
                {
                    try
                    {
                        cacheSize += (new FileInfo(fileName)).Length;
                    }
                    catch (Exception ex)
                    {
                        Logger.LogExpectedException(ex);
                    }
                }
            }
            return (cacheSize > 512 * 1024);
        }

        #endregion

        #region ICleanDownloadList Members

        /// <summary>
        /// Taken by both CleanDownloadList and ICleanDownloadList.CleanNeeded on this instance, so
        /// a check waits while rows are being deleted.
        /// </summary>
        private readonly object _syncRootCleanDownloadList = new object();

        /// <summary>
        /// Empties moz_downloads in every downloads.sqlite under the roaming profile root, then
        /// removes downloads.rdf from the current profile. Only a TimeoutException is caught. After
        /// a timeout the rdf deletion still runs, while any other exception leaves the method
        /// before it.
        /// </summary>
        public void CleanDownloadList()
        {
            lock (_syncRootCleanDownloadList)
            {
                try
                {
                    var appDataDir = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
                    var profileDir = appDataDir + "\\Mozilla\\Firefox\\Profiles\\";
                    var downloadFileFinder = StaticFileFinder.RecursivelyFindPathName(
                        profileDir,
                        "downloads.sqlite"
                        );

                    foreach (string filePath in downloadFileFinder)
                    {
                        TableOperationHelper.DeleteTableRows(filePath, MOZ_DOWNLOADS);
                    }
                }
                catch (TimeoutException tex)
                {
                    Logger.LogException(tex);
                }
                DeleteDownloadsAdditionalFiles();
            }
        }

        /// <summary>
        /// Removes downloads.rdf from the current profile only, not from other profiles.
        /// </summary>
        private static void DeleteDownloadsAdditionalFiles()
        {
            string profileDir = UserProfileFinder.GetMozillaProfileDir();
            StaticDataManager.DeleteFile(profileDir + "\\downloads.rdf");
        }

        private static bool DoAdditionalDownloadsFilesExist()
        {
            string profileDir = UserProfileFinder.GetMozillaProfileDir();
            return File.Exists(profileDir + "\\downloads.rdf");
        }

        /// <summary>
        /// Returns false at once when no downloads.sqlite exists, so in that case a lone
        /// downloads.rdf is not reported. Otherwise it returns true if any database still has rows
        /// and falls back to whether downloads.rdf exists.
        /// </summary>
        bool ICleanDownloadList.CleanNeeded()
        {
            lock (_syncRootCleanDownloadList)
            {
                var appDataDir = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
                var profileDir = appDataDir + "\\Mozilla\\Firefox\\Profiles\\";
                var downloadFileFinder = StaticFileFinder.RecursivelyFindPathName(profileDir, "downloads.sqlite");
                if (downloadFileFinder.Count == 0)
                    return false;

                foreach (var file in downloadFileFinder)
                {
                    if (TableOperationHelper.HasTableRows(file, MOZ_DOWNLOADS))
                    {
                        return true;
                    }
                }

                return DoAdditionalDownloadsFilesExist();
            }
        }

        #endregion
    }
}
