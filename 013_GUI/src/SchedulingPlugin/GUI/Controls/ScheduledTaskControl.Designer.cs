namespace SchedulingPlugin.GUI.Controls
{
    partial class ScheduledTaskControl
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

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new global::BrowserMaske.Properties.BlankResources(typeof(ScheduledTaskControl));
            this.groupOption = new DevExpress.XtraEditors.GroupControl();
            this.buttonExecute = new DevExpress.XtraEditors.SimpleButton();
            this.labelNextExecutionTime = new DevExpress.XtraEditors.LabelControl();
            this.groupBrowser = new System.Windows.Forms.GroupBox();
            this.checkIE = new DevExpress.XtraEditors.CheckEdit();
            this.checkFirefox = new DevExpress.XtraEditors.CheckEdit();
            this.checkOpera = new DevExpress.XtraEditors.CheckEdit();
            this.checkNetscape = new DevExpress.XtraEditors.CheckEdit();
            this.checkSafari = new DevExpress.XtraEditors.CheckEdit();
            this.checkChrome = new DevExpress.XtraEditors.CheckEdit();
            this.pictureOptionImage = new DevExpress.XtraEditors.PictureEdit();
            this.groupProfiles = new System.Windows.Forms.GroupBox();
            this.checkedListUserProfiles = new DevExpress.XtraEditors.CheckedListBoxControl();
            this.labelExecutePeriodically = new DevExpress.XtraEditors.LabelControl();
            this.schedulingEnabledCheck = new DevExpress.XtraEditors.CheckEdit();
            this.labelDescription = new DevExpress.XtraEditors.LabelControl();
            ((System.ComponentModel.ISupportInitialize)(this.groupOption)).BeginInit();
            this.groupOption.SuspendLayout();
            this.groupBrowser.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.checkIE.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkFirefox.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkOpera.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkNetscape.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkSafari.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkChrome.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureOptionImage.Properties)).BeginInit();
            this.groupProfiles.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.checkedListUserProfiles)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.schedulingEnabledCheck.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // groupOption
            // 
            this.groupOption.AppearanceCaption.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.groupOption.AppearanceCaption.Options.UseFont = true;
            this.groupOption.Controls.Add(this.buttonExecute);
            this.groupOption.Controls.Add(this.labelNextExecutionTime);
            this.groupOption.Controls.Add(this.groupBrowser);
            this.groupOption.Controls.Add(this.pictureOptionImage);
            this.groupOption.Controls.Add(this.groupProfiles);
            this.groupOption.Controls.Add(this.labelExecutePeriodically);
            this.groupOption.Controls.Add(this.schedulingEnabledCheck);
            this.groupOption.Controls.Add(this.labelDescription);
            this.groupOption.Dock = System.Windows.Forms.DockStyle.Fill;
            this.groupOption.Location = new System.Drawing.Point(0, 0);
            this.groupOption.Name = "groupOption";
            this.groupOption.Size = new System.Drawing.Size(483, 292);
            this.groupOption.TabIndex = 0;
            this.groupOption.Text = "ScheduingOption";
            // 
            // buttonExecute
            // 
            this.buttonExecute.Location = new System.Drawing.Point(18, 259);
            this.buttonExecute.Name = "buttonExecute";
            this.buttonExecute.Size = new System.Drawing.Size(28, 28);
            this.buttonExecute.TabIndex = 11;
            this.buttonExecute.Click += new System.EventHandler(this.buttonExecuteClick);
            // 
            // labelNextExecutionTime
            // 
            this.labelNextExecutionTime.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelNextExecutionTime.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None;
            this.labelNextExecutionTime.Location = new System.Drawing.Point(65, 57);
            this.labelNextExecutionTime.Name = "labelNextExecutionTime";
            this.labelNextExecutionTime.Size = new System.Drawing.Size(148, 16);
            this.labelNextExecutionTime.TabIndex = 9;
            this.labelNextExecutionTime.Text = "On 14.09.2010 at 14:00";
            // 
            // groupBrowser
            // 
            this.groupBrowser.Controls.Add(this.checkIE);
            this.groupBrowser.Controls.Add(this.checkFirefox);
            this.groupBrowser.Controls.Add(this.checkOpera);
            this.groupBrowser.Controls.Add(this.checkNetscape);
            this.groupBrowser.Controls.Add(this.checkSafari);
            this.groupBrowser.Controls.Add(this.checkChrome);
            this.groupBrowser.Location = new System.Drawing.Point(19, 81);
            this.groupBrowser.Name = "groupBrowser";
            this.groupBrowser.Size = new System.Drawing.Size(190, 176);
            this.groupBrowser.TabIndex = 16;
            this.groupBrowser.TabStop = false;
            this.groupBrowser.Text = "Browser";
            // 
            // checkIE
            // 
            this.checkIE.Enabled = false;
            this.checkIE.Location = new System.Drawing.Point(6, 20);
            this.checkIE.Name = "checkIE";
            this.checkIE.Properties.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.checkIE.Properties.Appearance.Options.UseFont = true;
            this.checkIE.Properties.Caption = "Internet Explorer";
            this.checkIE.Size = new System.Drawing.Size(142, 21);
            this.checkIE.TabIndex = 0;
            this.checkIE.CheckedChanged += new System.EventHandler(this.checkIECheckedChanged);
            // 
            // checkFirefox
            // 
            this.checkFirefox.Enabled = false;
            this.checkFirefox.Location = new System.Drawing.Point(6, 45);
            this.checkFirefox.Name = "checkFirefox";
            this.checkFirefox.Properties.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.checkFirefox.Properties.Appearance.Options.UseFont = true;
            this.checkFirefox.Properties.Caption = "Firefox";
            this.checkFirefox.Size = new System.Drawing.Size(75, 21);
            this.checkFirefox.TabIndex = 1;
            this.checkFirefox.CheckedChanged += new System.EventHandler(this.checkFirefoxCheckedChanged);
            // 
            // checkOpera
            // 
            this.checkOpera.Enabled = false;
            this.checkOpera.Location = new System.Drawing.Point(6, 70);
            this.checkOpera.Name = "checkOpera";
            this.checkOpera.Properties.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.checkOpera.Properties.Appearance.Options.UseFont = true;
            this.checkOpera.Properties.Caption = "Opera";
            this.checkOpera.Size = new System.Drawing.Size(75, 21);
            this.checkOpera.TabIndex = 2;
            this.checkOpera.CheckedChanged += new System.EventHandler(this.checkOperaCheckedChanged);
            // 
            // checkNetscape
            // 
            this.checkNetscape.Enabled = false;
            this.checkNetscape.Location = new System.Drawing.Point(6, 97);
            this.checkNetscape.Name = "checkNetscape";
            this.checkNetscape.Properties.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.checkNetscape.Properties.Appearance.Options.UseFont = true;
            this.checkNetscape.Properties.Caption = "Netscape";
            this.checkNetscape.Size = new System.Drawing.Size(75, 21);
            this.checkNetscape.TabIndex = 3;
            this.checkNetscape.CheckedChanged += new System.EventHandler(this.checkNetscapeCheckedChanged);
            // 
            // checkSafari
            // 
            this.checkSafari.Enabled = false;
            this.checkSafari.Location = new System.Drawing.Point(6, 122);
            this.checkSafari.Name = "checkSafari";
            this.checkSafari.Properties.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.checkSafari.Properties.Appearance.Options.UseFont = true;
            this.checkSafari.Properties.Caption = "Safari";
            this.checkSafari.Size = new System.Drawing.Size(75, 21);
            this.checkSafari.TabIndex = 4;
            this.checkSafari.CheckedChanged += new System.EventHandler(this.checkSafariCheckedChanged);
            // 
            // checkChrome
            // 
            this.checkChrome.Enabled = false;
            this.checkChrome.Location = new System.Drawing.Point(6, 147);
            this.checkChrome.Name = "checkChrome";
            this.checkChrome.Properties.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.checkChrome.Properties.Appearance.Options.UseFont = true;
            this.checkChrome.Properties.Caption = "Chrome";
            this.checkChrome.Size = new System.Drawing.Size(75, 21);
            this.checkChrome.TabIndex = 5;
            this.checkChrome.CheckedChanged += new System.EventHandler(this.checkChromeCheckedChanged);
            // 
            // pictureOptionImage
            // 
            this.pictureOptionImage.EditValue = ((object)(resources.GetObject("pictureOptionImage.EditValue")));
            this.pictureOptionImage.Location = new System.Drawing.Point(5, 25);
            this.pictureOptionImage.Name = "pictureOptionImage";
            this.pictureOptionImage.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.pictureOptionImage.Properties.Appearance.Options.UseBackColor = true;
            this.pictureOptionImage.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.pictureOptionImage.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze;
            this.pictureOptionImage.Size = new System.Drawing.Size(51, 49);
            this.pictureOptionImage.TabIndex = 15;
            // 
            // groupProfiles
            // 
            this.groupProfiles.Controls.Add(this.checkedListUserProfiles);
            this.groupProfiles.Location = new System.Drawing.Point(219, 81);
            this.groupProfiles.Name = "groupProfiles";
            this.groupProfiles.Size = new System.Drawing.Size(171, 176);
            this.groupProfiles.TabIndex = 14;
            this.groupProfiles.TabStop = false;
            this.groupProfiles.Text = "Select user profiles";
            // 
            // checkedListUserProfiles
            // 
            this.checkedListUserProfiles.CheckOnClick = true;
            this.checkedListUserProfiles.Location = new System.Drawing.Point(6, 15);
            this.checkedListUserProfiles.Name = "checkedListUserProfiles";
            this.checkedListUserProfiles.Size = new System.Drawing.Size(159, 153);
            this.checkedListUserProfiles.TabIndex = 13;
            this.checkedListUserProfiles.ItemCheck += new DevExpress.XtraEditors.Controls.ItemCheckEventHandler(this.checkedListUserProfilesItemCheck);
            // 
            // labelExecutePeriodically
            // 
            this.labelExecutePeriodically.Location = new System.Drawing.Point(52, 263);
            this.labelExecutePeriodically.Name = "labelExecutePeriodically";
            this.labelExecutePeriodically.Size = new System.Drawing.Size(63, 13);
            this.labelExecutePeriodically.TabIndex = 12;
            this.labelExecutePeriodically.Text = "Execute now";
            // 
            // schedulingEnabledCheck
            // 
            this.schedulingEnabledCheck.EditValue = ((object)(true));
            this.schedulingEnabledCheck.Location = new System.Drawing.Point(298, 1);
            this.schedulingEnabledCheck.Name = "checkBoxActive";
            this.schedulingEnabledCheck.Properties.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.schedulingEnabledCheck.Properties.Appearance.Options.UseFont = true;
            this.schedulingEnabledCheck.Properties.Caption = "Enable scheduling";
            this.schedulingEnabledCheck.Size = new System.Drawing.Size(182, 21);
            this.schedulingEnabledCheck.TabIndex = 10;
            this.schedulingEnabledCheck.CheckedChanged += new System.EventHandler(this.checkBoxActiveCheckedChanged);
            // 
            // labelDescription
            // 
            this.labelDescription.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelDescription.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None;
            this.labelDescription.Location = new System.Drawing.Point(65, 35);
            this.labelDescription.Name = "labelDescription";
            this.labelDescription.Size = new System.Drawing.Size(340, 16);
            this.labelDescription.TabIndex = 6;
            this.labelDescription.Text = "Schedule Plugin Initialization for: the Dynamic Link Librariy Initialization (DLL" +
                ")";
            // 
            // ScheduledTaskControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.groupOption);
            this.Name = "ScheduledTaskControl";
            this.Size = new System.Drawing.Size(483, 292);
            ((System.ComponentModel.ISupportInitialize)(this.groupOption)).EndInit();
            this.groupOption.ResumeLayout(false);
            this.groupOption.PerformLayout();
            this.groupBrowser.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.checkIE.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkFirefox.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkOpera.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkNetscape.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkSafari.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkChrome.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureOptionImage.Properties)).EndInit();
            this.groupProfiles.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.checkedListUserProfiles)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.schedulingEnabledCheck.Properties)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private DevExpress.XtraEditors.GroupControl groupOption;
        private DevExpress.XtraEditors.CheckEdit checkIE;
        private DevExpress.XtraEditors.CheckEdit checkFirefox;
        private DevExpress.XtraEditors.CheckEdit checkOpera;
        private DevExpress.XtraEditors.CheckEdit checkChrome;
        private DevExpress.XtraEditors.CheckEdit checkSafari;
        private DevExpress.XtraEditors.LabelControl labelDescription;
        private DevExpress.XtraEditors.LabelControl labelNextExecutionTime;
        internal DevExpress.XtraEditors.CheckEdit schedulingEnabledCheck;
        private DevExpress.XtraEditors.SimpleButton buttonExecute;
        private DevExpress.XtraEditors.LabelControl labelExecutePeriodically;
        private DevExpress.XtraEditors.CheckedListBoxControl checkedListUserProfiles;
        private System.Windows.Forms.GroupBox groupProfiles;
        private DevExpress.XtraEditors.PictureEdit pictureOptionImage;
        private System.Windows.Forms.GroupBox groupBrowser;
        private DevExpress.XtraEditors.CheckEdit checkNetscape;
    }
}
