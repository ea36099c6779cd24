/*
 * Contracts that per-browser cleanup helpers implement. All but ICleanGoogleCookies pair a boolean
 * check with the matching delete action, so a caller can test first and clean only when it is
 * needed. ICookieProvider also exposes its current cookie list, along with methods to refresh it,
 * delete a chosen subset and clean Google cookies. IFormCache keeps separate checks and cleaners
 * for saved passwords and for form data.
 */
using System.Collections.Generic;
using BrowserLibs.DataManager.Cookies;

namespace BrowserLibs.Cleanup.Interfaces
{
    public interface ICleanDomCookies
    {
        bool DomCookiesExist();

        void DeleteDomCookies();
    }

    public interface ICleanDownloadList
    {
        void CleanDownloadList();

        bool CleanNeeded();
    }

    public interface ICleanFlashPlayerCookies
    {
        bool CleanNeeded();

        /// <summary>
        /// Method for cleaning the flash player cookies. 
        /// </summary>
        void CleanFlahCookies();
    }

    #region google cookies
    public interface ICleanGoogleCookies
    {
        void DeleteGoogleTrackingCookies();
    }
    #endregion

    public interface ICookieProvider
    {
        List<CookieListItem> Cookies { get; }

        void DeleteCookiesList(List<CookieListItem> cookiesDeleteList);

        void RefreshCookiesList();

        bool CleanNeeded();

        bool PrefCookiesCleanNeeded();

        void CleanGoogleCookies();
    }

    public interface IFormCache
    {
        bool IsPasswordsStored();

        bool IsFormDataStored();

        void CleanPasswords();

        void CleanFormData();
    }

    public interface IHistoryProvider
    {
        void RefreshHistoryEntries();

        void DeleteHistroy();
        
        bool CleanNeeded();
    }
}
