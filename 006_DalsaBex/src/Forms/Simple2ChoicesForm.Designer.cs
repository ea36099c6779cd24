namespace DalsaBex.Forms {
    partial class Simple2ChoicesForm {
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
            System.ComponentModel.ComponentResourceManager resources = new global::DalsaBex.Properties.BlankResources(typeof(Simple2ChoicesForm));
            this.cmdLnkBack = new Vista_Api.CommandLink();
            this.cmdLnkMoreInfo = new Vista_Api.CommandLink();
            this.titleControl1 = new DalsaBex.Controls.TitleControl();
            this.simpleCheckEdit = new DevExpress.XtraEditors.CheckEdit();
            this.lblDescription = new DevExpress.XtraEditors.LabelControl();
            ((System.ComponentModel.ISupportInitialize)(this.simpleCheckEdit.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // cmdLnkBack
            // 
            this.cmdLnkBack.BackColor = System.Drawing.Color.White;
            this.cmdLnkBack.Description = "Setzen Sie Ihre Arbeit mit CryptBox fort";
            this.cmdLnkBack.DialogResult = System.Windows.Forms.DialogResult.No;
            this.cmdLnkBack.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.cmdLnkBack.Location = new System.Drawing.Point(129, 253);
            this.cmdLnkBack.Name = "cmdLnkBack";
            this.cmdLnkBack.Size = new System.Drawing.Size(437, 87);
            this.cmdLnkBack.TabIndex = 82;
            this.cmdLnkBack.TabStop = false;
            this.cmdLnkBack.Text = "Zurück";
            this.cmdLnkBack.UseVisualStyleBackColor = true;
            // 
            // cmdLnkMoreInfo
            // 
            this.cmdLnkMoreInfo.BackColor = System.Drawing.Color.White;
            this.cmdLnkMoreInfo.Description = "Erhalten Sie mehr Informationen über die Vorteile der Vollversion";
            this.cmdLnkMoreInfo.DialogResult = System.Windows.Forms.DialogResult.Yes;
            this.cmdLnkMoreInfo.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.cmdLnkMoreInfo.Location = new System.Drawing.Point(129, 156);
            this.cmdLnkMoreInfo.Name = "cmdLnkMoreInfo";
            this.cmdLnkMoreInfo.Size = new System.Drawing.Size(437, 91);
            this.cmdLnkMoreInfo.TabIndex = 80;
            this.cmdLnkMoreInfo.TabStop = false;
            this.cmdLnkMoreInfo.Text = "Mehr Informationen";
            this.cmdLnkMoreInfo.UseVisualStyleBackColor = true;
            // 
            // titleControl1
            // 
            this.titleControl1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.titleControl1.BackColor = System.Drawing.Color.White;
            this.titleControl1.Location = new System.Drawing.Point(3, 3);
            this.titleControl1.Logo = ((System.Drawing.Image)(resources.GetObject("titleControl1.Logo")));
            this.titleControl1.Name = "titleControl1";
            this.titleControl1.ProgramName = "TestProgram";
            this.titleControl1.Size = new System.Drawing.Size(565, 82);
            this.titleControl1.TabIndex = 81;
            this.titleControl1.Title = "Diese Funktion steht nur in der Vollversion zur Verfügung.";
            // 
            // simpleCheckEdit
            // 
            this.simpleCheckEdit.Location = new System.Drawing.Point(71, 353);
            this.simpleCheckEdit.Name = "simpleCheckEdit";
            this.simpleCheckEdit.Properties.Appearance.Options.UseTextOptions = true;
            this.simpleCheckEdit.Properties.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap;
            this.simpleCheckEdit.Properties.Caption = "checkEdit1 checkEdit1 checkEdit1 checkEdit1 checkEdit1 checkEdit1 checkEdit1 chec" +
                "kEdit1 checkEdit1 checkEdit1 checkEdit1 checkEdit1 checkEdit1 checkEdit1 ";
            this.simpleCheckEdit.Size = new System.Drawing.Size(495, 31);
            this.simpleCheckEdit.TabIndex = 83;
            this.simpleCheckEdit.Visible = false;
            // 
            // lblDescription
            // 
            this.lblDescription.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None;
            this.lblDescription.Location = new System.Drawing.Point(72, 91);
            this.lblDescription.Name = "lblDescription";
            this.lblDescription.Size = new System.Drawing.Size(498, 26);
            this.lblDescription.TabIndex = 84;
            this.lblDescription.Text = "Description Text Description Text Description Text Description Text Description " +
                "Text Description Text Description Text Description Text Descrip" +
                "tion Text Description Text ";
            // 
            // Simple2ChoicesForm
            // 
            this.AcceptButton = this.cmdLnkMoreInfo;
            this.Appearance.BackColor = System.Drawing.Color.White;
            this.Appearance.Options.UseBackColor = true;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.cmdLnkBack;
            this.ClientSize = new System.Drawing.Size(578, 406);
            this.Controls.Add(this.lblDescription);
            this.Controls.Add(this.simpleCheckEdit);
            this.Controls.Add(this.cmdLnkBack);
            this.Controls.Add(this.titleControl1);
            this.Controls.Add(this.cmdLnkMoreInfo);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Name = "Simple2ChoicesForm";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Simple2ChoicesForm";
            ((System.ComponentModel.ISupportInitialize)(this.simpleCheckEdit.Properties)).EndInit();
            this.ResumeLayout(false);
        }

        #endregion
        private Vista_Api.CommandLink cmdLnkBack;
        private DalsaBex.Controls.TitleControl titleControl1;
        private Vista_Api.CommandLink cmdLnkMoreInfo;
        private DevExpress.XtraEditors.CheckEdit simpleCheckEdit;
        private DevExpress.XtraEditors.LabelControl lblDescription;
    }
}
