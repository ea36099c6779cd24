/*
 * Clears Firefox data from disk and reports whether clearing is needed. It removes cache and
 * offline-cache folders under the local application data Mozilla\Firefox tree. It also removes
 * history-related files under the roaming tree: places.sqlite, search metadata, the session store,
 * and .bak and old cookie database copies. Download history is cleared by running a statement
 * against downloads.sqlite and then deleting downloads.rdf. Each cleanup method has an explicit
 * per-interface CleanNeeded counterpart that walks the same paths, and the size-based checks share
 * one recursive GetDirectorySize helper and a 524288-byte (512 KB) threshold.
 */
using System;
using System.Collections.Generic;
using System.IO;
using BrowserLibs.Cleanup.Interfaces;
using Commons.DataManager;
using Commons.DataManager.FileFinder;
using Commons.Helper;
using CleanupPlugin.Logic.HelperClasses.Interfaces;
using Constants=BrowserLibs.DataManager.Constants;

/// <summary>
/// Mozillia Firefox specific implementation for Cache and offline content cleanup operations
/// </summary>
internal sealed class BrowserCleaner : ICleanCache, ICleanOfflineContent, ICleanDownloadList
{
    /// <summary>
    /// Held only by CleanDownloadList and ICleanDownloadList.CleanNeeded, so a check and a clean of
    /// the download list on this instance don't interleave; the cache and offline-content methods
    /// don't take it.
    /// </summary>
    private readonly object _lockObj = new object();

    /// <summary>
    /// Read firefox profile folder and delete all cache folders
    /// </summary>
    public void CleanBrowserCache()
    {
        // find all cache and prefetch folders that firefox uses and recursivly delete them.
        string _appDataPath = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData);
        string _mozilaPath = _appDataPath + Constants.PATH_SEPERATOR + "Mozilla" + Constants.PATH_SEPERATOR + "Firefox";
        // Each path named Profiles under the local Firefox tree is handled in turn; its child
        // folders are treated as profiles and its loose files are removed directly.
        List<string> _profileDirList = StaticFileFinder.RecursivelyFindPathName(_mozilaPath, "Profiles");
        foreach (var _profiledir in _profileDirList)
        {
            var _directories = Directory.GetDirectories(_profiledir);
            foreach (var _profile in _directories)
            {
                // Clears the contents of each profile folder through StaticDataManager. Errors
                // raised by GetDirectories or GetFiles in this first part aren't caught in this
                // method and reach the caller.
                StaticDataManager.RecursivelyDeleteFiles(_profile, new List<string>());
            }

            //takeout files from cache root dir.
            var _fileList = Directory.GetFiles(_profiledir);
            // Loose files directly inside the Profiles folder are deleted one by one; a file that
            // can't be removed is logged as expected and the loop moves on to the next.
            foreach (var _file in _fileList)
            {
                try
                {
                    File.Delete(_file);
                }
                catch (Exception e)
                {
                    Logger.LogExpectedException(e);
                }
            }
        }

