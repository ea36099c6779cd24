using System.Drawing;
using System.Windows.Forms;
namespace Commons.GUI
{
    partial class SplashScreen
    {

        private System.ComponentModel.IContainer components;

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(SplashScreen));
            this.statusPictureBox = new System.Windows.Forms.PictureBox();
            this.timer3 = new System.Windows.Forms.Timer(this.components);
            this.labelVersion = new DevExpress.XtraEditors.LabelControl();
            this.pcbCopyright = new DevExpress.XtraEditors.PictureEdit();
            this.labelBeta = new DevExpress.XtraEditors.LabelControl();
            this.labelRestore = new DevExpress.XtraEditors.LabelControl();
            this.pcbCB = new System.Windows.Forms.PictureBox();
            ((System.ComponentModel.ISupportInitialize)(this.statusPictureBox)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pcbCopyright.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pcbCB)).BeginInit();
            this.SuspendLayout();
            // 
            // statusPictureBox
            // 
            this.statusPictureBox.Dock = System.Windows.Forms.DockStyle.Fill;
            this.statusPictureBox.Image = ((System.Drawing.Image)(resources.GetObject("statusPictureBox.Image")));
            this.statusPictureBox.Location = new System.Drawing.Point(0, 0);
            this.statusPictureBox.Name = "statusPictureBox";
            this.statusPictureBox.Size = new System.Drawing.Size(427, 182);
            this.statusPictureBox.TabIndex = 0;
            this.statusPictureBox.TabStop = false;
            this.statusPictureBox.Click += new System.EventHandler(this.SplashScreen_Click);
            // 
            // timer3
            // 
            this.timer3.Interval = 12;
            this.timer3.Tick += new System.EventHandler((object sender, System.EventArgs _e) =>
            {
                if (Opacity >= 0.95 && !kapan)
                {
                    timer3.Enabled = false;
                }

                if (kapan && Opacity <= 0.05)
                {
                    Close();
                    return;
                }
                else
                {
                    if (!kapan)
                    {
                        Opacity += 0.03;
                    }
                    else
                    {
                        Opacity -= 0.03;
                    }
                }

                Activate();
            });

            // 
            // labelVersion
            // 
            this.labelVersion.Appearance.BackColor = System.Drawing.Color.White;
            this.labelVersion.Appearance.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold);
            this.labelVersion.Appearance.Options.UseBackColor = true;
            this.labelVersion.Appearance.Options.UseFont = true;
            this.labelVersion.LineColor = Color.Transparent;
            this.labelVersion.Location = new System.Drawing.Point(34, 141);
            this.labelVersion.Name = "labelVersion";
            this.labelVersion.Size = new System.Drawing.Size(50, 16);
            this.labelVersion.TabIndex = 1;
            this.labelVersion.Text = "Version";
            // 
            // pcbCopyright
            // 
            this.pcbCopyright.EditValue = ((object)(resources.GetObject("pcbCopyright.EditValue")));
            this.pcbCopyright.Location = new System.Drawing.Point(0, 133);
            this.pcbCopyright.Name = "pcbCopyright";
            this.pcbCopyright.Properties.Appearance.BackColor = System.Drawing.Color.White;
            this.pcbCopyright.Properties.Appearance.Options.UseBackColor = true;
            this.pcbCopyright.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.pcbCopyright.Properties.ShowMenu = false;
            this.pcbCopyright.Size = new System.Drawing.Size(30, 26);
            this.pcbCopyright.TabIndex = 2;
            // 
            // labelRestore
            // 
            this.labelRestore.Appearance.BackColor = System.Drawing.Color.White;
            this.labelRestore.Appearance.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold);
            this.labelRestore.Appearance.Options.UseBackColor = true;
            this.labelRestore.Appearance.Options.UseFont = true;
            this.labelRestore.LineColor = Color.Transparent;
            this.labelRestore.Location = new System.Drawing.Point(112, 141);
            this.labelRestore.Name = "labelCopiryght";
            this.labelRestore.Size = new System.Drawing.Size(75, 16);
            this.labelRestore.TabIndex = 4;
            this.labelRestore.Text = "Copyright";
            // 
            // labelBeta
            // 
            this.labelBeta.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.labelBeta.Appearance.Font = new System.Drawing.Font("Arial", 27.75F, FontStyle.Bold);
            this.labelBeta.Appearance.ForeColor = System.Drawing.Color.Maroon;
            this.labelBeta.Appearance.Options.UseBackColor = true;
            this.labelBeta.Appearance.Options.UseFont = true;
            this.labelBeta.Appearance.Options.UseForeColor = true;
            this.labelBeta.Location = new System.Drawing.Point(112, 112);
            this.labelBeta.Name = "labelBeta";
            this.labelBeta.Size = new System.Drawing.Size(96, 45);
            this.labelBeta.TabIndex = 3;
            this.labelBeta.Text = "BETA";
            this.labelBeta.Visible = false;

            // 
            // pcbCB
            // 
            this.pcbCB.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pcbCB.Image = ((System.Drawing.Image)Properties.Resources.splashCB);
            this.pcbCB.Location = new System.Drawing.Point(0, 0);
            this.pcbCB.Name = "pcbCB";
            this.pcbCB.Size = new System.Drawing.Size(427, 182);
            this.pcbCB.TabIndex = 5;
            this.pcbCB.TabStop = false;
            this.Appearance.BackColor = System.Drawing.Color.Red;
            this.Appearance.Options.UseBackColor = true;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(427, 182);
            this.Controls.Add(this.labelBeta);
            this.Controls.Add(this.labelRestore);
            this.Controls.Add(this.pcbCopyright);
            this.Controls.Add(this.labelVersion);
            this.Controls.Add(this.statusPictureBox);
            this.Controls.Add(this.pcbCB);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "SplashScreen";
            this.Opacity = 0.01D;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "SplashScreen";
            this.TopMost = true;
            this.TransparencyKey = System.Drawing.Color.Red;
            ((System.ComponentModel.ISupportInitialize)(this.statusPictureBox)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pcbCopyright.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pcbCB)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }



        #endregion

        private DevExpress.XtraEditors.LabelControl labelVersion;
        private DevExpress.XtraEditors.PictureEdit pcbCopyright;
        private DevExpress.XtraEditors.LabelControl labelBeta;
        private DevExpress.XtraEditors.LabelControl labelRestore;
        private PictureBox pcbCB;

    }
}
