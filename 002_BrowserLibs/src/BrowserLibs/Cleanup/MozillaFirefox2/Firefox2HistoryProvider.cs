using System;
using System.Collections.Generic;
using System.IO;
using BrowserLibs.Cleanup.EventManager;
using BrowserLibs.Cleanup.Interfaces;
using Commons.DataManager;
using Commons.DataManager.BrowserTypeFinder;
using Commons.DataManager.FileFinder;
using Commons.Helper;

namespace BrowserLibs.Cleanup.MozillaFirefox2
{
    /// <summary>
    /// Provides web history entries
    /// </summary>
    internal class Firefox2HistoryProvider : IHistoryProvider
    {
        /// <summary>
        /// Actualizes the web history list
        /// </summary>
        public void RefreshHistoryEntries()
        {
           
        }


        /// <summary>
        /// Deletes the history dat files for Firefox v2
        /// </summary>
        public void DeleteHistroy()
        {
            String appData = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
            // Every "history.dat" found under any profile is deleted, not only the selected
            // profile's.
            List<String> historyFiles = StaticFileFinder.RecursivelyFindPathName(appData + "\\Mozilla\\Firefox\\Profiles\\","history.dat");
            foreach (String file in historyFiles)
            {
                StaticDataManager.DeleteFile(file);

                // Deletion is checked once, straight away, without the retry wait used for IE.
                bool deleted = !File.Exists(file);
                // One result is reported per file found, and it is reported under the Chrome
                // browser type.
                StaticActionsHub.DeleteHistry(deleted, BrowserType.CHROME);
            }

        }
        /// <summary>
        /// Checks whether cleaning of history is needed
        /// </summary>
        /// <returns>True if history cleanup is needed, otherwise false</returns>
        public bool CleanNeeded()
        {
            String appData = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);
            List<String> historyFiles = StaticFileFinder.RecursivelyFindPathName(appData + "\\Mozilla\\Firefox\\Profiles\\","history.dat");
            foreach (String file in historyFiles)
            {
                try
                {
                    // True as soon as any found file still exists.
                    if (File.Exists(file))
                    {
                        return true;
                    }
                }
                catch (Exception ex)
                {
                    Logger.LogExpectedException(ex);
                }
            }
            return false;
        }
    }
}
