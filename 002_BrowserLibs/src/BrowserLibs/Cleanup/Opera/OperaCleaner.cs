/*
 * Clears Opera's disk cache, its download list and several loose profile files, and reports
 * whether either job is worth running. Each method rebuilds its paths on every call, so no state
 * is shared between calls. Each cache folder is looked for first under local application data and
 * then under roaming application data. CleanBrowserCache works in two separate try blocks, so an
 * exception while deleting folders is logged and the loose files are still deleted. The size check
 * adds up the bytes in both cache folders before it falls back to looking for marker files.
 */
using System;
using System.Collections.Generic;
using System.IO;
using Commons.DataManager.BrowserTypeFinder;
using Commons.DataManager;
using Commons.Helper;
using BrowserLibs.Cleanup.Interfaces;
using CleanupPlugin.Logic.HelperClasses.Interfaces;

namespace BrowserLibs.Cleanup.Opera
{
  internal class OperaCleaner : ICleanCache, ICleanDownloadList
  {
    public void CleanBrowserCache()
    {
      try
      {
        string opCacheDir = BrowserFinder.GetOperaProfileDir
          (Environment.SpecialFolder.LocalApplicationData) + "\\opcache";
        string opCacheDir1 = BrowserFinder.GetOperaProfileDir
          (Environment.SpecialFolder.LocalApplicationData) + "\\cache4";

        if (!Directory.Exists(opCacheDir))
          opCacheDir = BrowserFinder.GetOperaProfileDir
            (Environment.SpecialFolder.ApplicationData) + "\\opcache";

        if (!Directory.Exists(opCacheDir1))
        {
          opCacheDir1 = BrowserFinder.GetOperaProfileDir
            (Environment.SpecialFolder.ApplicationData) + "\\cache4";
        }

        // The two lookups above pick cache4 and opcache on their own, so each may come from a
        // different root. This return leaves the whole method, so when cache4 exists in neither
        // location, opcache and the loose files in the second block are left untouched.
        if (!Directory.Exists(opCacheDir1))
        {
          Logger.LogError("Opera cache Folder not found");
          return;
        }

        // opcache is passed on even when it was found in neither location. In that case the path
        // is simply the roaming candidate.
        StaticDataManager.RecursivelyDeleteFiles(opCacheDir1, new List<string>());
        StaticDataManager.RecursivelyDeleteFiles(opCacheDir, new List<string>());

        // The files directly in cache4 are then deleted one by one a second time.
        string[] files = Directory.GetFiles(opCacheDir1);
        foreach (string file in files)
        {
          StaticDataManager.DeleteFile(file);
        }
      }
      catch (Exception e)
      {
        Logger.LogException(e);
      }

      try
      {
        //additional cache file
        //dir for internet shortcuts
        string dirIS = BrowserFinder.GetOperaProfileDir(
          Environment.SpecialFolder.LocalApplicationData) + "\\cache4";

        if (!Directory.Exists(dirIS))
        {
          dirIS = BrowserFinder.GetOperaProfileDir(
          Environment.SpecialFolder.ApplicationData) + "\\cache4";
        }

        // When cache4 is absent, this return skips every loose-file deletion below, including the
        // ones that do not live in the cache folder.
        if (!Directory.Exists(dirIS))
          return;

        // The loose files are always taken from the roaming profile folder, whichever root held
        // the cache.
        string dir = BrowserFinder.GetOperaProfileDir(
            Environment.SpecialFolder.ApplicationData);

        StaticDataManager.DeleteFile(dirIS + "\\dcache4.url");
        // The opcache sibling is found by text replacement, for example ...\cache4 becomes
        // ...\opcache.
        StaticDataManager.DeleteFile(
          dirIS.Replace("cache4", "opcache") + "\\dcache4.url");
        StaticDataManager.DeleteFile(dir + "\\opera.dir");
        StaticDataManager.DeleteFile(dir + "\\download.dat");
        StaticDataManager.DeleteFile(dir + "\\vlink4.dat");
        StaticDataManager.DeleteFile(dir + "\\autosave.win");
      }
      catch (Exception e)
      {
        Logger.LogException(e);
      }
    }

