namespace DalsaBex.Forms
{
    partial class EnableTestPeriodForm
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
            this.btnClose = new DevExpress.XtraEditors.SimpleButton();
            this.picBoxLogo = new System.Windows.Forms.PictureBox();
            this.enableTestPeriodControl1 = new DalsaBex.Controls.EnableTestPeriodControl();
            this.panel1 = new System.Windows.Forms.Panel();
            ((System.ComponentModel.ISupportInitialize)(this.picBoxLogo)).BeginInit();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // btnClose
            // 
            this.btnClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.btnClose.Image = global::DalsaBex.Properties.Resources.no16;
            this.btnClose.Location = new System.Drawing.Point(396, 6);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new System.Drawing.Size(139, 28);
            this.btnClose.TabIndex = 2;
            this.btnClose.Text = "Beenden";
            this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
            // 
            // picBoxLogo
            // 
            this.picBoxLogo.BackColor = System.Drawing.Color.White;
            this.picBoxLogo.Dock = System.Windows.Forms.DockStyle.Top;
            this.picBoxLogo.Location = new System.Drawing.Point(0, 0);
            this.picBoxLogo.Name = "picBoxLogo";
            this.picBoxLogo.Size = new System.Drawing.Size(547, 0);
            this.picBoxLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage;
            this.picBoxLogo.TabIndex = 3;
            this.picBoxLogo.TabStop = false;
            // 
            // enableTestPeriodControl1
            // 
            this.enableTestPeriodControl1.Affiliate = "testAffiliate";
            this.enableTestPeriodControl1.AppName = "DalsaBexExample";
            this.enableTestPeriodControl1.BackColor = System.Drawing.Color.White;
            this.enableTestPeriodControl1.BuyURL = "vendor.example";
            this.enableTestPeriodControl1.Dock = System.Windows.Forms.DockStyle.Top;
            this.enableTestPeriodControl1.FullPrice = "29,94 €";
            this.enableTestPeriodControl1.Location = new System.Drawing.Point(0, 0);
            this.enableTestPeriodControl1.Name = "enableTestPeriodControl1";
            this.enableTestPeriodControl1.Size = new System.Drawing.Size(547, 318);
            this.enableTestPeriodControl1.TabIndex = 0;
            this.enableTestPeriodControl1.TestDays = 30;
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.btnClose);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel1.Location = new System.Drawing.Point(0, 318);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(547, 40);
            this.panel1.TabIndex = 4;
            // 
            // EnableTestPeriodForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(547, 358);
            this.ControlBox = false;
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.enableTestPeriodControl1);
            this.Controls.Add(this.picBoxLogo);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.Name = "EnableTestPeriodForm";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "123";
            ((System.ComponentModel.ISupportInitialize)(this.picBoxLogo)).EndInit();
            this.panel1.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        private DalsaBex.Controls.EnableTestPeriodControl enableTestPeriodControl1;
        private DevExpress.XtraEditors.SimpleButton btnClose;
        private System.Windows.Forms.PictureBox picBoxLogo;
        private System.Windows.Forms.Panel panel1;
    }
}
