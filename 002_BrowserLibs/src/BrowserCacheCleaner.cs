/*
 * Empties the content.ie5* cache folders found under the local application-data browser folder,
 * and deletes index.dat files found under its roaming counterpart. Three interfaces declare the
 * same method name, so each gets its own explicit CleanNeeded. The cache check sums file sizes
 * against a threshold, the download-list check looks for any index.dat, and the offline-content
 * pair does nothing.
 */
using System;
using System.Collections.Generic;
using Commons.DataManager;
using Commons.DataManager.FileFinder;
using BrowserLibs.Cleanup.Interfaces;

internal sealed class BrowserCacheCleaner : ICleanDownloadList,CleanupPlugin.Logic.HelperClasses.Interfaces.ICleanCache,CleanupPlugin.Logic.HelperClasses.Interfaces.ICleanOfflineContent
{
    public void CleanBrowserCache()
    {
        string temp = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData);

        string path = temp + @"\Microsoft\Internet Explorer\";

        // The search runs down from the browser folder, so matching cache folders at any depth are
        // handled; their subfolders are emptied through the shared helper and loose top-level
        // files are deleted one by one.
        List<string> folders = StaticFileFinder.RecursivelyFindPathName(path, "content.ie5*");

        foreach (string folder in folders)
        {
            string[] fds = System.IO.Directory.GetDirectories(folder);
            foreach (string d in fds)
            {
                StaticDataManager.RecursivelyDeleteFiles(d, new List<string>());
            }

            string[] files = System.IO.Directory.GetFiles(folder);
            foreach (string file in files)
            {
                StaticDataManager.DeleteFile(file);
            }
        }
    }

    bool CleanupPlugin.Logic.HelperClasses.Interfaces.ICleanCache.CleanNeeded()
    {
        double space = 0;

        string temp = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData);

        string path = temp + @"\Microsoft\Internet Explorer\";

        List<string> folders = StaticFileFinder.RecursivelyFindPathName(path, "content.ie5*");

        foreach (string folder in folders)
        {
            string[] fds = System.IO.Directory.GetDirectories(folder);
            foreach (string d in fds)
            {
                space += GetFolderSize(d);
            }

            string[] files = System.IO.Directory.GetFiles(folder);
            foreach (string file in files)
            {
                try
                {
                    var f = new System.IO.FileInfo(file);
                    space += f.Length;
                }
                catch(Exception e)
                {
                    Commons.Helper.Logger.LogException(e);
                }
            }
        }
        // The summed byte count must exceed 524288, which is 512 KiB; two files of 300 KiB give
        // 614400 bytes and return true, while a single 500 KiB file gives 512000 and returns
        // false.
        return (space > 524288);
    }


    /// <summary>
    /// Adds up file lengths depth-first; a file whose length can't be read is logged and counted as
    /// zero, while an error listing a folder propagates to the caller.
    /// </summary>
    private static double GetFolderSize(string path)
    {
        double size = 0;
        string[] dirs = System.IO.Directory.GetDirectories(path);
        foreach (string temp in dirs)
        {
           size += GetFolderSize(temp);
        }

        string[] files = System.IO.Directory.GetFiles(path);
        foreach (string temp in files)
        {
            try
            {
                size += new System.IO.FileInfo(temp).Length;
            }
            catch (Exception e)
            {
                Commons.Helper.Logger.LogException(e);
            }
        }

        return size;
    }

    public void CleanOfflineContent()
    {
    }

    /// <summary>
    /// Always false, matching the empty CleanOfflineContent, so callers that ask first never
    /// trigger it.
    /// </summary>
    bool CleanupPlugin.Logic.HelperClasses.Interfaces.ICleanOfflineContent.CleanNeeded()
    {
        return false;
    }


    public void CleanDownloadList()
    {
        string temp = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData);
        string path = temp + @"\Microsoft\Internet Explorer\";

        // Searches the roaming ApplicationData tree, unlike the cache methods, which use
        // LocalApplicationData.
        List<string> files = StaticFileFinder.RecursivelyFindPathName(path, "index.dat");

        foreach (string file in files)
        {
            StaticDataManager.DeleteFile(file);
        }

    }

    bool ICleanDownloadList.CleanNeeded()
    {
        string temp = System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData);
        string path = temp + @"\Microsoft\Internet Explorer\";

        List<string> files = StaticFileFinder.RecursivelyFindPathName(path, "index.dat");

        foreach (string file in files)
        {
            try
            {
                if (System.IO.File.Exists(file))
                {
                    return true;
                }
            }
            catch (Exception e)
            {
                Commons.Helper.Logger.LogException(e);
            }
        }
        return false;
    }
}
