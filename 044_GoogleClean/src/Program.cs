/*
 * Starts the application. Main reads a single command-line argument, waits up to four seconds for
 * another instance to release a named mutex, and then holds that mutex until it returns. Unless
 * the restart flag is set, a second instance returns at once. It may show a password-saving wizard
 * and converts each XML file under Descriptions through StateController. It handles test, install
 * and uninstall arguments, and otherwise runs MainForm or calls Application.Restart. Restart calls
 * Main again with "RESTART", and the settings keeper reference is cleared on every exit.
 */
using StaticSettingsKeeper = Commons.StaticSettingsKeeper;
using StaticDataManager = Commons.DataManager.StaticDataManager;
using System;
using System.IO;
using System.Threading;
using System.Windows.Forms;
using AbCommons.Enums;
using AbFlexTrans;
using AbLiteRegistration;
using AlteRex.GUI.Frames;
using AlteRex.GUIlogic;
using Commons;
using Commons.AbsStates;
using Commons.DataManager;
using Commons.Encryption;
using Commons.GUI;
using Commons.Helper;
using BrowserLibs.DataManager;
using Commons.SettingsClasses;
using System.Collections.Generic;
using Commons.AbsStates.XmlAccess;
using Commons.EnvironmentClasses;

namespace GoogleClean
{
	static class Program
	{
		private static bool _restarting;

