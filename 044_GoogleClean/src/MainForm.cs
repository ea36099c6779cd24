/*
 * Builds and runs the main window. The constructor sets the log target and branches on the license
 * type from Crypt.CreateLowerRoundRectangle; that branch can end start-up or show trial and
 * registration dialogs. It then places the plugin's right-menu control in the panel, localizes the
 * texts and may start an automatic update check. A 500 ms timer polls StaticDataManager's StopAll
 * and ForceApplicationExit flags and closes the window once either is set, so other components can
 * end the application by setting a flag. The toolbar and help-menu handlers open settings, links,
 * dialogs, the manual and the buy forms, mostly logging failures instead of throwing. The window
 * size is saved when the window closes while visible and restored on load.
 */
using StaticSettingsKeeper = Commons.StaticSettingsKeeper;
using StaticDataManager = Commons.DataManager.StaticDataManager;
using Commons.GUI.InfoForms;
using GoogleClean.GUI.Config;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.IO;
using System.Windows.Forms;
using AbCommons.Enums;
using AbNewsletterAbo;
using AlteRex.GUI.AgsConfig;
using AlteRex.GUI.Frames;
using AlteRex.GUI.InfoForms;
using AlteRex.GUIlogic;
using Commons.DataManager;
using Commons.EnvironmentClasses;
using Commons.GUI;
using Commons.Helper;
using Commons.Updater;
using DevExpress.LookAndFeel;
using VersionInfo;
using AbCommons.Internet;
using Commons.Encryption;
using Commons;
using System.Drawing;
using Commons.SettingsClasses;
using AbLiteRegistration;

namespace GoogleClean
{
	public partial class MainForm : DevExpress.XtraEditors.XtraForm
	{
		public static bool IsUpdating;

		public MainForm()
		{
			// The log folder and file name are set before anything else in the constructor, so
			// every later step can log to them.
			Logger.LogfileFolder = "GoogleClean";
			Logger.LogfileName = "GoogleClean.log";

			InitializeComponent();

			// Settings requests raised by ApplyAllForm open the same modal settings dialog as the
			// toolbar button.
			AlteRex.GUI.Frames.ApplyAllForm.ConfigDialogCalled += CallConfigDialog;

			// Each license type has its own start-up step; any other value goes straight on to
			// normal start-up.
			switch (Crypt.CreateLowerRoundRectangle())
			{
				case LicenseTypeEnum.Demo:
                    // The trial lasts 30 days. On day 30 or later the difference is zero or
                    // negative, for example 30 - 31 = -1, so the buy form is shown and the
                    // application exits.
                    if (30 - Crypt.DaysSinceInstallation() <= 0)
					{
						SplashScreen.CloseForm();
						BuyFormTestHelper.ShowBuyForm(true);
						// The return below skips the rest of construction, including the start of
						// the close timer.
						StaticDataManager.ForceApplicationExit = true;
						Application.Exit();
						Close();
						
                        return;
					}
					// Within the trial, the 30-day dialog appears only when Enable30DaysVersion
					// reports that it is needed. In every branch the splash screen is closed
					// before a dialog is shown.
					if (Enable30DaysVersion.Show30DaysDialogNeeded())
					{
						SplashScreen.CloseForm();
						Enable30DaysVersion.Show30DayVersionForm();
					}
					break;
				case LicenseTypeEnum.LITE:
					SplashScreen.CloseForm();

					// LITE always calls the registration helper, while Free calls it only when
					// Crypt.ShowLiteRegistrationScreen is true.
					LiteRegistrationDefaultGUI.ShowRegistrationDialogIfNecessary(
													StaticLanguageManager.language, StaticSettingsKeeper.Settings.Sk,
													VersionInfo.VersionInfo.Affiliate, null, false, false, null, true, null);

					break;

                case LicenseTypeEnum.Free:
                    if (Crypt.ShowLiteRegistrationScreen)
                    {
                        SplashScreen.CloseForm();

                        LiteRegistrationDefaultGUI.ShowRegistrationDialogIfNecessary(
                                                        StaticLanguageManager.language, StaticSettingsKeeper.Settings.Sk,
                                                        VersionInfo.VersionInfo.Affiliate, null, false, false, null, true, null);
                    }
                    break;
			}

			// From here on, the timer checks the exit flags every 500 ms.
			timerCloseApplication.Start();

			StaticDataManager.EnableAntiGooleSpy = true;
			StaticDataManager.EnableOnlyAntiGooleSpy = true;

			toolStrip.Renderer = new Renderers.WindowsVistaRenderer();

			UserProfileFinder.InitUserProfiles(true);

			AlteRex.Plugin plugin = new AlteRex.Plugin();

			// The plugin's control fills the panel below the toolbar and is the window's main
			// content.
			Control rightMenu = plugin.RighMenuControl;
			rightMenu.Dock = DockStyle.Fill;
			panel.Controls.Add(rightMenu);

			Localize();

			BrowserClosingForm bsf = new BrowserClosingForm(this);
			bsf.IntialApplicationStartCheck();

			// Every path that gets this far closes the splash screen here, whichever license
			// branch ran.
			SplashScreen.CloseForm();

			AbSettingsKeeper.SettingEntry checkForUpdates = StaticSettingsKeeper.Settings.settingsKeeper.GetEntry("GoogleClean.CheckForUpdatesAutomatically");
			// A missing entry counts as enabled. Otherwise only the exact string "true" enables
			// the check, so "True" or "false" turn it off.
			bool doAutoUpdateCheck = checkForUpdates == null || checkForUpdates.Value.Equals("true");

			if (doAutoUpdateCheck)
			{
				StaticUpdater.CheckForAutoUpdate();
			}


            // The designer hides the Pro button, and it becomes visible only for LITE and Demo
            // licenses.
            btnGetPro.Visible = (Crypt.CreateLowerRoundRectangle() == LicenseTypeEnum.LITE ||
                                Crypt.CreateLowerRoundRectangle() == LicenseTypeEnum.Demo);

			// Construction has finished, so any restart is complete. MainForm_FormClosing reads
			// this flag.
			Program.Restarting = false;
		}

