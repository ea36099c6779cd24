/*
 * Runs a tray-resident window that hides itself soon after start, offers a tray menu to open
 * settings, launch a companion executable or exit, and keeps its captions in step with the
 * language manager. The constructor starts two timers: one hides the window on its first tick, the
 * other polls a named mutex and exits once that mutex keeps existing. Load builds the tray menu,
 * fills the language list and subscribes to language and session-end events. Localize retitles
 * menu items that Load stores in fields, so Load must run first. Every exit path goes through
 * EndForm.
 */
namespace BrowserMaske
{
	using System;
	using System.Diagnostics;
	using System.Threading;
	using System.Windows.Forms;

	using BrowserMaske.Properties;

	using DevExpress.XtraEditors;
	using DevExpress.XtraTab;

	using Commons;
	using StaticSettingsKeeper = Commons.StaticSettingsKeeper;
	using Commons.Helper;

	using Microsoft.Win32;

	using Commons.DataManager;

	public partial class BrowserMask : Form
	{
		/// <summary>
		/// Set in the constructor and cleared by the first minimize tick, so the timer hides the
		/// window only once although it keeps ticking.
		/// </summary>
		private bool _mustBeMinimizedToTray;

		/// <summary>
		/// Stored so Localize can retitle the tray items; these stay null until Load builds them.
		/// </summary>
		private MenuItem _miConfigure;
		private MenuItem _miStartAbs;
		private MenuItem _miExit;

		// Required designer variable.
		private System.ComponentModel.IContainer components = null;
		private NotifyIcon notifyIcon1;
		private ContextMenuStrip contextMenuStrip1;
		private ToolStripMenuItem toolStripMenuItem1;
		private ToolStripMenuItem toolStripMenuItem2;
		private System.Windows.Forms.Timer timerMinimizeToTray;
		private XtraTabControl tabControl;
		private XtraTabPage tabInfos;
		private XtraTabPage tabSettings;
		private CheckBox checkStartAtLogon;
		private LabelControl lblSettings;
		private DevExpress.LookAndFeel.DefaultLookAndFeel defaultLookAndFeel1;
		private LabelControl lblAutomaticStart;
		private PictureEdit pictureEdit5;
		private BrowserMaskUserControl browserMaskUserControl1;
		private LabelControl lblLanguage;
		private ComboBox comboBoxLanguage;
		private System.Windows.Forms.Timer timerCloseBrowserMask;
		private System.Windows.Forms.Timer timerOptimizRam;

		public BrowserMask()
		{
			this.InitializeComponent();

			this._mustBeMinimizedToTray = true;
			// Neither timer has an Interval set in the designer, so both tick at the WinForms
			// default.
			this.timerMinimizeToTray.Start();

			this.timerCloseBrowserMask.Start();
		}

		private void BrowserMask_Load(object sender, EventArgs e)
		{
			// Yields indexes 0, 1 and 2; the last item reads the counter without incrementing it.
			int menuItemSequence = 0;

			var contextMenu = new ContextMenu();

			var menuItem = new MenuItem { Index = menuItemSequence++, Text = "Configure" };
			this._miConfigure = menuItem;

			menuItem.Click += this.ConfigApplication;
			contextMenu.MenuItems.Add(menuItem);

			menuItem = new MenuItem { Index = menuItemSequence++, Text = "Start AntiBrowserSpy" };
			this._miStartAbs = menuItem;

			menuItem.Click += this.StartAntiBrowserSpy;
			contextMenu.MenuItems.Add(menuItem);

			menuItem = new MenuItem { Index = menuItemSequence, Text = "Exit BrowserMask" };
			this._miExit = menuItem;

			menuItem.Click += this.ExitApplication;
			contextMenu.MenuItems.Add(menuItem);

			this.notifyIcon1.ContextMenu = contextMenu;
			this.notifyIcon1.Visible = true;

			if (this.Visible)
			{
				this.Visible = false;
			}

			// On Windows logoff or shutdown the handler runs EndForm.
			SystemEvents.SessionEnding += this.WindowsSessionEnding;

			this.checkStartAtLogon.Checked = SettingsHelper.StartAtLogon;

			string actualLanguage = StaticLanguageManager.language.LanguageName;
			int selectLanguageIndex = 0;
			int selectedLanguageIndexValue = 0;
			// Records the position of the entry whose name equals the current language; with
			// languages [English, Deutsch] and Deutsch current, the value ends as 1, and with no
			// match index 0 stays.
			foreach (var lngInfo in StaticLanguageManager.GetAllLanguages())
			{					
				this.comboBoxLanguage.Items.Add(lngInfo.LanguageName);
				if (!String.IsNullOrEmpty(actualLanguage) && lngInfo.LanguageName.Equals(actualLanguage))
				{
					selectedLanguageIndexValue = selectLanguageIndex;
				}
				selectLanguageIndex++;
			}
			// With no languages listed, Load returns here, so the LanguageChanged subscription,
			// the first Localize and the RAM timer are all skipped.
			if (selectLanguageIndex == 0) return;
			// This raises SelectedIndexChanged, but the handler returns because the chosen name
			// equals the current language.
			this.comboBoxLanguage.SelectedIndex = selectedLanguageIndexValue;
			this.comboBoxLanguage.Refresh();

			StaticLanguageManager.LanguageChanged += this.Localize;
			this.Localize();

			this.timerOptimizRam.Start();
		}

