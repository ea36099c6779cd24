/*
 * Declares the callback signatures for cleanup, history, cookie-list and selection results. Most
 * of them carry a BrowserType, so one handler can serve several browsers.
 */
using System.Collections.Generic;
using BrowserLibs.DataManager.Cookies;
using Commons.DataManager.BrowserTypeFinder;

namespace BrowserLibs.Cleanup.EventManager
{
    public delegate void HistroyDeletedDelegate(bool deleted, BrowserType bType);
    public delegate void HistroyListUpdateDelegate(string[][] historyEntries);
    public delegate void BrowserSelectedDelegate(BrowserType bType);
    public delegate void UndoneTasksDelegate(int undoneTasks);
    public delegate void IconStateChangedDelegate(CleanupStatusType statusType, BrowserType bType, bool isOk);

    /// <summary>
    /// protectedList tells the handler which of the two lists the given cookies belong to.
    /// </summary>
    public delegate void CookieListRefreshedDelegate(BrowserType bType, bool protectedList, List<CookieListItem> listOfCookies);
    public delegate void CategorySelectedDelegate(string categoryName);
}
