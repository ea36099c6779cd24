namespace DalsaBex.Controls
{
    partial class EnableTestPeriodControl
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
            System.ComponentModel.ComponentResourceManager resources = new global::DalsaBex.Properties.BlankResources(typeof(EnableTestPeriodControl));
            this.btnEnable30DaysVersion = new Vista_Api.CommandLink();
            this.btnBuyFullVersion = new Vista_Api.CommandLink();
            this.lblTitle = new System.Windows.Forms.Label();
            this.lbl30DaysText = new DevExpress.XtraEditors.LabelControl();
            this.pictureEdit2 = new DevExpress.XtraEditors.PictureEdit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureEdit2.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // btnEnable30DaysVersion
            // 
            this.btnEnable30DaysVersion.BackColor = System.Drawing.Color.White;
            this.btnEnable30DaysVersion.Description = "Testen Sie AntiBrowserSpy 30 Tage lang kostenfrei. Klicken Sie hier, um eine 30-Tage Lizenz anzufordern oder einzugeben.";
            this.btnEnable30DaysVersion.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.btnEnable30DaysVersion.Location = new System.Drawing.Point(24, 207);
            this.btnEnable30DaysVersion.Name = "btnEnable30DaysVersion";
            this.btnEnable30DaysVersion.Size = new System.Drawing.Size(472, 74);
            this.btnEnable30DaysVersion.TabIndex = 75;
            this.btnEnable30DaysVersion.TabStop = false;
            this.btnEnable30DaysVersion.Text = "30-Tage-Vollversion freischalten";
            this.btnEnable30DaysVersion.UseVisualStyleBackColor = true;
            this.btnEnable30DaysVersion.Click += new System.EventHandler(this.btnEnable30DaysVersion_Click);
            // 
            // btnBuyFullVersion
            // 
            this.btnBuyFullVersion.BackColor = System.Drawing.Color.White;
            this.btnBuyFullVersion.Description = "Volle Power: Komplette Vollversion ohne Einschränkungen. Jetzt online kaufen. Mit Sofortlieferung.";
            this.btnBuyFullVersion.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.btnBuyFullVersion.Location = new System.Drawing.Point(24, 128);
            this.btnBuyFullVersion.Name = "btnBuyFullVersion";
            this.btnBuyFullVersion.Size = new System.Drawing.Size(472, 73);
            this.btnBuyFullVersion.TabIndex = 76;
            this.btnBuyFullVersion.TabStop = false;
            this.btnBuyFullVersion.Text = "Jetzt Vollversion kaufen: 29,95 €";
            this.btnBuyFullVersion.UseVisualStyleBackColor = true;
            this.btnBuyFullVersion.Click += new System.EventHandler(this.btnBuyFullVersion_Click);
            // 
            // lblTitle
            // 
            this.lblTitle.AutoSize = true;
            this.lblTitle.Font = new System.Drawing.Font("Segoe UI", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblTitle.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(21)))), ((int)(((byte)(28)))), ((int)(((byte)(85)))));
            this.lblTitle.Location = new System.Drawing.Point(19, 11);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new System.Drawing.Size(286, 25);
            this.lblTitle.TabIndex = 79;
            this.lblTitle.Text = "30-Tage-Vollversion freischalten";
            // 
            // lbl30DaysText
            // 
            this.lbl30DaysText.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lbl30DaysText.Appearance.BackColor = System.Drawing.Color.White;
            this.lbl30DaysText.Appearance.Font = new System.Drawing.Font("Segoe UI", 9F);
            this.lbl30DaysText.Appearance.Options.UseBackColor = true;
            this.lbl30DaysText.Appearance.Options.UseFont = true;
            this.lbl30DaysText.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.lbl30DaysText.Location = new System.Drawing.Point(38, 39);
            this.lbl30DaysText.Name = "lbl30DaysText";
            this.lbl30DaysText.Size = new System.Drawing.Size(386, 30);
            this.lbl30DaysText.TabIndex = 77;
            this.lbl30DaysText.Text = "This is a fully functional version of CryptBox. It can be used for 30 days. You can get your unlock code ckicking on the button below.";
            // 
            // pictureEdit2
            // 
            this.pictureEdit2.EditValue = resources.GetObject("pictureEdit2.EditValue");
            this.pictureEdit2.Location = new System.Drawing.Point(430, 20);
            this.pictureEdit2.Name = "pictureEdit2";
            this.pictureEdit2.Properties.Appearance.BackColor = System.Drawing.Color.White;
            this.pictureEdit2.Properties.Appearance.Options.UseBackColor = true;
            this.pictureEdit2.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.pictureEdit2.Properties.ShowMenu = false;
            this.pictureEdit2.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze;
            this.pictureEdit2.Size = new System.Drawing.Size(124, 92);
            this.pictureEdit2.TabIndex = 78;
            // 
            // EnableTestPeriodControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.Controls.Add(this.lblTitle);
            this.Controls.Add(this.lbl30DaysText);
            this.Controls.Add(this.pictureEdit2);
            this.Controls.Add(this.btnBuyFullVersion);
            this.Controls.Add(this.btnEnable30DaysVersion);
            this.Name = "EnableTestPeriodControl";
            this.Size = new System.Drawing.Size(548, 303);
            ((System.ComponentModel.ISupportInitialize)(this.pictureEdit2.Properties)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private Vista_Api.CommandLink btnEnable30DaysVersion;
        private Vista_Api.CommandLink btnBuyFullVersion;
        private System.Windows.Forms.Label lblTitle;
        private DevExpress.XtraEditors.LabelControl lbl30DaysText;
        private DevExpress.XtraEditors.PictureEdit pictureEdit2;
    }
}
