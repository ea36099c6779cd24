namespace BrowserMaskPlugin.GUI
{
    partial class RightMenu
    {
        private System.ComponentModel.IContainer components;
        private Commons.GUI.HeadlineControl headlineControl1;
        private DevExpress.XtraEditors.GroupControl groupControl28;
        private Vista_Api.CommandLink btnEnableBrowserMask;
        private System.Windows.Forms.Label lblFingerprints;
        private DevExpress.XtraEditors.PictureEdit pictureEdit45;
        private DevExpress.XtraEditors.LabelControl lblFingerprintsDesc;
        private DevExpress.XtraEditors.LabelControl lblCleanFingerprintsDesc;
        private System.Windows.Forms.Label lblCleanFingerprints;
        private Vista_Api.CommandLink btnDisableBrowserMask;
        private System.Windows.Forms.Label lblIsRunning;
        private DevExpress.XtraEditors.PictureEdit picGears;
        private System.Windows.Forms.Timer timerWatchRunningBrowserMask;
        private DevExpress.XtraTab.XtraTabControl xtraTabControl1;
        private DevExpress.XtraTab.XtraTabPage xtraTabPage1;
        private DevExpress.XtraEditors.PictureEdit picEnable;
        private DevExpress.XtraEditors.PictureEdit pictDisable;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.Panel panel2;

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            headlineControl1 = new Commons.GUI.HeadlineControl();
            groupControl28 = new DevExpress.XtraEditors.GroupControl();
            lblFingerprints = new System.Windows.Forms.Label();
            pictureEdit45 = new DevExpress.XtraEditors.PictureEdit();
            lblFingerprintsDesc = new DevExpress.XtraEditors.LabelControl();
            panel2 = new System.Windows.Forms.Panel();
            lblCleanFingerprintsDesc = new DevExpress.XtraEditors.LabelControl();
            lblCleanFingerprints = new System.Windows.Forms.Label();
            picGears = new DevExpress.XtraEditors.PictureEdit();
            lblIsRunning = new System.Windows.Forms.Label();
            btnDisableBrowserMask = new Vista_Api.CommandLink();
            btnEnableBrowserMask = new Vista_Api.CommandLink();
            timerWatchRunningBrowserMask = new System.Windows.Forms.Timer(components);
            xtraTabControl1 = new DevExpress.XtraTab.XtraTabControl();
            xtraTabPage1 = new DevExpress.XtraTab.XtraTabPage();
            panel1 = new System.Windows.Forms.Panel();
            pictDisable = new DevExpress.XtraEditors.PictureEdit();
            picEnable = new DevExpress.XtraEditors.PictureEdit();
            ((System.ComponentModel.ISupportInitialize)groupControl28).BeginInit();
            groupControl28.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)pictureEdit45.Properties).BeginInit();
            panel2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)picGears.Properties).BeginInit();
            ((System.ComponentModel.ISupportInitialize)xtraTabControl1).BeginInit();
            xtraTabControl1.SuspendLayout();
            xtraTabPage1.SuspendLayout();
            panel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)pictDisable.Properties).BeginInit();
            ((System.ComponentModel.ISupportInitialize)picEnable.Properties).BeginInit();
            SuspendLayout();
            // 
            // headlineControl1
            // 
            headlineControl1.Appearance.BackColor = System.Drawing.Color.Transparent;
            headlineControl1.Appearance.Options.UseBackColor = true;
            headlineControl1.Dock = System.Windows.Forms.DockStyle.Top;
            headlineControl1.HeadlineText = "StealthBrowser";
            headlineControl1.Image = BrowserMaskPlugin.Properties.Resources.Star_40x40_darker;
            headlineControl1.Location = new System.Drawing.Point(0, 0);
            headlineControl1.Name = "headlineControl1";
            headlineControl1.Size = new System.Drawing.Size(886, 65);
            headlineControl1.TabIndex = 83;
            // 
            // groupControl28
            // 
            groupControl28.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            groupControl28.AppearanceCaption.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            groupControl28.AppearanceCaption.Options.UseFont = true;
            groupControl28.Controls.Add(lblFingerprints);
            groupControl28.Controls.Add(pictureEdit45);
            groupControl28.Controls.Add(lblFingerprintsDesc);
            groupControl28.Controls.Add(panel2);
            groupControl28.Location = new System.Drawing.Point(17, 82);
            groupControl28.Name = "groupControl28";
            groupControl28.Size = new System.Drawing.Size(854, 346);
            groupControl28.TabIndex = 84;
            groupControl28.Text = "What is StealthBrowser?";
            // 
            // lblFingerprints
            // 
            lblFingerprints.AutoSize = true;
            lblFingerprints.BackColor = System.Drawing.Color.White;
            lblFingerprints.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            lblFingerprints.Location = new System.Drawing.Point(62, 37);
            lblFingerprints.Name = "lblFingerprints";
            lblFingerprints.Size = new System.Drawing.Size(287, 16);
            lblFingerprints.TabIndex = 81;
            lblFingerprints.Text = "Websites can identify Browser Fingerprints";
            // 
            // pictureEdit45
            // 
            pictureEdit45.EditValue = BrowserMaskPlugin.Properties.Resources.info;
            pictureEdit45.Location = new System.Drawing.Point(4, 29);
            pictureEdit45.Name = "pictureEdit45";
            pictureEdit45.Properties.AllowFocused = false;
            pictureEdit45.Properties.Appearance.BackColor = System.Drawing.Color.White;
            pictureEdit45.Properties.Appearance.Options.UseBackColor = true;
            pictureEdit45.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            pictureEdit45.Properties.ShowMenu = false;
            pictureEdit45.Size = new System.Drawing.Size(56, 52);
            pictureEdit45.TabIndex = 77;
            // 
            // lblFingerprintsDesc
            // 
            lblFingerprintsDesc.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            lblFingerprintsDesc.Appearance.BackColor = System.Drawing.Color.White;
            lblFingerprintsDesc.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lblFingerprintsDesc.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            lblFingerprintsDesc.Location = new System.Drawing.Point(65, 56);
            lblFingerprintsDesc.Name = "lblFingerprintsDesc";
            lblFingerprintsDesc.Size = new System.Drawing.Size(784, 0);
            lblFingerprintsDesc.TabIndex = 78;
            // 
            // panel2
            // 
            panel2.BackColor = System.Drawing.Color.White;
            panel2.Controls.Add(lblCleanFingerprintsDesc);
            panel2.Controls.Add(lblCleanFingerprints);
            panel2.Controls.Add(picGears);
            panel2.Controls.Add(lblIsRunning);
            panel2.Dock = System.Windows.Forms.DockStyle.Fill;
            panel2.Location = new System.Drawing.Point(2, 24);
            panel2.Name = "panel2";
            panel2.Size = new System.Drawing.Size(850, 320);
            panel2.TabIndex = 89;
            // 
            // lblCleanFingerprintsDesc
            // 
            lblCleanFingerprintsDesc.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            lblCleanFingerprintsDesc.Appearance.BackColor = System.Drawing.Color.White;
            lblCleanFingerprintsDesc.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lblCleanFingerprintsDesc.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            lblCleanFingerprintsDesc.Location = new System.Drawing.Point(63, 153);
            lblCleanFingerprintsDesc.Name = "lblCleanFingerprintsDesc";
            lblCleanFingerprintsDesc.Size = new System.Drawing.Size(784, 32);
            lblCleanFingerprintsDesc.TabIndex = 86;
            lblCleanFingerprintsDesc.Text = "StealthBrowser is a small program that runs in the Windows tray bar. Browser Mask detects the browsers you are working with and changes their fingerprints from time to time.";
            // 
            // lblCleanFingerprints
            // 
            lblCleanFingerprints.AutoSize = true;
            lblCleanFingerprints.BackColor = System.Drawing.Color.White;
            lblCleanFingerprints.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
            lblCleanFingerprints.Location = new System.Drawing.Point(61, 134);
            lblCleanFingerprints.Name = "lblCleanFingerprints";
            lblCleanFingerprints.Size = new System.Drawing.Size(415, 16);
            lblCleanFingerprints.TabIndex = 85;
            lblCleanFingerprints.Text = "StelthBrowser automatically changes the Browser Fingerprints";
            // 
            // picGears
            // 
            picGears.EditValue = BrowserMaskPlugin.Properties.Resources.CP_31;
            picGears.Enabled = false;
            picGears.Location = new System.Drawing.Point(3, 253);
            picGears.Name = "picGears";
            picGears.Properties.AllowFocused = false;
            picGears.Properties.Appearance.BackColor = System.Drawing.Color.White;
            picGears.Properties.Appearance.Options.UseBackColor = true;
            picGears.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            picGears.Properties.ShowMenu = false;
            picGears.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze;
            picGears.Size = new System.Drawing.Size(56, 52);
            picGears.TabIndex = 87;
            // 
            // lblIsRunning
            // 
            lblIsRunning.AutoSize = true;
            lblIsRunning.BackColor = System.Drawing.Color.White;
            lblIsRunning.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            lblIsRunning.Location = new System.Drawing.Point(65, 270);
            lblIsRunning.Name = "lblIsRunning";
            lblIsRunning.Size = new System.Drawing.Size(265, 16);
            lblIsRunning.TabIndex = 88;
            lblIsRunning.Text = "StealthBrowser is not running at the moment";
            // 
            // btnDisableBrowserMask
            // 
            btnDisableBrowserMask.BackColor = System.Drawing.Color.White;
            btnDisableBrowserMask.Description = "Turn off StealthBrowser and disable its automatic start.";
            btnDisableBrowserMask.Enabled = false;
            btnDisableBrowserMask.FlatStyle = System.Windows.Forms.FlatStyle.System;
            btnDisableBrowserMask.Location = new System.Drawing.Point(17, 531);
            btnDisableBrowserMask.Name = "btnDisableBrowserMask";
            btnDisableBrowserMask.Size = new System.Drawing.Size(673, 86);
            btnDisableBrowserMask.TabIndex = 0;
            btnDisableBrowserMask.TabStop = false;
            btnDisableBrowserMask.Text = "Disable StealthBrowser";
            btnDisableBrowserMask.UseVisualStyleBackColor = false;
            btnDisableBrowserMask.Click += new System.EventHandler(BtnDisableBrowserMaskClick);
            // 
            // btnEnableBrowserMask
            // 
            btnEnableBrowserMask.BackColor = System.Drawing.Color.White;
            btnEnableBrowserMask.Description = "Turn on the StealthBrowser program and enable it to start automatically with Windows.";
            btnEnableBrowserMask.Enabled = false;
            btnEnableBrowserMask.FlatStyle = System.Windows.Forms.FlatStyle.System;
            btnEnableBrowserMask.Location = new System.Drawing.Point(17, 439);
            btnEnableBrowserMask.Name = "btnEnableBrowserMask";
            btnEnableBrowserMask.Size = new System.Drawing.Size(673, 86);
            btnEnableBrowserMask.TabIndex = 89;
            btnEnableBrowserMask.TabStop = false;
            btnEnableBrowserMask.Text = "Enable StralthBrowser";
            btnEnableBrowserMask.UseVisualStyleBackColor = false;
            btnEnableBrowserMask.Click += new System.EventHandler(BtnEnableBrowserMaskClick);
            // 
            // timerWatchRunningBrowserMask
            // 
            timerWatchRunningBrowserMask.Interval = 1000;
            timerWatchRunningBrowserMask.Tick += new System.EventHandler(TimerWatchRunningBrowserMaskTick);
            // 
            // xtraTabControl1
            // 
            xtraTabControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            xtraTabControl1.Location = new System.Drawing.Point(0, 0);
            xtraTabControl1.Name = "xtraTabControl1";
            xtraTabControl1.SelectedTabPage = xtraTabPage1;
            xtraTabControl1.ShowTabHeader = DevExpress.Utils.DefaultBoolean.False;
            xtraTabControl1.Size = new System.Drawing.Size(892, 686);
            xtraTabControl1.TabIndex = 85;
            xtraTabControl1.TabPages.AddRange(new DevExpress.XtraTab.XtraTabPage[] { xtraTabPage1 });
            // 
            // xtraTabPage1
            // 
            xtraTabPage1.Controls.Add(groupControl28);
            xtraTabPage1.Controls.Add(headlineControl1);
            xtraTabPage1.Controls.Add(panel1);
            xtraTabPage1.Name = "xtraTabPage1";
            xtraTabPage1.Size = new System.Drawing.Size(886, 680);
            xtraTabPage1.Text = "xtraTabPage1";
            // 
            // panel1
            // 
            panel1.BackColor = System.Drawing.Color.White;
            panel1.Controls.Add(pictDisable);
            panel1.Controls.Add(btnEnableBrowserMask);
            panel1.Controls.Add(picEnable);
            panel1.Controls.Add(btnDisableBrowserMask);
            panel1.Dock = System.Windows.Forms.DockStyle.Fill;
            panel1.Location = new System.Drawing.Point(0, 0);
            panel1.Name = "panel1";
            panel1.Size = new System.Drawing.Size(886, 680);
            panel1.TabIndex = 91;
            // 
            // pictDisable
            // 
            pictDisable.EditValue = BrowserMaskPlugin.Properties.Resources.indicator;
            pictDisable.Location = new System.Drawing.Point(696, 531);
            pictDisable.Name = "pictDisable";
            pictDisable.Properties.AllowFocused = false;
            pictDisable.Properties.Appearance.BackColor = System.Drawing.Color.White;
            pictDisable.Properties.Appearance.Options.UseBackColor = true;
            pictDisable.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            pictDisable.Properties.ShowMenu = false;
            pictDisable.Size = new System.Drawing.Size(56, 86);
            pictDisable.TabIndex = 90;
            pictDisable.Visible = false;
            // 
            // picEnable
            // 
            picEnable.EditValue = BrowserMaskPlugin.Properties.Resources.indicator;
            picEnable.Location = new System.Drawing.Point(696, 439);
            picEnable.Name = "picEnable";
            picEnable.Properties.AllowFocused = false;
            picEnable.Properties.Appearance.BackColor = System.Drawing.Color.White;
            picEnable.Properties.Appearance.Options.UseBackColor = true;
            picEnable.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            picEnable.Properties.ShowMenu = false;
            picEnable.Size = new System.Drawing.Size(56, 86);
            picEnable.TabIndex = 87;
            picEnable.Visible = false;
            // 
            // RightMenu
            // 
            Appearance.BackColor = System.Drawing.Color.White;
            Appearance.Options.UseBackColor = true;
            AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            Controls.Add(xtraTabControl1);
            Name = "RightMenu";
            Size = new System.Drawing.Size(892, 686);
            Load += new System.EventHandler(RightMenu_Load);
            ((System.ComponentModel.ISupportInitialize)groupControl28).EndInit();
            groupControl28.ResumeLayout(false);
            groupControl28.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)pictureEdit45.Properties).EndInit();
            panel2.ResumeLayout(false);
            panel2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)picGears.Properties).EndInit();
            ((System.ComponentModel.ISupportInitialize)xtraTabControl1).EndInit();
            xtraTabControl1.ResumeLayout(false);
            xtraTabPage1.ResumeLayout(false);
            panel1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)pictDisable.Properties).EndInit();
            ((System.ComponentModel.ISupportInitialize)picEnable.Properties).EndInit();
            ResumeLayout(false);
        }
    }
}
