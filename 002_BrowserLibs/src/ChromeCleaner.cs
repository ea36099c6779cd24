/*
 * Clears Chrome's cache folder and Top Sites file, and empties the downloads table of its Archived
 * History database. All three live under the path from BrowserFinder.GetChromeInstallPath plus
 * User Data\Default. Each cleanup method is paired with a CleanNeeded check that reads the same
 * paths, so a path changed in one must be changed in the other. The database work is handed to
 * FilePatternHelper.
 */
using System;
using System.IO;

using Commons.Helper;
using Commons.DataManager.BrowserTypeFinder;
using Commons.DataManager;
using BrowserLibs.Cleanup.Interfaces;
using CleanupPlugin.Logic.HelperClasses.Interfaces;
using BrowserLibs.Cleanup.EventManager;

[System.Diagnostics.CodeAnalysis.SuppressMessage(
    "Microsoft.Naming", "CA1709:IdentifiersShouldBeCasedCorrectly", MessageId = "Internetfiles")]
internal sealed class ChromeCleaner : ICleanCache, ICleanDownloadList
{
    #region ICleanCache Members

    public void CleanBrowserCache()
    {
        string applicationDataDir = BrowserFinder.GetChromeInstallPath();
        string cachePath = applicationDataDir + "\\User Data\\Default\\Cache";

        // The folder is deleted three times with a one-second pause after each pass, so files
        // still present after one pass get two more attempts. The method always takes at least
        // three seconds.
        for (int i = 0; i < 3; i++)
        {
            // delete folder
            StaticDataManager.RecursivelyDeleteFilesOrDirectories(cachePath);
            System.Threading.Thread.Sleep(1000);
        }

        StaticDataManager.DeleteFile(applicationDataDir + "\\User Data\\Default\\Top Sites");
    }

    /// <inheritdoc />
    Boolean ICleanCache.CleanNeeded()
    {
        string applicationDataDir = BrowserFinder.GetChromeInstallPath();
        string cachePath = applicationDataDir + "\\User Data\\Default\\Cache";
        // An existing Top Sites file alone makes cleaning needed, even when the cache folder does
        // not exist.
        if (File.Exists(applicationDataDir + "\\User Data\\Default\\Top Sites"))
        {
            return true;
        }

        if (!Directory.Exists(cachePath))
        {
            return false;
        }

        // Only files directly in the cache folder count, so a cache holding nothing but subfolders
        // reports that no clean is needed.
        String[] fileEntries = Directory.GetFiles(cachePath);
        foreach (String fileName in fileEntries)
        {
            try
            {
                if (File.Exists(fileName))
                {
                    return true;
                }
            }
            catch (System.Exception eex)
            {
                Logger.LogException(eex);
            }
        }

        return false;
    }

    #endregion

    #region ICleanDownloadList Members

    public void CleanDownloadList()
    {
        string applicationDataDir = BrowserFinder.GetChromeInstallPath();
        string historyFilePath = applicationDataDir + "\\User Data\\Default\\Archived History";
        FilePatternHelper.ExecuteStatement(historyFilePath, "downloads");
    }

    /// <inheritdoc />
    bool ICleanDownloadList.CleanNeeded()
    {
        string applicationDataDir = BrowserFinder.GetChromeInstallPath();
        string historyFilePath = applicationDataDir + "\\User Data\\Default\\Archived History";

        bool ret = FilePatternHelper.QueryHasRows(historyFilePath, "downloads");

        return ret;
    }

    #endregion
}
