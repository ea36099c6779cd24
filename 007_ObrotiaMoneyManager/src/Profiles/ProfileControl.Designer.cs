namespace Obrotia.MoneyManager.Profiles
{
	partial class ProfileControl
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

		#region Component Designer generated code

		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			this.labelProfileName = new System.Windows.Forms.Label();
			this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
			this.labelAutostart = new System.Windows.Forms.Label();
			this.pictureBoxPlayStop = new System.Windows.Forms.PictureBox();
			this.pictureBoxProfileImage = new System.Windows.Forms.PictureBox();
			this.pictureBoxAutostart = new System.Windows.Forms.PictureBox();
			((System.ComponentModel.ISupportInitialize)(this.pictureBoxPlayStop)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.pictureBoxProfileImage)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.pictureBoxAutostart)).BeginInit();
			this.SuspendLayout();
			// 
			// labelProfileName
			// 
			this.labelProfileName.AutoSize = true;
			this.labelProfileName.BackColor = System.Drawing.Color.Transparent;
			this.labelProfileName.Enabled = false;
			this.labelProfileName.Font = new System.Drawing.Font("Microsoft Sans Serif", 14F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.labelProfileName.Location = new System.Drawing.Point(90, 30);
			this.labelProfileName.Name = "labelProfileName";
			this.labelProfileName.Size = new System.Drawing.Size(60, 24);
			this.labelProfileName.TabIndex = 1;
			this.labelProfileName.Text = "label1";
			// 
			// toolTip1
			// 
			this.toolTip1.AutomaticDelay = 1;
			this.toolTip1.AutoPopDelay = 20000;
			this.toolTip1.InitialDelay = 1;
			this.toolTip1.ReshowDelay = 0;
			this.toolTip1.UseAnimation = false;
			this.toolTip1.UseFading = false;
			// 
			// labelAutostart
			// 
			this.labelAutostart.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			this.labelAutostart.BackColor = System.Drawing.Color.Transparent;
			this.labelAutostart.Location = new System.Drawing.Point(246, 9);
			this.labelAutostart.Name = "labelAutostart";
			this.labelAutostart.Size = new System.Drawing.Size(72, 61);
			this.labelAutostart.TabIndex = 4;
			this.labelAutostart.Text = "Autostart";
			this.labelAutostart.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.labelAutostart.Visible = false;
			// 
			// pictureBoxPlayStop
			// 
			this.pictureBoxPlayStop.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			this.pictureBoxPlayStop.BackColor = System.Drawing.Color.Transparent;
			this.pictureBoxPlayStop.Cursor = System.Windows.Forms.Cursors.Hand;
			this.pictureBoxPlayStop.Image = global::Obrotia.MoneyManager.Properties.Resources.play;
			this.pictureBoxPlayStop.Location = new System.Drawing.Point(394, 9);
			this.pictureBoxPlayStop.Name = "pictureBoxPlayStop";
			this.pictureBoxPlayStop.Size = new System.Drawing.Size(16, 16);
			this.pictureBoxPlayStop.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
			this.pictureBoxPlayStop.TabIndex = 3;
			this.pictureBoxPlayStop.TabStop = false;
			this.pictureBoxPlayStop.Click += new System.EventHandler(this.pictureBoxPlayStop_Click);
			// 
			// pictureBoxProfileImage
			// 
			this.pictureBoxProfileImage.BackColor = System.Drawing.Color.Transparent;
			this.pictureBoxProfileImage.Enabled = false;
			this.pictureBoxProfileImage.Location = new System.Drawing.Point(13, 9);
			this.pictureBoxProfileImage.Name = "pictureBoxProfileImage";
			this.pictureBoxProfileImage.Size = new System.Drawing.Size(64, 64);
			this.pictureBoxProfileImage.TabIndex = 0;
			this.pictureBoxProfileImage.TabStop = false;
			// 
			// pictureBoxAutostart
			// 
			this.pictureBoxAutostart.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			this.pictureBoxAutostart.BackColor = System.Drawing.Color.Transparent;
			this.pictureBoxAutostart.Cursor = System.Windows.Forms.Cursors.Default;
			this.pictureBoxAutostart.Enabled = false;
			this.pictureBoxAutostart.Image = global::Obrotia.MoneyManager.Properties.Resources.Start;
			this.pictureBoxAutostart.Location = new System.Drawing.Point(324, 9);
			this.pictureBoxAutostart.Name = "pictureBoxAutostart";
			this.pictureBoxAutostart.Size = new System.Drawing.Size(64, 64);
			this.pictureBoxAutostart.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
			this.pictureBoxAutostart.TabIndex = 2;
			this.pictureBoxAutostart.TabStop = false;
			this.pictureBoxAutostart.Visible = false;
			// 
			// ProfileControl
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.BackColor = System.Drawing.Color.White;
			this.Controls.Add(this.labelAutostart);
			this.Controls.Add(this.pictureBoxPlayStop);
			this.Controls.Add(this.labelProfileName);
			this.Controls.Add(this.pictureBoxProfileImage);
			this.Controls.Add(this.pictureBoxAutostart);
			this.Margin = new System.Windows.Forms.Padding(1);
			this.Name = "ProfileControl";
			this.Size = new System.Drawing.Size(420, 83);
			this.Click += new System.EventHandler(this.ProfileControl_Click);
			this.MouseDoubleClick += new System.Windows.Forms.MouseEventHandler(this.ProfileControl_MouseDoubleClick);
			this.MouseEnter += new System.EventHandler(this.ProfileControl_MouseEnter);
			this.MouseLeave += new System.EventHandler(this.ProfileControl_MouseLeave);
			((System.ComponentModel.ISupportInitialize)(this.pictureBoxPlayStop)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.pictureBoxProfileImage)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.pictureBoxAutostart)).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();

		}

		#endregion

		private System.Windows.Forms.PictureBox pictureBoxProfileImage;
		private System.Windows.Forms.Label labelProfileName;
		private System.Windows.Forms.PictureBox pictureBoxAutostart;
		private System.Windows.Forms.PictureBox pictureBoxPlayStop;
		private System.Windows.Forms.ToolTip toolTip1;
		private System.Windows.Forms.Label labelAutostart;
	}
}
