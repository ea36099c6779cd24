/*
 * Shows a dialog after Google Radar has started that asks whether it should launch at logon. The
 * constructor builds the controls, then Localize replaces their design-time texts. Either button
 * stores the "don't show again" checkbox as a "true"/"false" setting, calls SetStartAtLogon with
 * true for Yes or false for No, and closes the form. SetStartAtLogon registers or unregisters
 * GoogleRadar.exe in the application folder for autostart. If that throws, it writes back the
 * value captured when visibility changed; if not, it raises RestartGoogleRadarNeeded.
 */
using StaticSettingsKeeper = Commons.StaticSettingsKeeper;
using DataManager = Commons.DataManager;
using System;
using System.ComponentModel;
using System.Security.Principal;
using System.Threading;
using System.Windows.Forms;
using System.Diagnostics;
using System.Collections.Generic;
using Commons;
using Commons.Helper;
using Commons.SettingsClasses;

namespace AlteRex.GUI {
	public class GoogleRadarTaskbarHint : DevExpress.XtraEditors.XtraForm {
		/// <summary>
		/// Raised with null event args, and only when autostart registration completes without an
		/// exception.
		/// </summary>
		public EventHandler RestartGoogleRadarNeeded;

		private IContainer components;
		private Panel panel1;
		private PictureBox pictureBox1;
		private PictureBox pictureBox2;
		private DevExpress.XtraEditors.LabelControl lblGoogleRadarStartedHint;
		private DevExpress.XtraEditors.LabelControl lblGoogleRadarStartedHeadline;
		private DevExpress.XtraEditors.CheckEdit checkEditDontShow;
		private DevExpress.XtraEditors.SimpleButton btnYes;
		private DevExpress.XtraEditors.LabelControl lblStartAutomatically;
		private DevExpress.XtraEditors.LabelControl lblAktivateAutostart;
		private DevExpress.XtraEditors.SimpleButton btnNo;
		private PictureBox pictureBox3;

		public GoogleRadarTaskbarHint() {
			InitializeComponent();
			Localize();
		}

		/// <summary>
		/// Every lookup sits in one try block, so a failure on one entry leaves that control and
		/// all later ones with their designer text.
		/// </summary>
		private void Localize() {
			try {
				lblStartAutomatically.Text = DataManager.StaticLanguageManager.language.GetEntry("GoogleRadar.StartedMessage.StartQuestion1");
				lblAktivateAutostart.Text = DataManager.StaticLanguageManager.language.GetEntry("GoogleRadar.StartedMessage.StartQuestion2");
				btnNo.Text = DataManager.StaticLanguageManager.language.GetEntry("GoogleRadar.StartedMessage.NoButton");
				lblGoogleRadarStartedHeadline.Text = DataManager.StaticLanguageManager.language.GetEntry("GoogleRadar.StartedMessage.Headline");
				lblGoogleRadarStartedHint.Text = DataManager.StaticLanguageManager.language.GetEntry("GoogleRadar.StartedMessage.Text");
				checkEditDontShow.Text = DataManager.StaticLanguageManager.language.GetEntry("GoogleRadar.StartedMessage.Dontshow");
				btnYes.Text = DataManager.StaticLanguageManager.language.GetEntry("GoogleRadar.StartedMessage.Closebutton");
			} catch (Exception ex) {
				Logger.LogException(ex);
			}
		}

		#region « EVENTS »

		/// <summary>
		/// Despite its name, this handles the Yes button. The checkbox is saved before registration
		/// is attempted, so it is kept even if registration fails.
		/// </summary>
		private void btnClose_Click(object sender, EventArgs e) {
			var val = checkEditDontShow.Checked ? "true" : "false";

			StaticSettingsKeeper.Settings.Sk.SetEntry("GoogleRadar.StartedMessage.DontShow", val);
			SetStartAtLogon(true);
			Close();
		}