    /// <summary>
    /// Returns true when both cache folders together hold more than 50000 bytes, or when any of six
    /// marker files exists.
    /// </summary>
    bool ICleanCache.CleanNeeded()
    {
      double filesize = 0;

      string opCacheDir = BrowserFinder.GetOperaProfileDir
          (Environment.SpecialFolder.LocalApplicationData) + "\\cache4";
      string opCacheDir1 = BrowserFinder.GetOperaProfileDir
        (Environment.SpecialFolder.LocalApplicationData) + "\\opcache";
      //in some versions local app data is redirected to application data

      if (!Directory.Exists(opCacheDir))
      {
        opCacheDir = BrowserFinder.GetOperaProfileDir
            (Environment.SpecialFolder.ApplicationData) + "\\cache4";
      }

      if (!Directory.Exists(opCacheDir1))
      {
        opCacheDir1 = BrowserFinder.GetOperaProfileDir
          (Environment.SpecialFolder.ApplicationData) + "\\opcache";
      }

      // The marker files below are looked up in a "profile" subfolder of this folder, not in the
      // folder used by CleanBrowserCache.
      string operaProfile = BrowserFinder.GetOperaDir(Environment.SpecialFolder.ApplicationData);

      if (Directory.Exists(opCacheDir))
      {
        // Errors while listing folders are not caught in this method and reach the caller. Only a
        // failure to read a single file's length is logged, and that file counts as zero.
        string[] subdirs = Directory.GetDirectories(opCacheDir);
        foreach (string dir in subdirs)
        {
          filesize += RecursivelyGetFilesize(dir);
        }
        string[] files = Directory.GetFiles(opCacheDir);

        foreach (string s in files)
        {
          try
          {
            filesize += new FileInfo(s).Length;
          }
          catch (Exception e)
          {
            Logger.LogException(e);
          }
        }
      }

      if (Directory.Exists(opCacheDir1))
      {
        string[] subdirs = Directory.GetDirectories(opCacheDir1);
        foreach (string dir in subdirs)
        {
          filesize += RecursivelyGetFilesize(dir);
        }
        string[] files = Directory.GetFiles(opCacheDir1);

        foreach (string s in files)
        {
          try
          {
            filesize += new FileInfo(s).Length;
          }
          catch (Exception e)
          {
            Logger.LogException(e);
          }
        }
      }

      // The sizes of both folders are added together. For example, 30000 bytes in cache4 plus
      // 25000 in opcache gives 55000, which is over the limit.
      if (filesize > 50000)
        return true;

      //additional cache file
      //dir for internet shortcuts
      string dir2IS = opCacheDir.Replace("cache4", "opcache");

      // A cache that is small or missing still counts as needing a clean when any one of these
      // files is present.
      if (File.Exists(opCacheDir + "\\dcache4.url") ||
        File.Exists(dir2IS + "\\dcache4.url") ||
        File.Exists(operaProfile + "\\profile\\opera.dir") ||
        File.Exists(operaProfile + "\\profile\\download.dat") ||
        File.Exists(operaProfile + "\\profile\\vlink4.dat") ||
        File.Exists(operaProfile + "\\profile\\autosave.win"))
        return true;
      else
        return false;
    }

    /// <summary>
    /// Depth first: the subfolders are summed before the files at this level. A file whose length
    /// cannot be read is logged and skipped, while an error listing a folder propagates.
    /// </summary>
    private static double RecursivelyGetFilesize(string dir)
    {
      double size = 0;

      string[] subdirs = Directory.GetDirectories(dir);
      foreach (string sdir in subdirs)
      {
        size += RecursivelyGetFilesize(sdir);
      }

      string[] files = Directory.GetFiles(dir);

      foreach (string s in files)
      {
        try
        {
          size += new FileInfo(s).Length;
        }
        catch (Exception e)
        {
          Logger.LogException(e);
        }
      }

      return size;
    }

    /// <summary>
    /// CleanBrowserCache also deletes download.dat, but only when a cache4 folder exists. This
    /// method removes it unconditionally.
    /// </summary>
    public void CleanDownloadList()
    {
      try
      {
        string dir = BrowserFinder.GetOperaProfileDir(Environment.SpecialFolder.ApplicationData);
        string myOperaFile = dir + "\\download.dat";
        StaticDataManager.DeleteFile(myOperaFile);
      }
      catch (Exception e)
      {
        Logger.LogException(e);
      }
    }

    /// <summary>
    /// Any exception while building the path or checking the file is logged and reported as nothing
    /// to clean.
    /// </summary>
    bool ICleanDownloadList.CleanNeeded()
    {
      try
      {
        string dir = BrowserFinder.GetOperaProfileDir(
              Environment.SpecialFolder.ApplicationData);
        string myOperaFile = dir + "\\download.dat";

        return File.Exists(myOperaFile);
      }
      catch (Exception e)
      {
        Logger.LogException(e);
        return false;
      }
    }
  }
}
