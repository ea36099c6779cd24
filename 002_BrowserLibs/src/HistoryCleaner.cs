/*
 * Deletes every file ending in .customDestinations-ms under the user's History folder and stores
 * the paths of files that survive in persistent settings. CleanNeeded then ignores those
 * survivors, so undeletable files don't keep asking for a cleanup. A static flag makes every
 * instance report no cleanup needed once any instance has run a delete in this process.
 */
using StaticSettingsKeeper = Commons.StaticSettingsKeeper;
using System;
using System.Collections;
using System.Collections.Generic;
using Commons.DataManager;
using Commons.DataManager.BrowserTypeFinder;
using Commons.Helper;
using BrowserLibs.Cleanup.Interfaces;
using Commons;
using Environment = System.Environment;

internal sealed class HistoryCleaner : IHistoryProvider
{
    /// <summary>
    /// Static, so it is shared by all instances, and the code here only ever sets it to true.
    /// </summary>
    private static bool cleaningHappend = false;

    private readonly ArrayList historyEntries;

    public HistoryCleaner()
    {
        historyEntries = new ArrayList();
    }

    public void RefreshHistoryEntries()
    {
        historyEntries.Clear();
    }

    public void DeleteHistroy()
    {
        string path = Environment.GetFolderPath(Environment.SpecialFolder.History);

        var s = new List<string>();

        RecursiveDeleteHistory(path,s);

        string joined = string.Empty;
        // Survivor paths are joined with ';', so a and b give "a;b"; with no survivors an empty
        // string is stored, which splits back into one empty entry that matches no path.
        foreach (string temp in s)
        {
            if (joined.Length > 0)
            {
                joined += ';';
            }
            joined += temp;
        }

        StaticSettingsKeeper.Settings.Sk.SetEntry("56B40F33BEA89E6CA2B5229FE218E6DE", joined);
        
        // The event reports success unconditionally, even when some files survived.
        BrowserLibs.Cleanup.EventManager.StaticActionsHub.DeleteHistry(true, BrowserType.UNKNOWN_BROWSER_TYPE);
        RefreshHistoryEntries();
        cleaningHappend = true;
    }

    public bool CleanNeeded()
    {
        if (cleaningHappend)
        {
            return false;
        }
        string path = Environment.GetFolderPath(Environment.SpecialFolder.History);

        var s = new List<string>();

        // Reads back the survivor list written by the last DeleteHistroy call under the same key.
        AbSettingsKeeper.SettingEntry filesList = StaticSettingsKeeper.Settings.Sk.GetEntry("56B40F33BEA89E6CA2B5229FE218E6DE");
        if (filesList != null)
        {
            string list = filesList.Value;
            string[] temp = list.Split(';');
            s.AddRange(temp);
        }
        return RecursiveDoHistoryExist(path,s);
    }

    private static void RecursiveDeleteHistory(string path, ICollection<string> s)
    {
        // Any exception abandons the rest of this folder's subfolders and files, while the caller
        // carries on with its siblings.
        try
        {
            string[] folders = System.IO.Directory.GetDirectories(path);
            foreach (string temp in folders)
            {
                RecursiveDeleteHistory(temp,s);
            }

            string[] files = System.IO.Directory.GetFiles(path);

            foreach (string temp in files)
            {
                if (temp.EndsWith(".customDestinations-ms"))
                {
                    StaticDataManager.DeleteFile(temp);
                    bool success = false;
                    // Polls up to ten times, 20 ms apart, so about 200 ms at most, for the
                    // deletion to show before recording the file as a survivor.
                    for (int i = 0; i < 10; i++)
                    {
                        success = !System.IO.File.Exists(temp);
                        if (success)
                        {
                            break;
                        }
                        System.Threading.Thread.Sleep(20);
                    }
                    if (!success)
                    {
                        s.Add(temp);
                    }                        
                }
            }
        }
        catch(ArgumentException e)
        {
            Logger.LogExpectedException(e);
        }
        catch(System.IO.IOException e)
        {
            Logger.LogExpectedException(e);
        }
        catch(Exception e)
        {
            Logger.LogException(e);
        }
    }

    private static bool RecursiveDoHistoryExist(string path, ICollection<string> s)
    {
        try
        {
            string[] folders = System.IO.Directory.GetDirectories(path);
            foreach (string temp in folders)
            {
                // Returns at the first matching file not on the survivor list; an exception in a
                // subtree counts as nothing found there.
                if (RecursiveDoHistoryExist(temp, s))
                {
                    return true;
                }
            }

            string[] files = System.IO.Directory.GetFiles(path);

            foreach (string temp in files)
            {
                // The file name is matched against the same suffix, with the same comparison, as
                // in the delete pass.
                if (temp.EndsWith(".customDestinations-ms"))
                {
                    if (!s.Contains(temp))
                    {
                        return true;
                    }
                }
            }
            return false;
        }
        catch(ArgumentException e)
        {
            Logger.LogExpectedException(e);
        }
        catch (System.IO.IOException e)
        {
            Logger.LogExpectedException(e);
        }
        catch (Exception e)
        {
            Logger.LogException(e);
        }
        return false;
    }
}
