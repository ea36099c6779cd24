namespace AntiBrowserSpy.GUI
{
	using System;
	using System.ComponentModel;
	using System.Drawing;
	using System.Windows.Forms;
	using DevExpress.XtraEditors;

	partial class InfoForm
	{
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;
		private PictureEdit loggo;
		private LabelControl llblNameIntro;
		private LabelControl llblUserTextIntro;
		private LabelControl llblUserManualText;
		private LabelControl llblPluginVersion;
		private LabelControl llblCoreVersion;
		private LinkLabel llinkHomepage;
		private SimpleButton sbutOk;

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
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
			System.ComponentModel.ComponentResourceManager resources = new global::BrowserMaske.Properties.BlankResources(typeof(InfoForm));
			this.loggo = new DevExpress.XtraEditors.PictureEdit();
			this.llblNameIntro = new DevExpress.XtraEditors.LabelControl();
			this.llblUserTextIntro = new DevExpress.XtraEditors.LabelControl();
			this.llblUserManualText = new DevExpress.XtraEditors.LabelControl();
			this.llblPluginVersion = new DevExpress.XtraEditors.LabelControl();
			this.llblCoreVersion = new DevExpress.XtraEditors.LabelControl();
			this.llinkHomepage = new System.Windows.Forms.LinkLabel();
			this.sbutOk = new DevExpress.XtraEditors.SimpleButton();
			((System.ComponentModel.ISupportInitialize)(this.loggo.Properties)).BeginInit();
			this.SuspendLayout();
			// 
			// loggo
			// 
			this.loggo.EditValue = ((object)(resources.GetObject("loggo.EditValue")));
			this.loggo.Location = new System.Drawing.Point(12, 12);
			this.loggo.Name = "loggo";
			this.loggo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
			this.loggo.Properties.Appearance.Options.UseBackColor = true;
			this.loggo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
			this.loggo.Properties.ShowMenu = false;
			this.loggo.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.StretchImage;
			this.loggo.Size = new System.Drawing.Size(123, 132);
			this.loggo.TabIndex = 0;
			// 
			// llblNameIntro
			// 
			this.llblNameIntro.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.llblNameIntro.Appearance.Options.UseFont = true;
			this.llblNameIntro.Location = new System.Drawing.Point(178, 29);
			this.llblNameIntro.Name = "llblNameIntro";
			this.llblNameIntro.Size = new System.Drawing.Size(105, 16);
			this.llblNameIntro.TabIndex = 1;
			this.llblNameIntro.Text = "AntiBrowserSpy";
			// 
			// llblUserTextIntro
			// 
			this.llblUserTextIntro.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.llblUserTextIntro.Appearance.Options.UseFont = true;
			this.llblUserTextIntro.Location = new System.Drawing.Point(178, 51);
			this.llblUserTextIntro.Name = "llblUserTextIntro";
			this.llblUserTextIntro.Size = new System.Drawing.Size(43, 16);
			this.llblUserTextIntro.TabIndex = 2;
			this.llblUserTextIntro.Text = "Version";
			// 
			// llblUserManualText
			// 
			this.llblUserManualText.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.llblUserManualText.Appearance.Options.UseFont = true;
			this.llblUserManualText.Location = new System.Drawing.Point(178, 73);
			this.llblUserManualText.Name = "llblUserManualText";
			this.llblUserManualText.Size = new System.Drawing.Size(27, 16);
			this.llblUserManualText.TabIndex = 3;
			this.llblUserManualText.Text = "0.0.0";
			// 
			// llblPluginVersion
			// 
			this.llblPluginVersion.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.llblPluginVersion.Appearance.Options.UseFont = true;
			this.llblPluginVersion.Location = new System.Drawing.Point(227, 51);
			this.llblPluginVersion.Name = "llblPluginVersion";
			this.llblPluginVersion.Size = new System.Drawing.Size(43, 16);
			this.llblPluginVersion.TabIndex = 4;
			this.llblPluginVersion.Text = "Version";
			// 
			// llblCoreVersion
			// 
			this.llblCoreVersion.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.llblCoreVersion.Appearance.Options.UseFont = true;
			this.llblCoreVersion.Location = new System.Drawing.Point(227, 73);
			this.llblCoreVersion.Name = "llblCoreVersion";
			this.llblCoreVersion.Size = new System.Drawing.Size(27, 16);
			this.llblCoreVersion.TabIndex = 5;
			this.llblCoreVersion.Text = "0.0.0";
			// 
			// llinkHomepage
			// 
			this.llinkHomepage.AutoSize = true;
			this.llinkHomepage.Location = new System.Drawing.Point(12, 140);
			this.llinkHomepage.Name = "llinkHomepage";
			this.llinkHomepage.Size = new System.Drawing.Size(38, 13);
			this.llinkHomepage.TabIndex = 6;
			this.llinkHomepage.TabStop = true;
			this.llinkHomepage.Text = "www.";
			this.llinkHomepage.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.ProgramInfoForm_ProgramHomepageLinkActivated);
			// 
			// sbutOk
			// 
			this.sbutOk.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.sbutOk.Location = new System.Drawing.Point(12, 156);
			this.sbutOk.Name = "sbutOk";
			this.sbutOk.Size = new System.Drawing.Size(341, 43);
			this.sbutOk.TabIndex = 7;
			this.sbutOk.Text = "OK";
			this.sbutOk.Click += new System.EventHandler(this.ProgramInfoForm_OkButtonClicked);
			// 
			// ProgramInfoForm
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(365, 211);
			this.Controls.Add(this.sbutOk);
			this.Controls.Add(this.llinkHomepage);
			this.Controls.Add(this.llblCoreVersion);
			this.Controls.Add(this.llblPluginVersion);
			this.Controls.Add(this.llblUserManualText);
			this.Controls.Add(this.llblUserTextIntro);
			this.Controls.Add(this.llblNameIntro);
			this.Controls.Add(this.loggo);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "ProgramInfoForm";
			this.Text = "AntiBrowserSpy";
			((System.ComponentModel.ISupportInitialize)(this.loggo.Properties)).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();

		}

		#endregion
	}
}
