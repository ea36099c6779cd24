/*
 * Shows the on/off state for blocking Google Analytics and lets the user toggle it, with localized
 * labels filled in on load. A Windows Forms timer polls every 5000 ms for a hosts backup and shows
 * or hides the backup panel to match. Clicking the link label in that panel restores the backup
 * and confirms with a message box. The designer method builds all child controls and wires the
 * handlers; Dispose releases the timer separately from the component container.
 */
using StaticSettingsKeeper = Commons.StaticSettingsKeeper;
namespace AlteRex.GUI.Menus {
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;
    using AbFlexTrans;
    using BrowserLibs.DataManager;
    using Commons;
    using Commons.DataManager;
    using Commons.Enums;
    using GUI.UserControls;
    using GUI.UserControls.Features;
    using DevExpress.XtraEditors;

    public class GoogleAnalyticsUserControl : XtraUserControl {
        /// <summary>
        /// The components
        /// </summary>
        private IContainer components = null;

        /// <summary>
        /// The panel analytics file backup
        /// </summary>
        private Panel panelAnalyticsFileBackup;

        /// <summary>
        /// The label control85
        /// </summary>
        private LabelControl labelControl85;

        /// <summary>
        /// The label control84
        /// </summary>
        private LabelControl labelControl84;

        /// <summary>
        /// The label control83
        /// </summary>
        private LabelControl labelControl83;

        /// <summary>
        /// The LBL google analytics important
        /// </summary>
        private LabelControl lblGoogleAnalyticsImportant;

        /// <summary>
        /// The label control82
        /// </summary>
        private LabelControl labelControl82;

        /// <summary>
        /// Starts hidden in the designer and is shown at load only after Localize has filled it
        /// through ShowInfo.
        /// </summary>
        private Commons.GUI.InfoControl infoControlGoogleAnalytics;

        /// <summary>
        /// The feature status control google analytics
        /// </summary>
        private FeatureStatusControl featureStatusControlGoogleAnalytics;

        /// <summary>
        /// The timer check for backups
        /// </summary>
        private Timer timerCheckForBackups;

