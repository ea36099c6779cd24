/*
 * Handles Opera cookies as one whole file. The cookie list is not offered: Cookies returns null,
 * PrefCookiesCleanNeeded always returns false and CleanGoogleCookies does nothing. Deleting
 * removes cookies4.dat from the roaming profile and then raises the Opera cookie-refresh event
 * twice.
 */
namespace BrowserLibs.Cleanup.Opera
{
  using System;
  using System.Collections.Generic;
  using System.IO;
  using Commons.DataManager;
  using Commons.Helper;
  using BrowserLibs.DataManager.Cookies;
  using Commons.DataManager.BrowserTypeFinder;
  using BrowserLibs.Cleanup.EventManager;
  using BrowserLibs.Cleanup.Interfaces;

  internal class OperaCookieProvider : ICookieProvider
  {
    public List<CookieListItem> Cookies
    {
      get
      {
        //not supported
        return null;
      }
    }

    /// <summary>
    /// cookiesDeleteList is ignored, and the whole cookies file is removed every time.
    /// </summary>
    public void DeleteCookiesList(List<CookieListItem> cookiesDeleteList)
    {
      try
      {
        string dir = BrowserFinder.GetOperaProfileDir(
              Environment.SpecialFolder.ApplicationData);
        string myOperaFile = dir + "\\cookies4.dat";

        StaticDataManager.DeleteFile(myOperaFile);
        
        // The refresh runs only when the deletion did not throw.
        RefreshCookiesList();
      }
      catch (Exception e)
      {
        Logger.LogException(e);
      }
    }

    public void RefreshCookiesList()
    {
      StaticActionsHub.RefreshCookieList(BrowserType.OPERA, false, null);
      // The event is raised once with false and once with true.
      StaticActionsHub.RefreshCookieList(BrowserType.OPERA, true, null);
    }

    /// <summary>
    /// Returns true while cookies4.dat exists. An exception is logged and reported as false.
    /// </summary>
    public bool CleanNeeded()
    {
      try
      {
        string dir = BrowserFinder.GetOperaProfileDir(
              Environment.SpecialFolder.ApplicationData);
        string myOperaFile = dir + "\\cookies4.dat";

        return File.Exists(myOperaFile);
      }
      catch (Exception e)
      {
        Logger.LogException(e);
        return false;
      }
    }

    public bool PrefCookiesCleanNeeded()
    {
      return false;
    }

    public void CleanGoogleCookies()
    {
    }
  }
}
