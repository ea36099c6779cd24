/*
 * Cleans the Netscape Navigator disk cache and download list and reports whether either needs
 * cleaning. Cache work starts from the Profiles folder under local application data and takes the
 * paths named Cache that StaticFileFinder returns. Download-list work starts from the Profiles
 * folder under roaming application data and takes the downloads.rdf paths. The two CleanNeeded
 * methods are explicit interface implementations, so each is reached only through its own
 * interface, and each walks the same paths as its matching clean method.
 */
using System;
using System.IO;
using Commons.DataManager;
using Commons.DataManager.FileFinder;
using Commons.Helper;

// ReSharper disable CheckNamespace
// ReSharper disable EmptyGeneralCatchClause
// ReSharper disable InconsistentNaming

namespace BrowserLibs.Cleanup.NetscapeNavigator
{
    class NavigatorCleaner : CleanupPlugin.Logic.HelperClasses.Interfaces.ICleanCache, BrowserLibs.Cleanup.Interfaces.ICleanDownloadList
    {
        #region ICleanCache Members

        /// <summary>
        /// For each Cache folder, subfolders are removed depth-first through RecursivelyDeleteFiles
        /// and the files directly inside are deleted, while the Cache folder itself is kept.
        /// </summary>
        public void CleanBrowserCache()
        {
            string folder = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData);
            string aProfilesPath = folder + @"\Netscape\Navigator\Profiles";


            var cacheDirs = StaticFileFinder.RecursivelyFindPathName(aProfilesPath, "Cache");

            foreach (string cacheDir in cacheDirs)
            {
                string[] dirs = Directory.GetDirectories(cacheDir);
                foreach (string dir in dirs)
                {
                    RecursivelyDeleteFiles(dir);
                }

                string[] files = Directory.GetFiles(cacheDir);
                foreach (string file in files)
                {
                    StaticDataManager.DeleteFile(file);
                }
            }
        }

        /// <summary>
        /// Sums the sizes of all files under every Cache folder and returns true when the total
        /// exceeds 524288 bytes; for example, files of 300000 and 250000 bytes total 550000, which
        /// returns true. A file whose length cannot be read is logged and counts as zero.
        /// </summary>
        bool CleanupPlugin.Logic.HelperClasses.Interfaces.ICleanCache.CleanNeeded()
        {
            double filesize = 0;

            string folder = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData);
            string aProfilesPath = folder + @"\Netscape\Navigator\Profiles";

            var cacheDirs = StaticFileFinder.RecursivelyFindPathName(aProfilesPath, "Cache");

            foreach (string cacheDir in cacheDirs)
            {
                string[] dirs = Directory.GetDirectories(cacheDir);
                foreach (string dir in dirs)
                {
                    filesize += RecursivelyGetFilesize(dir);
                }

                string[] files = Directory.GetFiles(cacheDir);
                foreach (string file in files)
                {
                    try
                    {
                        filesize += new FileInfo(file).Length;
                    }
                    catch (Exception e)
                    {
                        Logger.LogExpectedException(e);
                    }
                }
            }

            return filesize > 524288;
        }

        /// <summary>
        /// Recurses into every subfolder before adding the folder's own file lengths, so the result
        /// covers the whole tree under dir; unreadable files are logged and skipped.
        /// </summary>
        private static double RecursivelyGetFilesize(string dir)
        {
            double filesize = 0;

            string[] dirs = Directory.GetDirectories(dir);
            foreach (string _dir in dirs)
            {
                filesize += RecursivelyGetFilesize(_dir);
            }

            string[] files = Directory.GetFiles(dir);
            foreach (string file in files)
            {
                try
                {
                    filesize += new FileInfo(file).Length;
                }
                catch (Exception e)
                {
                    Logger.LogExpectedException(e);
                }
            }
            return filesize;
        }

        /// <summary>
        /// Works depth-first: subfolders are emptied and removed first, then dir's own files, so
        /// dir is already empty when DeleteDir is called. A file or folder that cannot be deleted
        /// is logged with its path, and the walk continues.
        /// </summary>
        private static void RecursivelyDeleteFiles(string dir)
        {
            string[] dirs = Directory.GetDirectories(dir);
            foreach (string _dir in dirs)
            {
                RecursivelyDeleteFiles(_dir);
            }

            string[] files = Directory.GetFiles(dir);
            foreach (string file in files)
            {
                try
                {
                    StaticDataManager.DeleteFile(file);
                }
                catch (Exception e)
                {
                    Logger.LogException(new Exception("Cannot delete file: " + file));
                    Logger.LogException(e);
                }
            }
            try
            {
                StaticDataManager.DeleteDir(dir);
            }
            catch (Exception e)
            {
                Logger.LogException(new Exception("Cannot delete directory: " + dir));
                Logger.LogException(e);
            }
        }

        #endregion ICleanCache Members

        #region ICleanDownloadList Members

        /// <summary>
        /// Deletes every downloads.rdf path found under the roaming Navigator Profiles folder.
        /// </summary>
        public void CleanDownloadList()
        {
            string folder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
            string aProfilesPath = folder + @"\Netscape\Navigator\Profiles";

            var histFiles = StaticFileFinder.RecursivelyFindPathName(aProfilesPath, "downloads.rdf");

            foreach (string histFile in histFiles)
            {
                StaticDataManager.DeleteFile(histFile);
            }
        }

        /// <summary>
        /// Returns true as soon as one of the found downloads.rdf paths exists, and false when none
        /// does.
        /// </summary>
        bool BrowserLibs.Cleanup.Interfaces.ICleanDownloadList.CleanNeeded()
        {
            string folder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
            string aProfilesPath = folder + @"\Netscape\Navigator\Profiles";

            var histFiles = StaticFileFinder.RecursivelyFindPathName(aProfilesPath, "downloads.rdf");

            foreach (string histFile in histFiles)
            {
                if (File.Exists(histFile))
                {
                    return true;
                }
            }
            return false;
        }

        #endregion ICleanDownloadList Members
    }
}
