/*
 * Keeps three boolean preferences in a small text file under the local application data folder and
 * re-reads that file on every access. Each property getter loads the file first; each setter
 * loads, changes one value, then saves all three, so the file holds one line per flag in a fixed
 * order. File access runs under one lock object and is retried a few times with a short pause,
 * logging each failure.
 */
using System;

using System.IO;
using System.Threading;

namespace Commons.SettingsClasses
{
    public class GoogleRadarSettings
    {
        static bool show_removed_cookies = true;
        static bool show_traces_found = true;
        static bool start_at_logon;

        /// <summary>
        /// The class is used only through its static members; this private constructor sets the
        /// same defaults that the field initializers give.
        /// </summary>
        private GoogleRadarSettings()
        {
            start_at_logon = false;
            show_traces_found = show_removed_cookies = true;
        }

        /// <summary>
        /// C# locks are reentrant, so loadValues calling saveValues while holding this lock does
        /// not deadlock.
        /// </summary>
        static readonly object lockobject = new object();

        /// <summary>
        /// The setter loads first so the other two flags reflect the file before all three are
        /// written back.
        /// </summary>
        public static bool StartAtLogon
        {
            get
            {
                loadValues();
                return start_at_logon;
            }
            set
            {
                loadValues();
                start_at_logon = value;
                saveValues();
            }
        }

        public static bool ShowTracesFound
        {
            get
            {
                loadValues();
                return show_traces_found;
            }
            set
            {
                loadValues();
                show_traces_found = value;
                saveValues();
            }
        }

        public static bool ShowTracesDeleted
        {
            get
            {
                loadValues();
                return show_removed_cookies;
            }
            set
            {
                loadValues();
                show_removed_cookies = value;
                saveValues();
            }
        }

        private static void saveValues()
        {
            // Up to four attempts, with i from 0 to 3; a successful write breaks out, and each
            // failure waits 500 ms and is logged.
            for (int i = 0; i <= 3; i++)
            {
                try
                {
                    string p_dir, p;
                    lock (lockobject)
                    {
                        // The folder is local application data plus the separator constant from
                        // the shared settings keeper, and reading sk here may create that keeper.
                        p_dir = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + Commons.StaticSettingsKeeper.Settings.sk.constants.SLASH;
                        p = p_dir + "settings";
                        if (!Directory.Exists(p_dir))
                        {
                            Directory.CreateDirectory(p_dir);
                        }

                        // Passing false overwrites the file; lines go in the order traces found,
                        // traces deleted, start at logon, and loadValues reads them back in that
                        // same order.
                        using (StreamWriter sw = new StreamWriter(p, false))
                        {
                            sw.WriteLine(show_traces_found ? "true" : "false");
                            sw.WriteLine(show_removed_cookies ? "true" : "false");
                            sw.WriteLine(start_at_logon ? "true" : "false");

                            sw.Close();
                        }
                        break;
                    }

                }
                catch (Exception ex)
                {
                    Thread.Sleep(500);
                    Commons.Helper.Logger.LogException(ex);
                }
            }
        }

        private static void loadValues()
        {
            for (int i = 0; i <= 3; i++)
            {
                try
                {
                    string p_dir, p;
                    lock (lockobject)
                    {
                        p_dir = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + Commons.StaticSettingsKeeper.Settings.sk.constants.SLASH;
                        p = p_dir + "settings";
                        if (!Directory.Exists(p_dir))
                        {
                            Directory.CreateDirectory(p_dir);
                        }
                        // A missing file is first written from the in-memory values, so a first
                        // read returns the defaults true, true, false.
                        if (!File.Exists(p))
                        {
                            saveValues();
                        }

                        lock (lockobject)
                        {
                            using (StreamReader sr = new StreamReader(p))
                            {
                                // Any line other than exactly "true" reads as false; a missing
                                // line makes ReadLine return null, so Equals throws and the
                                // attempt counts as failed.
                                show_traces_found = sr.ReadLine().Equals("true");
                                show_removed_cookies = sr.ReadLine().Equals("true");
                                start_at_logon = sr.ReadLine().Equals("true");

                                sr.Close();
                            }
                        }
                        break;
                    }
                }
                catch (Exception ex)
                {
                    // Waits 400 ms before the next attempt; when every attempt fails, the
                    // in-memory flags keep their earlier values.
                    Thread.Sleep(400);
                    Commons.Helper.Logger.LogException(ex);
                    if (i == 3)//settings file definitely damaged.... so write to file what we have in memory at the moment: 
                    {
                        saveValues();
                    }
                }
            }
        }
    }
}