		/// <summary>
		/// Replaces the designer texts with entries from the current language. If one lookup
		/// throws, the remaining texts keep their designer values and the exception is logged.
		/// </summary>
		private void Localize()
		{
			try
			{
				Text = StaticLanguageManager.language.GetEntry("GoogleClean");
				btnSettings.Text = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.Settings.Headline");
			    btnGetPro.Text = StaticLanguageManager.language.GetEntry("GoogleClean.GetProVersionButton");

				toolStripWebsite.Text = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.MainForm.Website");
				toolStripNewsletter.Text = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.MainForm.Newsletter");
				mailToolStripMail.Text = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.MainForm.Mail");
				updateCheckToolStripMenuItem.Text = StaticLanguageManager.language.GetEntry("GoogleClean.MainForm.updateCheckToolStripMenuItem");
				infoToolStripMenuItem.Text = StaticLanguageManager.language.GetEntry("GoogleClean.VersionInfo");
				toolStripManual.Text = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.MainForm.Manual");
			}
			catch (Exception ex)
			{
				Logger.LogException(ex);
			}
		}

		private void btnSettings_Click(object sender, EventArgs e)
		{
			CallConfigDialog(null, null);
		}

		/// <summary>
		/// Static so it can subscribe to ApplyAllForm's ConfigDialogCalled event; the settings
		/// dialog is modal.
		/// </summary>
		private static void CallConfigDialog(object sender, EventArgs e)
		{
			new SettingsForm().ShowDialog();
		}

		private void toolStripWebsite_Click(object sender, EventArgs e)
		{
			try
			{
				// The link is taken from the language file, so each language can point to its own
				// page.
				String url = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.URL.ObrotiaMain");
				InternetTools.OpenURL(url);
			}
			catch (Exception ex)
			{
				Logger.LogException(ex);
			}
		}

		private void toolStripNewsletter_Click(object sender, EventArgs e)
		{
			try
			{
				NewsletterAboGui aboGui = new NewsletterAboGui(StaticLanguageManager.language, StaticSettingsKeeper.Settings.Sk);
				aboGui.ShowDialog();
			}
			catch (Exception ex)
			{
				Logger.LogException(ex);
			}
		}

		private void mailToolStripMail_Click(object sender, EventArgs e)
		{
			try
			{
				// Process.Start raises Win32Exception when nothing handles the mailto link; that
				// case gets a message box, and other errors are only logged.
				Process.Start("mailto:" + StaticLanguageManager.language.GetEntry("AntiBrowserSpy.URL.Email"));
			}
			catch (Win32Exception)
			{
				String message = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.MainForm.NoMailApplication.Text");
				String title = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.MainForm.NoMailApplication.Title");
                
				Logger.Log("Showing Message Box (38).");
				MessageBox.Show(message, title);
			}
			catch (Exception ex)
			{
				Logger.LogException(ex);
			}
		}

		private void timerCloseApplication_Tick(object sender, EventArgs e)
		{
			// Returns until either flag is set. The timer then stops itself, so Close runs only
			// once.
			if (!StaticDataManager.StopAll && !StaticDataManager.ForceApplicationExit)
			{
				return;
			}

			timerCloseApplication.Stop();
			// Hiding the window first makes MainForm_FormClosing skip SaveFormSize, so a
			// flag-driven exit does not store the size.
			Visible = false;
			Close();
		}