		private void Localize()
		{
			// If called from a thread that does not own the form, the call is re-run on the UI
			// thread through Invoke.
			if (this.InvokeRequired)
			{
				this.Invoke(new DLocalize(this.Localize));
				return;
			}
			this.Text = StaticLanguageManager.language.GetEntry("BrowserMaskTitle", "Browser Mask");

			this._miConfigure.Text = StaticLanguageManager.language.GetEntry("Configure", "Configure");
			this._miStartAbs.Text = StaticLanguageManager.language.GetEntry("StartAbs", "Start AntiBrowserSpy");
			this._miExit.Text = StaticLanguageManager.language.GetEntry("Exit", "Exit");

			this.tabInfos.Text = StaticLanguageManager.language.GetEntry("Infos", "Infos");
			this.tabSettings.Text = StaticLanguageManager.language.GetEntry("Settings", "Settings");

			// The "Settings" entry serves both the tab and this label; the label adds a colon.
			this.lblSettings.Text = StaticLanguageManager.language.GetEntry("Settings", "Settings") + ":";
			this.lblAutomaticStart.Text = StaticLanguageManager.language.GetEntry("AutomaticStart", "Automatic Start");
			this.checkStartAtLogon.Text = StaticLanguageManager.language.GetEntry("StartAtLogonCheckboxText", "Start BrowserMask after Windows logon");

			this.lblLanguage.Text = StaticLanguageManager.language.GetEntry("Language", "Language");
		}

		private void ConfigApplication(object sender, EventArgs e)
		{
			this.tabControl.SelectedTabPage = this.tabSettings;
			this.ShowMainForm();
		}

		private void StartAntiBrowserSpy(object sender, EventArgs e)
		{
			try
			{
				// The executable is looked up next to this application; a start failure is only
				// logged.
				var startInfo = new ProcessStartInfo
				{
					FileName = Application.StartupPath + "\\AntiBrowserSpy.exe"
				};

				Process.Start(startInfo);
			}
			catch (Exception ex)
			{
				Logger.LogException(ex);
			}
		}

		private void WindowsSessionEnding(object sender, SessionEndingEventArgs e)
		{
			this.EndForm();
		}

		private void ExitApplication(object sender, EventArgs e)
		{
			this.EndForm();

			// The work item is queued only after EndForm returns; it then waits another two
			// seconds and kills the matching processes.
			ThreadPool.QueueUserWorkItem(state =>
				{
					try
					{
						Thread.Sleep(2000);
						KillBrowserMaskProcesses();
					}
					catch (Exception ex)
					{
						Logger.LogException(ex);
					}
				});
		}

