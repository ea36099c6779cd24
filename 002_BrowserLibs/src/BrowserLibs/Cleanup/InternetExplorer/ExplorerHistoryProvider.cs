/*
 * Cleans Internet Explorer history by deleting every .dat file found recursively under the History
 * special folder. Files that still exist after deletion are saved in a setting, and CleanNeeded
 * reads that setting back and ignores those files when it looks for remaining .dat files. A static
 * flag set by DeleteHistroy makes CleanNeeded return false for all instances from then on. The
 * ArrayList is only ever cleared.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using BrowserLibs.Cleanup.EventManager;
using BrowserLibs.Cleanup.Interfaces;
using Commons.DataManager;
using Commons.DataManager.BrowserTypeFinder;
using Commons.Helper;
using Commons.StaticSettingsKeeper;
using AbSettingsKeeper;
using System.Threading;

namespace BrowserLibs.Cleanup.InternetExplorer
{
    /// <summary>
    /// Provides Web history for IE
    /// </summary>
    internal class ExplorerHistoryProvider : IHistoryProvider
    {
        /// <summary>
        /// Static, so it is shared by all instances; no shown code resets it once it is set.
        /// </summary>
        private static bool alreadyCleanend;
        private readonly ArrayList webHistoryList;

        /// <summary>
        /// Initializes a new instance of the <see cref="ExplorerHistoryProvider"/> class.
        /// </summary>
        public ExplorerHistoryProvider()
        {
            webHistoryList = new ArrayList();
        }


        /// <summary>
        /// Actualizes the web history list
        /// </summary>
        public void RefreshHistoryEntries()
        {
            webHistoryList.Clear();
        }
        /// <summary>
        /// Deletes the history dat files for IE7/8 and lower
        /// </summary>
        public void DeleteHistroy()
        {
            string historyFolder = Environment.GetFolderPath(Environment.SpecialFolder.History);
            List<string> nonDeletableFiles = new List<string>();
            
            // Searches depth-first and adds the full path of each .dat file that outlives deletion
            // to nonDeletableFiles.
            DeleteDatFiles(historyFolder, nonDeletableFiles);
            String nonDeletableString = "";
            // The paths are joined with ';', e.g. ["a.dat","b.dat"] gives "a.dat;b.dat"; an empty
            // list stores "", which overwrites any earlier value.
            foreach (String nondelFile in nonDeletableFiles)
            {
                if (nonDeletableString.Length > 0)
                {
                    nonDeletableString += ';';
                }
                nonDeletableString += nondelFile;
            }
            Commons.StaticSettingsKeeper.Settings.Sk.SetEntry("AntiBrowserSpy.IE.NonDeletableFiles", nonDeletableString);
            // Reports success with true even when some files were recorded as non-deletable.
            StaticActionsHub.DeleteHistry(true, BrowserType.INTERNET_EXPLORER);
            RefreshHistoryEntries();
            // After this, CleanNeeded returns false without touching the disk.
            alreadyCleanend = true;
        }

        /// <summary>
        /// Checks whether cleaning of history is needed
        /// </summary>
        /// <returns>True if history cleanup is needed, otherwise false</returns>
        public bool CleanNeeded()
        {
            if (alreadyCleanend)
            {
                return false;
            }
            string path = Environment.GetFolderPath(Environment.SpecialFolder.History);
            List<string> nonDeletableFiles = new List<string>();
            SettingEntry entry = Commons.StaticSettingsKeeper.Settings.Sk.GetEntry("AntiBrowserSpy.IE.NonDeletableFiles");
            if(entry != null)
            {
                String nonDeletable = entry.Value;
                
                // Splitting "" gives one empty entry, which never equals a real file path.
                String[] splitted = nonDeletable.Split(';');
                nonDeletableFiles.AddRange(splitted);
            }
            // The stored paths are compared by exact string, so they match only if
            // Directory.GetFiles returns the same path text.
            return DatFilesExist(path, nonDeletableFiles);
        }
        /// <summary>
        /// Deletes the dat files.
        /// </summary>
        /// <param name="path">The directory to delete.</param>
        private static void DeleteDatFiles(string path, ICollection<string> nonDeletableFiles)
        {
            try
            {
                // Subfolders are processed before the files in this folder; an exception inside a
                // subfolder is caught by that call, so its siblings are still processed.
                String[] directories = Directory.GetDirectories(path);

                foreach (String directory in directories)
                {
                    DeleteDatFiles(directory, nonDeletableFiles);
                }
                String[] files = Directory.GetFiles(path);

                foreach (String file in files)
                {
                    // This match is case-sensitive, while DatFilesExist lowercases the name before
                    // testing.
                    if (file.EndsWith(".dat"))
                    {
                        StaticDataManager.DeleteFile(file);
                        bool deleted = false;
                        // Polls up to 10 times, 20 ms apart (about 200 ms in total), before
                        // treating the file as non-deletable.
                        for (int i = 0; i < 10; i++)
                        {
                            deleted = !File.Exists(file);
                            if (deleted)
                            {
                                break;
                            }
                            Thread.Sleep(20);
                        }
                        if (!deleted)
                        {
                            nonDeletableFiles.Add(file);
                        }
                    }
                }
            }
            catch (ArgumentException ex)
            {
                Logger.LogExpectedException(ex);
            }
            catch (IOException ex)
            {
                Logger.LogExpectedException(ex);
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }
        }
        /// <summary>
        /// Determines whether dat files exist in the specified path.
        /// </summary>
        /// <param name="path">The path.</param>
        /// <returns>true if dat files could be found, false if none were found or an exception occured.</returns>
        private static bool DatFilesExist(string path, ICollection<string> nonDeletableFiles)
        {
            try
            {
                String[] directories = Directory.GetDirectories(path);
                foreach (String directory in directories)
                {
                    // Returns on the first subfolder that contains a qualifying file.
                    if (DatFilesExist(directory, nonDeletableFiles))
                    {
                        return true;
                    }
                }
                String[] files = Directory.GetFiles(path);
                foreach (String file in files)
                {
                    if (file.ToLower().EndsWith(".dat"))
                    {
                        // A .dat file counts only if it was not recorded as non-deletable by an
                        // earlier DeleteHistroy.
                        if (!nonDeletableFiles.Contains(file))
                        {
                            return true;
                        }
                    }
                }
                return false;
            }
            catch (ArgumentException ex)
            {
                Logger.LogExpectedException(ex);
                // Every caught error reports false, so a listing failure reads as nothing to
                // clean.
                return false;
            }
            catch (IOException ex)
            {
                Logger.LogExpectedException(ex);
                return false;
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
                return false;
            }
        }
    }
}
