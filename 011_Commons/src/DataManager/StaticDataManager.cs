using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using Commons.DataManager.Delete;
using Commons.Helper;

namespace Commons.DataManager
{
    /// <summary>
    /// Flags of the running program (edition, start, stop) and the file and folder deletes that
    /// every part uses.
    /// </summary>
    public class StaticDataManager
    {
        #region Program state

        /// <summary>
        /// Set when the licence check fails: work in progress stops.
        /// </summary>
        public static bool StopAll = false;
        public static bool ForceApplicationExit = false;
        public static bool NormalProgramStart = false;
        public static bool RunningScheduledTasks = false;
        public static bool DontShowGoogleCleanVersionAndUpdateLink = false;

        // Edition flags: Crypt switches them for the Google-only builds.
        public static bool EnableAntiGooleSpy = true;
        public static bool EnableOnlyAntiGooleSpy = false;
        public static bool EnableScheduling = true;
        public static bool EnableClenup = true;
        public static bool EnableBackup = true;
        public static bool EnableAntiSpy = true;

        public static FirefoxVersionSelect SelectedFirefoxVersion = FirefoxVersionSelect.NOT_SELECTED;

        public const string FF3_DEFAULT_PROFILENAME = "default";

        /// <summary>
        /// The overall protection in percent.
        /// </summary>
        public static event Action<int> OverallStatusChanged;

        public static void InvokeOverallStatusChanged(int percent) { if (OverallStatusChanged != null) OverallStatusChanged(percent); }

        /// <summary>
        /// A beta build carries "beta" in its informational version.
        /// </summary>
        public static bool IsBetaVersion()
        {
            Assembly assembly = Assembly.GetEntryAssembly() ?? Assembly.GetExecutingAssembly();
            foreach (AssemblyInformationalVersionAttribute attribute in
                assembly.GetCustomAttributes(typeof(AssemblyInformationalVersionAttribute), false))
            {
                if (attribute.InformationalVersion.ToLower().Contains("beta"))
                    return true;
            }
            return false;
        }

        #endregion

        #region Temp folders

        public static string TempDirectoryPath
        {
            get { return Path.Combine(Path.GetTempPath(), StaticSettingsKeeper.Settings.ApplicationName); }
        }

        public static string SaveAllTempDirectoryPath
        {
            get { return Path.Combine(TempDirectoryPath, "SaveAll"); }
        }

        #endregion

        #region Files and folders

        /// <summary>
        /// Clears the read-only flag and returns the attributes the file had, so they can be set
        /// back afterwards.
        /// </summary>
        public static FileAttributes RemoveFileWriteProtection(string path)
        {
            FileAttributes attributes = File.GetAttributes(path);
            if ((attributes & FileAttributes.ReadOnly) == FileAttributes.ReadOnly)
                File.SetAttributes(path, attributes & ~FileAttributes.ReadOnly);
            return attributes;
        }

        public static void DeleteFile(string path)
        {
            if (File.Exists(path))
                new FileDeleter(path).DelteFile();
        }

        public static void DeleteDir(string path)
        {
            if (Directory.Exists(path))
                new DirectoryDeleter(path).DelteDir();
        }

        /// <summary>
        /// Deletes the files below the folder, keeping the folders themselves.
        /// </summary>
        public static void RecursivelyDeleteFiles(string path, List<string> keep)
        {
            if (!Directory.Exists(path))
                return;
            foreach (string dir in Directory.GetDirectories(path))
                RecursivelyDeleteFiles(dir, keep);
            foreach (string file in Directory.GetFiles(path))
            {
                if (!keep.Contains(Path.GetFileName(file)))
                    DeleteFile(file);
            }
        }

        public static void RecursivelyDeleteFilesOrDirectories(string path)
        {
            RecursivelyDeleteFilesOrDirectories(path, new List<string>());
        }

        /// <summary>
        /// Deletes a file, or a folder with all it holds; names in keep stay, and so does every
        /// folder above them.
        /// </summary>
        public static void RecursivelyDeleteFilesOrDirectories(string path, List<string> keep)
        {
            try
            {
                if (File.Exists(path))
                {
                    DeleteFile(path);
                    return;
                }
                if (!Directory.Exists(path))
                    return;
                foreach (string dir in Directory.GetDirectories(path))
                {
                    if (!keep.Contains(Path.GetFileName(dir)))
                        RecursivelyDeleteFilesOrDirectories(dir, keep);
                }
                foreach (string file in Directory.GetFiles(path))
                {
                    if (!keep.Contains(Path.GetFileName(file)))
                        DeleteFile(file);
                }
                if (Directory.GetFileSystemEntries(path).Length == 0)
                    DeleteDir(path);
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }
        }

        #endregion
    }
}
