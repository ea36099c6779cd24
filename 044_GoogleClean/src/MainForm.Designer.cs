namespace GoogleClean
{
	using System.Drawing;
	using System.Windows.Forms;
	using AlteRex.GUI.AgsConfig;
	using DevExpress.LookAndFeel;

    partial class MainForm
    {
		private System.ComponentModel.IContainer components;
        private System.Windows.Forms.ToolStrip toolStrip;
        private System.Windows.Forms.Panel panel;
        private ToolStripButton btnSettings;
        private DefaultLookAndFeel defaultLookAndFeel1;
        private ToolStripDropDownButton btnHelp;
        private ToolStripMenuItem toolStripWebsite;
        private ToolStripMenuItem toolStripNewsletter;
        private ToolStripMenuItem mailToolStripMail;
        private Timer timerCloseApplication;
        private ToolStripMenuItem updateCheckToolStripMenuItem;
        private ToolStripButton btnLogfile;
        private ToolStripMenuItem infoToolStripMenuItem;
        private ToolStripButton btnGetPro;
        private ToolStripMenuItem toolStripManual;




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
			this.components = new System.ComponentModel.Container();
			var resources = new global::AlteRex.Properties.BlankResources(typeof(MainForm));
			this.toolStrip = new ToolStrip();
			this.btnHelp = new ToolStripDropDownButton();
			this.toolStripManual = new ToolStripMenuItem();
			this.toolStripWebsite = new ToolStripMenuItem();
			this.toolStripNewsletter = new ToolStripMenuItem();
			this.mailToolStripMail = new ToolStripMenuItem();
			this.updateCheckToolStripMenuItem = new ToolStripMenuItem();
			this.infoToolStripMenuItem = new ToolStripMenuItem();
			this.btnSettings = new ToolStripButton();
			this.btnLogfile = new ToolStripButton();
			this.btnGetPro = new ToolStripButton();
			this.panel = new Panel();
			this.defaultLookAndFeel1 = new DefaultLookAndFeel(this.components);
			this.timerCloseApplication = new Timer(this.components);
			this.toolStrip.SuspendLayout();
			this.SuspendLayout();
			// 
			// toolStrip
			// 
			this.toolStrip.Items.AddRange(new ToolStripItem[]{
            this.btnHelp,
            this.btnSettings,
            this.btnLogfile,
			this.btnGetPro});
			this.toolStrip.Location = new Point(0, 0);
			this.toolStrip.Name = "toolStrip";
			this.toolStrip.Size = new Size(886, 25);
			this.toolStrip.TabIndex = 1;
			this.toolStrip.Text = "toolStrip1";
			// 
			// btnHelp
			// 
			this.btnHelp.Alignment = ToolStripItemAlignment.Right;
			this.btnHelp.AutoToolTip = false;

			this.btnHelp.DropDownItems.AddRange(new ToolStripItem[]{
			this.toolStripManual,
			this.toolStripWebsite,
            this.toolStripNewsletter,
            this.mailToolStripMail,
			this.updateCheckToolStripMenuItem,
			this.infoToolStripMenuItem});
			this.btnHelp.Image = global::GoogleClean.Properties.Resources.help;
			this.btnHelp.ImageTransparentColor = Color.Magenta;
			this.btnHelp.Name = "btnHelp";
			this.btnHelp.Size = new Size(42, 22);
			this.btnHelp.Text = "  ";


			// 
			// toolStripManual
			// 
			this.toolStripManual.Image = global::GoogleClean.Properties.Resources.document;
			this.toolStripManual.Name = "toolStripManual";
			this.toolStripManual.Size = new Size(178, 22);
			this.toolStripManual.Text = "Handbook";
			this.toolStripManual.Click += new System.EventHandler(this.toolStripManual_Click);
			// 
			// toolStripWebsite
			// 
			this.toolStripWebsite.Image = global::GoogleClean.Properties.Resources.internet;
			this.toolStripWebsite.Name = "toolStripWebsite";
			this.toolStripWebsite.Size = new Size(178, 22);
			this.toolStripWebsite.Text = "Website";
			this.toolStripWebsite.Click += new System.EventHandler(this.toolStripWebsite_Click);
			// 
			// toolStripNewsletter
			// 
			this.toolStripNewsletter.Image = global::GoogleClean.Properties.Resources.newspaper_go;
			this.toolStripNewsletter.Name = "toolStripNewsletter";
			this.toolStripNewsletter.Size = new Size(178, 22);
			this.toolStripNewsletter.Text = "Newsletter";
			this.toolStripNewsletter.Click += new System.EventHandler(this.toolStripNewsletter_Click);
			// 
			// mailToolStripMail
			// 
			this.mailToolStripMail.Image = global::GoogleClean.Properties.Resources.mail_blue_new;
			this.mailToolStripMail.Name = "mailToolStripMail";
			this.mailToolStripMail.Size = new Size(178, 22);
			this.mailToolStripMail.Text = "Mail                           ";
			this.mailToolStripMail.Click += new System.EventHandler(this.mailToolStripMail_Click);
			// 
			// updateCheckToolStripMenuItem
			// 
			this.updateCheckToolStripMenuItem.Image = global::GoogleClean.Properties.Resources.agt_upgrade_misc;
			this.updateCheckToolStripMenuItem.Name = "updateCheckToolStripMenuItem";
			this.updateCheckToolStripMenuItem.Size = new Size(178, 22);
			this.updateCheckToolStripMenuItem.Text = "Update Check";
			this.updateCheckToolStripMenuItem.Click += new System.EventHandler(this.CheckForUpdates);
			// 
			// infoToolStripMenuItem
			// 
			this.infoToolStripMenuItem.Name = "infoToolStripMenuItem";
			this.infoToolStripMenuItem.Size = new Size(178, 22);
			this.infoToolStripMenuItem.Text = "Info";
			this.infoToolStripMenuItem.Click += new System.EventHandler(this.infoToolStripMenuItem_Click);
			// 
			// btnSettings
			// 
			this.btnSettings.Alignment = ToolStripItemAlignment.Right;
			this.btnSettings.Image = global::GoogleClean.Properties.Resources.Settings_24;
			this.btnSettings.ImageTransparentColor = Color.Magenta;
			this.btnSettings.Name = "btnSettings";
			this.btnSettings.Padding = new Padding(0, 0, 20, 0);
			this.btnSettings.Size = new Size(89, 22);
			this.btnSettings.Text = "Settings";
			this.btnSettings.Click += new System.EventHandler(this.btnSettings_Click);
			// 
			// btnLogfile
			// 
			this.btnLogfile.DisplayStyle = ToolStripItemDisplayStyle.Text;
			this.btnLogfile.Image = ((System.Drawing.Image)(resources.GetObject("btnLogfile.Image")));
			this.btnLogfile.ImageTransparentColor = Color.Magenta;
			this.btnLogfile.Name = "btnLogfile";
			this.btnLogfile.Size = new Size(108, 22);
			this.btnLogfile.Text = "betaversion logfile";
			this.btnLogfile.Visible = false;
			this.btnLogfile.Click += new System.EventHandler(this.btnLogfile_Click);
			// 
			// btnGetPro
			// 
			this.btnGetPro.Alignment = ToolStripItemAlignment.Right;
			this.btnGetPro.Image = global::GoogleClean.Properties.Resources.agt_upgrade_misc;
			this.btnGetPro.ImageTransparentColor = Color.Magenta;
			this.btnGetPro.Name = "btnGetPro";
			this.btnGetPro.Padding = new Padding(0, 0, 20, 0);
			this.btnGetPro.Size = new Size(148, 22);
			this.btnGetPro.Text = "Get the Pro Version";
			this.btnGetPro.Visible = false;
			this.btnGetPro.Click += new System.EventHandler(this.ShowBuyForm);
			// 
			// panel
			// 
			this.panel.BackColor = Color.White;
			this.panel.Dock = DockStyle.Fill;
			this.panel.Location = new Point(0, 25);
			this.panel.Name = "panel";
			this.panel.Size = new Size(886, 645);
			this.panel.TabIndex = 2;
			// 
			// defaultLookAndFeel1
			// 
			this.defaultLookAndFeel1.LookAndFeel.SkinName = "Dark Side";
			// 
			// timerCloseApplication
			// 
			this.timerCloseApplication.Interval = 500;
			this.timerCloseApplication.Tick += new System.EventHandler(this.timerCloseApplication_Tick);
			// 
			// MainForm
			// 
			this.AutoScaleDimensions = new SizeF(6F, 13F);
			this.AutoScaleMode = AutoScaleMode.Font;
			this.ClientSize = new Size(886, 670);
			this.Controls.Add(this.panel);
			this.Controls.Add(this.toolStrip);
			this.FormBorderStyle = FormBorderStyle.Fixed3D;
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.Name = "MainForm";
			this.StartPosition = FormStartPosition.CenterScreen;
			this.Text = "MainForm";
			this.FormClosing += new FormClosingEventHandler(this.MainForm_FormClosing);
			this.Load += new System.EventHandler(this.MainForm_Load);
			this.toolStrip.ResumeLayout(false);
			this.toolStrip.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();

		}
    }
}
