/*
 * Starts the GoogleRadar tray program and handles its install, uninstall and config command-line
 * modes. Main first sets the log file, application name and UI culture, then checks the arguments;
 * a recognized mode does its work and returns before any single-instance logic runs. With no
 * recognized arguments, Main takes a named mutex, applies the trial check, and runs the GRadar
 * form with limited retries. Browser user-agent anonymization is switched off after every run
 * attempt and on uninstall.
 */
using System;
using System.Windows.Forms;
using Commons.DataManager;
using Commons.SettingsClasses;
using BrowserLibs.DataManager;
using System.Threading;
using AbFlexTrans;
using AbCommons.Enums;
using System.Globalization;
using Commons.Encryption;
using Commons.Helper;
using GoogleRadar.Helper;
using GoogleRadar.Properties;

namespace GoogleRadar
{
    /// <summary>
    /// Holds the entry point and all startup decisions.
    /// </summary>
    static class Program
    {
        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        [STAThread]
        static void Main(string[] args)
        {
            Application.EnableVisualStyles();

            // Logging settings are set first so any exception logged later in Main goes to this
            // file and folder.
            Logger.LogfileName = "GoogleRadar.log";
            Logger.LogfileFolder = "GoogleClean";
            Commons.StaticSettingsKeeper.Settings.ApplicationName = "GoogleClean";

            Commons.DataManager.StaticDataManager.EnableOnlyAntiGooleSpy = true;

            //  set culture to the one from language file

            LanguageInfo currentLanguage = StaticLanguageManager.language;
            // The culture name and a two-letter subculture are joined, so "de" and "AT" give
            // "de-AT". A subculture of any other length is ignored and only "de" is used.
            string cultureToSet = currentLanguage.LanguageCultureName;
            if (currentLanguage.LanguageSubcultureName.Length == 2)
            {
                cultureToSet += "-" + currentLanguage.LanguageSubcultureName; 
            }

            // Only the UI culture changes; the thread's formatting culture stays as it was.
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(cultureToSet);
            DevExpress.Data.CurrencyDataController.DisableThreadingProblemsDetection = true;

            #region command line options

            // Arguments are compared with case-sensitive Equals, so "config" or "-Install" are not
            // recognized. Any other argument list falls through to a normal run.
            if (args != null)
            {
                if (args.Length == 1)
                {
                    if (args[0].Equals("CONFIG"))
                    {
                        //  show configuration window
                        Application.Run(new ConfigGoogleRadarForm());
                        return;
                    }
                    // Each cleanup step has its own try block, so a failure in one step is logged
                    // and the remaining steps still run.
                    if (args[0].Equals("-uninstall"))
                    {
                        //  uninstall run and exit
                        try
                        {
                            // The empty user name goes with false, which turns the logon startup
                            // off.
                            SchedulerHelper.SetGoogleRadarStatup(false, "");
                        }
                        catch (Exception e)
                        {
                            Commons.Helper.Logger.LogException(e);
                        }
                        try
                        {
                            // This clears the stored setting, separately from the scheduler entry
                            // removed above.
                            GoogleRadarSettings.StartAtLogon = false;
                        }
                        catch (Exception e)
                        {
                            Commons.Helper.Logger.LogException(e);
                        }
                        try
                        {
                            BrowserLibs.DataManager.StaticDataManager.IeUserAgentAnonymizer.Anonymize(false);
                        }
                        catch (Exception e)
                        {
                            Commons.Helper.Logger.LogException(e);
                        }
                        try
                        {
                            BrowserLibs.DataManager.StaticDataManager.ChromeUserAgentAnonymizer.Anonymize(false);
                        }
                        catch (Exception e)
                        {
                            Commons.Helper.Logger.LogException(e);
                        }

                        try
                        {
                            BrowserLibs.DataManager.StaticDataManager.Ff3UserAgentAnonymizer.Anonymize(false);
                        }
                        catch (Exception e)
                        {
                            Commons.Helper.Logger.LogException(e);
                        }
                        return;
                    }

                    // With one argument, install only resets startup and display settings. The
                    // scheduled logon task is created only by the two-argument form below.
                    if (args[0].Equals("-install"))
                    {
                        //  reset startup and display settings and exit
                        try
                        {
                            SchedulerHelper.SetGoogleRadarStatup(false, "");
                        }
                        catch (Exception e)
                        {
                            Commons.Helper.Logger.LogException(e);
                        }
                        try
                        {
                            GoogleRadarSettings.StartAtLogon = false;
                        }
                        catch (Exception e)
                        {
                            Commons.Helper.Logger.LogException(e);
                        }
                        try
                        {
                            // Both trace notifications are switched on, so a fresh install shows
                            // found and deleted traces.
                            GoogleRadarSettings.ShowTracesDeleted = true;
                        }
                        catch (Exception e)
                        {
                            Commons.Helper.Logger.LogException(e);
                        }
                        try
                        {
                            GoogleRadarSettings.ShowTracesFound = true;
                        }
                        catch (Exception e)
                        {
                            Commons.Helper.Logger.LogException(e);
                        }
                        return;
                    }
                }

                // These two-argument calls have no try/catch, so a scheduler failure escapes Main
                // instead of being logged.
                if (args.Length == 2)
                {
                    string userName = args[1];
                    
                    if (args[0].Equals("-install"))
                    {
                        /*
                         * the second argument is the user the logon task runs as
                         */
                        SchedulerHelper.SetGoogleRadarStatup(true, userName);
                        return;
                    }

                    if (args[0].Equals("-uninstall"))
                    {
                        /*
                         * the second argument is the user the logon task was set up for
                         */
                        SchedulerHelper.SetGoogleRadarStatup(false, userName);
                        return;
                    }
                }
            }
            #endregion

            int nTry = 0;
            // The mutex is tried up to 40 times, 100 ms apart, which is about 4 seconds. If
            // another instance still holds it after that, the loop ends and Main returns without
            // running.
            while (nTry < 40)
            {
                bool hasHandle = false;
                // The continue below still runs the finally block, so each failed Mutex object is
                // disposed before the next attempt.
                Mutex mutex = new Mutex(true, "GoogleRadar", out hasHandle);

                try
                {
                    if (!hasHandle)
                    {
                        Thread.Sleep(100);
                        nTry++;
                        continue;
                    }

                    bool runApp = true;

                    //  trial?
                    LicenseTypeEnum licenseType = Crypt.CreateLowerRoundRectangle();
                    // A trial license stops running after 30 days: at 30 days 30 - 30 = 0 and
                    // runApp is false, while at 29 days the result is 1 and the app runs. Any
                    // other license type always runs.
                    if (LicenseTypeEnum.Trial == licenseType)
                    {
                        if (30 - Crypt.DaysSinceInstallation() <= 0)
                        {
                            runApp = false;
                        }
                    }
                    else
                    {
                        runApp = true;
                    }

                    // This 5 second wait happens while the mutex is held. A second instance
                    // started at the same time uses up its roughly 4 seconds of retries and exits.
                    Thread.Sleep(5000);

                    try
                    {
                        if (runApp)
                        {
                            // Up to five attempts. An attempt that throws within 10 seconds of its
                            // start is retried after 1 second. A later failure, or a failure on
                            // the fifth attempt, is rethrown to the outer catch. For example, a
                            // crash at 3 s on attempt 2 leads to attempt 3, while a crash at 12 s
                            // ends the loop.
                            for (int retryNo = 1; retryNo <= 5; retryNo++)
                            {
                                DateTime startTime = DateTime.Now;
                                try
                                {
                                    Application.Run(new GRadar());
                                    // A normal return from Application.Run ends the retries.
                                    break;
                                }
                                catch (Exception)
                                {
                                    if (((DateTime.Now - startTime).TotalSeconds > 10) || retryNo >= 5)
                                    {
                                        throw;
                                    }
                                    Thread.Sleep(1000);
                                    continue;
                                }
                                finally
                                {
                                    // This runs after every attempt, successful or not, so
                                    // user-agent anonymization is turned off before a retry and
                                    // before Main exits.
                                    try
                                    {
                                        BrowserLibs.DataManager.StaticDataManager.IeUserAgentAnonymizer.Anonymize(false);
                                        BrowserLibs.DataManager.StaticDataManager.ChromeUserAgentAnonymizer.Anonymize(false);
                                        BrowserLibs.DataManager.StaticDataManager.Ff3UserAgentAnonymizer.Anonymize(false);
                                    }
                                    catch (Exception e)
                                    {
                                        Logger.LogException(e);
                                    }
                                }
                            }
                        }
                    }
                    catch (Exception e)
                    {
                        // An ObjectDisposedException raised inside Control.set_Visible is logged
                        // as expected; every other exception is passed to the fatal handler.
                        if (e is ObjectDisposedException && e.StackTrace.Contains("System.Windows.Forms.Control.set_Visible"))
                        {
                            //  horrible hack to avoid error
                            Logger.LogExpectedException(e);
                        }
                        else
                        {
                            Logger.HandleFatalException(e);
                        }
                    }

                    // After the mutex is acquired, Main always returns here, whether the app ran,
                    // the trial expired, or an exception was handled.
                    return;
                }
                finally
                {
                    if (mutex != null) mutex.Dispose();
                }
            }
        }
    }
}
