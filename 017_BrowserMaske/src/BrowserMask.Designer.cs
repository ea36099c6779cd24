using System.Windows.Forms;
using BrowserMaske.Properties;

namespace BrowserMaske
{
	using System.ComponentModel;

	partial class BrowserMask
	{
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		/// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region Windows Form Designer generated code

		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			var resources = new BlankResources(typeof(BrowserMask));
			this.notifyIcon1 = new NotifyIcon();
			this.contextMenuStrip1 = new ContextMenuStrip();
			this.toolStripMenuItem1 = new ToolStripMenuItem();
			this.toolStripMenuItem2 = new ToolStripMenuItem();
			this.timerMinimizeToTray = new Timer();
			this.tabControl = new DevExpress.XtraTab.XtraTabControl();
			this.tabInfos = new DevExpress.XtraTab.XtraTabPage();
			this.browserMaskUserControl1 = new BrowserMaskUserControl();
			this.tabSettings = new DevExpress.XtraTab.XtraTabPage();
			this.comboBoxLanguage = new System.Windows.Forms.ComboBox();
			this.lblLanguage = new DevExpress.XtraEditors.LabelControl();
			this.lblAutomaticStart = new DevExpress.XtraEditors.LabelControl();
			this.pictureEdit5 = new DevExpress.XtraEditors.PictureEdit();
			this.checkStartAtLogon = new CheckBox();
			this.lblSettings = new DevExpress.XtraEditors.LabelControl();
			this.defaultLookAndFeel1 = new DevExpress.LookAndFeel.DefaultLookAndFeel();
			this.timerCloseBrowserMask = new Timer();
			this.timerOptimizRam = new System.Windows.Forms.Timer();
			this.contextMenuStrip1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.tabControl)).BeginInit();
			this.tabControl.SuspendLayout();
			this.tabInfos.SuspendLayout();
			this.tabSettings.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.pictureEdit5.Properties)).BeginInit();
			this.SuspendLayout();
			// 
			// notifyIcon1
			// 
			this.notifyIcon1.ContextMenuStrip = this.contextMenuStrip1;
			this.notifyIcon1.Icon = ((System.Drawing.Icon)(resources.GetObject("notifyIcon1.Icon")));
			this.notifyIcon1.Visible = true;
			this.notifyIcon1.Click += new System.EventHandler(this.NotifyIcon1Click);
			this.notifyIcon1.DoubleClick += new System.EventHandler(this.NotifyIcon1DoubleClick);
			// 
			// contextMenuStrip1
			// 
			this.contextMenuStrip1.Items.AddRange(new ToolStripItem[] {
            this.toolStripMenuItem1,
            this.toolStripMenuItem2});
			this.contextMenuStrip1.Name = "contextMenuStrip1";
			this.contextMenuStrip1.Size = new System.Drawing.Size(181, 48);
			// 
			// toolStripMenuItem1
			// 
			this.toolStripMenuItem1.Name = "toolStripMenuItem1";
			this.toolStripMenuItem1.Size = new System.Drawing.Size(180, 22);
			this.toolStripMenuItem1.Text = "toolStripMenuItem1";
			// 
			// toolStripMenuItem2
			// 
			this.toolStripMenuItem2.Name = "toolStripMenuItem2";
			this.toolStripMenuItem2.Size = new System.Drawing.Size(180, 22);
			this.toolStripMenuItem2.Text = "toolStripMenuItem2";
			// 
			// timerMinimizeToTray
			// 
			this.timerMinimizeToTray.Tick += new System.EventHandler(this.TimerMinimizeToTrayTick);
			// 
			// tabControl
			// 
			this.tabControl.Dock = DockStyle.Fill;
			this.tabControl.Location = new System.Drawing.Point(0, 0);
			this.tabControl.Name = "tabControl";
			this.tabControl.SelectedTabPage = this.tabInfos;
			this.tabControl.Size = new System.Drawing.Size(584, 366);
			this.tabControl.TabIndex = 1;
			this.tabControl.TabPages.AddRange(new DevExpress.XtraTab.XtraTabPage[] {
            this.tabInfos,
            this.tabSettings});
			// 
			// tabInfos
			// 
			this.tabInfos.Controls.Add(this.browserMaskUserControl1);
			this.tabInfos.Name = "tabInfos";
			this.tabInfos.Size = new System.Drawing.Size(576, 337);
			this.tabInfos.Text = "Infos";
			// 
			// browserMaskUserControl1
			// 
			this.browserMaskUserControl1.Active = true;
			this.browserMaskUserControl1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.browserMaskUserControl1.Location = new System.Drawing.Point(0, 0);
			this.browserMaskUserControl1.Name = "browserMaskUserControl1";
			this.browserMaskUserControl1.Size = new System.Drawing.Size(576, 337);
			this.browserMaskUserControl1.TabIndex = 0;
			// 
			// tabSettings
			// 
			this.tabSettings.Controls.Add(this.comboBoxLanguage);
			this.tabSettings.Controls.Add(this.lblLanguage);
			this.tabSettings.Controls.Add(this.lblAutomaticStart);
			this.tabSettings.Controls.Add(this.pictureEdit5);
			this.tabSettings.Controls.Add(this.checkStartAtLogon);
			this.tabSettings.Controls.Add(this.lblSettings);
			this.tabSettings.Name = "tabSettings";
			this.tabSettings.Size = new System.Drawing.Size(576, 337);
			this.tabSettings.Text = "Settings";
			// 
			// comboBoxLanguage
			// 
			this.comboBoxLanguage.FormattingEnabled = true;
			this.comboBoxLanguage.Location = new System.Drawing.Point(50, 143);
			this.comboBoxLanguage.Name = "comboBoxLanguage";
			this.comboBoxLanguage.Size = new System.Drawing.Size(263, 21);
			this.comboBoxLanguage.TabIndex = 18;
			this.comboBoxLanguage.SelectedIndexChanged += new System.EventHandler(this.ComboBoxLanguageSelectedIndexChanged);
			this.comboBoxLanguage.KeyDown += new System.Windows.Forms.KeyEventHandler(this.ComboBoxLanguageKeyDown);
			// 
			// lblLanguage
			// 
			this.lblLanguage.Appearance.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblLanguage.Appearance.Options.UseFont = true;
			this.lblLanguage.Appearance.Options.UseTextOptions = true;
			this.lblLanguage.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near;
			this.lblLanguage.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None;
			this.lblLanguage.Location = new System.Drawing.Point(50, 122);
			this.lblLanguage.Name = "lblLanguage";
			this.lblLanguage.Size = new System.Drawing.Size(177, 14);
			this.lblLanguage.TabIndex = 17;
			this.lblLanguage.Text = "Language:";
			// 
			// lblAutomaticStart
			// 
			this.lblAutomaticStart.Appearance.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblAutomaticStart.Appearance.Options.UseFont = true;
			this.lblAutomaticStart.Appearance.Options.UseTextOptions = true;
			this.lblAutomaticStart.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near;
			this.lblAutomaticStart.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None;
			this.lblAutomaticStart.Location = new System.Drawing.Point(50, 52);
			this.lblAutomaticStart.Name = "lblAutomaticStart";
			this.lblAutomaticStart.Size = new System.Drawing.Size(177, 14);
			this.lblAutomaticStart.TabIndex = 16;
			this.lblAutomaticStart.Text = "Automatic start:";
			// 
			// pictureEdit5
			// 
			this.pictureEdit5.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
			this.pictureEdit5.EditValue = global::BrowserMaske.Properties.Resources.littleman;
			this.pictureEdit5.Location = new System.Drawing.Point(0, 225);
			this.pictureEdit5.Name = "pictureEdit5";
			this.pictureEdit5.Properties.AllowFocused = false;
			this.pictureEdit5.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
			this.pictureEdit5.Properties.Appearance.Options.UseBackColor = true;
			this.pictureEdit5.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
			this.pictureEdit5.Properties.PictureAlignment = System.Drawing.ContentAlignment.TopCenter;
			this.pictureEdit5.Properties.ShowMenu = false;
			this.pictureEdit5.Size = new System.Drawing.Size(90, 86);
			this.pictureEdit5.TabIndex = 15;
			// 
			// checkStartAtLogon
			// 
			this.checkStartAtLogon.AutoSize = true;
			this.checkStartAtLogon.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.checkStartAtLogon.Location = new System.Drawing.Point(50, 72);
			this.checkStartAtLogon.Name = "checkStartAtLogon";
			this.checkStartAtLogon.Size = new System.Drawing.Size(263, 20);
			this.checkStartAtLogon.TabIndex = 4;
			this.checkStartAtLogon.Text = "Start BrowserMask after Windows logon";
			this.checkStartAtLogon.UseVisualStyleBackColor = true;
			this.checkStartAtLogon.CheckedChanged += new System.EventHandler(this.CheckStartAtLogonCheckedChanged);
			// 
			// lblSettings
			// 
			this.lblSettings.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblSettings.Appearance.Options.UseFont = true;
			this.lblSettings.Appearance.Options.UseTextOptions = true;
			this.lblSettings.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near;
			this.lblSettings.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None;
			this.lblSettings.Location = new System.Drawing.Point(19, 13);
			this.lblSettings.Name = "lblSettings";
			this.lblSettings.Size = new System.Drawing.Size(177, 16);
			this.lblSettings.TabIndex = 3;
			this.lblSettings.Text = "Settings:";
			// 
			// defaultLookAndFeel1
			// 
			this.defaultLookAndFeel1.LookAndFeel.SkinName = "iMaginary";
			// 
			// timerCloseBrowserMask
			// 
			this.timerCloseBrowserMask.Tick += new System.EventHandler(this.TimerCloseBrowserMaskTick);
			// 
			// timerOptimizRam
			// 
			this.timerOptimizRam.Interval = 60000;
			this.timerOptimizRam.Tick += new System.EventHandler(this.TimerOptimizRamTick);
			// 
			// BrowserMask
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.BackColor = System.Drawing.Color.White;
			this.ClientSize = new System.Drawing.Size(584, 366);
			this.Controls.Add(this.tabControl);
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.MinimumSize = new System.Drawing.Size(600, 350);
			this.Name = "BrowserMask";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "BrowserMask";
			this.TopMost = true;
			this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.BrowserMask_FormClosing);
			this.Load += new System.EventHandler(this.BrowserMask_Load);
			this.contextMenuStrip1.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.tabControl)).EndInit();
			this.tabControl.ResumeLayout(false);
			this.tabInfos.ResumeLayout(false);
			this.tabSettings.ResumeLayout(false);
			this.tabSettings.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.pictureEdit5.Properties)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion
		/// <summary>
		/// Matches Localize's signature, so a call that arrives off the UI thread can be run again
		/// there through Invoke.
		/// </summary>
		private delegate void DLocalize();


	}
}
