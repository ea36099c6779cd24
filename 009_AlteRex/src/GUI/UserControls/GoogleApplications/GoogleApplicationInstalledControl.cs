/*
 * A tile that shows one Google application's logo, name and installed state, and for Chrome can
 * show a delete picture that launches an external cleanup program with elevation. The two-argument
 * constructor sets the initial state from the installed flag it is given. If the application is
 * installed, a one-second timer then polls ApplicationFinder until the application disappears,
 * updates the label, disables the tile and stops polling. Clicking the tile, its tab page, logo or
 * either label raises UserClickedApplication with the tile's type. Localized texts replace the
 * English field defaults, so localization must run before the label text is chosen.
 */
using System;

using System.Windows.Forms;
using AbGoogleLib;
using AlteRex.GUI.Frames;
using AlteRex.GUIlogic.Helpers;
using AlteRex.Properties;
using BrowserLibs.Cleanup.GoogleChrome;
using Commons.DataManager;
using Commons.DataManager.BrowserTypeFinder;
using Commons.Enums;
using Commons.Helper;
using DevExpress.XtraEditors;

namespace AlteRex.GUI.UserControls.GoogleApplications
{
	public class GoogleApplicationInstalledControl:XtraUserControl
	{
		/// <summary>
		/// Set only by the two-argument constructor; the parameterless constructor leaves the
		/// enum's default value here.
		/// </summary>
		private readonly GoogleApplicationType applictionType;
		private System.ComponentModel.IContainer components;
		private DevExpress.XtraTab.XtraTabControl xtraTabControl1;
		private DevExpress.XtraTab.XtraTabPage xtraTabPage1;
		private DevExpress.XtraEditors.PictureEdit picLogo;
		private DevExpress.XtraEditors.LabelControl lblInstalled;
		private DevExpress.XtraEditors.LabelControl lblAppname;
		private System.Windows.Forms.Timer timerInstalledCheck;
		private System.Windows.Forms.PictureBox picDeleteDeposit;
		/// <summary>
		/// These English texts remain only if the language lookup throws before overwriting them.
		/// </summary>
		private string strInstalled="installed";
		private string strNotInstalled="not installed";
		private string strNotIgnored="ignored";

		/// <summary>
		/// Never starts the polling timer and never reads an application type.
		/// </summary>
		public GoogleApplicationInstalledControl()
		{
			InitializeComponent();
			LocalizeFromDesigner();
		}

		public GoogleApplicationInstalledControl(GoogleApplicationType applicationType, bool installed)
		{
			InitializeComponent();
			applictionType = applicationType;

			picLogo.Image = LogoProvider.GetLogo(applicationType);
			lblAppname.Text = EnumHelper.GetGoogleApplicationTypeEnumName(applicationType);
			// Must come before the installed label is chosen, or the label would show the English
			// default instead of the localized text.
			LocalizeFromDesigner();
			lblInstalled.Text = installed ? strInstalled : strNotInstalled;

			// For Chrome, an ignored global-settings state overrides the label. The delete picture
			// is shown only when Chrome is installed, not ignored and not completely removed. For
			// example, installed=true, ignored=false and not removed gives the Delete_32 image,
			// visible.
			if(applicationType==GoogleApplicationType.CHROME)
			{
				bool isBrowserIgnored=BrowserFinder.IsBrowserIgnored(BrowserType.GLOBAL_SETTINGS);
				if(isBrowserIgnored)
				{
					lblInstalled.Text = strNotIgnored;
				}

				if(installed)
				{
					if(!isBrowserIgnored)
					{
						picDeleteDeposit.Image = Resources.Delete_32;
					}
					picDeleteDeposit.Visible=!(ChromeRemover.HasBeenRemovedCompletely());
					if (isBrowserIgnored)
								picDeleteDeposit.Visible = false;
				}
			}

			// A disabled tile also makes timer ticks return early and stops the mouse enter and
			// leave handlers from changing the image.
			Enabled = installed;
			if (installed)
			{
				timerInstalledCheck.Start();
			}
		}

		/// <summary>
		/// Subscribers receive the tile's application type.
		/// </summary>
		public event DelGoogleApplicationTypeSelected UserClickedApplication;

		private void LocalizeFromDesigner()
		{
			try
			{
				strInstalled= StaticLanguageManager.language.GetEntry("GoogleApplicationInstalledControl.Installed");
				strNotInstalled = StaticLanguageManager.language.GetEntry("GoogleApplicationInstalledControl.NotInstalled");
				strNotIgnored = StaticLanguageManager.language.GetEntry("GoogleApplicationInstalledControl.Ignored");
				xtraTabPage1.Text = StaticLanguageManager.language.GetEntry("GoogleApplicationInstalledControl.Designer.this.xtraTabPage1");
			}
			catch(Exception ex)
			{
				Logger.LogException(ex);
			}
		}