		[STAThread]
        private static void Main(string[] args)
        {
			Application.EnableVisualStyles();
			
			bool restartArgumentFound = false;
			bool zalneTiaFlagFound = false;

			// Only a single argument is recognised. With two or more, no flag is set and the
			// argument checks further down are skipped.
			if (args.Length == 1)
			{
				zalneTiaFlagFound = args[0].Equals("CBWIZARD");
				restartArgumentFound = args[0].Equals("RESTART");
				Restarting = restartArgumentFound;
			}

			if (!restartArgumentFound)
			{
				// This call must come before any window exists in the process. Restart calls Main
				// again in the same process, where windows already exist, so a restart skips it.
				Application.SetCompatibleTextRenderingDefault(false);
			}

            // With no arguments and the wizard still pending in settings, both flags are forced.
            // The wizard runs, and the start then continues through the restart path to
            // Application.Restart.
            if (args.Length == 0 && StaticSettingsKeeper.Settings.RunBelvoviaWizadNeeded)
            {
                zalneTiaFlagFound = true;
                restartArgumentFound = true;
            }


			// The loop waits up to four seconds, one second per try, for an earlier instance to
			// release the mutex. Each probe mutex is released and disposed right away.
			for (int i = 0; i < 4; i++)
			{
				bool ok;
				using (Mutex probe = new Mutex(true, "GoogleClean", out ok))
				{
					// ok is false while another process still owns the mutex.
					if (!ok)
					{
						Thread.Sleep(1000);
					}
					else
					{
						probe.ReleaseMutex();
						break;
					}
				}
			}
			
			bool applicationStarted;
			// applicationStarted is false when another instance still owns the mutex after the
			// wait.
			using (Mutex mutex = new Mutex(true, "GoogleClean", out applicationStarted))
			{
				try
				{
					StaticDataManager.EnableOnlyAntiGooleSpy = true;

					// A second instance quits here unless it is a restart or a forced wizard run.
					if (!restartArgumentFound && !applicationStarted)
					{
						return;
					}

					// An Affiliate entry in settings overrides the built-in value; an empty entry
					// keeps the built-in one.
					String affiFromSettings = StaticSettingsKeeper.Settings.Sk.GetValue("Affiliate", VersionInfo.VersionInfo.Affiliate);
					VersionInfo.VersionInfo.Affiliate = !String.IsNullOrEmpty(affiFromSettings) ? affiFromSettings : VersionInfo.VersionInfo.Affiliate;

					try
					{
						if (args.Length < 1)
						{
							// Only a start without arguments subscribes to restart requests.
							// Restarts pass one argument, so the handler is never added twice.
							StaticActionHub.ProgramRestartEvent += ProgramRestart;
						}

						StaticDataManager.EnableOnlyAntiGooleSpy = true;

						LanguageInfo language = StaticLanguageManager.language;

						String languageCultureName = language.LanguageCultureName;

						// Joins a two-letter subculture to the culture name, for example "de" and
						// "DE" give "de-DE". A subculture of any other length leaves just the
						// culture name.
						if (language.LanguageSubcultureName.Length == 2)
						{
							languageCultureName = languageCultureName + "-" + language.LanguageSubcultureName;
						}

						System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo(languageCultureName);
					}
					catch (Exception ex)
					{
						Logger.HandleFatalException(ex);
					}

					if (zalneTiaFlagFound)
					{
						using (AskSavePasswordsDialog askSavePasswordsDialog = new AskSavePasswordsDialog())
						{
							askSavePasswordsDialog.ShowDialog();
							bool allowSavingPasswords = askSavePasswordsDialog.AllowSavingPasswords;
							// The negated dialog answer is passed to ApplyChromeSettings. The
							// settings then record that the wizard is done, so it does not run
							// again.
							AbGoogleLib.PreferencesManager.ApplyChromeSettings(!allowSavingPasswords, false);
							StaticSettingsKeeper.Settings.Sk.SetEntry( "SettingsWizard.DontShow.GC3.0", "true");
							StaticSettingsKeeper.Settings.RunBelvoviaWizadNeeded = false;
						}

                        // These flags fix the stored UI language to de-DE or pl-PL. Both checks
                        // run, so when both are true the Polish values are written last.
                        if (Crypt.IsForZalneTia)
                        {
                            StaticSettingsKeeper.Settings.Sk.SetEntry( Commons.StaticSettingsKeeper.Settings.ApplicationName + ".languageCulture", "de");
                            StaticSettingsKeeper.Settings.Sk.SetEntry( Commons.StaticSettingsKeeper.Settings.ApplicationName + ".languageSubCulture", "DE");
                        }

                        if (Crypt.IsForZalneTiaSwiat)
                        {
                            StaticSettingsKeeper.Settings.Sk.SetEntry( Commons.StaticSettingsKeeper.Settings.ApplicationName + ".languageCulture", "pl");
                            StaticSettingsKeeper.Settings.Sk.SetEntry( Commons.StaticSettingsKeeper.Settings.ApplicationName + ".languageSubCulture", "PL");
                        }

						// A run from the CBWIZARD argument ends after the wizard. The
						// settings-triggered wizard continues because its restart flag was forced.
						if (!restartArgumentFound) return;
					}

					try
					{
                        // Descriptions is searched at depths from zero to four subfolders, one
                        // pattern per depth. Each file is converted on its own, so one failure
                        // doesn't stop the rest; errors only go to the console.
                        String descDir = Path.Combine(Application.StartupPath , "Descriptions");

						List<String> files = FileXmlHelper.GetFilesList(Path.Combine(descDir, @"*.xml"));
                        files.AddRange(FileXmlHelper.GetFilesList( Path.Combine( descDir, @"*\*.xml")));
                        files.AddRange(FileXmlHelper.GetFilesList( Path.Combine( descDir, @"*\*\*.xml")));
                        files.AddRange(FileXmlHelper.GetFilesList( Path.Combine( descDir, @"*\*\*\*.xml")));
                        files.AddRange(FileXmlHelper.GetFilesList( Path.Combine( descDir, @"*\*\*\*\*.xml")));

						foreach (String file in files)
						{
							try
							{
								StateController.ConvertXmlFileToSnf(file);
							}
							catch (Exception ex)
							{
								System.Console.Write(ex);
							}
						}
					}
					catch (Exception ex)
					{
						System.Console.Write(ex);
					}

					try
					{

						// The test arguments either throw into the fatal-exception handler below
						// or set the application version to 0.0 and go on starting.
						if (args.Length == 1)
						{
							if (args[0].Equals("FONT_EXCEPTION_TEST"))
							{
								throw new Exception("System.ArgumentException - Font 'Arial' does not support style 'Regular'.");
							}
							if (args[0].Equals("EXCEPTION_TEST"))
							{
								throw new Exception("error!");
							}
							if (args[0].Equals("UPDATE_EXCEPTION_TEST"))
							{
								VersionInfo.VersionInfo.ApplicationVersion = 0.0f;
							}

							// -install resets one settings entry and exits without showing a
							// window.
							if (args[0].Equals("-install"))
							{
								try
								{
									StaticSettingsKeeper.Settings.Sk.SetEntry("GoogleRadar.StartedMessage.DontShow", "false");
								}
								catch (Exception ex)
								{
									Logger.HandleFatalException(ex);
								}
								return;
							}
							if (args[0].Equals("-installdlls"))
							{
								InstallSqliteDlls();
								return;
							}
							if (args[0].Equals("-uninstall"))
							{
								try
								{
									GoogleRadarSettings.ShowTracesDeleted = true;
									GoogleRadarSettings.ShowTracesFound = true;
								}
								catch (Exception ex)
								{
									Logger.LogException(ex);
								}

								try
								{
									// -uninstall holds the named StopGoogleCleanMutex for seven
									// seconds and then returns.
									using(new Mutex(true, "StopGoogleCleanMutex"))
									{
										Thread.Sleep(7000);
									}
								}
								catch (Exception ex)
								{
									Logger.LogException(ex);
								}
								return;
							}

						}

						StaticDataManager.NormalProgramStart = true;

						SplashScreen.ShowSplashScreen();

						// A restart starts a new process through Application.Restart instead of
						// opening a window in this one.
						if (restartArgumentFound)
						{
							Application.Restart();
						}
						else
						{
							// The UI-thread exception handler is attached only in this branch,
							// before the window runs.
							Application.ThreadException += HandleThreadException;
							Application.Run(new MainForm());
						}
					}
					catch (Exception ex)
					{
						SplashScreen.CloseForm();
						Logger.HandleFatalException(ex);
					}
				}
				finally
				{
					// The settings keeper is released on every exit path, including the early
					// returns inside the try block.
					StaticSettingsKeeper.Settings.settingsKeeper = null;
				}
			}
        }

