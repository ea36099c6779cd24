/*
 * Clears Opera caches and browsing data files and reports when clearing is worth doing. Each cache
 * folder is looked for first under the local application data profile and then under the roaming
 * one, using profile paths from BrowserFinder. CleanBrowserCache empties the cache and opcache
 * folders, then deletes front-end cache, history, search and preference files.
 * ICleanCache.CleanNeeded sizes the same folders and checks for the same files. The download list
 * is a single filelist.dat in the roaming profile.
 */
using System;
using System.Collections.Generic;
using System.IO;
using BrowserLibs.Cleanup.Interfaces;
using Commons.DataManager;
using Commons.DataManager.BrowserTypeFinder;
using Commons.Helper;
using Constants=BrowserLibs.DataManager.Constants;
using CleanupPlugin.Logic.HelperClasses.Interfaces;

/// <summary>
/// Opera browser specific cache cleanup implementation.
/// </summary>
internal sealed class OperaCleaner : ICleanCache, ICleanDownloadList
{
    /// <summary>
    /// cleans browser cache
    /// </summary>
    public void CleanBrowserCache()
    {
        try
        {
            // Temporary internet files
            string _tempContentDir = BrowserFinder.GetOperaProfileDir(Environment.SpecialFolder.LocalApplicationData) + @"\cache";
            string _fileCacheDir = BrowserFinder.GetOperaProfileDir(Environment.SpecialFolder.LocalApplicationData) + @"\opcache";

            // The local folders are preferred; a roaming path is used only when the local one
            // doesn't exist.
            if (!Directory.Exists(_fileCacheDir))
            {
                _fileCacheDir = BrowserFinder.GetOperaProfileDir(Environment.SpecialFolder.ApplicationData) + @"\opcache";
            }

            if (!Directory.Exists(_tempContentDir))
            {
                _tempContentDir = BrowserFinder.GetOperaProfileDir(Environment.SpecialFolder.ApplicationData) + @"\cache";
            }

            // A missing opcache folder ends the whole method here, so the front-end and history
            // files in the second block are left in place too. A missing cache folder on its own
            // doesn't stop the method.
            if (!Directory.Exists(_fileCacheDir))
            {
                Logger.LogError("Could not found opera cache folder");
                return;
            }

            StaticDataManager.RecursivelyDeleteFiles(_fileCacheDir, new List<string>());
            StaticDataManager.RecursivelyDeleteFiles(_tempContentDir, new List<string>());

            // Files still in the opcache root after the recursive pass are deleted one at a time.
            string[] _removeFileList = Directory.GetFiles(_fileCacheDir);
            foreach (string _file in _removeFileList)
            {
                StaticDataManager.DeleteFile(_file);
            }
        }
        catch (Exception e)
        {
            // Any failure in this block is logged, and the second block still runs.
            Logger.LogException(e);
        }

        // remove caches
        try
        {
            string _frontCacheDir = BrowserFinder.GetOperaProfileDir(Environment.SpecialFolder.LocalApplicationData) + @"\opcache";

            if (!Directory.Exists(_frontCacheDir))
            {
                _frontCacheDir = BrowserFinder.GetOperaProfileDir(Environment.SpecialFolder.ApplicationData) + @"\opcache";
            }

            if (!Directory.Exists(_frontCacheDir))
            {
                return;
            }

            string _frontProfileDir = BrowserFinder.GetOperaProfileDir(Environment.SpecialFolder.ApplicationData);
            StaticDataManager.DeleteFile(_frontCacheDir + "\\opfrontend-cache.dat");
            // The same file is also tried at the path with APPDATA_VISTA replaced by
            // LOCALAPPDATA_VISTA.
            StaticDataManager.DeleteFile(_frontCacheDir.Replace(Constants.APPDATA_VISTA, Constants.LOCALAPPDATA_VISTA) + "\\opfrontend-cache.dat");
            // These four files are deleted from the roaming profile folder, whichever root held
            // opcache.
            StaticDataManager.DeleteFile(_frontProfileDir + "\\browser.dat");
            StaticDataManager.DeleteFile(_frontProfileDir + "\\global_history.dat");
            StaticDataManager.DeleteFile(_frontProfileDir + "\\search.ini");
            StaticDataManager.DeleteFile(_frontProfileDir + "\\operaprefs.ini");
        }
        catch (Exception e)
        {
            Logger.LogException(e);
        }
    }

