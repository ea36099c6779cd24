/*
 * Locates jump-list files by a recursive search and either removes them one by one or reports
 * whether any remain; RefreshHistoryEntries has no state to rebuild.
 */
using System;
using System.Collections.Generic;
using System.IO;
using Commons.DataManager;
using Commons.DataManager.BrowserTypeFinder;
using Commons.DataManager.FileFinder;
using Commons.Helper;
using BrowserLibs.Cleanup.Interfaces;

/// <summary>
/// Deletes jump-list files under the roaming CustomDestinations folder and reports each outcome as
/// BrowserType.GLOBAL_SETTINGS.
/// </summary>
internal sealed class AppDataHistoryProvider : IHistoryProvider
{
    public AppDataHistoryProvider()
    {
    }

    public void RefreshHistoryEntries()
    {
    }

    public void DeleteHistroy()
    {
        string temp = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
        List<string> files = StaticFileFinder.RecursivelyFindPathName(temp+@"\Microsoft\Windows\Recent\CustomDestinations\", "*.customDestinations-ms");

       foreach(string path in files)
       {
           StaticDataManager.DeleteFile(path);
           // Success is judged by the file being absent after the delete call, so one event is
           // raised per found file, and none when the search finds nothing.
           bool success = !File.Exists(path);
           BrowserLibs.Cleanup.EventManager.StaticActionsHub.DeleteHistry(success, BrowserType.GLOBAL_SETTINGS);
       }
    }

    public bool CleanNeeded()
    {
        string temp = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);

        List<string> files = StaticFileFinder.RecursivelyFindPathName(temp + @"\Microsoft\Windows\Recent\CustomDestinations\", "*.customDestinations-ms");

        foreach (string path in files)
        {
            // An exception while checking one path is logged and the loop moves on, so only an
            // empty list or all-missing files yield false.
            try
            {
                if(File.Exists(path))
                {
                    return true;    
                }
            }
            catch (Exception e)
            {
                Logger.LogExpectedException(e);
            }
        }
        return false;
    }
}
