namespace BrowserBackupPlugin.GUI.Forms
{
    partial class LoadBackupForm
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new global::BrowserMaske.Properties.BlankResources(typeof(LoadBackupForm));
            this.btnSelectPath = new DevExpress.XtraEditors.SimpleButton();
            this.panelControl1 = new DevExpress.XtraEditors.PanelControl();
            this.lblParentProfile = new DevExpress.XtraEditors.LabelControl();
            this.lblComment = new DevExpress.XtraEditors.LabelControl();
            this.cbProfileSelector = new DevExpress.XtraEditors.ComboBoxEdit();
            this.lblFirefoxProfile = new DevExpress.XtraEditors.LabelControl();
            this.lblBrowser = new DevExpress.XtraEditors.LabelControl();
            this.lblCreationDatum = new DevExpress.XtraEditors.LabelControl();
            this.lblBrowserValue = new DevExpress.XtraEditors.LabelControl();
            this.lblCommentValue = new DevExpress.XtraEditors.LabelControl();
            this.lblBrowserVersionValue = new DevExpress.XtraEditors.LabelControl();
            this.lblCreationDatumValue = new DevExpress.XtraEditors.LabelControl();
            this.lblBackUpInformations = new DevExpress.XtraEditors.LabelControl();
            this.headlineControl1 = new Commons.GUI.HeadlineControl();
            this.btnCancel = new DevExpress.XtraEditors.SimpleButton();
            this.cntrlChooseAProfile = new BrowserBackupPlugin.GUI.Menus.ChooseAProfileControl();
            ((System.ComponentModel.ISupportInitialize)(this.panelControl1)).BeginInit();
            this.panelControl1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.cbProfileSelector.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // btnSelectPath
            // 
            this.btnSelectPath.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnSelectPath.Appearance.Font = new System.Drawing.Font(DevExpress.Utils.AppearanceObject.DefaultFont.FontFamily, 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnSelectPath.Appearance.Options.UseFont = true;
            this.btnSelectPath.Image = ((System.Drawing.Image)(resources.GetObject("btnSelectPath.Image")));
            this.btnSelectPath.Location = new System.Drawing.Point(138, 366);
            this.btnSelectPath.Name = "btnSelectPath";
            this.btnSelectPath.Size = new System.Drawing.Size(297, 64);
            this.btnSelectPath.TabIndex = 0;
            this.btnSelectPath.Text = "btnSelectPath";
            this.btnSelectPath.Click += new System.EventHandler(this.btnSelectPath_Click);
            // 
            // panelControl1
            // 
            this.panelControl1.Controls.Add(this.lblParentProfile);
            this.panelControl1.Controls.Add(this.cntrlChooseAProfile);
            this.panelControl1.Controls.Add(this.lblComment);
            this.panelControl1.Controls.Add(this.cbProfileSelector);
            this.panelControl1.Controls.Add(this.lblFirefoxProfile);
            this.panelControl1.Controls.Add(this.lblBrowser);
            this.panelControl1.Controls.Add(this.lblCreationDatum);
            this.panelControl1.Controls.Add(this.lblBrowserValue);
            this.panelControl1.Controls.Add(this.lblCommentValue);
            this.panelControl1.Controls.Add(this.lblBrowserVersionValue);
            this.panelControl1.Controls.Add(this.lblCreationDatumValue);
            this.panelControl1.Location = new System.Drawing.Point(7, 102);
            this.panelControl1.Name = "panelControl1";
            this.panelControl1.Size = new System.Drawing.Size(428, 258);
            this.panelControl1.TabIndex = 124;
            // 
            // lblParentProfile
            // 
            this.lblParentProfile.Appearance.Font = new System.Drawing.Font(DevExpress.Utils.AppearanceObject.DefaultFont.FontFamily, 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblParentProfile.Appearance.Options.UseFont = true;
            this.lblParentProfile.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.lblParentProfile.Location = new System.Drawing.Point(11, 220);
            this.lblParentProfile.Name = "lblParentProfile";
            this.lblParentProfile.Size = new System.Drawing.Size(412, 16);
            this.lblParentProfile.TabIndex = 127;
            this.lblParentProfile.Text = "lblParentProfile";
            this.lblParentProfile.Visible = false;
            // 
            // lblComment
            // 
            this.lblComment.Appearance.Font = new System.Drawing.Font(DevExpress.Utils.AppearanceObject.DefaultFont.FontFamily, 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblComment.Appearance.Options.UseFont = true;
            this.lblComment.Location = new System.Drawing.Point(11, 90);
            this.lblComment.Name = "lblComment";
            this.lblComment.Size = new System.Drawing.Size(71, 16);
            this.lblComment.TabIndex = 125;
            this.lblComment.Text = "lblComment";
            // 
            // cbProfileSelector
            // 
            this.cbProfileSelector.Location = new System.Drawing.Point(53, 179);
            this.cbProfileSelector.Name = "cbProfileSelector";
            this.cbProfileSelector.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cbProfileSelector.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor;
            this.cbProfileSelector.Size = new System.Drawing.Size(100, 20);
            this.cbProfileSelector.TabIndex = 91;
            this.cbProfileSelector.Visible = false;
            this.cbProfileSelector.SelectedIndexChanged += new System.EventHandler(this.cbProfileSelector_SelectedIndexChanged);
            this.cbProfileSelector.TextChanged += new System.EventHandler(this.cbProfileSelector_TextChanged);
            // 
            // lblFirefoxProfile
            // 
            this.lblFirefoxProfile.Appearance.Font = new System.Drawing.Font(DevExpress.Utils.AppearanceObject.DefaultFont.FontFamily, 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblFirefoxProfile.Appearance.Options.UseFont = true;
            this.lblFirefoxProfile.Location = new System.Drawing.Point(6, 180);
            this.lblFirefoxProfile.Name = "lblFirefoxProfile";
            this.lblFirefoxProfile.Size = new System.Drawing.Size(36, 16);
            this.lblFirefoxProfile.TabIndex = 90;
            this.lblFirefoxProfile.Text = "lblFirefoxProfile";
            this.lblFirefoxProfile.Visible = false;
            // 
            // lblBrowser
            // 
            this.lblBrowser.Appearance.Font = new System.Drawing.Font(DevExpress.Utils.AppearanceObject.DefaultFont.FontFamily, 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblBrowser.Appearance.Options.UseFont = true;
            this.lblBrowser.Location = new System.Drawing.Point(11, 5);
            this.lblBrowser.Name = "lblBrowser";
            this.lblBrowser.Size = new System.Drawing.Size(130, 16);
            this.lblBrowser.TabIndex = 124;
            this.lblBrowser.Text = "lblBrowser";
            // 
            // lblCreationDatum
            // 
            this.lblCreationDatum.Appearance.Font = new System.Drawing.Font(DevExpress.Utils.AppearanceObject.DefaultFont.FontFamily, 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblCreationDatum.Appearance.Options.UseFont = true;
            this.lblCreationDatum.Location = new System.Drawing.Point(11, 64);
            this.lblCreationDatum.Name = "lblCreationDatum";
            this.lblCreationDatum.Size = new System.Drawing.Size(66, 16);
            this.lblCreationDatum.TabIndex = 123;
            this.lblCreationDatum.Text = "lblCreationDatum";
            // 
            // lblBrowserValue
            // 
            this.lblBrowserValue.Appearance.Font = new System.Drawing.Font(DevExpress.Utils.AppearanceObject.DefaultFont.FontFamily, 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblBrowserValue.Appearance.Options.UseFont = true;
            this.lblBrowserValue.Location = new System.Drawing.Point(11, 32);
            this.lblBrowserValue.Name = "lblBrowserValue";
            this.lblBrowserValue.Size = new System.Drawing.Size(47, 16);
            this.lblBrowserValue.TabIndex = 119;
            this.lblBrowserValue.Text = "lblBrowserValue";
            // 
            // lblCommentValue
            // 
            this.lblCommentValue.Appearance.Font = new System.Drawing.Font(DevExpress.Utils.AppearanceObject.DefaultFont.FontFamily, 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblCommentValue.Appearance.Options.UseFont = true;
            this.lblCommentValue.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.lblCommentValue.Location = new System.Drawing.Point(95, 90);
            this.lblCommentValue.Name = "lblCommentValue";
            this.lblCommentValue.Size = new System.Drawing.Size(273, 0);
            this.lblCommentValue.TabIndex = 122;
            // 
            // lblBrowserVersionValue
            // 
            this.lblBrowserVersionValue.Appearance.Font = new System.Drawing.Font(DevExpress.Utils.AppearanceObject.DefaultFont.FontFamily, 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblBrowserVersionValue.Appearance.Options.UseFont = true;
            this.lblBrowserVersionValue.Location = new System.Drawing.Point(125, 32);
            this.lblBrowserVersionValue.Name = "lblBrowserVersionValue";
            this.lblBrowserVersionValue.Size = new System.Drawing.Size(43, 16);
            this.lblBrowserVersionValue.TabIndex = 120;
            this.lblBrowserVersionValue.Text = "lblBrowserVersionValue";
            // 
            // lblCreationDatumValue
            // 
            this.lblCreationDatumValue.Appearance.Font = new System.Drawing.Font(DevExpress.Utils.AppearanceObject.DefaultFont.FontFamily, 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblCreationDatumValue.Appearance.Options.UseFont = true;
            this.lblCreationDatumValue.Location = new System.Drawing.Point(125, 64);
            this.lblCreationDatumValue.Name = "lblCreationDatumValue";
            this.lblCreationDatumValue.Size = new System.Drawing.Size(37, 16);
            this.lblCreationDatumValue.TabIndex = 121;
            this.lblCreationDatumValue.Text = "lblCreationDatumValue";
            // 
            // lblBackUpInformations
            // 
            this.lblBackUpInformations.Appearance.Font = new System.Drawing.Font(DevExpress.Utils.AppearanceObject.DefaultFont.FontFamily, 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblBackUpInformations.Appearance.Options.UseFont = true;
            this.lblBackUpInformations.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.lblBackUpInformations.Location = new System.Drawing.Point(7, 53);
            this.lblBackUpInformations.Name = "lblBackUpInformations";
            this.lblBackUpInformations.Size = new System.Drawing.Size(423, 16);
            this.lblBackUpInformations.TabIndex = 119;
            this.lblBackUpInformations.Text = "lblBackUpInformations";
            // 
            // headlineControl1
            // 
            this.headlineControl1.Appearance.BackColor = System.Drawing.Color.White;
            this.headlineControl1.Appearance.Options.UseBackColor = true;
            this.headlineControl1.Dock = System.Windows.Forms.DockStyle.Top;
            this.headlineControl1.HeadlineText = "headlineControl1";
            this.headlineControl1.Image = ((System.Drawing.Image)(resources.GetObject("headlineControl1.Image")));
            this.headlineControl1.Location = new System.Drawing.Point(0, 0);
            this.headlineControl1.Name = "headlineControl1";
            this.headlineControl1.Size = new System.Drawing.Size(446, 47);
            this.headlineControl1.TabIndex = 2;
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.btnCancel.Appearance.Font = new System.Drawing.Font(DevExpress.Utils.AppearanceObject.DefaultFont.FontFamily, 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnCancel.Appearance.Options.UseFont = true;
            this.btnCancel.Image = ((System.Drawing.Image)(resources.GetObject("btnCancel.Image")));
            this.btnCancel.Location = new System.Drawing.Point(7, 366);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(115, 64);
            this.btnCancel.TabIndex = 3;
            this.btnCancel.Text = "btnCancel";
            this.btnCancel.Click += new System.EventHandler(this.btnCancel_Click);
            // 
            // cntrlChooseAProfile
            // 
            this.cntrlChooseAProfile.Location = new System.Drawing.Point(159, 169);
            this.cntrlChooseAProfile.Name = "cntrlChooseAProfile";
            this.cntrlChooseAProfile.Size = new System.Drawing.Size(264, 43);
            this.cntrlChooseAProfile.TabIndex = 126;
            this.cntrlChooseAProfile.Visible = false;
            // 
            // LoadBackupForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(446, 442);
            this.ControlBox = false;
            this.Controls.Add(this.headlineControl1);
            this.Controls.Add(this.btnSelectPath);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.lblBackUpInformations);
            this.Controls.Add(this.panelControl1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "LoadBackupForm";
            this.Text = "LoadBackupForm";
            ((System.ComponentModel.ISupportInitialize)(this.panelControl1)).EndInit();
            this.panelControl1.ResumeLayout(false);
            this.panelControl1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.cbProfileSelector.Properties)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private DevExpress.XtraEditors.PanelControl panelControl1;
        private DevExpress.XtraEditors.LabelControl lblComment;
        private DevExpress.XtraEditors.SimpleButton btnSelectPath;
        private DevExpress.XtraEditors.ComboBoxEdit cbProfileSelector;
        private DevExpress.XtraEditors.LabelControl lblFirefoxProfile;
        private DevExpress.XtraEditors.LabelControl lblBrowser;
        private DevExpress.XtraEditors.LabelControl lblCreationDatum;
        private DevExpress.XtraEditors.LabelControl lblBrowserValue;
        private DevExpress.XtraEditors.LabelControl lblCommentValue;
        private DevExpress.XtraEditors.LabelControl lblBrowserVersionValue;
        private DevExpress.XtraEditors.LabelControl lblCreationDatumValue;
        private DevExpress.XtraEditors.LabelControl lblBackUpInformations;
        private Commons.GUI.HeadlineControl headlineControl1;
        private DevExpress.XtraEditors.SimpleButton btnCancel;
        private BrowserBackupPlugin.GUI.Menus.ChooseAProfileControl cntrlChooseAProfile;
        private DevExpress.XtraEditors.LabelControl lblParentProfile;
    }
}
