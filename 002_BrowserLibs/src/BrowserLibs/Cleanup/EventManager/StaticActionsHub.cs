using System.Collections.Generic;
using BrowserLibs.DataManager.Cookies;
using Commons.DataManager.BrowserTypeFinder;

namespace BrowserLibs.Cleanup.EventManager
{
    /// <summary>
    /// Passes what the cleaners and providers did on to the screens that subscribed.
    /// </summary>
    public static class StaticActionsHub
    {
        public static event HistroyDeletedDelegate HistroyDeleted;
        public static event HistroyListUpdateDelegate HistroyListUpdated;
        public static event CookieListRefreshedDelegate CookieListRefreshed;
        public static event UndoneTasksDelegate NumberOfUndoneTasksChanged;
        public static event System.Action<List<CleanupStatus>> CleanupOptionsStateChanged;
        public static event BrowserSelectedDelegate BrowserIndexFilesDeleteRequested;

        public static void DeleteHistry(bool deleted, BrowserType bType)
        {
            var handler = HistroyDeleted;
            if (handler != null) handler(deleted, bType);
        }

        public static void RefreshHistoryList(string[][] historyEntries)
        {
            var handler = HistroyListUpdated;
            if (handler != null) handler(historyEntries);
        }

        public static void RefreshCookieList(BrowserType bType, bool protectedList, List<CookieListItem> listOfCookies)
        {
            var handler = CookieListRefreshed;
            if (handler != null) handler(bType, protectedList, listOfCookies);
        }

        public static void SetNumberOfUndoneTasksChanged(int undoneTasks)
        {
            var handler = NumberOfUndoneTasksChanged;
            if (handler != null) handler(undoneTasks);
        }

        public static void RecognizeCleanupOptionsStateChanged(List<CleanupStatus> cleanupStatusList)
        {
            var handler = CleanupOptionsStateChanged;
            if (handler != null) handler(cleanupStatusList);
        }

        /// <summary>
        /// Asks the cleanup that handles the browser's index files to delete them.
        /// </summary>
        public static void DeleteBrowserIndexFiles(BrowserType bType)
        {
            var handler = BrowserIndexFilesDeleteRequested;
            if (handler != null) handler(bType);
        }
    }
}
