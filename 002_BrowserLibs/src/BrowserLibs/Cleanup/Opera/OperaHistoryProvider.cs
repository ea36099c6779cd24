/*
 * Clears Opera history by deleting global.dat from the roaming profile and announcing the result.
 * It then removes every md.dat file under the local "vps" folder and every typed_history.xml and
 * autosave.win file anywhere under the roaming profile. CleanNeeded searches only for those three
 * file names and does not look at global.dat, so a leftover global.dat alone does not report a
 * need to clean.
 */
namespace BrowserLibs.Cleanup.Opera
{
  using System;
  using System.IO;
  using System.Collections.Generic;
  using BrowserLibs.Cleanup.EventManager;
  using Commons.DataManager;
  using Commons.DataManager.BrowserTypeFinder;
  using Commons.DataManager.FileFinder;
  using Commons.Helper;
  using BrowserLibs.Cleanup.Interfaces;

  internal class OperaHistoryProvider : IHistoryProvider
  {
    public void RefreshHistoryEntries()
    {
    }

    public void DeleteHistroy()
    {
      try
      {
        string dir =
           BrowserFinder.GetOperaProfileDir(
               Environment.SpecialFolder.ApplicationData);

        string myOperaFile = dir + "\\global.dat";

        StaticDataManager.DeleteFile(myOperaFile);

        //create event to notify open instances
        bool success = !File.Exists(myOperaFile);
        // Success is measured by the file being absent afterwards, so a file that never existed is
        // also reported as success.
        StaticActionsHub.DeleteHistry(success, BrowserType.OPERA);

        //delete voice files
        string voiceDir =
            BrowserFinder.GetOperaProfileDir(
               Environment.SpecialFolder.LocalApplicationData) + "\\vps";

        // All steps share one try block, so an exception here or in a later search skips the
        // remaining deletions.
        List<string> voiceFiles =
          StaticFileFinder.RecursivelyFindPathName(voiceDir, "md.dat");
        foreach (string voiceFile in voiceFiles)
        {
          StaticDataManager.DeleteFile(voiceFile);
        }

        //delete typed history
        voiceFiles =
            StaticFileFinder.RecursivelyFindPathName(
               BrowserFinder.GetOperaProfileDir(
                  Environment.SpecialFolder.ApplicationData), "typed_history.xml");
        foreach (string voiceFile in voiceFiles)
        {
          StaticDataManager.DeleteFile(voiceFile);
        }

        //delete auto-save
        voiceFiles =
            StaticFileFinder.RecursivelyFindPathName(
               BrowserFinder.GetOperaProfileDir(
                  Environment.SpecialFolder.ApplicationData), "autosave.win");
        foreach (string voiceFile in voiceFiles)
        {
          StaticDataManager.DeleteFile(voiceFile);
        }
      }
      catch (Exception e)
      {
        Logger.LogException(e);
      }
    }

    /// <summary>
    /// Unlike DeleteHistroy, this method has no try block. It returns true at the first search that
    /// finds at least one file.
    /// </summary>
    public bool CleanNeeded()
    {
      //voice files
      string voiceDir1 =
          BrowserFinder.GetOperaProfileDir(
             Environment.SpecialFolder.LocalApplicationData) + "\\vps";

      List<string> voiceFiles =
        StaticFileFinder.RecursivelyFindPathName(voiceDir1, "md.dat");
      if (voiceFiles.Count > 0)
        return true;

      //typed history
      voiceFiles =
          StaticFileFinder.RecursivelyFindPathName(
             BrowserFinder.GetOperaProfileDir(
                Environment.SpecialFolder.ApplicationData), "typed_history.xml");
      if (voiceFiles.Count > 0)
        return true;

      //auto-save
      voiceFiles = StaticFileFinder.RecursivelyFindPathName(
             BrowserFinder.GetOperaProfileDir(
                Environment.SpecialFolder.ApplicationData), "autosave.win");

      if (voiceFiles.Count > 0)
        return true;

      return false;
    }
  }
}
