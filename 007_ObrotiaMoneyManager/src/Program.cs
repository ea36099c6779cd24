/*
 * Starts the application under a named process lock. A second start only signals the running
 * instance and exits. The first instance wires exception reporting and sets skins, license and
 * thread culture. It then runs the registration and trial checks, optionally checks for updates
 * and starts the currency rate download, and finally runs the main form. A command-line argument,
 * a declined registration or a trial older than 30 days ends Main without a main form, and startup
 * exceptions are logged and reported.
 */
using System;
using System.Windows.Forms;
using AbBugReporter;
using AbCommons.Enums;
using System.Threading;
using System.Globalization;
using AbFlexTrans;
using AbSettingsKeeper;
using AbSingleInstance;
using DevExpress.UserSkins;
using Obrotia.Configuration;
using AbLiteRegistration;
using Obrotia.MoneyManager.DAL;
using DevExpress.XtraEditors;
using DevExpress.Skins;

namespace Obrotia.MoneyManager
{
  static class Program
  {
    ///<summary>
    /// The main entry point for the application.
    ///</summary>
    [STAThread]
    static void Main(string[] args)
    {

      // Every instance uses the same lock name, so while the first instance is inside this using
      // block, a later start sees AlreadyExists.
      using (ProcessLock processLock = new ProcessLock("Obrotia.MiveNor"))
      {
        if (processLock.AlreadyExists)
        {
          MessageSender.sendActivateToFirstInstance();
          return;
        }
        try
        {
          // This must run before any window exists. UI-thread exceptions then go to
          // UIThreadException, and other unhandled ones go to UnhandledException; both report the
          // bug and exit.
          Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException);
          Application.ThreadException += new ThreadExceptionEventHandler(UIThreadException);
          AppDomain.CurrentDomain.UnhandledException += new UnhandledExceptionEventHandler(UnhandledException);
          Application.EnableVisualStyles();

          DevExpress.UserSkins.BonusSkins.Register();


          // The license is fixed here, before the bug reporter receives it and before the checks
          // below branch on it.
          Config.License = LicenseTypeEnum.LITE;

          StaticBugReporter.InitBugReportManager(Config.InternApplicationName, Config.InternVersion, Config.License, Config.Language.LanguageInfo, Config.SettingsKeeper, true);
          Config.StartPath = Application.StartupPath;

          // The first argument is treated as a culture string: it is stored and the process ends
          // without showing the main form.
          if (args != null && args.Length > 0)
          {
            setLanguage(args[0]);
            return;
          }

          string cultureName = Config.Language.LanguageInfo.LanguageCultureName;
          // A language culture of "de" with a two-character subculture "DE" gives "de-DE" for
          // formatting. Any other subculture length leaves CurrentCulture as it is.
          if (Config.Language.LanguageInfo.LanguageSubcultureName.Length == 2)
          {
            cultureName = cultureName + "-" + Config.Language.LanguageInfo.LanguageSubcultureName;
            try
            {
              Thread.CurrentThread.CurrentCulture = new CultureInfo(cultureName);
            }
            catch (Exception)
            {
            }
          }
          // The UI culture also accepts the neutral name; an unknown name throws and leaves the UI
          // culture unchanged.
          try
          {
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(cultureName);
          }
          catch (Exception)
          {
          }

          if (Config.License != LicenseTypeEnum.PRO)
          {
            // The fixed affiliate code is used unless the user settings hold a non-empty override.
            string affiliate = "SPF-W";
            if (!String.IsNullOrEmpty(Properties.Settings.Default.OverrideAffiliate))
            {
              affiliate = Properties.Settings.Default.OverrideAffiliate;
            }

            bool result = LiteRegistrationDefaultGUI.ShowRegistrationDialogIfNecessary(Config.Language.LanguageInfo,
                     Config.SettingsKeeper, affiliate, Config.ApplicationNameWithoutVersion, true, true, null, true, null);
            // A false result from the registration dialog ends startup.
            if (!result) return;

            if (Config.License != LicenseTypeEnum.SE)
            {

              if (!(Config.Installed.HasValue))
              {
                // The first run stamps the install time that the trial span below is measured
                // from.
                Config.Installed = DateTime.Now;
              }
              // An InstVersion of 0 is treated as no version stored, and the running version is
              // recorded.
              if (Config.InstVersion == 0)
              {
                Config.InstVersion = (decimal)Config.UpdateVersion;
              }
              else
              {
                try
                {
                  decimal dver = (decimal)Config.UpdateVersion;
                  if (Config.InstVersion >= dver)
                  {
                    // When the stored version is the same or newer, the trial dialog shows the
                    // elapsed span. A TotalDays of 31.5 then ends Main after the dialog closes,
                    // while exactly 30 continues.
                    TimeSpan span = DateTime.Now - Config.Installed.Value;
                    BuyNowForm formTrial = new BuyNowForm();
                    formTrial.InitLanguage(span);
                    formTrial.ShowDialog();
                    if (span.TotalDays > 30)
                    {
                      return;
                    }
                  }
                  else
                  {
                    // When the stored version is older than the running one, the install time and
                    // version are reset, so the trial span restarts from now.
                    Config.Installed = DateTime.Now;
                    Config.InstVersion = (decimal)Config.UpdateVersion;
                  }
                }
                catch (Exception e)
                {
                  throw new Exception("Error at testing of remain time", e);
                }
              }
            }
          }

          // The splash screen stays up through the update check and the rate download start;
          // DoUpdate hides and restores it around its dialogs.
          SplashScreen.ShowSplashScreen();
          if (Config.Update)
          {
            DoUpdate(Config.ApplicationNameWithoutVersion.ToLower(), Config.UpdateVersion, Config.License, Config.Language.LanguageInfo, Config.SettingsKeeper);
          }
          if (Config.DownloadCurrencyRates)
          {
            RateUpdater updater = new RateUpdater();
            updater.downloadRatesInBackground();
          }
          // Blocks until the main form closes, and processLock stays held until then.
          Application.Run(new Mainform());

        }
        catch (Exception e)
        {
          MyLog.Logging.Log(e.ToString());
          // Releasing the lock here lets a new instance start while the bug report is shown.
          processLock.Dispose();
          StaticBugReporter.ReportBug(e);
        }
      }
    }

