using System;
using System.Collections.Generic;
using System.IO;
using System.Text.RegularExpressions;
using BrowserLibs.Settings.Interfaces;
using Commons.DataManager;
using Commons.Helper;

namespace BrowserLibs.Settings.Silverlight
{
    internal class SilverlightSettingChanger : ISilverlightSettingChanger
    {
        private static readonly object Synclock = new object();
        #region ISilverlightSettingChanger Members

        /// <summary>
        /// This returns true as soon as one storage dir has a data directory without the marker
        /// file; with no storage dirs it returns false.
        /// </summary>
        public bool isSilverlightCookiesEnabled()
        {
            lock (Synclock)
            {
                List<string> storageDirs = EnvironmentHelper.GetSilverlightStorageDirs();
                foreach (string basedir in storageDirs)
                {
                    var b = CheckForDisabledFiles(basedir);
                    if (!b)
                    {
                        return true;
                    }
                }
                return false;
            }
        }

        public void enableSilverlightCookies()
        {
            lock (Synclock)
            {
                List<string> storageDirs = EnvironmentHelper.GetSilverlightStorageDirs();
                foreach (string basedir in storageDirs)
                {
                    List<string> disabledDirs = GetDisabledFilesDirs(basedir);
                    foreach (string disabledDir in disabledDirs)
                    {
                        string disableFile = System.IO.Path.Combine(disabledDir, "disabled.dat");
                        if (File.Exists(disableFile))
                        {
                            try
                            {
                                File.Delete(disableFile);
                            }
                            catch (Exception ex)
                            {
                                Logger.LogException(ex);
                            }
                        }
                    }
                }
            }
        }

        public void disableSilverlightCookies()
        {
            lock (Synclock)
            {
                List<string> storageDirs = EnvironmentHelper.GetSilverlightStorageDirs();
                foreach (string basedir in storageDirs)
                {
                   List<string> disabledDirs = GetDisabledFilesDirs(basedir);
                   foreach (string disabledDir in disabledDirs)
                    {
                        string disableFile = Path.Combine(disabledDir, "disabled.dat");
                        if (!File.Exists(disableFile))
                        {
                            try
                            {
                                // An empty disabled.dat is the marker. Create returns an open
                                // stream, so it is closed at once to release the handle.
                                File.Create(disableFile).Close();
                            }
                            catch (Exception ex)
                            {
                                Logger.LogException(ex);
                                Logger.LogError("Error creating " + disableFile);
                            }
                        }
                    }
                }
            }
        }

        public bool isSilverlightInstalled()
        {
            List<string> storage = EnvironmentHelper.GetSilverlightStorageDirs();
            return (storage.Count > 0);
        }

        #endregion
       

        #region Inner

        /// <summary>
        /// This is true only when every data dir under basedir holds disabled.dat.
        /// </summary>
        private static bool CheckForDisabledFiles(string basedir)
        {
            List<string> disabledDirs = GetDisabledFilesDirs(basedir);
            foreach (string disabledDir in disabledDirs)
            {
                string disableFile = Path.Combine(disabledDir, "disabled.dat");
                if (!File.Exists(disableFile))
                {
                    return false;
                }
            }

            return true;
        }

        private static List<string> GetDisabledFilesDirs(string basedir)
        {
            List<string> allSubDirs = GetAllSubdirs(basedir);
            // Matches paths of the form ...\Microsoft\Silverlight\is\<a>\<b>\<digits>\ and keeps
            // only that prefix, so deeper subdirs collapse to one entry.
            var regex = new Regex(".*\\\\Microsoft\\\\Silverlight\\\\is\\\\[^\\\\]+\\\\[^\\\\]+\\\\[0-9]+\\\\");

            var ret = new List<string>();
            foreach (string subdir in allSubDirs)
            {
                MatchCollection matches = regex.Matches(subdir);
                foreach (Match match in matches)
                {
                    string newEntry = match.ToString();
                    if (!ret.Contains(newEntry))
                    {
                        ret.Add(newEntry);
                    }
                }
            }

            //If no dirs are found we must use the base dir
            if (ret.Count == 0)
            {
                ret.Add(basedir);
            }
            else
            {
                // Once data dirs exist, any marker left in basedir is removed so the per-dir
                // markers are the ones that count.
                string tmp = System.IO.Path.Combine(basedir,"disabled.dat");
                if (File.Exists(tmp))
                {
                    try
                    {
                        StaticDataManager.DeleteFile(tmp);
                    }
                    catch (Exception ex)
                    {
                        Logger.LogException(ex);
                    }
                }
            }
            return ret;
        }

        private static List<string> GetAllSubdirs(string basedir)
        {
            var visitedDirs = new List<string>();
            return GetAllSubdirs(basedir, visitedDirs);
        }


        /// <summary>
        /// visitedDirs stops the same path being walked twice. basedir is added in finally, so it
        /// is listed even when it cannot be read.
        /// </summary>
        private static List<string> GetAllSubdirs(string basedir, ICollection<string> visitedDirs)
        {
            var ret = new List<string>();

            if (visitedDirs.Contains(basedir))
            {
                return ret;
            }
            
            visitedDirs.Add(basedir);
          
            try
            {
                IEnumerable<string> dirs = Directory.GetDirectories(basedir);
                foreach (string dir in dirs)
                {
                    try
                    {

                        ret.AddRange(GetAllSubdirs(dir, visitedDirs));
                    }
                    catch (Exception ex)
                    {
                        Logger.LogException(ex);
                    }
                }
            }
            catch (Exception ex)
            {
                Logger.LogException(ex);
            }
           finally
            {
                ret.Add(basedir);  
            }

            return ret;
        }

        #endregion
    }
}