		/// <summary>
		/// Each Kill has its own catch, so one process that cannot be killed does not stop the
		/// rest.
		/// </summary>
		private static void KillBrowserMaskProcesses()
		{
			try
			{
				Process[] processes = Process.GetProcessesByName("AntiBrowserSpyBrowserMaske");
				foreach (Process p in processes)
				{
					try
					{
						p.Kill();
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
		}

		private void NotifyIcon1Click(object sender, EventArgs e)
		{
			this.tabControl.SelectedTabPage = this.tabInfos;
			this.ShowMainForm();
		}

		private void NotifyIcon1DoubleClick(object sender, EventArgs e)
		{
			this.tabControl.SelectedTabPage = this.tabInfos;
			this.ShowMainForm();
		}

		private void BrowserMask_FormClosing(object sender, FormClosingEventArgs e)
		{
			// A close by the user only hides the window to the tray and cancels; any other close
			// reason goes through EndForm.
			if (e.CloseReason == CloseReason.UserClosing)
			{
				this.MinimizeMainFormToTray();

				e.Cancel = true;
			}
			else
			{
				this.EndForm();
			}
		}

		private void MinimizeMainFormToTray()
		{
			// Shares the form lock with ShowMainForm, so a hide and a show do not interleave.
			lock (this)
			{
				this.WindowState = FormWindowState.Minimized;
				if (this.ShowInTaskbar)
				{
					this.ShowInTaskbar = false;
				}
				if (this.Visible)
				{
					this.Visible = false;
				}
			}
		}

		private void ShowMainForm()
		{
			lock (this)
			{
				this.WindowState = FormWindowState.Normal;
				if (!this.ShowInTaskbar)
				{
					this.ShowInTaskbar = true;
				}
				if (!this.Visible)
				{
					this.Visible = true;
				}
				this.BringToFront();
			}
		}

		private void TimerMinimizeToTrayTick(object sender, EventArgs e)
		{
			if (!this._mustBeMinimizedToTray)
			{
				return;
			}

			this.MinimizeMainFormToTray();

			this._mustBeMinimizedToTray = false;
		}

		private void EndForm()
		{
			// Stopped first so no minimize tick runs during the shutdown wait.
			this.timerMinimizeToTray.Stop();

			this.MinimizeMainFormToTray();

			// Hidden before the exit so the icon leaves the tray with the window.
			this.notifyIcon1.Visible = false;

			// Blocks the calling thread, usually the UI thread, for two seconds before exiting.
			Thread.Sleep(2000);
			Application.Exit();
		}

		private void CheckStartAtLogonCheckedChanged(object sender, EventArgs e)
		{
			// Load's assignment from the same setting triggers this only when it changes the box,
			// writing back the value just read.
			SettingsHelper.StartAtLogon = this.checkStartAtLogon.Checked;
		}

		private void ComboBoxLanguageKeyDown(object sender, KeyEventArgs e)
		{
			// Every key press is suppressed, so the selection changes only through the drop-down
			// list.
			e.SuppressKeyPress = true; // unteranderem für die Pfeiltasten (unten, links, rechts, hoch) - damit kann man von einer ComboBox nicht wegkommen.;
		}

		private void ComboBoxLanguageSelectedIndexChanged(object sender, EventArgs e)
		{
			try
			{
				// Each guard returns early: no current language, nothing selected, or the
				// selection already current; only a real change switches the language.
				if (StaticLanguageManager.language == null) return;
				string actualLanguage = StaticLanguageManager.language.LanguageName;
				if (String.IsNullOrEmpty(actualLanguage)) return;

				object selectIndexObj = this.comboBoxLanguage.SelectedItem;
				if (selectIndexObj == null) return;
				string selectLanguageName = selectIndexObj.ToString();
				if (String.IsNullOrEmpty(selectLanguageName)) return;

				if (selectLanguageName.Equals(actualLanguage)) return;

				StaticLanguageManager.SelectLanguageByLanguageName(selectLanguageName, StaticSettingsKeeper.Settings.ApplicationName);
			}
			catch (Exception ex)
			{
				Logger.LogException(ex);
			}
		}

		private void TimerCloseBrowserMaskTick(object sender, EventArgs e)
		{
			// Up to 12 attempts 100 ms apart, about 1.2 seconds on the UI thread. If any attempt
			// creates the mutex, this process releases it and the tick ends; if all 12 find it
			// existing, the application exits.
			for (int i = 1; i <= 12; i++)
			{
				bool createdNew;
				// The using block closes the handle each attempt, so a mutex created here does not
				// survive into the next tick.
				using (var mutex = new Mutex(initiallyOwned: true, name: StaticVariables.APPLICATION_EXIT_MUTEX, createdNew: out createdNew))
				{
					// when mutex not currently exists: the call of "new" will create the mutex and "createdNew" will be true; otherwise, if mutex currently exists, the function call will return false
					if (createdNew)  //we can create our own mutex, so other process doesn't exist
					{
						mutex.ReleaseMutex();
						return;
					}
				}
				Thread.Sleep(100);
			}
			this.ExitApplication(sender, e);
		}

		private void TimerOptimizRamTick(object sender, EventArgs e)
		{
			// Called every 60000 ms, the designer's interval, once Load has started the timer.
			RamOptimizer.OptimizeRamUsage();
		}

	}
}
