/*
 * Empties the Content.IE5 folders found under Temporary Internet Files in local application data.
 * It also deletes matches for download_history_Data under the same folder name in roaming
 * application data. The cache check sums the byte sizes of everything inside the Content.IE5
 * folders and reports a clean needed only above a fixed threshold. The cache cleanup walks the
 * same folders and deletes their contents depth-first through a recursive helper. The Content.IE5
 * folders themselves are emptied but not removed.
 */
using System;
using System.IO;
using System.Data.SQLite;

using Commons.Helper;
using Commons.DataManager.BrowserTypeFinder;
using Commons.DataManager.FileFinder;
using BrowserLibs.Cleanup.Interfaces;
using BrowserLibs.Cleanup.EventManager;
using CleanupPlugin.Logic.HelperClasses.Interfaces;
using Commons.DataManager;

[System.Diagnostics.CodeAnalysis.SuppressMessage(
    "Microsoft.Naming", "CA1709:IdentifiersShouldBeCasedCorrectly", MessageId = "Cookiets")]
internal sealed class NetscapeCleaner : ICleanCache, ICleanDownloadList
{
    #region ICleanCache Members

    public void CleanBrowserCache()
    {
        String appDataLocalPath = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData);
        string cookieDirPath = appDataLocalPath + "\\Microsoft\\Windows\\Temporary Internet Files";
        System.Collections.Generic.List<string> cookieDirList = StaticFileFinder.RecursivelyFindPathName(cookieDirPath, "Content.IE5");

        foreach (string currectDir in cookieDirList)
        {
            // Each subfolder is removed whole by the recursive helper, while files sitting
            // directly in the Content.IE5 folder are deleted one by one. Listing a folder is not
            // wrapped in a try, so a listing failure stops the method.
            string[] subDirs = Directory.GetDirectories(currectDir);
            foreach (string subDir in subDirs)
            {
                RecurvisiveDeleteFolderAndSubFolders(subDir);
            }

            string[] files = Directory.GetFiles(currectDir);
            foreach (string file in files)
            {
                StaticDataManager.DeleteFile(file);
            }
        }
    }

    /// <inheritdoc />
    Boolean ICleanCache.CleanNeeded()
    {
        double size = 0.0;
        String appDataLocalPath = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData);
        string cookieDirPath = appDataLocalPath + "\\Microsoft\\Windows\\Temporary Internet Files";
        System.Collections.Generic.List<string> cookieDirList = StaticFileFinder.RecursivelyFindPathName(cookieDirPath, "Content.IE5");

        foreach (string currectDir in cookieDirList)
        {
            string[] subDirs = Directory.GetDirectories(currectDir);
            foreach (string subDir in subDirs)
            {
                size += GetDirSize(subDir);
            }

            string[] files = Directory.GetFiles(currectDir);
            foreach (string file in files)
            {
                try
                {
                    // A file whose length cannot be read is logged as an expected exception and
                    // adds nothing to the total.
                    size += new FileInfo(file).Length;
                }
                catch (System.Exception exe)
                {
                    Logger.LogExpectedException(exe);
                }
            }
        }
        
        // 524288 bytes is 512 KiB (512 × 1024). For example, 300000 bytes in subfolders plus
        // 250000 in loose files gives 550000, which passes; a total of exactly 524288 does not.
        return size > 524288;
    }

    /// <summary>
    /// Returns the total length in bytes of every file below the folder, recursing into subfolders
    /// first.
    /// </summary>
    private static double GetDirSize(string parentDir)
    {
        double size = 0.0;
        string[] subDirs = Directory.GetDirectories(parentDir);
        foreach (string subDir in subDirs)
        {
            size += GetDirSize(subDir);
        }
        string[] files = Directory.GetFiles(parentDir);
        foreach (string file in files)
        {
            try
            {
                size += new FileInfo(file).Length;
            }
            catch (System.Exception exe)
            {
                Logger.LogExpectedException(exe);
            }
        }

        return size;
    }

    /// <summary>
    /// Deletes bottom-up: subfolders first, then this folder's files, and only then the folder
    /// itself, so the folder is empty when DeleteDir runs. A failed file or folder delete is logged
    /// with its path, and the walk goes on.
    /// </summary>
    private static void RecurvisiveDeleteFolderAndSubFolders(string parentDir)
    {
        string[] subDirs = Directory.GetDirectories(parentDir);
        foreach (string subDir in subDirs)
        {
            RecurvisiveDeleteFolderAndSubFolders(subDir);
        }
        string[] files = Directory.GetFiles(parentDir);
        foreach (string file in files)
        {
            try
            {
                StaticDataManager.DeleteFile(file);
            }
            catch (System.Exception exe)
            {
                Logger.LogException(new Exception("Result @ line 191 @ BrowserInternetCleaner.cs" + file));
                Logger.LogException(exe);
            }
        }

        try
        {
            StaticDataManager.DeleteDir(parentDir);
        }
        catch (System.Exception exe)
        {
            Logger.LogException(new Exception("Result @ line 212 @ BrowserInternetCleaner.cs: " + parentDir));
            Logger.LogException(exe);
        }
    }

    #endregion

    #region ICleanDownloadList Members

    public void CleanDownloadList()
    {
        // Uses roaming application data, unlike the cache methods, which use local application
        // data.
        string appDataRoamingPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
        string iEDataPath = appDataRoamingPath + "\\Microsoft\\Windows\\Temporary Internet Files";

        System.Collections.Generic.List<string> historyFilesPathFf =
            StaticFileFinder.RecursivelyFindPathName(iEDataPath, "download_history_Data");

        foreach (string historyFilePath in historyFilesPathFf)
        {
            StaticDataManager.DeleteFile(historyFilePath);
        }
    }

    /// <inheritdoc />
    bool ICleanDownloadList.CleanNeeded()
    {
        string appDataRoamingPath = Environment.GetFolderPath(
            Environment.SpecialFolder.ApplicationData);
        string iEDataPath = appDataRoamingPath + "\\Microsoft\\Windows\\Temporary Internet Files";

        System.Collections.Generic.List<string> historyFilesPathFf =
            StaticFileFinder.RecursivelyFindPathName(iEDataPath, "download_history_Data");

        foreach (string historyFilePath in historyFilesPathFf)
        {
            // A match counts only if it exists as a file; a matching folder name alone does not
            // make cleaning needed.
            if (File.Exists(historyFilePath))
            {
                return true;
            }
        }

        return false;
    }

    #endregion

}
