using System;
using System.Collections.Generic;
using System.IO;
using BrowserLibs.Cleanup.Interfaces;
using Commons.DataManager;
using Commons.DataManager.FileFinder;
using Commons.Helper;
using CleanupPlugin.Logic.HelperClasses;
using CleanupPlugin.Logic.HelperClasses.Interfaces;

namespace BrowserLibs.Cleanup.MozillaFirefox2
{
    /// <summary>
    /// Handles cache cleanup for Firefox v2
    /// </summary>
    internal class Firefox2Cleaner : ICleanCache, ICleanOfflineContent, ICleanDownloadList
    {
        /// <summary>
        /// Performs Cleaning of Browser Cache
        /// </summary>
        public void CleanBrowserCache()
        {
            String localAppData = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData);
            // Caches are searched under local app data, while the download list below is searched
            // under roaming app data.
            String searchFolder = localAppData + "\\Mozilla\\Firefox\\Profiles";
            List<String> cacheFolders = StaticFileFinder.RecursivelyFindPathName(searchFolder, "Cache");
            foreach (string folder in cacheFolders)
            {
                //Recursively delete subfolders
                String[] cacheEntryFolders = Directory.GetDirectories(folder);
                foreach (String cacheEntryFolder in cacheEntryFolders)
                {
                    // An empty exclusion list means nothing inside the subfolder is spared.
                    StaticDataManager.RecursivelyDeleteFiles(cacheEntryFolder, new List<string>());
                }
                //Delete files
                String[] cacheEntries = Directory.GetFiles(folder);
                foreach (string cacheEntry in cacheEntries)
                {
                    StaticDataManager.DeleteFile(cacheEntry);
                }
            }
        }
        /// <summary>
        /// Checks whether or not cleanup of browser cache is needed
        /// e.g. if cache is not dispensable
        /// </summary>
        /// <returns>True if clean is needed</returns>
        bool ICleanCache.CleanNeeded()
        {
            double cacheSize = 0;
            String localAppData = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData);
            String searchFolder = localAppData + "\\Mozilla\\Firefox\\Profiles";
            List<String> cacheFolders = StaticFileFinder.RecursivelyFindPathName(searchFolder, "Cache");
            foreach (string folder in cacheFolders)
            {
                //Recursively sum up subfolders
                String[] cacheEntryFolders = Directory.GetDirectories(folder);
                foreach (String cacheEntryFolder in cacheEntryFolders)
                {
                    cacheSize += RecursivelyGetFilesize(cacheEntryFolder);
                }
                //Sum up files
                String[] cacheEntries = Directory.GetFiles(folder);
                foreach (string cacheEntry in cacheEntries)
                {
                    try
                    {
                        FileInfo fileInfo = new FileInfo(cacheEntry);
                        cacheSize += fileInfo.Length;
                    }
                    catch (Exception ex)
                    {
                        Logger.LogException(ex);
                    }
                }
            }

            // The threshold is 512 * 1024 = 524,288 bytes summed over all cache folders found. At
            // or below it no clean is reported.
            return cacheSize > 512*1024;
        }

        /// <summary>
        /// Calculates the filesize of a given directory (recursively)
        /// </summary>
        /// <param name="dir">The directory to be calculated.</param>
        /// <returns>The filesize of this directory. Files that cannot be read are skipped</returns>
        private static Double RecursivelyGetFilesize(String dir)
        {
            double dirSize = 0;
            String[] directories = Directory.GetDirectories(dir);
            foreach (String directory in directories)
            {
                // A double is used as the accumulator, so totals beyond the int range do not
                // overflow.
                dirSize += RecursivelyGetFilesize(directory);
            }
            String[] files = Directory.GetFiles(dir);
            foreach (String file in files)
            {
                try
                {
                    dirSize += new FileInfo(file).Length;
                }
                catch (Exception ex)
                {
                    Logger.LogException(ex);
                }
            }
            return dirSize;
        }
        /// <summary>
        /// Cleans the browser's offline content.
        /// </summary>
        public void CleanOfflineContent()
        {
            //No offline content here
        }

        /// <summary>
        /// Checks whether or not cleanup of browser's offline content list is needed
        /// </summary>
        /// <returns>True if clean is needed</returns>
        bool ICleanOfflineContent.CleanNeeded()
        {
            //No offline Content
            return false;
        }


        /// <summary>
        /// Cleanup the browser's download list
        /// </summary>
        public void CleanDownloadList()
        {
            String localAppData = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
            String searchFolder = localAppData + "\\Mozilla\\Firefox\\Profiles";
            List<String> downloadLists= StaticFileFinder.RecursivelyFindPathName(searchFolder, "downloads.rdf");
            foreach (string downloadEntry in downloadLists)
            {
                StaticDataManager.DeleteFile(downloadEntry);
            }
        }
        /// <summary>
        /// Checks whether cleanup of browser's download list is needed
        /// </summary>
        /// <returns>True if clean is needed</returns>
        bool ICleanDownloadList.CleanNeeded()
        {
            String localAppData = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
            String searchFolder = localAppData + "\\Mozilla\\Firefox\\Profiles";
            List<String> downloadLists = StaticFileFinder.RecursivelyFindPathName(searchFolder, "downloads.rdf");
            foreach (string downloadEntry in downloadLists)
            {
                try
                {
                    if (File.Exists(downloadEntry))
                    {
                        return true;
                    }
                }
                catch (Exception ex)
                {
                    Logger.LogException(ex);
                }

            }
            return false;
        }
    }
}
