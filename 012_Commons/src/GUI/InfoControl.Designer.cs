namespace Commons.GUI
{
    partial class InfoControl
    {
        /// <summary> 
        /// Erforderliche Designervariable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// Verwendete Ressourcen bereinigen.
        /// </summary>
        /// <param name="disposing">True, wenn verwaltete Ressourcen gelöscht werden sollen; andernfalls False.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Vom Komponenten-Designer generierter Code

        /// <summary> 
        /// Erforderliche Methode für die Designerunterstützung. 
        /// Der Inhalt der Methode darf nicht mit dem Code-Editor geändert werden.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.XlblText = new DevExpress.XtraEditors.LabelControl();
            this.XlblDescr = new DevExpress.XtraEditors.LabelControl();
            this.grpInfo = new DevExpress.XtraEditors.GroupControl();
            this.XpicLogo = new System.Windows.Forms.PictureBox();
            this.defaultLookAndFeel1 = new DevExpress.LookAndFeel.DefaultLookAndFeel(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.grpInfo)).BeginInit();
            this.grpInfo.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.XpicLogo)).BeginInit();
            this.SuspendLayout();
            // 
            // XlblText
            // 
            this.XlblText.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.XlblText.Appearance.Options.UseFont = true;
            this.XlblText.Location = new System.Drawing.Point(72, 27);
            this.XlblText.Name = "XlblText";
            this.XlblText.Size = new System.Drawing.Size(53, 16);
            this.XlblText.TabIndex = 1;
            this.XlblText.Text = "XlblText";
            // 
            // XlblDescr
            // 
            this.XlblDescr.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.XlblDescr.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.XlblDescr.Appearance.Options.UseFont = true;
            this.XlblDescr.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.XlblDescr.Location = new System.Drawing.Point(72, 49);
            this.XlblDescr.Name = "XlblDescr";
            this.XlblDescr.Size = new System.Drawing.Size(513, 32);
            this.XlblDescr.TabIndex = 2;
            this.XlblDescr.Text = "XlblDescr";
            // 
            // grpInfo
            // 
            this.grpInfo.AppearanceCaption.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.grpInfo.AppearanceCaption.Options.UseFont = true;
            this.grpInfo.Controls.Add(this.XlblDescr);
            this.grpInfo.Controls.Add(this.XlblText);
            this.grpInfo.Controls.Add(this.XpicLogo);
            this.grpInfo.Dock = System.Windows.Forms.DockStyle.Fill;
            this.grpInfo.Location = new System.Drawing.Point(0, 0);
            this.grpInfo.Name = "grpInfo";
            this.grpInfo.Size = new System.Drawing.Size(656, 119);
            this.grpInfo.TabIndex = 7;
            this.grpInfo.Text = "XgrpInfo";
            // 
            // XpicLogo
            // 
            this.XpicLogo.Image = global::Commons.Properties.Resources.info;
            this.XpicLogo.Location = new System.Drawing.Point(11, 23);
            this.XpicLogo.Name = "XpicLogo";
            this.XpicLogo.Size = new System.Drawing.Size(42, 48);
            this.XpicLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.XpicLogo.TabIndex = 0;
            this.XpicLogo.TabStop = false;
            // 
            // defaultLookAndFeel1
            // 
            this.defaultLookAndFeel1.LookAndFeel.SkinName = "Office 2007 Blue";
            // 
            // InfoControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.grpInfo);
            this.Name = "InfoControl";
            this.Size = new System.Drawing.Size(656, 119);
            ((System.ComponentModel.ISupportInitialize)(this.grpInfo)).EndInit();
            this.grpInfo.ResumeLayout(false);
            this.grpInfo.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.XpicLogo)).EndInit();
            this.ResumeLayout(false);

        }
        #endregion

        private DevExpress.XtraEditors.LabelControl XlblText;
        private DevExpress.XtraEditors.LabelControl XlblDescr;
        private DevExpress.XtraEditors.GroupControl grpInfo;
        private DevExpress.LookAndFeel.DefaultLookAndFeel defaultLookAndFeel1;
        private System.Windows.Forms.PictureBox XpicLogo;
    }
}
