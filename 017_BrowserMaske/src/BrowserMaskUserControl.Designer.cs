namespace BrowserMaske
{
    partial class BrowserMaskUserControl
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
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new global::BrowserMaske.Properties.BlankResources(typeof(BrowserMaskUserControl));
            this.lblActions = new DevExpress.XtraEditors.LabelControl();
            this.imageListBoxControl = new DevExpress.XtraEditors.ImageListBoxControl();
            this.lblRunningCH = new DevExpress.XtraEditors.LabelControl();
            this.labelControl7 = new DevExpress.XtraEditors.LabelControl();
            this.lblRunningFF = new DevExpress.XtraEditors.LabelControl();
            this.labelControl5 = new DevExpress.XtraEditors.LabelControl();
            this.lblRunningIE = new DevExpress.XtraEditors.LabelControl();
            this.labelControl2 = new DevExpress.XtraEditors.LabelControl();
            this.picFF = new DevExpress.XtraEditors.PictureEdit();
            this.picIE = new DevExpress.XtraEditors.PictureEdit();
            this.picCH = new DevExpress.XtraEditors.PictureEdit();
            this.lblWatching = new DevExpress.XtraEditors.LabelControl();
            this.pictureEdit4 = new DevExpress.XtraEditors.PictureEdit();
            this.imageList1 = new System.Windows.Forms.ImageList(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.imageListBoxControl)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picFF.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picIE.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picCH.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureEdit4.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // lblActions
            // 
            this.lblActions.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblActions.Appearance.Options.UseFont = true;
            this.lblActions.Appearance.Options.UseTextOptions = true;
            this.lblActions.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near;
            this.lblActions.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.lblActions.Location = new System.Drawing.Point(280, 0);
            this.lblActions.Name = "lblActions";
            this.lblActions.Size = new System.Drawing.Size(269, 16);
            this.lblActions.TabIndex = 25;
            this.lblActions.Text = "Current and past actions:";
            // 
            // imageListBoxControl
            // 
            this.imageListBoxControl.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right));
            this.imageListBoxControl.ImageList = this.imageList1;
            this.imageListBoxControl.Location = new System.Drawing.Point(280, 37);
            this.imageListBoxControl.Name = "imageListBoxControl";
            this.imageListBoxControl.Size = new System.Drawing.Size(269, 261);
            this.imageListBoxControl.TabIndex = 24;
            // 
            // lblRunningCH
            // 
            this.lblRunningCH.Appearance.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblRunningCH.Appearance.Options.UseFont = true;
            this.lblRunningCH.Location = new System.Drawing.Point(74, 155);
            this.lblRunningCH.Name = "lblRunningCH";
            this.lblRunningCH.Size = new System.Drawing.Size(52, 14);
            this.lblRunningCH.TabIndex = 23;
            this.lblRunningCH.Text = "is running";
            // 
            // labelControl7
            // 
            this.labelControl7.Appearance.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelControl7.Appearance.Options.UseFont = true;
            this.labelControl7.Location = new System.Drawing.Point(74, 139);
            this.labelControl7.Name = "labelControl7";
            this.labelControl7.Size = new System.Drawing.Size(47, 14);
            this.labelControl7.TabIndex = 22;
            this.labelControl7.Text = "Chrome";
            // 
            // lblRunningFF
            // 
            this.lblRunningFF.Appearance.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblRunningFF.Appearance.Options.UseFont = true;
            this.lblRunningFF.Location = new System.Drawing.Point(74, 103);
            this.lblRunningFF.Name = "lblRunningFF";
            this.lblRunningFF.Size = new System.Drawing.Size(52, 14);
            this.lblRunningFF.TabIndex = 21;
            this.lblRunningFF.Text = "is running";
            // 
            // labelControl5
            // 
            this.labelControl5.Appearance.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelControl5.Appearance.Options.UseFont = true;
            this.labelControl5.Location = new System.Drawing.Point(74, 87);
            this.labelControl5.Name = "labelControl5";
            this.labelControl5.Size = new System.Drawing.Size(41, 14);
            this.labelControl5.TabIndex = 20;
            this.labelControl5.Text = "Firefox";
            // 
            // lblRunningIE
            // 
            this.lblRunningIE.Appearance.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblRunningIE.Appearance.Options.UseFont = true;
            this.lblRunningIE.Location = new System.Drawing.Point(74, 53);
            this.lblRunningIE.Name = "lblRunningIE";
            this.lblRunningIE.Size = new System.Drawing.Size(52, 14);
            this.lblRunningIE.TabIndex = 19;
            this.lblRunningIE.Text = "is running";
            // 
            // labelControl2
            // 
            this.labelControl2.Appearance.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelControl2.Appearance.Options.UseFont = true;
            this.labelControl2.Location = new System.Drawing.Point(74, 37);
            this.labelControl2.Name = "labelControl2";
            this.labelControl2.Size = new System.Drawing.Size(106, 14);
            this.labelControl2.TabIndex = 18;
            this.labelControl2.Text = "Internet Explorer";
            // 
            // picFF
            // 
            this.picFF.EditValue = global::BrowserMaske.Properties.Resources.Firefox_small;
            this.picFF.Enabled = false;
            this.picFF.Location = new System.Drawing.Point(3, 81);
            this.picFF.Name = "picFF";
            this.picFF.Properties.AllowFocused = false;
            this.picFF.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.picFF.Properties.Appearance.Options.UseBackColor = true;
            this.picFF.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.picFF.Properties.PictureAlignment = System.Drawing.ContentAlignment.TopCenter;
            this.picFF.Properties.ShowMenu = false;
            this.picFF.Size = new System.Drawing.Size(65, 46);
            this.picFF.TabIndex = 17;
            // 
            // picIE
            // 
            this.picIE.EditValue = global::BrowserMaske.Properties.Resources.ie_logo_small;
            this.picIE.Enabled = false;
            this.picIE.Location = new System.Drawing.Point(3, 29);
            this.picIE.Name = "picIE";
            this.picIE.Properties.AllowFocused = false;
            this.picIE.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.picIE.Properties.Appearance.Options.UseBackColor = true;
            this.picIE.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.picIE.Properties.PictureAlignment = System.Drawing.ContentAlignment.TopCenter;
            this.picIE.Properties.ShowMenu = false;
            this.picIE.Size = new System.Drawing.Size(65, 46);
            this.picIE.TabIndex = 16;
            // 
            // picCH
            // 
            this.picCH.EditValue = global::BrowserMaske.Properties.Resources.Chrome_small;
            this.picCH.Enabled = false;
            this.picCH.Location = new System.Drawing.Point(3, 133);
            this.picCH.Name = "picCH";
            this.picCH.Properties.AllowFocused = false;
            this.picCH.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.picCH.Properties.Appearance.Options.UseBackColor = true;
            this.picCH.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.picCH.Properties.PictureAlignment = System.Drawing.ContentAlignment.TopCenter;
            this.picCH.Properties.ShowMenu = false;
            this.picCH.Size = new System.Drawing.Size(65, 46);
            this.picCH.TabIndex = 15;
            // 
            // lblWatching
            // 
            this.lblWatching.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblWatching.Appearance.Options.UseFont = true;
            this.lblWatching.Appearance.Options.UseTextOptions = true;
            this.lblWatching.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near;
            this.lblWatching.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.lblWatching.Location = new System.Drawing.Point(12, 0);
            this.lblWatching.Name = "lblWatching";
            this.lblWatching.Size = new System.Drawing.Size(177, 16);
            this.lblWatching.TabIndex = 14;
            this.lblWatching.Text = "Watching these browsers:";
            // 
            // pictureEdit4
            // 
            this.pictureEdit4.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.pictureEdit4.EditValue = global::BrowserMaske.Properties.Resources.littleman;
            this.pictureEdit4.Location = new System.Drawing.Point(12, 212);
            this.pictureEdit4.Name = "pictureEdit4";
            this.pictureEdit4.Properties.AllowFocused = false;
            this.pictureEdit4.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.pictureEdit4.Properties.Appearance.Options.UseBackColor = true;
            this.pictureEdit4.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.pictureEdit4.Properties.PictureAlignment = System.Drawing.ContentAlignment.TopCenter;
            this.pictureEdit4.Properties.ShowMenu = false;
            this.pictureEdit4.Size = new System.Drawing.Size(90, 86);
            this.pictureEdit4.TabIndex = 26;
            // 
            // imageList1
            // 
            this.imageList1.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageList1.ImageStream")));
            this.imageList1.TransparentColor = System.Drawing.Color.Transparent;
            this.imageList1.Images.SetKeyName(0, "agt_softwareD_small.png");
            this.imageList1.Images.SetKeyName(1, "Available.png");
            this.imageList1.Images.SetKeyName(2, "Chrome_small.png");
            this.imageList1.Images.SetKeyName(3, "Firefox_small.png");
            this.imageList1.Images.SetKeyName(4, "IE_small.png");
            // 
            // BrowserMaskUserControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.pictureEdit4);
            this.Controls.Add(this.lblActions);
            this.Controls.Add(this.imageListBoxControl);
            this.Controls.Add(this.lblRunningCH);
            this.Controls.Add(this.labelControl7);
            this.Controls.Add(this.lblRunningFF);
            this.Controls.Add(this.labelControl5);
            this.Controls.Add(this.lblRunningIE);
            this.Controls.Add(this.labelControl2);
            this.Controls.Add(this.picFF);
            this.Controls.Add(this.picIE);
            this.Controls.Add(this.picCH);
            this.Controls.Add(this.lblWatching);
            this.Name = "BrowserMaskUserControl";
            this.Size = new System.Drawing.Size(577, 320);
            this.Load += new System.EventHandler(this.BrowserMaskUserControl_Load);
            ((System.ComponentModel.ISupportInitialize)(this.imageListBoxControl)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picFF.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picIE.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picCH.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureEdit4.Properties)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private DevExpress.XtraEditors.LabelControl lblActions;
        private DevExpress.XtraEditors.ImageListBoxControl imageListBoxControl;
        private DevExpress.XtraEditors.LabelControl lblRunningCH;
        private DevExpress.XtraEditors.LabelControl labelControl7;
        private DevExpress.XtraEditors.LabelControl lblRunningFF;
        private DevExpress.XtraEditors.LabelControl labelControl5;
        private DevExpress.XtraEditors.LabelControl lblRunningIE;
        private DevExpress.XtraEditors.LabelControl labelControl2;
        private DevExpress.XtraEditors.PictureEdit picFF;
        private DevExpress.XtraEditors.PictureEdit picIE;
        private DevExpress.XtraEditors.PictureEdit picCH;
        private DevExpress.XtraEditors.LabelControl lblWatching;
        private System.Windows.Forms.ImageList imageList1;
        private DevExpress.XtraEditors.PictureEdit pictureEdit4;

    }
}
