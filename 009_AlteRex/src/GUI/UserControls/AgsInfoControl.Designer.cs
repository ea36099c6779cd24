namespace AlteRex.GUI.UserControls {
    partial class AgsInfoControl {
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
            this.infoControl1 = new Commons.GUI.InfoControl();
            this.SuspendLayout();
            // 
            // infoControl1
            // 
            this.infoControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.infoControl1.Location = new System.Drawing.Point(0, 0);
            this.infoControl1.Name = "infoControl1";
            this.infoControl1.Size = new System.Drawing.Size(836, 151);
            this.infoControl1.TabIndex = 0;
            this.infoControl1.Visible = false;
            // 
            // AgsInfoControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.infoControl1);
            this.Name = "AgsInfoControl";
            this.Size = new System.Drawing.Size(836, 151);
            this.ResumeLayout(false);

        }

        #endregion

        private Commons.GUI.InfoControl infoControl1;
    }
}