		private void CheckForUpdates(object sender, EventArgs e)
		{
			StaticUpdater.RunUpdateComponent();
		}

		private void btnLogfile_Click(object sender, EventArgs e)
		{
			try
			{
				// Opens Explorer on the log folder under local application data. The designer
				// hides this button.
				String path = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + @"\Obrotia\GoogleClean\log";
				Process.Start("explorer.exe", path);
			}
			catch (Exception exc)
			{
				Logger.LogException(exc);
			}
		}

		private void infoToolStripMenuItem_Click(object sender, EventArgs e)
		{
			new GUI.InfoForm().ShowDialog();
		}

		private void ShowBuyForm(object sender, EventArgs e)
		{
            // Demo and LITE each show their own buy form; other license types do nothing.
            switch (Crypt.CreateLowerRoundRectangle())
            {
                case LicenseTypeEnum.Demo:
                    AlteRex.GUI.Frames.BuyFormTestHelper.ShowBuyForm();
                    break;
                case LicenseTypeEnum.LITE:
                    new BuyFormLite().ShowDialog();
                    break;
            }
        }
		private void MainForm_FormClosing(object sender, FormClosingEventArgs e)
		{
			// Runs once: under Mono the Application.Exit of the edition check below raises
			// FormClosing again.
			FormClosing -= MainForm_FormClosing;

            // Demo users see the buy form on every close, except during a restart or a running
            // update.
            if (Crypt.CreateLowerRoundRectangle() == LicenseTypeEnum.Demo && !Program.Restarting && !StaticUpdater.Updating)
            {
                BuyFormTestHelper.ShowBuyForm();
            }

			// The size is stored only while the window is visible, which leaves out closes started
			// by the exit timer.
			if (Visible)
			{
				SaveFormSize();
			}
		}

		private void SaveFormSize()
		{
			try
			{
				// Width and height are stored as separate entries that LoadAndApplyFormSize reads
				// back.
				StaticSettingsKeeper.Settings.Sk.SetEntry("MainForm.Width", Width);
				StaticSettingsKeeper.Settings.Sk.SetEntry("MainForm.Height", Height);
			}
			catch (Exception ex)
			{
				Logger.LogException(ex);
			}
		}

		private void toolStripManual_Click(object sender, EventArgs e)
		{
			try
			{
				// The manual's file name depends on the language, and the file is expected in the
				// start-up folder.
				String helpFileName = Application.StartupPath + @"\" + StaticLanguageManager.language.GetEntry("GoogleClean.PdfHelpFile");

				if (!File.Exists(helpFileName))
				{
                    Logger.Log("Showing Message Box (39).");
					MessageBox.Show(StaticLanguageManager.language.GetEntry("AntiBrowserSpy.HelpFileNotFound"),
									StaticLanguageManager.language.GetEntry(".HelpOpenFailedTitle"),
									MessageBoxButtons.OK, MessageBoxIcon.Hand);
					return;
				}

			    EnvironmentHelper.OpenHelpFile(helpFileName);
			}
			catch (Exception ex)
			{
				Logger.HandleFatalException(ex);
			}
		}

		private void MainForm_Load(object sender, EventArgs e)
		{
			LoadAndApplyFormSize();			
		}

		private void LoadAndApplyFormSize()
		{
			try
			{
				AbSettingsKeeper.SettingEntry width = StaticSettingsKeeper.Settings.Sk.GetEntry("MainForm.Width");
				AbSettingsKeeper.SettingEntry height = StaticSettingsKeeper.Settings.Sk.GetEntry("MainForm.Height");

				// Missing entries or empty values keep the designer size.
				if (width == null || height == null)
				{
					return;
				}

				if (String.IsNullOrEmpty(width.Value) || String.IsNullOrEmpty(height.Value))
				{
					return;
				}

				// A non-numeric value makes int.Parse throw; the catch logs it and the current
				// size stays.
				int w = int.Parse(width.Value);
				int h = int.Parse(height.Value);

				// The stored size is applied only when both dimensions lie within MinimumSize and
				// MaximumSize; otherwise the current size stays.
				if (w > MaximumSize.Width || w < MinimumSize.Width)
				{
					return;
				}
				if (h > MaximumSize.Height || h < MinimumSize.Height)
				{
					return;
				}

				Size = new Size(w, h);
			}
			catch (Exception exception)
			{
				Logger.LogException(exception);
			}
		}
	}
}