    private static void UIThreadException(object sender, ThreadExceptionEventArgs e)
    {
      StaticBugReporter.ReportBug(e.Exception);
      Application.Exit();
    }

    private static void UnhandledException(object sender, UnhandledExceptionEventArgs e)
    {
      // ExceptionObject is typed as object, so its string form is reported.
      StaticBugReporter.ReportBug(e.ExceptionObject.ToString());
      Application.Exit();
    }

    /// <summary>
    /// Checks for updates under the application name, with "/SE" appended for the SE license. Only
    /// a major or settings update prompts the user, and any exception is swallowed so startup goes
    /// on.
    /// </summary>
    private static void DoUpdate(string appName, float version, LicenseTypeEnum licence, LanguageInfo language, SettingsKeeper sk)
    {
      try
      {
        string localAppName = appName;
        if (Config.License == LicenseTypeEnum.SE)
        {
          localAppName = appName + "/SE";
        }
        VelroRix.ManualUpdateCheck update = new VelroRix.ManualUpdateCheck(localAppName, version, licence, language, sk)
        ;
        update.DownloadUpdateInfo();
        if (update.HasMajorUpdate() || update.HasSettingsUpdate())
        {
          // The splash is closed while the question and update dialogs show, and reopened whatever
          // the answer.
          SplashScreen.CloseForm();
          DialogResult result = MyMessageBox.ShowBox(Config.Language.GetTranslation("NewVersion", "New version available!"), Config.Language.GetTranslation("UpdateQuestion", "Do you want to perform an update?"),
           Config.Language.GetTranslation("Yes", "Yes"), Config.Language.GetTranslation("No", "No"), MyMessageBoxImage.QuestionMark, true);
          if (result == DialogResult.OK)
          {
            VelroRix.GUI.GuiBasedUpdateCheck check = new VelroRix.GUI.GuiBasedUpdateCheck(update, language, Config.ApplicationName);
            check.ShowDialog();
          }
          SplashScreen.ShowSplashScreen();
        }
      }
      catch (Exception)
      { }
    }




    static void setLanguage(string language)
    {
      // A null argument leaves the language setting untouched.
      if (language != null)
      {
        Config.Language.setCultureString(language);
      }
    }
  }
}
