namespace Obrotia.MoneyManager.Help
{
    partial class HelpControl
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
            this.commandLink_Support = new Vista_Api.CommandLink();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.commandLink_Manual = new Vista_Api.CommandLink();
            this.xtraTabControl1 = new DevExpress.XtraTab.XtraTabControl();
            this.xtraTabPage1 = new DevExpress.XtraTab.XtraTabPage();
            this.xtraTabPage2 = new DevExpress.XtraTab.XtraTabPage();
            this.pictureBox2 = new System.Windows.Forms.PictureBox();
            this.commandLink1 = new Vista_Api.CommandLink();
            this.commandLink2 = new Vista_Api.CommandLink();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.xtraTabControl1)).BeginInit();
            this.xtraTabControl1.SuspendLayout();
            this.xtraTabPage1.SuspendLayout();
            this.xtraTabPage2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).BeginInit();
            this.SuspendLayout();
            // 
            // commandLink_Support
            // 
            this.commandLink_Support.BackColor = System.Drawing.Color.White;
            this.commandLink_Support.Description = "You will be redirected to the support website";
            this.commandLink_Support.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.commandLink_Support.Location = new System.Drawing.Point(302, 240);
            this.commandLink_Support.Name = "commandLink_Support";
            this.commandLink_Support.Size = new System.Drawing.Size(460, 72);
            this.commandLink_Support.TabIndex = 0;
            this.commandLink_Support.TabStop = false;
            this.commandLink_Support.Text = "Support";
            this.commandLink_Support.UseVisualStyleBackColor = false;
            this.commandLink_Support.Click += new System.EventHandler(this.commandLink_Support_Click);
            // 
            // pictureBox1
            // 
            this.pictureBox1.BackColor = System.Drawing.Color.Transparent;
            this.pictureBox1.Image = global::Obrotia.MoneyManager.Properties.Resources.Help;
            this.pictureBox1.Location = new System.Drawing.Point(71, 115);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new System.Drawing.Size(187, 200);
            this.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.pictureBox1.TabIndex = 1;
            this.pictureBox1.TabStop = false;
            // 
            // commandLink_Manual
            // 
            this.commandLink_Manual.BackColor = System.Drawing.Color.White;
            this.commandLink_Manual.Description = "The manual will be opend with your standard pdf reader";
            this.commandLink_Manual.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.commandLink_Manual.Location = new System.Drawing.Point(302, 120);
            this.commandLink_Manual.Name = "commandLink_Manual";
            this.commandLink_Manual.Size = new System.Drawing.Size(460, 72);
            this.commandLink_Manual.TabIndex = 0;
            this.commandLink_Manual.TabStop = false;
            this.commandLink_Manual.Text = "Manual";
            this.commandLink_Manual.UseVisualStyleBackColor = false;
            this.commandLink_Manual.Click += new System.EventHandler(this.commandLink_Manual_Click);
            // 
            // xtraTabControl1
            // 
            this.xtraTabControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.xtraTabControl1.Location = new System.Drawing.Point(0, 0);
            this.xtraTabControl1.Name = "xtraTabControl1";
            this.xtraTabControl1.SelectedTabPage = this.xtraTabPage1;
            this.xtraTabControl1.Size = new System.Drawing.Size(978, 465);
            this.xtraTabControl1.TabIndex = 2;
            this.xtraTabControl1.TabPages.AddRange(new DevExpress.XtraTab.XtraTabPage[] {
            this.xtraTabPage1,
            this.xtraTabPage2});
            // 
            // xtraTabPage1
            // 
            this.xtraTabPage1.Controls.Add(this.pictureBox1);
            this.xtraTabPage1.Controls.Add(this.commandLink_Support);
            this.xtraTabPage1.Controls.Add(this.commandLink_Manual);
            this.xtraTabPage1.Name = "xtraTabPage1";
            this.xtraTabPage1.Size = new System.Drawing.Size(972, 439);
            this.xtraTabPage1.Text = "xtraTabPage1";
            // 
            // xtraTabPage2
            // 
            this.xtraTabPage2.Controls.Add(this.pictureBox2);
            this.xtraTabPage2.Controls.Add(this.commandLink1);
            this.xtraTabPage2.Controls.Add(this.commandLink2);
            this.xtraTabPage2.Name = "xtraTabPage2";
            this.xtraTabPage2.Size = new System.Drawing.Size(972, 439);
            this.xtraTabPage2.Text = "xtraTabPage2";
            // 
            // pictureBox2
            // 
            this.pictureBox2.BackColor = System.Drawing.Color.Transparent;
            this.pictureBox2.Image = global::Obrotia.MoneyManager.Properties.Resources.Help;
            this.pictureBox2.Location = new System.Drawing.Point(71, 115);
            this.pictureBox2.Name = "pictureBox2";
            this.pictureBox2.Size = new System.Drawing.Size(187, 200);
            this.pictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.pictureBox2.TabIndex = 4;
            this.pictureBox2.TabStop = false;
            // 
            // commandLink1
            // 
            this.commandLink1.BackColor = System.Drawing.Color.White;
            this.commandLink1.Description = "Zeigt das Video zum Thema Buchungen an";
            this.commandLink1.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.commandLink1.Location = new System.Drawing.Point(331, 115);
            this.commandLink1.Name = "commandLink1";
            this.commandLink1.Size = new System.Drawing.Size(562, 72);
            this.commandLink1.TabIndex = 3;
            this.commandLink1.TabStop = false;
            this.commandLink1.Text = "Einführungsvideo";
            this.commandLink1.UseVisualStyleBackColor = false;
            this.commandLink1.Click += new System.EventHandler(this.commandLink1_Click);
            // 
            // commandLink2
            // 
            this.commandLink2.BackColor = System.Drawing.Color.White;
            this.commandLink2.Description = "Zeigt das Video zum Thema Online Kontoauszüge an";
            this.commandLink2.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.commandLink2.Location = new System.Drawing.Point(331, 243);
            this.commandLink2.Name = "commandLink2";
            this.commandLink2.Size = new System.Drawing.Size(562, 72);
            this.commandLink2.TabIndex = 2;
            this.commandLink2.TabStop = false;
            this.commandLink2.Text = "Buchungen und Online Banking";
            this.commandLink2.UseVisualStyleBackColor = false;
            this.commandLink2.Click += new System.EventHandler(this.commandLink2_Click);
            // 
            // HelpControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.xtraTabControl1);
            this.Name = "HelpControl";
            this.Size = new System.Drawing.Size(978, 465);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.xtraTabControl1)).EndInit();
            this.xtraTabControl1.ResumeLayout(false);
            this.xtraTabPage1.ResumeLayout(false);
            this.xtraTabPage2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private Vista_Api.CommandLink commandLink_Support;
        private System.Windows.Forms.PictureBox pictureBox1;
        private Vista_Api.CommandLink commandLink_Manual;
        private DevExpress.XtraTab.XtraTabControl xtraTabControl1;
        private DevExpress.XtraTab.XtraTabPage xtraTabPage1;
        private DevExpress.XtraTab.XtraTabPage xtraTabPage2;
        private System.Windows.Forms.PictureBox pictureBox2;
        private Vista_Api.CommandLink commandLink1;
        private Vista_Api.CommandLink commandLink2;
    }
}