		private void btnNo_Click(object sender, EventArgs e) {
			var val = checkEditDontShow.Checked ? "true" : "false";

			StaticSettingsKeeper.Settings.Sk.SetEntry("GoogleRadar.StartedMessage.DontShow", val);
			SetStartAtLogon(false);
			Close();
		}

		/// <summary>
		/// GoogleRadarSettings.StartAtLogon is assigned before the registration attempt, whatever
		/// its outcome.
		/// </summary>
		private void SetStartAtLogon(bool setAtStatup) {
			GoogleRadarSettings.StartAtLogon = setAtStatup;
			var exceptionOccured = false;

			try {
				AutostartHelper.RegisterForAutostart(setAtStatup, System.IO.Path.Combine(Application.StartupPath,"GoogleRadar.exe"));
			} catch (Win32Exception ex) {
				exceptionOccured = true;
				Logger.LogExpectedException(ex);
			}
			catch (Exception exception) {
				exceptionOccured = true;
				Logger.LogException(exception);
			}

			// On failure, the value captured in VisibleChanged is stored under the system-start
			// key, and the method returns without raising RestartGoogleRadarNeeded.
			if (exceptionOccured) {
				StaticSettingsKeeper.Settings.Sk.SetEntry("GoogleRadar.StartAtSystemStart", (oldStartAtSystemStart ? "true" : "false"));
				return;
			}

			if (RestartGoogleRadarNeeded != null) {				
				RestartGoogleRadarNeeded(this, null);
			}
		}

		private static void RunElevated(string fileName, ICollection<string> args) {
			var domain = Thread.GetDomain();

			// The WindowsPrincipal policy makes Thread.CurrentPrincipal a WindowsPrincipal, which
			// the cast below relies on.
			domain.SetPrincipalPolicy(PrincipalPolicy.WindowsPrincipal);

			var windowsPrincipal = (WindowsPrincipal) Thread.CurrentPrincipal;
			var isAdmin = windowsPrincipal.IsInRole(WindowsBuiltInRole.Administrator)
				|| windowsPrincipal.IsInRole(WindowsBuiltInRole.Administrator);

			Logger.Log("Elvevating application rights: " + (!isAdmin));

			var startInfo = new ProcessStartInfo();
			
			// The "runas" verb asks the shell to start the process elevated, and it is set only
			// when the user is not already an administrator.
			if (!isAdmin) {
				startInfo.Verb = "runas";
			}

			startInfo.FileName = fileName;

			// For args {"a","b"}, the loop builds "a b " and Trim yields "a b"; an empty
			// collection leaves Arguments at its default.
			if (args.Count > 0) {
				startInfo.Arguments = "";

				foreach (var arg in args) {
					startInfo.Arguments += arg + " ";
				}
			}
			startInfo.Arguments = startInfo.Arguments.Trim();

			Process.Start(startInfo);
		}

		/// <summary>
		/// Refreshed on every visibility change, so it holds the autostart state from when the
		/// dialog appeared.
		/// </summary>
		private bool oldStartAtSystemStart;
		private void GoogleRadarTaskbarHint_VisibleChanged(object sender, EventArgs e) {
			oldStartAtSystemStart = GoogleRadarSettings.StartAtLogon;
		}

		#endregion