		private static void InstallSqliteDlls()
		{
			// Exactly one branch runs, copying the SQLite DLLs from dll\64 or dll\32 into the
			// start-up folder.
			bool is64 = WindowsVersionInfo.Is64Bit();
			bool is32 = !is64;

			if (is64)
			{
				Logger.LogInfo("Installing 64 bit Sqlite Dlls");
				CopyFileToBaseDir(@"dll\64\System.Data.SQLite.DLL");
				CopyFileToBaseDir(@"dll\64\sqlite3.dll");
			}
			if (is32)
			{
				Logger.LogInfo("Installing 32 bit Sqlite Dlls");
				CopyFileToBaseDir(@"dll\32\System.Data.SQLite.DLL");
				CopyFileToBaseDir(@"dll\32\sqlite3.dll");
			}
		}

		/// <summary>
		/// Copies a file from below the start-up folder into the start-up folder, keeping its name.
		/// An existing target is deleted first because File.Copy without overwrite throws when the
		/// target exists. Failures are logged rather than thrown, so a failed delete shows up as a
		/// logged copy failure.
		/// </summary>
		private static void CopyFileToBaseDir(String path)
		{
			String dllSourcePath = Path.Combine(Application.StartupPath, path);

			if (File.Exists(dllSourcePath))
			{
				Logger.LogInfo("Source file " + dllSourcePath + " exists.");
				FileInfo fi = new FileInfo(dllSourcePath);

				String dllTargetPath = Path.Combine(Application.StartupPath, fi.Name);

				if (File.Exists(dllTargetPath))
				{
					Logger.LogInfo("Target file " + dllTargetPath + " exists.");
					try
					{
						File.Delete(dllTargetPath);
						Logger.LogInfo("Target file " + dllTargetPath + " deleted.");
					}
					catch(Exception ex)
					{
						Logger.LogInfo("Target file " + dllTargetPath + " not deleted. Error: " + ex);
					}
				}

				try
				{
					File.Copy(dllSourcePath, dllTargetPath);
					Logger.LogInfo("Copying file " + dllSourcePath + " to " + dllTargetPath + " successful.");
				}
				catch (Exception ex)
				{
					Logger.LogInfo("Copying file " + dllSourcePath + " to " + dllTargetPath + " failed. Error: " + ex);
				}
			}
			else
			{
				Logger.LogInfo("Source file " + dllSourcePath + " does not exist.");
			}
		}

		private static void HandleThreadException(object sender, ThreadExceptionEventArgs e)
		{
			// ThreadAbortException is ignored; every other exception is treated as fatal.
			if (e.Exception is ThreadAbortException)
			{
				return;
			}

			Logger.HandleFatalException(e.Exception);
		}

		/// <summary>
		/// Set from the RESTART argument and cleared at the end of the MainForm constructor;
		/// MainForm_FormClosing reads it to skip the buy form.
		/// </summary>
		internal static bool Restarting
		{
			get { return _restarting; }
			set { _restarting = value; }
		}

		static void ProgramRestart(object sender, EventArgs e)
		{
			Restart();
		}

		/// <summary>
		/// Runs Main again on the calling thread with RESTART. That run skips the single-instance
		/// return and reaches Application.Restart.
		/// </summary>
		internal static void Restart()
		{
			Main(new String[]{"RESTART"});
		}
	}
	
}