		private void GoogleApplicationInstalledControl_Click(object sender, EventArgs e)
		{
			if(UserClickedApplication!=null)
			{
				UserClickedApplication(applictionType);
			}
		}

		/// <summary>
		/// Fires every 1000 ms while started and acts only when the application is no longer found.
		/// It then disables the tile and stops the timer, so this change is handled once.
		/// </summary>
		private void timerInstalledCheck_Tick(object sender, EventArgs e)
		{
			if(!Enabled)
			{
				return;
			}

			bool isApplicationInstalled = ApplicationFinder.IsApplicationInstalled(applictionType);
			if(!isApplicationInstalled)
			{
				lblInstalled.Text = strNotInstalled;

				if(applictionType==GoogleApplicationType.CHROME)
				{
					bool isBrowserIgnored=BrowserFinder.IsBrowserIgnored(BrowserType.GLOBAL_SETTINGS);
					// An ignored browser gets the passive image and its visibility is left as it
					// was. Otherwise the normal image is shown unless Chrome has been removed
					// completely.
					if(isBrowserIgnored)
					{
						lblInstalled.Text = strNotIgnored;
						picDeleteDeposit.Image = Resources.Delete_32_passiv;
					}
					else
					{
						picDeleteDeposit.Image = Resources.Delete_32;
						picDeleteDeposit.Visible=!(ChromeRemover.HasBeenRemovedCompletely());
					}
				}

				Enabled = false;
				timerInstalledCheck.Stop();
			  
			}
		}

		/// <summary>
		/// Only CHROME does anything. After the dialog returns OK, GoogleUninstallCleaner.exe is
		/// started from the startup folder with the "runas" verb, which requests elevation. The
		/// process is not waited for: ChromeWasRemoved is set as soon as Start returns without
		/// throwing, and a failed start is only logged.
		/// </summary>
		private void picDeleteDeposit_Click(object sender, EventArgs e)
		{
			switch(applictionType)
			{
				case GoogleApplicationType.CHROME:

					RemoveChromeRemainsDialog dlg = new RemoveChromeRemainsDialog();
					DialogResult dlgResult = dlg.ShowDialog();

					if (dlgResult == DialogResult.OK)
					{
						var cleanupProcess = new System.Diagnostics.Process();
						cleanupProcess.StartInfo.FileName = Application.StartupPath + "\\GoogleUninstallCleaner.exe";
						cleanupProcess.StartInfo.Arguments = "GoogleChrome";
						cleanupProcess.StartInfo.CreateNoWindow = true;
						cleanupProcess.StartInfo.Verb = "runas";
						try
						{
							cleanupProcess.Start();
							Menus.Menu.ChromeWasRemoved = true;
						}
						catch (Exception ex)
						{
							Logger.LogException(ex);
						}
					}
					break;
			}
		}

		private void picDeleteDeposit_MouseHover(object sender, EventArgs e)
		{
			// A new ToolTip is created and given the localized text on each hover.
			ToolTip toolTip1 = new ToolTip();
			toolTip1.SetToolTip(picDeleteDeposit, StaticLanguageManager.language.GetEntry("GoogleClean.GoogleChrome.Remover.Tooltip"));
		}

		private void picDeleteDeposit_MouseEnter(object sender, EventArgs e)
		{
			// The highlight image is shown only while the tile is enabled, so a disabled tile
			// keeps its image.
			if(Enabled)
			{
				picDeleteDeposit.Image = Resources.Delete_32_darkred;
			}
		}

		private void picDeleteDeposit_MouseLeave(object sender, EventArgs e)
		{
			if (Enabled)
			{
				picDeleteDeposit.Image = Resources.Delete_32;
			}
		}

