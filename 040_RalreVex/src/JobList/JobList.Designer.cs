namespace RalreVex.JobList
{
    partial class JobList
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
            this.xtraScrollableControl1 = new DevExpress.XtraEditors.XtraScrollableControl();
            this.panelPlaceHolder = new DevExpress.XtraEditors.PanelControl();
            this.panelEmpty = new DevExpress.XtraEditors.PanelControl();
            this.labelControl1 = new DevExpress.XtraEditors.LabelControl();
            this.picBoxLoad = new System.Windows.Forms.PictureBox();
            ((System.ComponentModel.ISupportInitialize)(this.panelPlaceHolder)).BeginInit();
            this.panelPlaceHolder.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.panelEmpty)).BeginInit();
            this.panelEmpty.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picBoxLoad)).BeginInit();
            this.SuspendLayout();
            // 
            // xtraScrollableControl1
            // 
            this.xtraScrollableControl1.Appearance.BackColor = System.Drawing.Color.White;
            this.xtraScrollableControl1.Appearance.Options.UseBackColor = true;
            this.xtraScrollableControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.xtraScrollableControl1.Location = new System.Drawing.Point(0, 0);
            this.xtraScrollableControl1.Name = "xtraScrollableControl1";
            this.xtraScrollableControl1.ScrollBarSmallChange = 2;
            this.xtraScrollableControl1.Size = new System.Drawing.Size(201, 437);
            this.xtraScrollableControl1.TabIndex = 0;
            // 
            // panelPlaceHolder
            // 
            this.panelPlaceHolder.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.panelPlaceHolder.Controls.Add(this.panelEmpty);
            this.panelPlaceHolder.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panelPlaceHolder.Location = new System.Drawing.Point(0, 0);
            this.panelPlaceHolder.Name = "panelPlaceHolder";
            this.panelPlaceHolder.Size = new System.Drawing.Size(201, 437);
            this.panelPlaceHolder.TabIndex = 0;
            // 
            // panelEmpty
            // 
            this.panelEmpty.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.panelEmpty.Appearance.Options.UseBackColor = true;
            this.panelEmpty.Controls.Add(this.labelControl1);
            this.panelEmpty.Location = new System.Drawing.Point(0, 0);
            this.panelEmpty.Name = "panelEmpty";
            this.panelEmpty.Size = new System.Drawing.Size(201, 100);
            this.panelEmpty.TabIndex = 1;
            // 
            // labelControl1
            // 
            this.labelControl1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.labelControl1.Appearance.ForeColor = System.Drawing.Color.DarkGray;
            this.labelControl1.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center;
            this.labelControl1.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.labelControl1.Location = new System.Drawing.Point(5, 49);
            this.labelControl1.Name = "labelControl1";
            this.labelControl1.Size = new System.Drawing.Size(191, 13);
            this.labelControl1.TabIndex = 0;
            this.labelControl1.Text = "Keine Druckaufträge vorhanden";
            // 
            // picBoxLoad
            // 
            this.picBoxLoad.BackColor = System.Drawing.Color.White;
            this.picBoxLoad.Dock = System.Windows.Forms.DockStyle.Fill;
            this.picBoxLoad.Image = global::RalreVex.Properties.Resources.indicator;
            this.picBoxLoad.ImageLocation = "";
            this.picBoxLoad.Location = new System.Drawing.Point(0, 0);
            this.picBoxLoad.Name = "picBoxLoad";
            this.picBoxLoad.Size = new System.Drawing.Size(201, 437);
            this.picBoxLoad.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage;
            this.picBoxLoad.TabIndex = 0;
            this.picBoxLoad.TabStop = false;
            this.picBoxLoad.Visible = false;
            // 
            // JobList
            // 
            this.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.Appearance.Options.UseBackColor = true;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.panelPlaceHolder);
            this.Controls.Add(this.xtraScrollableControl1);
            this.Controls.Add(this.picBoxLoad);
            this.Name = "JobList";
            this.Size = new System.Drawing.Size(201, 437);
            ((System.ComponentModel.ISupportInitialize)(this.panelPlaceHolder)).EndInit();
            this.panelPlaceHolder.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.panelEmpty)).EndInit();
            this.panelEmpty.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.picBoxLoad)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private DevExpress.XtraEditors.XtraScrollableControl xtraScrollableControl1;
        private System.Windows.Forms.PictureBox picBoxLoad;
        private DevExpress.XtraEditors.PanelControl panelPlaceHolder;
        private DevExpress.XtraEditors.LabelControl labelControl1;
        private DevExpress.XtraEditors.PanelControl panelEmpty;
    }
}