        // The roaming-tree steps share one try, so the first exception is logged and skips every
        // step after it. For example, if GetMozillaProfileDir names a folder that doesn't exist,
        // Directory.GetFiles throws and the .bak and old cookie copies stay in place.
        try
        {
            string _roamingPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
            string _mozilaAppDataPath = _roamingPath + Constants.PATH_SEPERATOR + "Mozilla" + Constants.PATH_SEPERATOR + "Firefox";
            string _profileDirPath = UserProfileFinder.GetMozillaProfileDir();

            //remove visited links not cleaned by ff.
            var _placesList = StaticFileFinder.RecursivelyFindPathName(_mozilaAppDataPath, "places.sqlite");
            foreach (var _place in _placesList)
            {
                // Every places.sqlite found anywhere under the roaming Firefox tree is deleted,
                // not only the one in the current profile.
                StaticDataManager.DeleteFile(_place);
            }

            // DeleteFile searches the whole roaming Firefox tree for each name, so copies in every
            // profile are removed.
            DeleteFile("search-metadata.js");
            DeleteFile("sessionstore.js");

            // If we have backup files, we delete them aswell.
            // FF does regular backups, we delete them as well
            // they might create a history leak.
            foreach (string _fileName in Directory.GetFiles(_profileDirPath))
            {
                // The suffix test runs on the full path and is case-sensitive, so a file ending in
                // .BAK is kept.
                if (_fileName.EndsWith(".bak"))
                {
                    StaticDataManager.DeleteFile(_fileName);
                }
            }

            // Similarly on FFE sqlite backups appear every now and then.
            // these might create a history leak as well, so delete them aswell.
            foreach (string _fileNameOnly in Directory.GetFiles(_profileDirPath))
            {
                FileInfo _fileInfo = new FileInfo(_fileNameOnly);
                // Tests only the file name: cookies.sqlite.old or cookies.sqlite-2.old match,
                // while cookies.sqlite itself does not.
                if (_fileInfo.Name.StartsWith("cookies.sqlite") && _fileInfo.Name.EndsWith(".old") )
                {
                     StaticDataManager.DeleteFile(_fileNameOnly);
                }
            }
        }
        catch (Exception e)
        {
            Logger.LogException(e);
        }
    }

    /// <summary>
    /// Delete specified file deeply from the firefox folder
    /// </summary>
    /// <param name="_fileName">File to delete</param>
    private static void DeleteFile(string _fileName)
    {
        string _appDataPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
        string _mozilaPath = _appDataPath + Constants.PATH_SEPERATOR + "Mozilla" + Constants.PATH_SEPERATOR + "Firefox";
        // Searches the roaming (not local) Firefox tree for every path with the given name. Each
        // match goes to RecursivelyDeleteFilesOrDirectories, so a match that is a folder is
        // handled as well as a file.
        List<string> _profileDirList = StaticFileFinder.RecursivelyFindPathName(_mozilaPath, _fileName);
        foreach (var _profiledir in _profileDirList)
        {
            StaticDataManager.RecursivelyDeleteFilesOrDirectories(_profiledir, new List<string>());
        }
    }

    /// <summary>
    /// Check to see if clean operation needs to happen
    /// </summary>
    /// <returns></returns>
    bool ICleanCache.CleanNeeded()
    {            
        // The size is summed first but used only at the very end; any of the file-presence checks
        // below can return true before it matters.
        double _totalSize = 0; 
        string _appDataPath = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData);
        string _mozilaPath = _appDataPath + Constants.PATH_SEPERATOR + "Mozilla" + Constants.PATH_SEPERATOR + "Firefox";
        List<string> _profileDirList = StaticFileFinder.RecursivelyFindPathName(_mozilaPath, "Profiles");
        foreach (var _profiledir in _profileDirList)
        {
            var _directories = Directory.GetDirectories(_profiledir);
            foreach (var _directory in _directories)
            {
                // Subfolders of each Profiles folder are sized recursively. Loose files are added
                // below, and any whose length can't be read are logged and skipped.
                _totalSize += GetDirectorySize(_directory);
            }

            var _files = Directory.GetFiles(_profiledir);
            foreach (var _file in _files)
            {
                try
                {
                    _totalSize += new FileInfo(_file).Length;
                }
                catch (Exception e)
                {
                    Logger.LogExpectedException(e);
                }
            }
        }

        string _appdataPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
        string _mozilaAppDataPath = _appdataPath + Constants.PATH_SEPERATOR + "Mozilla" + Constants.PATH_SEPERATOR + "Firefox";
        string _profileDirPath = UserProfileFinder.GetMozillaProfileDir();
        var _placesList = StaticFileFinder.RecursivelyFindPathName(_mozilaAppDataPath, "places.sqlite");
        // Presence alone decides here. Any places.sqlite, search-metadata.js or sessionstore.js
        // under the roaming tree means cleanup is needed, matching what CleanBrowserCache deletes.
        if (_placesList.Count > 0)
        {
            return true;
        }

        var _searchList = StaticFileFinder.RecursivelyFindPathName(_mozilaAppDataPath, "search-metadata.js");
        if (_searchList.Count > 0)
        {
            return true;
        }

        var _sessionList = StaticFileFinder.RecursivelyFindPathName(_mozilaAppDataPath, "sessionstore.js");
        if (_sessionList.Count > 0)
        {
            return true;
        }

        // Unlike CleanBrowserCache, the profile folder is checked for existence first; a missing
        // folder yields an empty array, so both loops are skipped instead of throwing.
        foreach (var _fileName in Directory.Exists(_profileDirPath) ? Directory.GetFiles(_profileDirPath) : new string[0])
        {
            if (_fileName.EndsWith(".bak"))
            {
                //found bak file, clean needed.
                return true;
            }                
        }
        
        foreach (var _fileName in Directory.Exists(_profileDirPath) ? Directory.GetFiles(_profileDirPath) : new string[0])
        {
            FileInfo _fileInfo = new FileInfo(_fileName);
            if (_fileInfo.Name.StartsWith("cookies.sqlite") && _fileInfo.Name.EndsWith(".old") )
            {
                //found cookies.old file, meaning good evidence for cleansing.
                return true;
            }
        }
        
        // Falls back to size, with 512 * 1024 = 524288 bytes as the threshold. For example, 300 KB
        // of cache (307200 bytes) with none of the files above gives false, while 600 KB (614400
        // bytes) gives true.
        return _totalSize > 512 * 1024;
    }

    /// <summary>
    /// Get total size of the folders.
    /// </summary>
    /// <param name="dirPath"></param>
    /// <returns></returns>
    private static double GetDirectorySize(string dirPath)
    {
        // Depth-first sum of file lengths in bytes under dirPath, held as a double. A file whose
        // length can't be read is logged and counts as zero. An exception from GetDirectories or
        // GetFiles isn't caught and ends the whole sum.
        double _totalSize = 0;
        var _directories = Directory.GetDirectories(dirPath);
        foreach (var _directory in _directories)
        {
            _totalSize += GetDirectorySize(_directory);
        }

        var _files = Directory.GetFiles(dirPath);
        foreach (var _file in _files)
        {
            try
            {
                _totalSize += new FileInfo(_file).Length;
            }
            catch (Exception e)
            {
                Logger.LogExpectedException(e);
            }
        }

        return _totalSize;
    }

    /// <summary>
    /// Cleans offline content preferences
    /// </summary>        
    public void CleanOfflineContent()
    {
        // find all cache and prefecth folders that firefox uses and recursivly delete them.
        string _appDataPath = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData);
        string _mozilaPath = _appDataPath + Constants.PATH_SEPERATOR + "Mozilla" + Constants.PATH_SEPERATOR + "Firefox";
        // Follows the same procedure as the first part of CleanBrowserCache, but matches folders
        // named Offline Cache; nothing in the roaming tree is touched here.
        List<string> _profileDirList = StaticFileFinder.RecursivelyFindPathName(_mozilaPath, "Offline Cache");
        foreach (var _profiledir in _profileDirList)
        {
            var _directories = Directory.GetDirectories(_profiledir);
            foreach (var _profile in _directories)
            {
                StaticDataManager.RecursivelyDeleteFiles(_profile, new List<string>());
            }

            //takeout files from cache root dir.
            var _fileList = Directory.GetFiles(_profiledir);
            foreach (var _file in _fileList)
            {
                try
                {
                    File.Delete(_file);
                }
                catch (Exception e)
                {
                    Logger.LogExpectedException(e);
                }
            }
        }
    }

    /// <summary>
    /// Check to see if clean operation needs to happen
    /// </summary>
    /// <returns></returns>
    bool ICleanOfflineContent.CleanNeeded()
    {
        // Only the size of Offline Cache folders counts, against the same 524288-byte threshold;
        // there are no file-presence shortcuts.
        double _totalSize = 0;
        string _appDataPath = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData);
        string _mozilaPath = _appDataPath + Constants.PATH_SEPERATOR + "Mozilla" + Constants.PATH_SEPERATOR + "Firefox";
        List<string> _profileDirList = StaticFileFinder.RecursivelyFindPathName(_mozilaPath, "Offline Cache");
        foreach (var _profiledir in _profileDirList)
        {
            var _directories = Directory.GetDirectories(_profiledir);
            foreach (var _directory in _directories)
            {
                _totalSize += GetDirectorySize(_directory);
            }

            var _files = Directory.GetFiles(_profiledir);
            foreach (var _file in _files)
            {
                try
                {
                    _totalSize += new FileInfo(_file).Length;
                }
                catch (Exception e)
                {
                    Logger.LogExpectedException(e);
                }
            }
        }

        return _totalSize > 512 * 1024;
    }

    /// <summary>
    /// Delete downloads.sqlite files if exist.
    /// </summary>
    public void CleanDownloadList()
    {
        // Shares the lock with ICleanDownloadList.CleanNeeded, so the row query there can't run
        // while these statements are executing.
        lock (_lockObj)
        {
            try
            {
                //find download lists
                string _appDataPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
                string _mozilaPath = _appDataPath + Constants.PATH_SEPERATOR + "Mozilla" + Constants.PATH_SEPERATOR + "Firefox";
                List<string> _directories = StaticFileFinder.RecursivelyFindPathName(_mozilaPath, "downloads.sqlite");
                foreach (var _directory in _directories)
                {
                    // Runs one stored statement against each downloads.sqlite database. The
                    // statement text comes from LookupStrings and is the same one CleanNeeded
                    // checks for rows.
                    FilePatternHelper.ExecuteStatement(_directory, LookupStrings.Get(1413642644));
                }
            }
            catch (TimeoutException e)
            {
                // Only a TimeoutException is caught, and after logging it the downloads.rdf
                // deletion still runs. Any other exception leaves the lock and skips that
                // deletion.
                Logger.LogException(e);
            }

            DeleteMozillaDownloadHistoryFile();
        }
    }

    /// <summary>
    /// Delete mozilla download history file.
    /// </summary>
    private static void DeleteMozillaDownloadHistoryFile()
    {
        // downloads.rdf is looked for only in the profile folder returned by GetMozillaProfileDir;
        // the tree is not searched for it.
        string _profileDirPath = UserProfileFinder.GetMozillaProfileDir();
        var _filePath = _profileDirPath + Constants.PATH_SEPERATOR + "downloads.rdf";
        StaticDataManager.DeleteFile(_filePath);
    }

    /// <summary>
    /// If download ists files are found, clean is needed.
    /// </summary>
    /// <returns></returns>
    private static bool IsDownloadListDefaultFileExist()
    {
        string _profileDirPath = UserProfileFinder.GetMozillaProfileDir();
        var _filePath = _profileDirPath + Constants.PATH_SEPERATOR + "downloads.rdf";
        if (File.Exists(_filePath))
        {
            return true;
        }

        return false;
    }

    /// <summary>
    /// Check to see if clean operation needs to happen
    /// </summary>
    /// <returns></returns>
    bool ICleanDownloadList.CleanNeeded()
    {
        lock (_lockObj)
        {
            //find download lists
            string _appDataPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
            string _ffPath = _appDataPath + Constants.PATH_SEPERATOR + "Mozilla" + Constants.PATH_SEPERATOR + "Firefox";
            List<string> _directories = StaticFileFinder.RecursivelyFindPathName(_ffPath, "downloads.sqlite");
            // With no downloads.sqlite anywhere the answer is false at once, even if a
            // downloads.rdf file exists in the profile folder.
            if (_directories.Count == 0)
            {
                return false;
            }

            foreach (var _directory in _directories)
            {
                // The first database whose query returns rows settles the answer as true; if none
                // does, the result depends on whether downloads.rdf exists.
                if (FilePatternHelper.QueryHasRows(_directory, LookupStrings.Get(1413642644)))
                {
                    return true;
                }
            }

            return IsDownloadListDefaultFileExist();
        }
    }
}
