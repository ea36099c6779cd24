namespace DalsaBex.Forms
{
    partial class UpgradeForm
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
            System.ComponentModel.ComponentResourceManager resources = new global::DalsaBex.Properties.BlankResources(typeof(UpgradeForm));
            this.btnClose = new DevExpress.XtraEditors.SimpleButton();
            this.upgradeControl1 = new DalsaBex.Controls.UpgradeControl();
            this.SuspendLayout();
            // 
            // btnClose
            // 
            this.btnClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnClose.Image = global::DalsaBex.Properties.Resources.no_24;
            this.btnClose.Location = new System.Drawing.Point(564, 282);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(175, 36);
            this.btnClose.TabIndex = 1;
            this.btnClose.Text = "No thanks";
            // 
            // upgradeControl1
            // 
            this.upgradeControl1.BackColor = System.Drawing.Color.White;
            this.upgradeControl1.Dock = System.Windows.Forms.DockStyle.Top;
            this.upgradeControl1.Location = new System.Drawing.Point(0, 0);
            this.upgradeControl1.Name = "upgradeControl1";
            this.upgradeControl1.ShowAddressControl = true;
            this.upgradeControl1.Size = new System.Drawing.Size(751, 276);
            this.upgradeControl1.TabIndex = 0;
            // 
            // UpgradeForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(751, 325);
            this.Controls.Add(this.btnClose);
            this.Controls.Add(this.upgradeControl1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.Name = "UpgradeForm";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "UpgradeForm";
            this.ResumeLayout(false);
        }

        private DalsaBex.Controls.UpgradeControl upgradeControl1;
        private DevExpress.XtraEditors.SimpleButton btnClose;
    }
}
