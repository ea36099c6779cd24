/*
 * Detects and removes Flash Player local shared objects stored in two folders under roaming
 * application data. After deleting them, it overwrites settings.sol with one of two files shipped
 * in the application's Descriptions folder. Which of the two is used depends on whether the
 * flash-cookie feature is suggested.
 */
namespace BrowserLibs.Cleanup.Windows
{
  using System;
  using System.Collections.Generic;
  using System.IO;
  using System.Windows.Forms;
  using Commons.DataManager;
  using BrowserLibs.DataManager;
  using Commons.Helper;
  using BrowserLibs.Cleanup.Interfaces;

  internal class FlashPlayerCleaner : ICleanFlashPlayerCookies
  {
    /// <summary>
    /// Returns true if #SharedObjects contains a file at any depth, or if any subfolder of "sys"
    /// does. Files lying directly in "sys", such as settings.sol, are not counted.
    /// </summary>
    public bool CleanNeeded()
    {
      string appData = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);

      string path1 = Path.Combine(appData,
        "Macromedia\\Flash Player\\#SharedObjects");

      if (Directory.Exists(path1))
      {
        // Each root gets a fresh visited set, so the cycle guard does not carry over between
        // roots.
        if (PathContainsFiles(path1, new List<string>()))
          return true;
      }

      string path2 = Path.Combine(appData,
        "Macromedia\\Flash Player\\macromedia.com\\support\\flashplayer\\sys");

      if (!Directory.Exists(path2))
        return false;

      string[] paths = Directory.GetDirectories(path2);

      foreach (string path in paths)
      {
        try
        {
          if (PathContainsFiles(path, new List<string>()))
            return true;
        }
        catch (Exception e)
        {
          Logger.LogExpectedException(e);
        }
      }
      return false;
    }

    /// <summary>
    ///   Determines if the path or any of its subpaths contains files
    /// </summary>
    /// <param name="path">directory to search</param>
    /// <param name="visitedDirs">directories already searched</param>
    /// <returns>true if a file was found</returns>
    private static bool PathContainsFiles(string path, ICollection<string> visitedDirs)
    {
      try
      {//handle link cycles
        // Paths are compared as exact strings, so the same folder spelled two different ways is
        // visited twice.
        if (visitedDirs.Contains(path))
          return false;
        visitedDirs.Add(path);

        if (Directory.GetFiles(path).Length > 0)
          return true;
        foreach (string d in Directory.GetDirectories(path))
        {
          if (PathContainsFiles(d, visitedDirs))
            return true;
        }
        return false;
      }
      catch (Exception e)
      {
        // An error is caught at its own level of recursion, so only that branch counts as empty
        // and its sibling folders are still searched.
        Logger.LogException(e);
        return false;
      }
    }

    public void CleanFlahCookies()
    {
      #region Flash cookies
      string appData =
        Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);

      // XP
      try
      {
        //delete all Folders recursivly
        string path1 = Path.Combine(appData,
          "Macromedia\\Flash Player\\#SharedObjects");

        // Deletes the whole #SharedObjects tree.
        if (Directory.Exists(path1))
          Commons.DataManager.StaticDataManager.RecursivelyDeleteFilesOrDirectories(path1);
      }
      catch (Exception e)
      {
        Logger.LogException(e);
      }

      //Vista
      try
      {
        //delete all Folders
        string path2 = Path.Combine(appData,
          "Macromedia\\Flash Player\\macromedia.com\\support\\flashplayer\\sys");

        // This return leaves the method, so when "sys" is missing the settings.sol replacement
        // below never runs.
        if (!Directory.Exists(path2))
          return;

        // Only the subfolders are deleted, so files directly in "sys", including settings.sol,
        // survive this step.
        string[] paths = Directory.GetDirectories(path2);

        foreach (string path in paths)
        {
          try
          {
            Commons.DataManager.StaticDataManager.RecursivelyDeleteFilesOrDirectories(path);
          }
          catch (Exception e)
          {
            Logger.LogExpectedException(e);
          }
        }
      }
      catch (Exception e)
      {
        Logger.LogException(e);
      }

      //admin allows stopping with flash cookies
      //save in AP folder: 
      //<Ap>\Macromedia\Flash Player\macromedia.com\support\flashplayer\sys\settings.sol

      try
      {
        string origFile = Path.Combine(appData,
         "Macromedia\\Flash Player\\macromedia.com" +
          "\\support\\flashplayer\\sys\\settings.sol");
        string on = GetPathToReplacementSolFile();

        // When the shipped replacement file is missing, the existing settings.sol is left as it
        // is.
        if (File.Exists(on))
        {
          if (File.Exists(origFile))
          {
            try
            {
              // Write protection is cleared first so the deletion can succeed. If the deletion
              // still fails, the error is logged and the overwriting copy below is attempted
              // anyway.
              Commons.DataManager.StaticDataManager.RemoveFileWriteProtection(origFile);
              Commons.DataManager.StaticDataManager.DeleteFile(origFile);
            }
            catch (Exception e)
            {
              Logger.LogException(e);
            }
          }
          File.Copy(on, origFile, true);
        }
      }
      catch (Exception e)
      {
        Logger.LogException(e);
      }
      #endregion
    }

    /// <summary>
    /// Picks settings.sol.on when the feature is suggested and settings.sol.off otherwise. Both
    /// files are expected in a Descriptions folder next to the executable.
    /// </summary>
    private static string GetPathToReplacementSolFile()
    {
      bool suggested = BrowserLibs.DataManager.StaticDataManager.IsFeatureSuggested(BrowserFeature.ENABLE_FLASH_PLAYER_COOKIES);

      var appStart = Path.Combine(Application.StartupPath, "Descriptions");

      return Path.Combine(appStart,
       suggested ? "settings.sol.on" : "settings.sol.off");
    }
  }
}
