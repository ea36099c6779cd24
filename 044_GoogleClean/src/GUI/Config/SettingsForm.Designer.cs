namespace GoogleClean.GUI.Config
{
    partial class SettingsForm
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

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
            this.components = new System.ComponentModel.Container();
            var resources = new global::AlteRex.Properties.BlankResources(typeof(SettingsForm));
            this.defaultLookAndFeel1 = new DevExpress.LookAndFeel.DefaultLookAndFeel(this.components);
            this.groupLangunage = new DevExpress.XtraEditors.GroupControl();
            this.labelLanguagesDesc = new DevExpress.XtraEditors.LabelControl();
            this.labelLangueages = new DevExpress.XtraEditors.LabelControl();
            this.checkedList = new DevExpress.XtraEditors.CheckedListBoxControl();
            this.btnSelectLang = new DevExpress.XtraEditors.SimpleButton();
            this.headlineControl = new Commons.GUI.HeadlineControl();
            this.tabControl = new DevExpress.XtraTab.XtraTabControl();
            this.tabAgs = new DevExpress.XtraTab.XtraTabPage();
            this.tabLanguage = new DevExpress.XtraTab.XtraTabPage();
            this.panelSetLanguage = new DevExpress.XtraEditors.PanelControl();
            this.pictureEdit1 = new DevExpress.XtraEditors.PictureEdit();
            this.labelEditLanguage = new DevExpress.XtraEditors.LabelControl();
            this.panelSetAgs = new DevExpress.XtraEditors.PanelControl();
            this.pictureEdit3 = new DevExpress.XtraEditors.PictureEdit();
            this.lblAgs = new DevExpress.XtraEditors.LabelControl();
            ((System.ComponentModel.ISupportInitialize)(this.groupLangunage)).BeginInit();
            this.groupLangunage.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.checkedList)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.tabControl)).BeginInit();
            this.tabControl.SuspendLayout();
            this.tabAgs.SuspendLayout();
            this.tabLanguage.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.panelSetLanguage)).BeginInit();
            this.panelSetLanguage.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureEdit1.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.panelSetAgs)).BeginInit();
            this.panelSetAgs.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureEdit3.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // defaultLookAndFeel1
            // 
            this.defaultLookAndFeel1.LookAndFeel.SkinName = "Dark Side";
            // 
            // groupLangunage
            // 
            this.groupLangunage.AppearanceCaption.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.groupLangunage.AppearanceCaption.Options.UseFont = true;
            this.groupLangunage.Controls.Add(this.labelLanguagesDesc);
            this.groupLangunage.Controls.Add(this.labelLangueages);
            this.groupLangunage.Controls.Add(this.checkedList);
            this.groupLangunage.Controls.Add(this.btnSelectLang);
            this.groupLangunage.Dock = System.Windows.Forms.DockStyle.Fill;
            this.groupLangunage.Location = new System.Drawing.Point(0, 0);
            this.groupLangunage.Name = "groupLangunage";
            this.groupLangunage.Size = new System.Drawing.Size(849, 464);
            this.groupLangunage.TabIndex = 0;
            this.groupLangunage.Text = "Language";
            // 
            // labelLanguagesDesc
            // 
            this.labelLanguagesDesc.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelLanguagesDesc.Appearance.Options.UseFont = true;
            this.labelLanguagesDesc.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.labelLanguagesDesc.Location = new System.Drawing.Point(14, 47);
            this.labelLanguagesDesc.Name = "labelLanguagesDesc";
            this.labelLanguagesDesc.Size = new System.Drawing.Size(219, 32);
            this.labelLanguagesDesc.TabIndex = 2;
            this.labelLanguagesDesc.Text = "You can choose a language you want to use in the list on the right.";
            // 
            // labelLangueages
            // 
            this.labelLangueages.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelLangueages.Appearance.Options.UseFont = true;
            this.labelLangueages.Location = new System.Drawing.Point(250, 25);
            this.labelLangueages.Name = "labelLangueages";
            this.labelLangueages.Size = new System.Drawing.Size(70, 16);
            this.labelLangueages.TabIndex = 1;
            this.labelLangueages.Text = "Languages";
            // 
            // checkedList
            // 
            this.checkedList.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)));
            this.checkedList.CheckOnClick = true;
            this.checkedList.Location = new System.Drawing.Point(250, 47);
            this.checkedList.Name = "checkedList";
            this.checkedList.Size = new System.Drawing.Size(405, 339);
            this.checkedList.SortOrder = System.Windows.Forms.SortOrder.Descending;
            this.checkedList.TabIndex = 0;
            this.checkedList.ItemCheck += new DevExpress.XtraEditors.Controls.ItemCheckEventHandler(this.checkedList_ItemCheck);
            // 
            // btnSelectLang
            // 
            this.btnSelectLang.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.btnSelectLang.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.btnSelectLang.Appearance.Options.UseFont = true;
            this.btnSelectLang.Location = new System.Drawing.Point(5, 413);
            this.btnSelectLang.Name = "btnSelectLang";
            this.btnSelectLang.Size = new System.Drawing.Size(839, 45);
            this.btnSelectLang.TabIndex = 3;
            this.btnSelectLang.Text = "Switch Language";
            this.btnSelectLang.Click += new System.EventHandler(this.btnSelectLang_Click);
            // 
            // headlineControl
            // 
            this.headlineControl.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.headlineControl.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.headlineControl.Appearance.Options.UseBackColor = true;
            this.headlineControl.HeadlineText = "Settings";
            this.headlineControl.Image = ((System.Drawing.Image)(resources.GetObject("headlineControl.Image")));
            this.headlineControl.Location = new System.Drawing.Point(12, 13);
            this.headlineControl.Name = "headlineControl";
            this.headlineControl.Size = new System.Drawing.Size(852, 47);
            this.headlineControl.TabIndex = 1;
            // 
            // tabControl
            // 
            this.tabControl.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.tabControl.BorderStylePage = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.tabControl.Location = new System.Drawing.Point(15, 138);
            this.tabControl.Name = "tabControl";
            this.tabControl.SelectedTabPage = this.tabAgs;
            this.tabControl.ShowHeaderFocus = DevExpress.Utils.DefaultBoolean.False;
            this.tabControl.ShowTabHeader = DevExpress.Utils.DefaultBoolean.False;
            this.tabControl.ShowToolTips = DevExpress.Utils.DefaultBoolean.False;
            this.tabControl.Size = new System.Drawing.Size(858, 473);
            this.tabControl.TabIndex = 5;
            this.tabControl.TabPages.AddRange(new DevExpress.XtraTab.XtraTabPage[] {
            this.tabLanguage,
            this.tabAgs});
            this.tabControl.SelectedPageChanged += new DevExpress.XtraTab.TabPageChangedEventHandler(this.tabControl_SelectedPageChanged);
            // 
            // tabAgs
            // 
            this.tabAgs.Name = "tabAgs";
            this.tabAgs.Size = new System.Drawing.Size(849, 464);
            this.tabAgs.Text = "xtraTabPage1";
            // 
            // tabLanguage
            // 
            this.tabLanguage.Controls.Add(this.groupLangunage);
            this.tabLanguage.Name = "tabLanguage";
            this.tabLanguage.Size = new System.Drawing.Size(849, 464);
            this.tabLanguage.Text = "xtraTabPage1";
            // 
            // panelSetLanguage
            // 
            this.panelSetLanguage.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.panelSetLanguage.Appearance.Options.UseBackColor = true;
            this.panelSetLanguage.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Flat;
            this.panelSetLanguage.Controls.Add(this.pictureEdit1);
            this.panelSetLanguage.Controls.Add(this.labelEditLanguage);
            this.panelSetLanguage.Cursor = System.Windows.Forms.Cursors.Hand;
            this.panelSetLanguage.Location = new System.Drawing.Point(289, 66);
            this.panelSetLanguage.Name = "panelSetLanguage";
            this.panelSetLanguage.Size = new System.Drawing.Size(264, 58);
            this.panelSetLanguage.TabIndex = 6;
            this.panelSetLanguage.Click += new System.EventHandler(this.panelSetLanguage_Click);
            // 
            // pictureEdit1
            // 
            this.pictureEdit1.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pictureEdit1.EditValue = resources.GetObject("pictureEdit1.EditValue");
            this.pictureEdit1.Location = new System.Drawing.Point(10, 6);
            this.pictureEdit1.Name = "pictureEdit1";
            this.pictureEdit1.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.pictureEdit1.Properties.Appearance.Options.UseBackColor = true;
            this.pictureEdit1.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.pictureEdit1.Properties.ShowMenu = false;
            this.pictureEdit1.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze;
            this.pictureEdit1.Size = new System.Drawing.Size(44, 47);
            this.pictureEdit1.TabIndex = 4;
            this.pictureEdit1.Click += new System.EventHandler(this.panelSetLanguage_Click);
            // 
            // labelEditLanguage
            // 
            this.labelEditLanguage.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelEditLanguage.Appearance.ForeColor = System.Drawing.Color.Navy;
            this.labelEditLanguage.Appearance.Options.UseFont = true;
            this.labelEditLanguage.Appearance.Options.UseForeColor = true;
            this.labelEditLanguage.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.labelEditLanguage.Cursor = System.Windows.Forms.Cursors.Hand;
            this.labelEditLanguage.Location = new System.Drawing.Point(60, 22);
            this.labelEditLanguage.Name = "labelEditLanguage";
            this.labelEditLanguage.Size = new System.Drawing.Size(199, 16);
            this.labelEditLanguage.TabIndex = 3;
            this.labelEditLanguage.Text = "Set Language";
            this.labelEditLanguage.Click += new System.EventHandler(this.panelSetLanguage_Click);
            // 
            // panelSetAgs
            // 
            this.panelSetAgs.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.panelSetAgs.Appearance.Options.UseBackColor = true;
            this.panelSetAgs.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Flat;
            this.panelSetAgs.Controls.Add(this.pictureEdit3);
            this.panelSetAgs.Controls.Add(this.lblAgs);
            this.panelSetAgs.Cursor = System.Windows.Forms.Cursors.Hand;
            this.panelSetAgs.Location = new System.Drawing.Point(18, 66);
            this.panelSetAgs.Name = "panelSetAgs";
            this.panelSetAgs.Size = new System.Drawing.Size(265, 58);
            this.panelSetAgs.TabIndex = 7;
            this.panelSetAgs.Click += new System.EventHandler(this.panelSetAgs_Click);
            // 
            // pictureEdit3
            // 
            this.pictureEdit3.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pictureEdit3.EditValue = global::GoogleClean.Properties.Resources.Settings_32;
            this.pictureEdit3.Location = new System.Drawing.Point(10, 6);
            this.pictureEdit3.Name = "pictureEdit3";
            this.pictureEdit3.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.pictureEdit3.Properties.Appearance.Options.UseBackColor = true;
            this.pictureEdit3.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.pictureEdit3.Properties.ShowMenu = false;
            this.pictureEdit3.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze;
            this.pictureEdit3.Size = new System.Drawing.Size(44, 47);
            this.pictureEdit3.TabIndex = 4;
            this.pictureEdit3.Click += new System.EventHandler(this.panelSetAgs_Click);
            // 
            // lblAgs
            // 
            this.lblAgs.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblAgs.Appearance.ForeColor = System.Drawing.Color.Navy;
            this.lblAgs.Appearance.Options.UseFont = true;
            this.lblAgs.Appearance.Options.UseForeColor = true;
            this.lblAgs.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.lblAgs.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lblAgs.Location = new System.Drawing.Point(60, 22);
            this.lblAgs.Name = "lblAgs";
            this.lblAgs.Size = new System.Drawing.Size(200, 16);
            this.lblAgs.TabIndex = 3;
            this.lblAgs.Text = "Set AGS Options";
            this.lblAgs.Click += new System.EventHandler(this.panelSetAgs_Click);
            // 
            // SettingsForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(876, 623);
            this.Controls.Add(this.panelSetAgs);
            this.Controls.Add(this.panelSetLanguage);
            this.Controls.Add(this.tabControl);
            this.Controls.Add(this.headlineControl);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "SettingsForm";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "SettingsForm";
            ((System.ComponentModel.ISupportInitialize)(this.groupLangunage)).EndInit();
            this.groupLangunage.ResumeLayout(false);
            this.groupLangunage.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.checkedList)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.tabControl)).EndInit();
            this.tabControl.ResumeLayout(false);
            this.tabAgs.ResumeLayout(false);
            this.tabLanguage.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.panelSetLanguage)).EndInit();
            this.panelSetLanguage.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pictureEdit1.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.panelSetAgs)).EndInit();
            this.panelSetAgs.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pictureEdit3.Properties)).EndInit();
            this.ResumeLayout(false);
        }

        #endregion

        private DevExpress.LookAndFeel.DefaultLookAndFeel defaultLookAndFeel1;
        private DevExpress.XtraEditors.GroupControl groupLangunage;
        private DevExpress.XtraEditors.CheckedListBoxControl checkedList;
        private DevExpress.XtraEditors.LabelControl labelLanguagesDesc;
        private DevExpress.XtraEditors.LabelControl labelLangueages;
        private DevExpress.XtraEditors.SimpleButton btnSelectLang;
        private Commons.GUI.HeadlineControl headlineControl;
        private DevExpress.XtraTab.XtraTabControl tabControl;
        private DevExpress.XtraTab.XtraTabPage tabLanguage;
        private DevExpress.XtraEditors.PanelControl panelSetLanguage;
        private DevExpress.XtraEditors.PictureEdit pictureEdit1;
        private DevExpress.XtraEditors.LabelControl labelEditLanguage;
        private DevExpress.XtraEditors.PanelControl panelSetAgs;
        private DevExpress.XtraEditors.PictureEdit pictureEdit3;
        private DevExpress.XtraEditors.LabelControl lblAgs;
        private DevExpress.XtraTab.XtraTabPage tabAgs;
    }
}
