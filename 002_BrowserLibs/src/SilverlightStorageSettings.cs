/*
 * Turns per-application storage on or off by the presence of a marker file in each application
 * storage folder under every storage root reported by EnvironmentHelper; the marker's name comes
 * from a lookup string. A marker means disabled: enabling deletes markers, disabling creates empty
 * ones, and the query reports enabled as soon as one folder lacks a marker.
 * ObtainApplicationStorageDirs derives the folders from regular-expression matches on all
 * subfolder paths and falls back to the root itself.
 */
using BrowserLibs;
using System;
using System.Collections.Generic;
using System.IO;
using System.Text.RegularExpressions;
using Commons.DataManager;
using Commons.Helper;
using BrowserLibs.Settings.Interfaces;

internal sealed class SilverlightStorageSettings : ISilverlightSettingChanger
{
    public SilverlightStorageSettings()
    {
    }

    private static readonly object locker = new object();

    public bool isSilverlightCookiesEnabled()
    {
        lock (locker)
        {
            var dirs = EnvironmentHelper.GetSilverlightStorageDirs();
            foreach (string temp in dirs)
            {
                // Enabled means some root has at least one storage folder without a marker; with
                // no roots at all the answer is false.
                bool exists = MarkerFilesExist(temp);
                if (!exists)
                {
                    return true;
                }
            }
            return false;
        }
    }

    public void enableSilverlightCookies()
    {
        lock (locker)
        {
            var dirs = EnvironmentHelper.GetSilverlightStorageDirs();
            foreach (string temp in dirs)
            {
                List<string> applicationStorageDirs = ObtainApplicationStorageDirs(temp);

                foreach (string applicationStorageDir in applicationStorageDirs)
                {
                    string f = Path.Combine(applicationStorageDir, LookupStrings.dr(1413624089));
                    if (File.Exists(f))
                    {
                        try
                        {
                            File.Delete(f);
                        }
                        catch (Exception e)
                        {
                            Logger.LogException(e);
                        }
                    }
                }
            }
        }
    }

    public void disableSilverlightCookies()
    {
        lock (locker)
        {
            var dirs = EnvironmentHelper.GetSilverlightStorageDirs();
            foreach (string temp in dirs)
            {
                List<string> applicationStorageDirs = ObtainApplicationStorageDirs(temp);

                foreach (string applicationStorageDir in applicationStorageDirs)
                {
                    string f = Path.Combine(applicationStorageDir, LookupStrings.dr(1413624089));
                    if (!File.Exists(f))
                    {
                        try
                        {
                            // Create returns an open stream, which is disposed at once so the
                            // empty marker isn't left locked.
                            File.Create(f).Dispose();
                        }
                        catch (Exception e)
                        {
                            Logger.LogException(e);
                            Logger.LogError("Couldn't create file " + f);
                        }
                    }
                }
            }
        }
    }

    public bool isSilverlightInstalled()
    {
        var dirs = EnvironmentHelper.GetSilverlightStorageDirs();
        // Installed means at least one storage root was reported, whether or not any storage
        // folders exist in it.
        return dirs.Count > 0;
    }

    private static bool MarkerFilesExist(string path)
    {
        // The folder list is never empty because of the root fallback, so a root with no matches
        // is judged by a marker in the root itself.
        List<string> applicationStorageDirs = ObtainApplicationStorageDirs(path);
        foreach (string applicationStorageDir in applicationStorageDirs)
        {
            string f = Path.Combine(applicationStorageDir, LookupStrings.dr(1413624089));

            if (!File.Exists(f))
            {
                return false;
            }
        }
        return true;
    }


    private static List<string> ObtainApplicationStorageDirs(string path)
    {
        List<string> folders = ObtainAllSubdirs(path);

        var reg = new Regex(LookupStrings.dr(1413624114));
        var l = new List<string>();
        foreach (string folder in folders)
        {
            foreach (Match m in reg.Matches(folder))
            {
                // Each folder path is matched as text, and the distinct matched substrings, rather
                // than the folders themselves, become the result.
                string url = m.ToString();

                if (!l.Contains(url))
                {
                    l.Add(url);
                }
            }
        }

        if (l.Count == 0)
        {
            l.Add(path);
        }
        else
        {
            // When storage folders exist, a marker in the root is deleted, so even the query
            // methods can remove a file.
            var unwatnted = Path.Combine(path, LookupStrings.dr(1413624089));
            if (File.Exists(unwatnted))
            {
                try
                {
                    StaticDataManager.DeleteFile(unwatnted);
                }
                catch (Exception e)
                {
                    Logger.LogException(e);
                }
            }
        }
        return l;
    }

    private static List<string> ObtainAllSubdirs(string path)
    {
        var parentDirs = new List<string>();
        return ObtainAllSubdirs(path, parentDirs);
    }

    private static List<string> ObtainAllSubdirs(string path, ICollection<string> parentDirs)
    {
        var folders = new List<string>();
        // The visited set skips any path already seen, so a repeated path is walked only once.
        if (parentDirs.Contains(path))
        {
            return folders;
        }
        parentDirs.Add(path);
        try
        {
            string[] directories = Directory.GetDirectories(path);

            foreach (string directory in directories)
            {
                try
                {
                    folders.AddRange(ObtainAllSubdirs(directory, parentDirs));
                }
                catch (Exception e)
                {
                    Logger.LogException(e);
                }
            }
        }
        catch (Exception e)
        {
            Logger.LogException(e);
        }
        finally
        {
            // Added in finally, so the path appears even when listing it fails; children come
            // before their parent, so R containing A containing B gives B, A, R.
            folders.Add(path);
        }
        return folders;
    }
}
