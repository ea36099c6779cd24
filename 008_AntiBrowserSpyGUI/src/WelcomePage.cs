/*
 * Builds a start page from group boxes, a gauge and plugin status controls. On a normal program
 * start it then replaces the designer captions with localized text and ties the gauge and status
 * label to StaticDataManager.OverallStatusChanged. It also uses Crypt values to decide which
 * upgrade link and logo images show, and starts the auto-update check. InitializeComponent must
 * run first because every later step touches the controls it creates. Construction failures
 * propagate unless StaticDataManager.EnableOnlyAntiGooleSpy is set, in which case the page stays
 * in whatever state it reached.
 */
using System;
using System.Windows.Forms;
using Commons;
using Commons.DataManager;
using Commons.Encryption;
using Commons.GUI;
using Commons.GUI.InfoForms;
using Commons.Helper;
using Commons.Updater;
using StaticSettingsKeeper = Commons.StaticSettingsKeeper;
using AntiBrowserSpy.GUI.Properties;
using CleanupPlugin.GUI.UserControls;
using DevExpress.XtraEditors;
using SchedulingPlugin.GUI.Controls;

namespace AntiBrowserSpy.GUI
{
	/// <summary>
	/// Welcomepage with status information
	/// </summary>
	public class WelcomePage : XtraUserControl
	{
		/// <summary>
		/// Container released in Dispose; the null check there covers the case where nothing was
		/// assigned to it.
		/// </summary>
		private System.ComponentModel.IContainer components;
		private SchedulingStatusControl schedulingStatusControl;
		private CleanupStatusControl cleanupStatusControl;
		private AntiSpyPlugin.GUI.UserControls.AntiSpyStatusControl antiSpyStatusControl;
		private InstalledBrowsers lvInstalledBrowsers;
		private GroupControl gcInstalledBrowsers;
		private GroupControl gcOverallStatus;
		private LabelControl lblInformationText;
		/// <summary>
		/// Gauge whose Percent follows every OverallStatusChanged value; the designer starts it at
		/// 66.
		/// </summary>
		private AbGauge.AbGaugeControl abGaugeControl1;
		private LabelControl lblOvealltStrength;
		private LabelControl lblOverallStatusValue;
		private LabelControl lblOverallStatus;
		private LabelControl lblOptimization2;
		/// <summary>
		/// Upgrade link whose click handler reads the code from Crypt again at click time, so a
		/// form opens only for 300 or 200.
		/// </summary>
		private LabelControl lblReceiveFullVersion;
		private Panel panel1;
		private LabelControl lblAntiBrerSpyToVersion2;
		private PictureEdit pictureEdit2;
		private PictureEdit picLogo;
		private BrowserMaskPlugin.GUI.BrowserMaskStatusControl browserMaskStatusControl1;

		/// <summary>
		/// Constructor
		/// </summary>
		public WelcomePage()
		{
		  try
		  {
		    InitializeComponent();

			// On any other start the page keeps the designer captions, the hidden images and the
			// hidden link, and gets no status subscription or update check.
			if (StaticDataManager.NormalProgramStart == false)
				return;

			try
			{
				// Caption failures are logged and swallowed so the status subscription and
				// visibility settings below still run.
				SetCaptionsText();
			}
			catch (Exception exc)
			{
				Commons.Helper.Logger.LogException(exc);
			}

			// x is a percentage. For 66 the gauge needle moves to 66 and the label shows the
			// ApplicationName-prefixed "not locked" entry; only 100 or more selects the "locked"
			// entry. This replaces the text SetCaptionsText set.
			StaticDataManager.OverallStatusChanged += (x =>
			                                           	{
			                                           		abGaugeControl1.Percent = x;
			                                           		lblOverallStatusValue.Text = (x < 100)
			                                           		                             	? StaticLanguageManager.language.GetEntry(
			                                           		                             		StaticSettingsKeeper.Settings.ApplicationName +
			                                           		                             		Resources.StartPage_OverallStatus_notLocked)
			                                           		                             	: StaticLanguageManager.language.GetEntry(
			                                           		                             		StaticSettingsKeeper.Settings.ApplicationName +
			                                           		                             		Resources.StartPage_OverallStatus_locked);
			                                           	});

			// The upgrade link stays hidden when the edition code is 400 and in every Zalnetia
			// build; its click handler opens a form only for codes 300 and 200.
			lblReceiveFullVersion.Visible = ((int) Crypt.CreateLowerRoundRectangle() != 400) && (Crypt.IsForZalneTia == false);
			// At most one partner image shows: pictureEdit2 for Zalnetia builds that are not
			// ZalneTiaSwiat, picLogo for ZalneTiaSwiat.
			pictureEdit2.Visible = Crypt.IsForZalneTia && (Crypt.IsForZalneTiaSwiat == false);
			picLogo.Visible = Crypt.IsForZalneTiaSwiat;

			// Runs last, after all visibility is set; an exception here reaches the outer catch
			// like any other.
			StaticUpdater.CheckForAutoUpdate();
		  }
		  catch (Exception)
		  {
		    // "throw;" rethrows with the original stack trace; with the flag set, the page is
		    // shown as far as it got.
		    if(StaticDataManager.EnableOnlyAntiGooleSpy == false)
		      throw;
		  }
		}