		protected override void Dispose(bool disposing)
		{
			// The polling timer was created inside components, so disposing components also
			// disposes the timer.
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// The delete picture starts hidden with the passive image. The timer interval is set to
		/// 1000 ms but the timer is not started here.
		/// </summary>
		private void InitializeComponent()
		{
			components = new System.ComponentModel.Container();
			xtraTabControl1 = new DevExpress.XtraTab.XtraTabControl();
			xtraTabPage1 = new DevExpress.XtraTab.XtraTabPage();
			picDeleteDeposit = new System.Windows.Forms.PictureBox();
			picLogo = new DevExpress.XtraEditors.PictureEdit();
			lblInstalled = new DevExpress.XtraEditors.LabelControl();
			lblAppname = new DevExpress.XtraEditors.LabelControl();
			timerInstalledCheck = new System.Windows.Forms.Timer(components);
			((System.ComponentModel.ISupportInitialize)xtraTabControl1).BeginInit();
			xtraTabControl1.SuspendLayout();
			xtraTabPage1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)picDeleteDeposit).BeginInit();
			((System.ComponentModel.ISupportInitialize)picLogo.Properties).BeginInit();
			SuspendLayout();
			// 
			// xtraTabControl1
			// 
			xtraTabControl1.Dock = System.Windows.Forms.DockStyle.Fill;
			xtraTabControl1.Location = new System.Drawing.Point(0, 0);
			xtraTabControl1.Name = "xtraTabControl1";
			xtraTabControl1.SelectedTabPage = xtraTabPage1;
			xtraTabControl1.ShowTabHeader = DevExpress.Utils.DefaultBoolean.False;
			xtraTabControl1.Size = new System.Drawing.Size(250, 60);
			xtraTabControl1.TabIndex = 4;
			xtraTabControl1.TabPages.AddRange(new DevExpress.XtraTab.XtraTabPage[] { xtraTabPage1 });
			// 
			// xtraTabPage1
			// 
			xtraTabPage1.Controls.Add(picDeleteDeposit);
			xtraTabPage1.Controls.Add(picLogo);
			xtraTabPage1.Controls.Add(lblInstalled);
			xtraTabPage1.Controls.Add(lblAppname);
			xtraTabPage1.Cursor = System.Windows.Forms.Cursors.Hand;
			xtraTabPage1.Name = "xtraTabPage1";
			xtraTabPage1.Size = new System.Drawing.Size(244, 54);
			xtraTabPage1.Text = "xtraTabPage1";
			xtraTabPage1.Click += new System.EventHandler(GoogleApplicationInstalledControl_Click);
			// 
			// picDeleteDeposit
			// 
			picDeleteDeposit.Image = AlteRex.Properties.Resources.Delete_32_passiv;
			picDeleteDeposit.Location = new System.Drawing.Point(203, 8);
			picDeleteDeposit.Margin = new System.Windows.Forms.Padding(0);
			picDeleteDeposit.Name = "picDeleteDeposit";
			picDeleteDeposit.Size = new System.Drawing.Size(32, 32);
			picDeleteDeposit.TabIndex = 7;
			picDeleteDeposit.TabStop = false;
			picDeleteDeposit.Visible = false;
			picDeleteDeposit.Click += new System.EventHandler(picDeleteDeposit_Click);
			picDeleteDeposit.MouseEnter += new System.EventHandler(picDeleteDeposit_MouseEnter);
			picDeleteDeposit.MouseLeave += new System.EventHandler(picDeleteDeposit_MouseLeave);
			picDeleteDeposit.MouseHover += new System.EventHandler(picDeleteDeposit_MouseHover);
			// 
			// picLogo
			// 
			picLogo.EditValue = AlteRex.Properties.Resources.google;
			picLogo.Location = new System.Drawing.Point(4, 4);
			picLogo.Name = "picLogo";
			picLogo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
			picLogo.Properties.Appearance.Options.UseBackColor = true;
			picLogo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
			picLogo.Properties.ShowMenu = false;
			picLogo.Size = new System.Drawing.Size(40, 40);
			picLogo.TabIndex = 6;
			picLogo.Click += new System.EventHandler(GoogleApplicationInstalledControl_Click);
			// 
			// lblInstalled
			// 
			lblInstalled.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			lblInstalled.Location = new System.Drawing.Point(50, 26);
			lblInstalled.Name = "lblInstalled";
			lblInstalled.Size = new System.Drawing.Size(75, 16);
			lblInstalled.TabIndex = 5;
			lblInstalled.Text = "labelControl1";
			lblInstalled.Click += new System.EventHandler(GoogleApplicationInstalledControl_Click);
			// 
			// lblAppname
			// 
			lblAppname.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			lblAppname.Location = new System.Drawing.Point(50, 4);
			lblAppname.Name = "lblAppname";
			lblAppname.Size = new System.Drawing.Size(75, 16);
			lblAppname.TabIndex = 4;
			lblAppname.Text = "labelControl1";
			lblAppname.Click += new System.EventHandler(GoogleApplicationInstalledControl_Click);
			// 
			// timerInstalledCheck
			// 
			timerInstalledCheck.Interval = 1000;
			timerInstalledCheck.Tick += new System.EventHandler(timerInstalledCheck_Tick);
			// 
			// GoogleApplicationInstalledControl
			// 
			AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			Controls.Add(xtraTabControl1);
			Name = "GoogleApplicationInstalledControl";
			Size = new System.Drawing.Size(250, 60);
			Click += new System.EventHandler(GoogleApplicationInstalledControl_Click);
			((System.ComponentModel.ISupportInitialize)xtraTabControl1).EndInit();
			xtraTabControl1.ResumeLayout(false);
			xtraTabPage1.ResumeLayout(false);
			xtraTabPage1.PerformLayout();
			((System.ComponentModel.ISupportInitialize)picDeleteDeposit).EndInit();
			((System.ComponentModel.ISupportInitialize)picLogo.Properties).EndInit();
			ResumeLayout(false);
		}
	}
}
