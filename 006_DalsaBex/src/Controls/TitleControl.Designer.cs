namespace DalsaBex.Controls
{
    partial class TitleControl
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

        private void InitializeComponent()
        {
            this.lblWelcome1 = new DevExpress.XtraEditors.LabelControl();
            this.lblWelcomepageTitle = new DevExpress.XtraEditors.LabelControl();
            this.picBoxLogo = new DevExpress.XtraEditors.PictureEdit();
            ((System.ComponentModel.ISupportInitialize)(this.picBoxLogo.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // lblWelcome1
            // 
            this.lblWelcome1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblWelcome1.Appearance.Font = new System.Drawing.Font("Segoe UI", 12F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblWelcome1.Appearance.ForeColor = System.Drawing.SystemColors.HotTrack;
            this.lblWelcome1.Appearance.Options.UseFont = true;
            this.lblWelcome1.Appearance.Options.UseForeColor = true;
            this.lblWelcome1.Appearance.Options.UseTextOptions = true;
            this.lblWelcome1.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top;
            this.lblWelcome1.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap;
            this.lblWelcome1.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None;
            this.lblWelcome1.Location = new System.Drawing.Point(68, 38);
            this.lblWelcome1.Name = "lblWelcome1";
            this.lblWelcome1.Size = new System.Drawing.Size(281, 37);
            this.lblWelcome1.TabIndex = 69;
            this.lblWelcome1.Text = "Vollversion kaufen für nur 29,95€";
            // 
            // lblWelcomepageTitle
            // 
            this.lblWelcomepageTitle.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblWelcomepageTitle.Appearance.Font = new System.Drawing.Font("Segoe UI", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblWelcomepageTitle.Appearance.ForeColor = System.Drawing.SystemColors.HotTrack;
            this.lblWelcomepageTitle.Appearance.Options.UseFont = true;
            this.lblWelcomepageTitle.Appearance.Options.UseForeColor = true;
            this.lblWelcomepageTitle.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.lblWelcomepageTitle.Location = new System.Drawing.Point(68, 14);
            this.lblWelcomepageTitle.Name = "lblWelcomepageTitle";
            this.lblWelcomepageTitle.Size = new System.Drawing.Size(281, 25);
            this.lblWelcomepageTitle.TabIndex = 68;
            this.lblWelcomepageTitle.Text = "CryptBox";
            // 
            // picBoxLogo
            // 
            this.picBoxLogo.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left)));
            this.picBoxLogo.EditValue = global::DalsaBex.Properties.Resources.cb1_128;
            this.picBoxLogo.Location = new System.Drawing.Point(3, 3);
            this.picBoxLogo.Name = "picBoxLogo";
            this.picBoxLogo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.picBoxLogo.Properties.LookAndFeel.SkinName = "Blue";
            this.picBoxLogo.Properties.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat;
            this.picBoxLogo.Properties.LookAndFeel.UseDefaultLookAndFeel = false;
            this.picBoxLogo.Properties.LookAndFeel.UseWindowsXPTheme = true;
            this.picBoxLogo.Properties.PictureAlignment = System.Drawing.ContentAlignment.TopCenter;
            this.picBoxLogo.Properties.ReadOnly = true;
            this.picBoxLogo.Properties.ShowMenu = false;
            this.picBoxLogo.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze;
            this.picBoxLogo.Size = new System.Drawing.Size(59, 60);
            this.picBoxLogo.TabIndex = 71;
            // 
            // TitleControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.Controls.Add(this.picBoxLogo);
            this.Controls.Add(this.lblWelcome1);
            this.Controls.Add(this.lblWelcomepageTitle);
            this.Name = "TitleControl";
            this.Size = new System.Drawing.Size(352, 78);
            ((System.ComponentModel.ISupportInitialize)(this.picBoxLogo.Properties)).EndInit();
            this.ResumeLayout(false);
        }

        private DevExpress.XtraEditors.LabelControl lblWelcome1;
        private DevExpress.XtraEditors.LabelControl lblWelcomepageTitle;
        private DevExpress.XtraEditors.PictureEdit picBoxLogo;
    }
}
