namespace DalsaBex.Controls.RemainingTime {
    partial class RemainingTimeControl {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing) {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent() {
            this.progressBarUsable = new System.Windows.Forms.ProgressBar();
            this.lblTestEnds = new DevExpress.XtraEditors.LabelControl();
            this.lblTestStarts = new DevExpress.XtraEditors.LabelControl();
            this.lblTestTimeStatus = new DevExpress.XtraEditors.LabelControl();
            this.SuspendLayout();
            // 
            // progressBarUsable
            // 
            this.progressBarUsable.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.progressBarUsable.Location = new System.Drawing.Point(3, 25);
            this.progressBarUsable.Name = "progressBarUsable";
            this.progressBarUsable.Size = new System.Drawing.Size(331, 18);
            this.progressBarUsable.TabIndex = 65;
            // 
            // lblTestEnds
            // 
            this.lblTestEnds.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lblTestEnds.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblTestEnds.Appearance.Options.UseFont = true;
            this.lblTestEnds.Appearance.Options.UseTextOptions = true;
            this.lblTestEnds.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far;
            this.lblTestEnds.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal;
            this.lblTestEnds.Location = new System.Drawing.Point(265, 49);
            this.lblTestEnds.Name = "lblTestEnds";
            this.lblTestEnds.Size = new System.Drawing.Size(69, 16);
            this.lblTestEnds.TabIndex = 64;
            this.lblTestEnds.Text = "30 Tage";
            // 
            // lblTestStarts
            // 
            this.lblTestStarts.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblTestStarts.Appearance.Options.UseFont = true;
            this.lblTestStarts.Location = new System.Drawing.Point(4, 49);
            this.lblTestStarts.Name = "lblTestStarts";
            this.lblTestStarts.Size = new System.Drawing.Size(40, 16);
            this.lblTestStarts.TabIndex = 63;
            this.lblTestStarts.Text = "0 Tage";
            // 
            // lblTestTimeStatus
            // 
            this.lblTestTimeStatus.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblTestTimeStatus.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblTestTimeStatus.Appearance.Options.UseFont = true;
            this.lblTestTimeStatus.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal;
            this.lblTestTimeStatus.Location = new System.Drawing.Point(3, 3);
            this.lblTestTimeStatus.Name = "lblTestTimeStatus";
            this.lblTestTimeStatus.Size = new System.Drawing.Size(331, 16);
            this.lblTestTimeStatus.TabIndex = 62;
            this.lblTestTimeStatus.Text = "30-Tage Testversion noch 24 Tage nutzbar";
            // 
            // RemainingTimeControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.progressBarUsable);
            this.Controls.Add(this.lblTestEnds);
            this.Controls.Add(this.lblTestStarts);
            this.Controls.Add(this.lblTestTimeStatus);
            this.LookAndFeel.UseDefaultLookAndFeel = false;
            this.LookAndFeel.UseWindowsXPTheme = true;
            this.Name = "RemainingTimeControl";
            this.Size = new System.Drawing.Size(340, 73);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

        private System.Windows.Forms.ProgressBar progressBarUsable;
        private DevExpress.XtraEditors.LabelControl lblTestEnds;
        private DevExpress.XtraEditors.LabelControl lblTestStarts;
        private DevExpress.XtraEditors.LabelControl lblTestTimeStatus;
    }
}