    bool ICleanCache.CleanNeeded()
    {
        // Both folders are measured, each only if it exists after the local-then-roaming fallback.
        double _totalSize = 0;
        string _tempContentDir = BrowserFinder.GetOperaProfileDir(Environment.SpecialFolder.LocalApplicationData) + @"\cache";
        string _fileCacheDir = BrowserFinder.GetOperaProfileDir(Environment.SpecialFolder.LocalApplicationData) + @"\opcache"; ;

        if (!Directory.Exists(_tempContentDir))
        {
            _tempContentDir = BrowserFinder.GetOperaProfileDir(Environment.SpecialFolder.ApplicationData) + @"\cache";
        }

        if (!Directory.Exists(_fileCacheDir))
        {
            _fileCacheDir = BrowserFinder.GetOperaProfileDir(Environment.SpecialFolder.ApplicationData) + @"\opcache"; ;
        }

        // The four profile files checked below are looked up under the folder returned by
        // GetOperaDir.
        string _operaAppDataPath = BrowserFinder.GetOperaDir(Environment.SpecialFolder.ApplicationData);
        
        if (Directory.Exists(_fileCacheDir))
        {
            var _directories = Directory.GetDirectories(_fileCacheDir);
            foreach (var _directory in _directories)
            {
                _totalSize += GetDirectorySize(_directory);
            }

            var _files = Directory.GetFiles(_fileCacheDir);
            foreach (var _file in _files)
            {
                try
                {
                    _totalSize += new FileInfo(_file).Length;
                }
                catch (Exception e)
                {
                    Logger.LogException(e);
                }	
            }
        }

        if (Directory.Exists(_tempContentDir))
        {
            var _directories = Directory.GetDirectories(_tempContentDir);
            foreach (var _directory in _directories)
            {
                _totalSize += GetDirectorySize(_directory);
            }

            var _files = Directory.GetFiles(_tempContentDir);
            foreach (var _file in _files)
            {
                try
                {
                    _totalSize += new FileInfo(_file).Length;
                }
                catch (Exception e)
                {
                    Logger.LogException(e);
                }	
            }
        }

        // The threshold is 50000 bytes in total. For example, 30000 bytes in opcache plus 25000 in
        // cache gives 55000, which means cleanup is needed.
        if (_totalSize > 50000)
        {
            return true;
        }

         // Below the size threshold, the existence of any one of the six files is enough.
         bool _frontEndFileFound = File.Exists(_fileCacheDir + "\\opfrontend-cache.dat");
         bool _frontEndFileFound1 = File.Exists(_fileCacheDir.Replace(Constants.APPDATA_VISTA, Constants.LOCALAPPDATA_VISTA) + "\\opfrontend-cache.dat");
         bool _browserDatFileFound = File.Exists(_operaAppDataPath + "\\browser.dat");
         bool _globalHistoryFileFound = File.Exists(_operaAppDataPath + "\\global_history.dat");
         bool _searchIniFileFound = File.Exists(_operaAppDataPath + "\\search.ini");
         bool _opPrefsFileFound = File.Exists(_operaAppDataPath + "\\operaprefs.ini");

         if (_frontEndFileFound || _frontEndFileFound1 || _browserDatFileFound || _globalHistoryFileFound ||
            _searchIniFileFound || _opPrefsFileFound)
         {
             return true;
         }

         return false;
    }

    private static double GetDirectorySize(string dirPath)
    {
        // Recursive byte total. A file whose length can't be read is logged and counts as zero,
        // while errors listing a directory propagate to the caller of CleanNeeded.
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
                Logger.LogException(e);
            }	
        }
        
        return _totalSize;
    }

    /// <summary>
    /// Cleans downloaded files list.
    /// </summary>
    public void CleanDownloadList()
    {
        try
        {
            // Errors are logged and not rethrown.
            var _filePath = BrowserFinder.GetOperaProfileDir(Environment.SpecialFolder.ApplicationData) + "\\filelist.dat"; ;
            StaticDataManager.DeleteFile(_filePath);
        }
        catch (Exception e)
        {
            Logger.LogException(e);
        }
    }

    /// <summary>
    /// Check to see if clean operation needs to happen
    /// </summary>
    /// <returns></returns>
    bool ICleanDownloadList.CleanNeeded()
    {
        try
        {
            var _filePath = BrowserFinder.GetOperaProfileDir(Environment.SpecialFolder.ApplicationData) + "\\filelist.dat";
            // Presence alone decides; any exception, for example one raised while building the
            // path, gives false.
            return File.Exists(_filePath);
        }
        catch (Exception e)
        {
            Logger.LogException(e);
            return false;
        }
    }
}
