namespace Commons.GUI
{
    partial class StateIconControl
    {

        private System.ComponentModel.IContainer components;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        private void InitializeComponent()
        {
            this.pbxIcon = new DevExpress.XtraEditors.PictureEdit();
            ((System.ComponentModel.ISupportInitialize)(this.pbxIcon.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // pbxIcon
            // 
            this.pbxIcon.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pbxIcon.EditValue = global::Commons.Properties.Resources.indicator;
            this.pbxIcon.ImeMode = System.Windows.Forms.ImeMode.Off;
            this.pbxIcon.Location = new System.Drawing.Point(0, 0);
            this.pbxIcon.Name = "pbxIcon";
            this.pbxIcon.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.pbxIcon.Properties.Appearance.Options.UseBackColor = true;
            this.pbxIcon.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.pbxIcon.Properties.ShowMenu = false;
            this.pbxIcon.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze;
            this.pbxIcon.Size = new System.Drawing.Size(28, 28);
            this.pbxIcon.TabIndex = 0;
            this.pbxIcon.Enter += new System.EventHandler(this.pbxIcon_Enter);
            this.pbxIcon.MouseLeave += new System.EventHandler(this.pbxIcon_MouseLeave);
            this.pbxIcon.MouseHover += new System.EventHandler(this.pbxIcon_MouseHover);

            // 
            // Icon_Control
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.Transparent;
            this.Controls.Add(this.pbxIcon);
            this.ImeMode = System.Windows.Forms.ImeMode.Off;
            this.Name = "Icon_Control";
            this.Size = new System.Drawing.Size(28, 28);
            ((System.ComponentModel.ISupportInitialize)(this.pbxIcon.Properties)).EndInit();
            this.ResumeLayout(false);

        }
        #endregion

        private DevExpress.XtraEditors.PictureEdit pbxIcon;
    }
}
