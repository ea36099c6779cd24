/*
 * Finds every history.dat under the roaming Netscape Navigator Profiles folder, deletes those
 * files and reports each outcome through StaticActionsHub. RefreshHistoryEntries has an empty
 * body, so no history list is produced for this browser.
 */
using BrowserTypeFinder = Commons.DataManager.BrowserTypeFinder;
namespace BrowserLibs.Cleanup.NetscapeNavigator
{
    using System;
    using System.IO;

    using BrowserLibs.Cleanup.EventManager;
    using BrowserLibs.Cleanup.Interfaces;

    using Commons.DataManager;
    using Commons.DataManager.FileFinder;
    using Commons.Helper;

    // ReSharper disable CheckNamespace
    internal class NavigatorHistoryProvider : IHistoryProvider
    {
        #region IHistoryProvider Members

        public void RefreshHistoryEntries()
        {
        }

        /// <summary>
        /// After DeleteFile, the result is taken from whether the file is still present, and one
        /// DeleteHistry report is sent per file; when no history.dat is found, nothing is reported.
        /// </summary>
        public void DeleteHistroy()
        {
            string folder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);

            var histFiles = StaticFileFinder.RecursivelyFindPathName(folder + @"\Netscape\Navigator\Profiles\", "history.dat");

            foreach (string histFile in histFiles)
            {
                StaticDataManager.DeleteFile(histFile);

                // ReSharper disable RedundantAssignment
                bool fileDeleted = ! File.Exists(histFile);

                // ReSharper restore RedundantAssignment
                StaticActionsHub.DeleteHistry(fileDeleted, BrowserTypeFinder.BrowserType.NAVIGATOR);
            }
        }

        /// <summary>
        /// Returns true on the first history.dat that exists. An exception while checking one path
        /// is logged, and the next path is tried.
        /// </summary>
        public bool CleanNeeded()
        {
            string folder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);

            var histFiles = StaticFileFinder.RecursivelyFindPathName(folder + @"\Netscape\Navigator\Profiles\", "history.dat");

            foreach (string histFile in histFiles)
            {
                try
                {
                    if (File.Exists(histFile))
                    {
                        return true;
                    }
                }
                catch (Exception ex)
                {
                    Logger.LogException(ex);
                }
            }

            return false;
        }

        #endregion IHistoryProvider Members
    }
}