		protected override void Dispose(bool disposing) {
			if (disposing && components != null) {
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Wires btnYes to btnClose_Click and btnNo to btnNo_Click; its label texts are overwritten
		/// by Localize right after.
		/// </summary>
		private void InitializeComponent() {
			var resources = new global::AlteRex.Properties.BlankResources(typeof(GoogleRadarTaskbarHint));
			panel1 = new Panel();
			btnNo = new DevExpress.XtraEditors.SimpleButton();
			pictureBox3 = new PictureBox();
			lblAktivateAutostart = new DevExpress.XtraEditors.LabelControl();
			lblStartAutomatically = new DevExpress.XtraEditors.LabelControl();
			checkEditDontShow = new DevExpress.XtraEditors.CheckEdit();
			btnYes = new DevExpress.XtraEditors.SimpleButton();
			pictureBox2 = new PictureBox();
			lblGoogleRadarStartedHint = new DevExpress.XtraEditors.LabelControl();
			lblGoogleRadarStartedHeadline = new DevExpress.XtraEditors.LabelControl();
			pictureBox1 = new PictureBox();
			panel1.SuspendLayout();
			((ISupportInitialize)pictureBox3).BeginInit();
			((ISupportInitialize)checkEditDontShow.Properties).BeginInit();
			((ISupportInitialize)pictureBox2).BeginInit();
			((ISupportInitialize)pictureBox1).BeginInit();
			SuspendLayout();
			// 
			// panel1
			// 
			panel1.BackColor = System.Drawing.Color.White;
			panel1.Controls.Add(btnNo);
			panel1.Controls.Add(pictureBox3);
			panel1.Controls.Add(lblAktivateAutostart);
			panel1.Controls.Add(lblStartAutomatically);
			panel1.Controls.Add(checkEditDontShow);
			panel1.Controls.Add(btnYes);
			panel1.Controls.Add(pictureBox2);
			panel1.Controls.Add(lblGoogleRadarStartedHint);
			panel1.Controls.Add(lblGoogleRadarStartedHeadline);
			panel1.Controls.Add(pictureBox1);
			panel1.Dock = DockStyle.Fill;
			panel1.Location = new System.Drawing.Point(0, 0);
			panel1.Name = "panel1";
			panel1.Size = new System.Drawing.Size(674, 254);
			panel1.TabIndex = 0;
			// 
			// btnNo
			// 
			btnNo.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
			btnNo.Appearance.Options.UseFont = true;
			btnNo.Location = new System.Drawing.Point(527, 206);
			btnNo.Name = "btnNo";
			btnNo.Size = new System.Drawing.Size(129, 36);
			btnNo.TabIndex = 9;
			btnNo.Text = "No";
			btnNo.Click += new EventHandler(btnNo_Click);
			// 
			// pictureBox3
			// 
			pictureBox3.Image = AlteRex.Properties.Resources.Alert_04_60;
			pictureBox3.Location = new System.Drawing.Point(12, 128);
			pictureBox3.Name = "pictureBox3";
			pictureBox3.Size = new System.Drawing.Size(63, 67);
			pictureBox3.TabIndex = 8;
			pictureBox3.TabStop = false;
			// 
			// lblAktivateAutostart
			// 
			lblAktivateAutostart.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			lblAktivateAutostart.Appearance.Options.UseFont = true;
			lblAktivateAutostart.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			lblAktivateAutostart.Location = new System.Drawing.Point(91, 150);
			lblAktivateAutostart.Name = "labelControl2";
			lblAktivateAutostart.Size = new System.Drawing.Size(418, 32);
			lblAktivateAutostart.TabIndex = 7;
			lblAktivateAutostart.Text = "Do you want Google Radar to start automatically everytime you start the computer?";
			// 
			// lblStartAutomatically
			// 
			lblStartAutomatically.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
			lblStartAutomatically.Appearance.Options.UseFont = true;
			lblStartAutomatically.Location = new System.Drawing.Point(91, 128);
			lblStartAutomatically.Name = "labelControl1";
			lblStartAutomatically.Size = new System.Drawing.Size(126, 16);
			lblStartAutomatically.TabIndex = 6;
			lblStartAutomatically.Text = "Start automaically?";
			// 
			// checkEditDontShow
			// 
			checkEditDontShow.Anchor = AnchorStyles.Bottom | AnchorStyles.Left;
			checkEditDontShow.Location = new System.Drawing.Point(12, 221);
			checkEditDontShow.Name = "checkEditDontShow";
			checkEditDontShow.Properties.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			checkEditDontShow.Properties.Appearance.Options.UseFont = true;
			checkEditDontShow.Properties.Caption = "Don't show this message again.";
			checkEditDontShow.Size = new System.Drawing.Size(497, 21);
			checkEditDontShow.TabIndex = 5;
			// 
			// btnYes
			// 
			btnYes.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
			btnYes.Appearance.Options.UseFont = true;
			btnYes.Location = new System.Drawing.Point(527, 150);
			btnYes.Name = "btnYes";
			btnYes.Size = new System.Drawing.Size(129, 50);
			btnYes.TabIndex = 4;
			btnYes.Text = "Yes";
			btnYes.Click += new EventHandler(btnClose_Click);
			// 
			// pictureBox2
			// 
			pictureBox2.Image = AlteRex.Properties.Resources.GoogleRadarTaskbar;
			pictureBox2.Location = new System.Drawing.Point(527, 47);
			pictureBox2.Name = "pictureBox2";
			pictureBox2.Size = new System.Drawing.Size(129, 43);
			pictureBox2.TabIndex = 3;
			pictureBox2.TabStop = false;
			// 
			// lblGoogleRadarStartedHint
			// 
			lblGoogleRadarStartedHint.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			lblGoogleRadarStartedHint.Appearance.Options.UseFont = true;
			lblGoogleRadarStartedHint.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			lblGoogleRadarStartedHint.Location = new System.Drawing.Point(91, 41);
			lblGoogleRadarStartedHint.Name = "lblGoogleRadarStartedHint";
			lblGoogleRadarStartedHint.Size = new System.Drawing.Size(418, 32);
			lblGoogleRadarStartedHint.TabIndex = 2;
			lblGoogleRadarStartedHint.Text = "Google Radar has been started and is running as a background process now. You can control Google Radar by the tray icon at your task bar:";
			// 
			// lblGoogleRadarStartedHeadline
			// 
			lblGoogleRadarStartedHeadline.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
			lblGoogleRadarStartedHeadline.Appearance.Options.UseFont = true;
			lblGoogleRadarStartedHeadline.Location = new System.Drawing.Point(91, 13);
			lblGoogleRadarStartedHeadline.Name = "lblGoogleRadarStartedHeadline";
			lblGoogleRadarStartedHeadline.Size = new System.Drawing.Size(202, 16);
			lblGoogleRadarStartedHeadline.TabIndex = 1;
			lblGoogleRadarStartedHeadline.Text = "Google Radar has been started";
			// 
			// pictureBox1
			// 
			pictureBox1.Image = AlteRex.Properties.Resources.Alert_02___60;
			pictureBox1.Location = new System.Drawing.Point(12, 12);
			pictureBox1.Name = "pictureBox1";
			pictureBox1.Size = new System.Drawing.Size(63, 67);
			pictureBox1.TabIndex = 0;
			pictureBox1.TabStop = false;
			// 
			// GoogleRadarTaskbarHint
			// 
			AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			AutoScaleMode = AutoScaleMode.Font;
			ClientSize = new System.Drawing.Size(674, 254);
			Controls.Add(panel1);
			FormBorderStyle = FormBorderStyle.Fixed3D;
			Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
			MaximizeBox = false;
			MinimizeBox = false;
			Name = "GoogleRadarTaskbarHint";
			StartPosition = FormStartPosition.CenterParent;
			Text = "Google Radar";
			VisibleChanged += new EventHandler(GoogleRadarTaskbarHint_VisibleChanged);
			panel1.ResumeLayout(false);
			panel1.PerformLayout();
			((ISupportInitialize)pictureBox3).EndInit();
			((ISupportInitialize)checkEditDontShow.Properties).EndInit();
			((ISupportInitialize)pictureBox2).EndInit();
			((ISupportInitialize)pictureBox1).EndInit();
			ResumeLayout(false);
		}
	}
}