        /// <summary>
        /// Returns the same status control instance that InitializeComponent creates, so callers
        /// act on the control shown here.
        /// </summary>
        public AlteRex.GUI.UserControls.Features.FeatureStatusControl FeatureStatusControl
        {
            get { return this.featureStatusControlGoogleAnalytics; }
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="GoogleAnalyticsUserControl" /> class.
        /// </summary>
        public GoogleAnalyticsUserControl() {
            // All fields and event wiring are set here, so every other member assumes it has
            // already run.
            this.InitializeComponent();
        }

        /// <summary>
        /// Handles the Load event of the GoogleAnalyticsUserControl control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
        private void GoogleAnalyticsUserControl_Load(object sender, EventArgs e) {
            // Runs before the timer starts, so labels already hold their localized text when the
            // panel first appears.
            this.Localize();
            // The first tick comes one interval after start, so the backup panel, hidden by the
            // designer, can take up to 5 seconds to appear.
            this.timerCheckForBackups.Start();
            this.infoControlGoogleAnalytics.Visible = true;
        }

        /// <summary>
        /// Localizes this instance.
        /// </summary>
        private void Localize() {
            // Any exception from the language lookups is swallowed so the load continues; labels
            // after the failing step keep their designer text.
            try {
                LanguageInfo lanInfo = StaticLanguageManager.language;

                this.featureStatusControlGoogleAnalytics.Caption = lanInfo.GetEntry("Abscb.GoogleAnalytics");
                this.lblGoogleAnalyticsImportant.Text = lanInfo.GetEntry("AntiBrowserSpy.AntiSpy.Important");
                this.labelControl82.Text = lanInfo.GetEntry("Abscb.GoogleAnalytics.BlockedWebsites");
                this.labelControl83.Text = lanInfo.GetEntry("Abscb.GoogleAnalytics.NetwortProblems.Question");
                this.labelControl84.Text = lanInfo.GetEntry("Abscb.GoogleAnalytics.NetwortProblems.Text");
                this.labelControl85.Text = lanInfo.GetEntry("Abscb.GoogleAnalytics.NetwortProblems.Link");
                this.featureStatusControlGoogleAnalytics.LabelText = lanInfo.GetEntry("Abscb.GoogleAnalytics.EnableOrDisable");

                string caption = StaticLanguageManager.language.GetEntry("Abscb.GoogleAnalytics.CommunicationWithGoogleAnalyticsServers");
                // UpdateInterval is read only here, so a later change to it does not refresh the
                // description until Localize runs again.
                string description = StaticLanguageManager.language.GetEntry("Absgc.Descriptions.GoogleAnalytics.Text", StaticSettingsKeeper.Settings.UpdateInterval.ToString());
                this.infoControlGoogleAnalytics.ShowInfo(caption, description);
            } catch { }
        }

        /// <summary>
        /// Handles the Tick event of the backup check timer.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
        private void TimerCheckForBackupsTick(object sender, EventArgs e) {
            // Polled on every tick rather than once, so the panel follows backups that appear or
            // vanish while the control is open.
            bool backupAvailable = BrowserLibs.DataManager.StaticDataManager.GoogleAnalyticsSettingsChanger.IsHostsBackupAvailable();
            // A Windows Forms timer raises Tick on the UI thread, so this normally takes the
            // direct branch of ShowOrHideControl.
            this.ShowOrHideControl(this.panelAnalyticsFileBackup, backupAvailable);
        }

        /// <summary>
        /// Delegate DShowOrHideControl
        /// </summary>
        /// <param name="con"></param>
        /// <param name="enabled"></param>
        private delegate void DShowOrHideControl(Control con, bool enabled);

        /// <summary>
        /// Shows or hide control.
        /// </summary>
        /// <param name="con">The control.</param>
        /// <param name="visible">if set to <c>true</c> [visible].</param>
        private void ShowOrHideControl(Control con, bool visible) {
            // Off the UI thread, the call is marshalled back onto the control's thread through
            // Invoke.
            if (this.InvokeRequired) {
                // Skips the cross-thread Invoke when the visibility already matches, so a repeated
                // value costs no round trip.
                if (con.Visible == visible) {
                    return;
                }

                // Invoke blocks until the re-entered call, now with InvokeRequired false, has set
                // Visible.
                this.Invoke(new DShowOrHideControl(this.ShowOrHideControl), new object[] { con, visible });
                return;
            }
            con.Visible = visible;
        }

        /// <summary>
        /// Handles the Click event of the labelControl85 control.
        /// </summary>
        /// <param name="sender">The source of the event.</param>
        /// <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
        private void LabelControl85Click(object sender, EventArgs e) {
            // The confirmation below follows once this call returns; the panel hides on the next
            // tick if IsHostsBackupAvailable then reports false.
            BrowserLibs.DataManager.StaticDataManager.GoogleAnalyticsSettingsChanger.RestoreBackup();
            string caption = StaticLanguageManager.language.GetEntry("Abscd.HostsBackupRestored.Title");
            string message = StaticLanguageManager.language.GetEntry("Abscd.HostsBackupRestored.Text");
            MessageBox.Show(message, caption, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
        }

        /// <summary>
        /// Swaps the setting.
        /// </summary>
        /// <param name="sender">The sender.</param>
        /// <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
        private void SwapGoogleAnalyticsSetting(object sender, EventArgs e) {
            // Wired to ControlClickedEvent of the status control; this handler only asks the task
            // manager to swap the setting and does not touch the status text.
            AbGoogleLib.AgsTaskManager.SwapSetting(AgsActions.GOOGLE_ANALYTICS_DISABLE);
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing) {
            // Releases designer components held in the container.
            if(disposing && (this.components != null)) {
                this.components.Dispose();
            }
            // The timer is built with the parameterless constructor and never added to components,
            // so it needs its own Dispose to stop ticking.
            if(disposing && (this.timerCheckForBackups != null)) {
                this.timerCheckForBackups.Dispose();
            }
            // Called last so the base class releases the control's own handle after the children
            // are gone.
            base.Dispose(disposing);
        }

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent() {
            var resources = new global::AlteRex.Properties.BlankResources(typeof(AlteRex.GUI.Menus.GoogleAnalyticsUserControl));
            this.panelAnalyticsFileBackup = new System.Windows.Forms.Panel();
            this.labelControl85 = new DevExpress.XtraEditors.LabelControl();
            this.labelControl84 = new DevExpress.XtraEditors.LabelControl();
            this.labelControl83 = new DevExpress.XtraEditors.LabelControl();
            this.lblGoogleAnalyticsImportant = new DevExpress.XtraEditors.LabelControl();
            this.labelControl82 = new DevExpress.XtraEditors.LabelControl();
            this.featureStatusControlGoogleAnalytics = new AlteRex.GUI.UserControls.Features.FeatureStatusControl();
            this.infoControlGoogleAnalytics = new Commons.GUI.InfoControl();
            this.timerCheckForBackups = new System.Windows.Forms.Timer();
            this.panelAnalyticsFileBackup.SuspendLayout();
            this.SuspendLayout();
            // 
            // panelAnalyticsFileBackup
            // 
            this.panelAnalyticsFileBackup.Controls.Add(this.labelControl85);
            this.panelAnalyticsFileBackup.Controls.Add(this.labelControl84);
            this.panelAnalyticsFileBackup.Controls.Add(this.labelControl83);
            this.panelAnalyticsFileBackup.Location = new System.Drawing.Point(3, 242);
            this.panelAnalyticsFileBackup.Name = "panelAnalyticsFileBackup";
            this.panelAnalyticsFileBackup.Size = new System.Drawing.Size(751, 154);
            this.panelAnalyticsFileBackup.TabIndex = 93;
            this.panelAnalyticsFileBackup.Visible = false;
            // 
            // labelControl85
            // 
            this.labelControl85.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.labelControl85.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelControl85.Appearance.ForeColor = System.Drawing.Color.Blue;
            this.labelControl85.Appearance.Options.UseFont = true;
            this.labelControl85.Appearance.Options.UseForeColor = true;
            this.labelControl85.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.labelControl85.Cursor = System.Windows.Forms.Cursors.Hand;
            this.labelControl85.Location = new System.Drawing.Point(14, 114);
            this.labelControl85.Name = "labelControl85";
            this.labelControl85.Size = new System.Drawing.Size(669, 16);
            this.labelControl85.TabIndex = 91;
            this.labelControl85.Text = "X Klicken Sie hier, wenn Sie die Original-Einstellungen wiederherstellen möchten." +
                "";
            this.labelControl85.Click += new System.EventHandler(this.LabelControl85Click);
            // 
            // labelControl84
            // 
            this.labelControl84.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.labelControl84.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelControl84.Appearance.Options.UseFont = true;
            this.labelControl84.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.labelControl84.Location = new System.Drawing.Point(14, 36);
            this.labelControl84.Name = "labelControl84";
            this.labelControl84.Size = new System.Drawing.Size(669, 32);
            this.labelControl84.TabIndex = 90;
            this.labelControl84.Text = resources.GetString("labelControl84.Text");
            // 
            // labelControl83
            // 
            this.labelControl83.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.labelControl83.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelControl83.Appearance.Options.UseFont = true;
            this.labelControl83.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.labelControl83.Location = new System.Drawing.Point(14, 14);
            this.labelControl83.Name = "labelControl83";
            this.labelControl83.Size = new System.Drawing.Size(669, 16);
            this.labelControl83.TabIndex = 90;
            this.labelControl83.Text = "X Probleme beim Surfen?";
            // 
            // lblGoogleAnalyticsImportant
            // 
            this.lblGoogleAnalyticsImportant.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblGoogleAnalyticsImportant.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblGoogleAnalyticsImportant.Appearance.Options.UseFont = true;
            this.lblGoogleAnalyticsImportant.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.lblGoogleAnalyticsImportant.Location = new System.Drawing.Point(3, 125);
            this.lblGoogleAnalyticsImportant.Name = "lblGoogleAnalyticsImportant";
            this.lblGoogleAnalyticsImportant.Size = new System.Drawing.Size(169, 16);
            this.lblGoogleAnalyticsImportant.TabIndex = 92;
            this.lblGoogleAnalyticsImportant.Text = "X Wichtig:";
            // 
            // labelControl82
            // 
            this.labelControl82.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.labelControl82.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelControl82.Appearance.Options.UseFont = true;
            this.labelControl82.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.labelControl82.Location = new System.Drawing.Point(3, 147);
            this.labelControl82.Name = "labelControl82";
            this.labelControl82.Size = new System.Drawing.Size(751, 64);
            this.labelControl82.TabIndex = 91;
            this.labelControl82.Text = resources.GetString("labelControl82.Text");
            // 
            // featureStatusControlGoogleAnalytics
            // 
            this.featureStatusControlGoogleAnalytics.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.featureStatusControlGoogleAnalytics.ApplicationInstalled = true;
            this.featureStatusControlGoogleAnalytics.Caption = "Feature Title";
            this.featureStatusControlGoogleAnalytics.ClickEnabled = false;
            this.featureStatusControlGoogleAnalytics.DescriptionButton = null;
            this.featureStatusControlGoogleAnalytics.GoogleApplicationType = Commons.Enums.GoogleApplicationType.UNDEFINED;
            this.featureStatusControlGoogleAnalytics.LabelButton = "Swap status";
            this.featureStatusControlGoogleAnalytics.LabelStatusText = "Status: not available";
            this.featureStatusControlGoogleAnalytics.LabelText = "Feature description";
            this.featureStatusControlGoogleAnalytics.Location = new System.Drawing.Point(3, 4);
            this.featureStatusControlGoogleAnalytics.Name = "featureStatusControlGoogleAnalytics";
            this.featureStatusControlGoogleAnalytics.Size = new System.Drawing.Size(751, 97);
            this.featureStatusControlGoogleAnalytics.TabIndex = 94;
            this.featureStatusControlGoogleAnalytics.ControlClickedEvent += new System.EventHandler(this.SwapGoogleAnalyticsSetting);
            // 
            // infoControlGoogleAnalytics
            // 
            this.infoControlGoogleAnalytics.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.infoControlGoogleAnalytics.Location = new System.Drawing.Point(3, 471);
            this.infoControlGoogleAnalytics.Name = "infoControlGoogleAnalytics";
            this.infoControlGoogleAnalytics.Size = new System.Drawing.Size(751, 160);
            this.infoControlGoogleAnalytics.TabIndex = 90;
            this.infoControlGoogleAnalytics.Visible = false;
            // 
            // timerCheckForBackups
            // 
            this.timerCheckForBackups.Interval = 5000;
            this.timerCheckForBackups.Tick += new System.EventHandler(this.TimerCheckForBackupsTick);
            // 
            // GoogleAnalyticsUserControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.featureStatusControlGoogleAnalytics);
            this.Controls.Add(this.panelAnalyticsFileBackup);
            this.Controls.Add(this.lblGoogleAnalyticsImportant);
            this.Controls.Add(this.labelControl82);
            this.Controls.Add(this.infoControlGoogleAnalytics);
            this.Name = "GoogleAnalyticsUserControl";
            this.Size = new System.Drawing.Size(757, 631);
            this.Load += new System.EventHandler(this.GoogleAnalyticsUserControl_Load);
            this.panelAnalyticsFileBackup.ResumeLayout(false);
            this.panelAnalyticsFileBackup.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
    }
}