		/// <summary>
		/// Each caption comes from a language-table key; only the upgrade link's key is prefixed
		/// with ApplicationName.
		/// </summary>
		private void SetCaptionsText()
		{
			gcInstalledBrowsers.Text = StaticLanguageManager.language.GetEntry("StartPage_installedBrowsers");
			gcOverallStatus.Text = StaticLanguageManager.language.GetEntry("StartPage_gcOverallStatus");
			lblOvealltStrength.Text = StaticLanguageManager.language.GetEntry("StartPage_lblOvealltStrength");
			lblOverallStatus.Text = StaticLanguageManager.language.GetEntry("StartPage_lblOverallStatus");
			lblOverallStatusValue.Text = StaticLanguageManager.language.GetEntry("StartPage_lblOverallStatusValue");
			// The version string goes to GetEntry along with the key.
			lblInformationText.Text = StaticLanguageManager.language.GetEntry("StartPage_information_copyright",
			                                                                  VersionInfo.VersionInfo.
			                                                                  	ApplicationVersionString);

			// The suffix is appended after localization, so it appears in every language.
			if (Crypt.IsForZalneTia)
				lblInformationText.Text += " / Zalnetia";

			// Code 300 selects the "_StartPage_GetFullVersion" key; any other code, 200 included,
			// selects the "_Test" variant.
			lblReceiveFullVersion.Text = (int) Crypt.CreateLowerRoundRectangle() == 300
			                             	? StaticLanguageManager.language.GetEntry(StaticSettingsKeeper.Settings.ApplicationName +
			                             	                                          "_StartPage_GetFullVersion")
			                             	: StaticLanguageManager.language.GetEntry(StaticSettingsKeeper.Settings.ApplicationName +
			                             	                                          "_StartPage_GetFullVersion_Test");
			// This label is the "Check for updates" link whose click runs
			// StaticUpdater.RunUpdateComponent, hence the update key; the next label takes the
			// "Optimization2" key.
			lblOptimization2.Text = StaticLanguageManager.language.GetEntry("StartPage_CheckForUpdatesUrl");
			lblAntiBrerSpyToVersion2.Text = StaticLanguageManager.language.GetEntry("StartPage_Optimization2");
		}

		/// <summary>
		/// Clean the resources
		/// </summary>
		protected override void Dispose(bool disposing)
		{
		  // Exceptions during disposal are logged rather than thrown; if components.Dispose
		  // throws, base.Dispose is skipped.
		  try
		  {
		    if (disposing && (components != null))
		    {
		      components.Dispose();
		    }
		    base.Dispose(disposing);
		  }
		  catch (Exception exc)
		  {
		    Logger.LogException(exc);
		  }
		}

