namespace AntiBrowserSpy.GUI.AgsInfo
{
	using System.ComponentModel;
	using System.Drawing;
	using System.Windows.Forms;
	using DevExpress.XtraEditors;

	partial class AgsInfoControl
	{
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;
		private Commons.GUI.InfoControl infoControl;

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
			this.infoControl = new Commons.GUI.InfoControl();
			this.SuspendLayout();
			// 
			// infoControl
			// 
			this.infoControl.Dock = System.Windows.Forms.DockStyle.Fill;
			this.infoControl.Location = new System.Drawing.Point(0, 0);
			this.infoControl.Name = "infoControl";
			this.infoControl.Size = new System.Drawing.Size(836, 151);
			this.infoControl.TabIndex = 0;
			this.infoControl.Visible = false;
			// 
			// AgsInfoControl
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.infoControl);
			this.Name = "AgsInfoControl";
			this.Size = new System.Drawing.Size(836, 151);
			this.ResumeLayout(false);
		}

		#endregion
	}
}
