/*
 * Deletes Opera history and cache files from the folders returned by
 * BrowserFinder.GetOperaProfileDir, for both roaming and local application data. DeleteHistroy
 * removes the History file and reports whether it is gone. It then removes every match for
 * History, cache4 and cache.dat found by recursive search. CleanNeeded runs the same three
 * searches and returns on the first hit. RefreshHistoryEntries does nothing.
 */
using System;
using System.IO;
using System.Collections.Generic;

using Commons.DataManager.BrowserTypeFinder;
using BrowserLibs.Cleanup.Interfaces;
using BrowserLibs.Cleanup.EventManager;
using Commons.Helper;
using Commons.DataManager.FileFinder;
using Commons.DataManager;

[System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming",
    "CA1704:IdentifiersShouldBeSpelledCorrectly", MessageId = "Histro")]
internal sealed class SafariHistoryProvider : IHistoryProvider
{
    #region IHistoryProvider Members

    /// <inheritdoc />
    public void RefreshHistoryEntries()
    {
    }

    /// <inheritdoc />
    public void DeleteHistroy()
    {
        try
        {
            string visitedFilePath = BrowserFinder.GetOperaProfileDir(
                Environment.SpecialFolder.ApplicationData) + @"\Opera\History";
            StaticDataManager.DeleteFile(visitedFilePath);
            // Success is judged by the file being absent after the delete, so a file that never
            // existed also counts as success. Only this file decides the reported result.
            bool succeeded = !File.Exists(visitedFilePath);
            StaticActionsHub.DeleteHistry(succeeded, BrowserType.OPERA);

            #region cleanup for portable version

            string visitedFilePath_LocalAppData = BrowserFinder.GetOperaProfileDir(
                Environment.SpecialFolder.LocalApplicationData) + @"\Opera Software";
            // An exception at any step is logged by the outer catch, and the remaining deletions
            // are skipped.
            List<String> fileList = StaticFileFinder.RecursivelyFindPathName(
                visitedFilePath_LocalAppData, "History");

            foreach (String fyPath in fileList)
            {
                StaticDataManager.DeleteFile(fyPath);
            }

            // cache4 and cache.dat are searched under the roaming profile folder, not the local
            // one.
            fileList = StaticFileFinder.RecursivelyFindPathName(
                BrowserFinder.GetOperaProfileDir(
                Environment.SpecialFolder.ApplicationData), "cache4");

            foreach (String fyPath in fileList)
            {
                StaticDataManager.DeleteFile(fyPath);
            }

            fileList = StaticFileFinder.RecursivelyFindPathName(
                BrowserFinder.GetOperaProfileDir(
                Environment.SpecialFolder.ApplicationData), "cache.dat");

            foreach (String fyPath in fileList)
            {
                StaticDataManager.DeleteFile(fyPath);
            }

            #endregion
        }
        catch (Exception ex)
        {
            Logger.LogException(ex);
        }
    }

    /// <inheritdoc />
    public bool CleanNeeded()
    {
        // The roaming Opera\History file that DeleteHistroy removes first is not checked here;
        // only the three recursive searches are.
        string visitedFilePath_LocalAppData = BrowserFinder.GetOperaProfileDir(
            Environment.SpecialFolder.LocalApplicationData) + @"\Opera Software";
        List<String> fileList = StaticFileFinder.RecursivelyFindPathName(
            visitedFilePath_LocalAppData, "History");
        if (fileList.Count > 0)
        {
            return true;
        }

        fileList = StaticFileFinder.RecursivelyFindPathName(
            BrowserFinder.GetOperaProfileDir(
            Environment.SpecialFolder.ApplicationData), "cache4");
        if (fileList.Count > 0)
        {
            return true;
        }

        fileList = StaticFileFinder.RecursivelyFindPathName(
            BrowserFinder.GetOperaProfileDir(
            Environment.SpecialFolder.ApplicationData), "cache.dat");
        if (fileList.Count > 0)
        {
            return true;
        }

        return false;
    }

    #endregion
}