		#region Windows Form Designer generated code

		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new global::BrowserMaske.Properties.BlankResources(typeof (WelcomePage));
			gcInstalledBrowsers = new GroupControl();
			gcOverallStatus = new GroupControl();
			lblOverallStatus = new LabelControl();
			lblOvealltStrength = new LabelControl();
			panel1 = new Panel();
			picLogo = new PictureEdit();
			lblOptimization2 = new LabelControl();
			pictureEdit2 = new PictureEdit();
			lblAntiBrerSpyToVersion2 = new LabelControl();
			lblInformationText = new LabelControl();
			lblOverallStatusValue = new LabelControl();
			lblReceiveFullVersion = new LabelControl();
			abGaugeControl1 = new AbGauge.AbGaugeControl();
			lvInstalledBrowsers = new InstalledBrowsers();
			antiSpyStatusControl = new AntiSpyPlugin.GUI.UserControls.AntiSpyStatusControl();
			cleanupStatusControl = new CleanupStatusControl();
			schedulingStatusControl = new SchedulingStatusControl();
			browserMaskStatusControl1 = new BrowserMaskPlugin.GUI.BrowserMaskStatusControl();
			((System.ComponentModel.ISupportInitialize) (gcInstalledBrowsers)).BeginInit();
			gcInstalledBrowsers.SuspendLayout();
			((System.ComponentModel.ISupportInitialize) (gcOverallStatus)).BeginInit();
			gcOverallStatus.SuspendLayout();
			panel1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize) (picLogo.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize) (pictureEdit2.Properties)).BeginInit();
			SuspendLayout();
			gcInstalledBrowsers.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Right;
			gcInstalledBrowsers.AppearanceCaption.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
			gcInstalledBrowsers.AppearanceCaption.Options.UseFont = true;
			gcInstalledBrowsers.Controls.Add(lvInstalledBrowsers);
			gcInstalledBrowsers.Location = new System.Drawing.Point(598, 9);
			gcInstalledBrowsers.Name = "gcInstalledBrowsers";
			gcInstalledBrowsers.Size = new System.Drawing.Size(286, 309);
			gcInstalledBrowsers.TabIndex = 5;
			gcInstalledBrowsers.Text = "Installed Browsers";
			gcOverallStatus.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
			gcOverallStatus.Appearance.BackColor = System.Drawing.Color.White;
			gcOverallStatus.Appearance.Options.UseBackColor = true;
			gcOverallStatus.AppearanceCaption.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
			gcOverallStatus.AppearanceCaption.Options.UseFont = true;
			gcOverallStatus.Controls.Add(lblOverallStatus);
			gcOverallStatus.Controls.Add(lblOvealltStrength);
			gcOverallStatus.Controls.Add(abGaugeControl1);
			gcOverallStatus.Controls.Add(panel1);
			gcOverallStatus.Location = new System.Drawing.Point(12, 9);
			gcOverallStatus.Name = "gcOverallStatus";
			gcOverallStatus.Size = new System.Drawing.Size(573, 309);
			gcOverallStatus.TabIndex = 6;
			gcOverallStatus.Text = "Overall status";
			lblOverallStatus.Appearance.BackColor = System.Drawing.Color.White;
			lblOverallStatus.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
			lblOverallStatus.Location = new System.Drawing.Point(160, 125);
			lblOverallStatus.Name = "lblOverallStatus";
			lblOverallStatus.Size = new System.Drawing.Size(45, 16);
			lblOverallStatus.TabIndex = 5;
			lblOverallStatus.Text = "Status:";
			lblOvealltStrength.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
			lblOvealltStrength.Appearance.BackColor = System.Drawing.Color.White;
			lblOvealltStrength.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
			lblOvealltStrength.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			lblOvealltStrength.Location = new System.Drawing.Point(18, 26);
			lblOvealltStrength.Name = "lblOvealltStrength";
			lblOvealltStrength.Size = new System.Drawing.Size(546, 48);
			lblOvealltStrength.TabIndex = 4;
			lblOvealltStrength.Text = resources.GetString("lblOvealltStrength.Text");
			panel1.Controls.Add(picLogo);
			panel1.Controls.Add(lblOptimization2);
			panel1.Controls.Add(pictureEdit2);
			panel1.Controls.Add(lblAntiBrerSpyToVersion2);
			panel1.Controls.Add(lblInformationText);
			panel1.Controls.Add(lblOverallStatusValue);
			panel1.Controls.Add(lblReceiveFullVersion);
			panel1.Dock = DockStyle.Fill;
			panel1.Location = new System.Drawing.Point(2, 24);
			panel1.Name = "panel1";
			panel1.Size = new System.Drawing.Size(569, 283);
			panel1.TabIndex = 10;
			picLogo.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
			picLogo.EditValue = ((object) (Resources.PartnerLogo));
			picLogo.Location = new System.Drawing.Point(374, 217);
			picLogo.Name = "picLogo";
			picLogo.Properties.AllowFocused = false;
			picLogo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
			picLogo.Properties.Appearance.Options.UseBackColor = true;
			picLogo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
			picLogo.Properties.ShowMenu = false;
			picLogo.Size = new System.Drawing.Size(188, 63);
			picLogo.TabIndex = 13;
			picLogo.Visible = false;
			lblOptimization2.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
			lblOptimization2.Appearance.BackColor = System.Drawing.Color.White;
			lblOptimization2.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
			lblOptimization2.Appearance.ForeColor = System.Drawing.Color.MediumBlue;
			lblOptimization2.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			lblOptimization2.Cursor = System.Windows.Forms.Cursors.Hand;
			lblOptimization2.Location = new System.Drawing.Point(298, 175);
			lblOptimization2.Name = "lblOptimization2";
			lblOptimization2.Size = new System.Drawing.Size(264, 16);
			lblOptimization2.TabIndex = 9;
			lblOptimization2.Text = "Check for updates";
			lblOptimization2.Click += (x, bla) =>
			{
				StaticUpdater.RunUpdateComponent();
			};
			pictureEdit2.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
			pictureEdit2.EditValue = resources.GetObject("pictureEdit2.EditValue");
			pictureEdit2.Location = new System.Drawing.Point(427, 217);
			pictureEdit2.Name = "pictureEdit2";
			pictureEdit2.Properties.AllowFocused = false;
			pictureEdit2.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
			pictureEdit2.Properties.Appearance.Options.UseBackColor = true;
			pictureEdit2.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
			pictureEdit2.Properties.ShowMenu = false;
			pictureEdit2.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze;
			pictureEdit2.Size = new System.Drawing.Size(139, 63);
			pictureEdit2.TabIndex = 12;
			pictureEdit2.Visible = false;
			lblAntiBrerSpyToVersion2.Appearance.BackColor = System.Drawing.Color.White;
			lblAntiBrerSpyToVersion2.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
			lblAntiBrerSpyToVersion2.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			lblAntiBrerSpyToVersion2.Location = new System.Drawing.Point(16, 72);
			lblAntiBrerSpyToVersion2.Name = "lblAntiBrerSpyToVersion2";
			lblAntiBrerSpyToVersion2.Size = new System.Drawing.Size(188, 16);
			lblAntiBrerSpyToVersion2.TabIndex = 11;
			lblAntiBrerSpyToVersion2.Text = "Telvirix AntiBrowserSpy Ver. 2.0";
			lblInformationText.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
			lblInformationText.Appearance.BackColor = System.Drawing.Color.White;
			lblInformationText.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
			lblInformationText.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			lblInformationText.Location = new System.Drawing.Point(158, 175);
			lblInformationText.Name = "lblInformationText";
			lblInformationText.Size = new System.Drawing.Size(80, 16);
			lblInformationText.TabIndex = 0;
			lblInformationText.Text = "Copyright 2009";
			lblOverallStatusValue.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
			lblOverallStatusValue.Appearance.BackColor = System.Drawing.Color.White;
			lblOverallStatusValue.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
			lblOverallStatusValue.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			lblOverallStatusValue.Location = new System.Drawing.Point(297, 103);
			lblOverallStatusValue.Name = "lblOverallStatusValue";
			lblOverallStatusValue.Size = new System.Drawing.Size(265, 48);
			lblOverallStatusValue.TabIndex = 7;
			lblOverallStatusValue.Text = "This is an awkward way to say that your browser is probably potentially susceptib" +
			                            "le to be spied by third-parties. If you want to enhance your browsing experience" +
			                            ", we highly recommend you to use all features of this app.";
			lblReceiveFullVersion.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
			lblReceiveFullVersion.Appearance.BackColor = System.Drawing.Color.White;
			lblReceiveFullVersion.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, ((byte) (0)));
			lblReceiveFullVersion.Appearance.ForeColor = System.Drawing.Color.MediumBlue;
			lblReceiveFullVersion.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			lblReceiveFullVersion.Cursor = System.Windows.Forms.Cursors.Hand;
			lblReceiveFullVersion.Location = new System.Drawing.Point(298, 197);
			lblReceiveFullVersion.Name = "lblReceiveFullVersion";
			lblReceiveFullVersion.Size = new System.Drawing.Size(264, 16);
			lblReceiveFullVersion.TabIndex = 8;
			lblReceiveFullVersion.Text = "You need the Full Version. Click here to purchase.";
			lblReceiveFullVersion.Visible = false;
			lblReceiveFullVersion.Click += (x, y) =>
			{
				bool isLite = (int) Crypt.CreateLowerRoundRectangle() == 300;
				bool isTest = (int) Crypt.CreateLowerRoundRectangle() == 200;

				if(isLite)
					new GetFullFromLiteForm().ShowDialog();

				if(isTest)
					new GetFullFromTestForm().ShowDialog();
			};
			abGaugeControl1.ArrowSpeed = AbGauge.AbGaugeControl.AnimationSpeed.Medium;
			abGaugeControl1.BackColor = System.Drawing.Color.White;
			abGaugeControl1.Glass = AbGauge.AbGaugeControl.GlassImage.Super;
			abGaugeControl1.Location = new System.Drawing.Point(22, 121);
			abGaugeControl1.Name = "abGaugeControl1";
			abGaugeControl1.Percent = 66;
			abGaugeControl1.ShowPercent = false;
			abGaugeControl1.Size = new System.Drawing.Size(121, 117);
			abGaugeControl1.TabIndex = 0;
			lvInstalledBrowsers.Dock = DockStyle.Fill;
			lvInstalledBrowsers.Location = new System.Drawing.Point(2, 24);
			lvInstalledBrowsers.Name = "lvInstalledBrowsers";
			lvInstalledBrowsers.Size = new System.Drawing.Size(282, 283);
			lvInstalledBrowsers.TabIndex = 4;
			antiSpyStatusControl.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
			antiSpyStatusControl.Appearance.BackColor = System.Drawing.Color.White;
			antiSpyStatusControl.Appearance.Options.UseBackColor = true;
			antiSpyStatusControl.Location = new System.Drawing.Point(12, 327);
			antiSpyStatusControl.Name = "antiSpyStatusControl";
			antiSpyStatusControl.Size = new System.Drawing.Size(284, 251);
			antiSpyStatusControl.TabIndex = 3;
			cleanupStatusControl.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
			cleanupStatusControl.Location = new System.Drawing.Point(302, 327);
			cleanupStatusControl.Name = "cleanupStatusControl";
			cleanupStatusControl.Size = new System.Drawing.Size(284, 251);
			cleanupStatusControl.TabIndex = 2;
			schedulingStatusControl.Anchor = AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
			schedulingStatusControl.BackColor = System.Drawing.Color.Transparent;
			schedulingStatusControl.Location = new System.Drawing.Point(12, 588);
			schedulingStatusControl.Name = "schedulingStatusControl";
			schedulingStatusControl.Size = new System.Drawing.Size(872, 84);
			schedulingStatusControl.TabIndex = 0;
			browserMaskStatusControl1.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
			browserMaskStatusControl1.Location = new System.Drawing.Point(598, 327);
			browserMaskStatusControl1.Name = "browserMaskStatusControl1";
			browserMaskStatusControl1.Size = new System.Drawing.Size(286, 251);
			browserMaskStatusControl1.TabIndex = 7;
			AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			Controls.Add(browserMaskStatusControl1);
			Controls.Add(gcOverallStatus);
			Controls.Add(gcInstalledBrowsers);
			Controls.Add(antiSpyStatusControl);
			Controls.Add(cleanupStatusControl);
			Controls.Add(schedulingStatusControl);
			Name = "WelcomePage";
			Size = new System.Drawing.Size(892, 688);
			((System.ComponentModel.ISupportInitialize) (gcInstalledBrowsers)).EndInit();
			gcInstalledBrowsers.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize) (gcOverallStatus)).EndInit();
			gcOverallStatus.ResumeLayout(false);
			gcOverallStatus.PerformLayout();
			panel1.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize) (picLogo.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize) (pictureEdit2.Properties)).EndInit();
			ResumeLayout(false);
		}

		#endregion
	}
}
