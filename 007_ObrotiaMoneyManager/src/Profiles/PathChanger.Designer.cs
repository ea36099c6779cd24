namespace Obrotia.MoneyManager.Profiles
{
    partial class PathChanger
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

        #region Windows Form Designer generated code

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new Obrotia.MoneyManager.Properties.BlankResources(typeof(PathChanger));
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.radioButtonStandard = new System.Windows.Forms.RadioButton();
            this.radioButtonSelf = new System.Windows.Forms.RadioButton();
            this.radioButtonOwn = new System.Windows.Forms.RadioButton();
            this.labelControlDesription = new DevExpress.XtraEditors.LabelControl();
            this.textBoxPath = new System.Windows.Forms.TextBox();
            this.buttonLoad = new System.Windows.Forms.Button();
            this.labelPath = new System.Windows.Forms.Label();
            this.buttonOk = new System.Windows.Forms.Button();
            this.buttonCancel = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            this.SuspendLayout();
            // 
            // pictureBox1
            // 
            this.pictureBox1.Image = global::Obrotia.MoneyManager.Properties.Resources.Directory_128;
            this.pictureBox1.Location = new System.Drawing.Point(13, 22);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new System.Drawing.Size(128, 128);
            this.pictureBox1.TabIndex = 1;
            this.pictureBox1.TabStop = false;
            // 
            // radioButtonStandard
            // 
            this.radioButtonStandard.AutoSize = true;
            this.radioButtonStandard.Location = new System.Drawing.Point(56, 180);
            this.radioButtonStandard.Name = "radioButtonStandard";
            this.radioButtonStandard.Size = new System.Drawing.Size(66, 17);
            this.radioButtonStandard.TabIndex = 2;
            this.radioButtonStandard.TabStop = true;
            this.radioButtonStandard.Text = "standard";
            this.radioButtonStandard.UseVisualStyleBackColor = true;
            // 
            // radioButtonSelf
            // 
            this.radioButtonSelf.AutoSize = true;
            this.radioButtonSelf.Location = new System.Drawing.Point(56, 213);
            this.radioButtonSelf.Name = "radioButtonSelf";
            this.radioButtonSelf.Size = new System.Drawing.Size(85, 17);
            this.radioButtonSelf.TabIndex = 3;
            this.radioButtonSelf.TabStop = true;
            this.radioButtonSelf.Text = "radioButton2";
            this.radioButtonSelf.UseVisualStyleBackColor = true;
            // 
            // radioButtonOwn
            // 
            this.radioButtonOwn.AutoSize = true;
            this.radioButtonOwn.Location = new System.Drawing.Point(56, 246);
            this.radioButtonOwn.Name = "radioButtonOwn";
            this.radioButtonOwn.Size = new System.Drawing.Size(85, 17);
            this.radioButtonOwn.TabIndex = 4;
            this.radioButtonOwn.TabStop = true;
            this.radioButtonOwn.Text = "radioButton3";
            this.radioButtonOwn.UseVisualStyleBackColor = true;
            // 
            // labelControlDesription
            // 
            this.labelControlDesription.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.labelControlDesription.Location = new System.Drawing.Point(163, 22);
            this.labelControlDesription.Name = "labelControlDesription";
            this.labelControlDesription.Size = new System.Drawing.Size(410, 13);
            this.labelControlDesription.TabIndex = 5;
            this.labelControlDesription.Text = "-";
            // 
            // textBoxPath
            // 
            this.textBoxPath.Location = new System.Drawing.Point(91, 276);
            this.textBoxPath.Name = "textBoxPath";
            this.textBoxPath.ReadOnly = true;
            this.textBoxPath.Size = new System.Drawing.Size(405, 20);
            this.textBoxPath.TabIndex = 6;
            // 
            // buttonLoad
            // 
            this.buttonLoad.Image = global::Obrotia.MoneyManager.Properties.Resources.Mobile_File_Manager_32;
            this.buttonLoad.Location = new System.Drawing.Point(502, 269);
            this.buttonLoad.Name = "buttonLoad";
            this.buttonLoad.Size = new System.Drawing.Size(71, 33);
            this.buttonLoad.TabIndex = 7;
            this.buttonLoad.UseVisualStyleBackColor = true;
            this.buttonLoad.Click += new System.EventHandler(this.buttonLoad_Click);
            // 
            // labelPath
            // 
            this.labelPath.AutoSize = true;
            this.labelPath.Location = new System.Drawing.Point(53, 279);
            this.labelPath.Name = "labelPath";
            this.labelPath.Size = new System.Drawing.Size(32, 13);
            this.labelPath.TabIndex = 8;
            this.labelPath.Text = "Path:";
            // 
            // buttonOk
            // 
            this.buttonOk.Location = new System.Drawing.Point(377, 319);
            this.buttonOk.Name = "buttonOk";
            this.buttonOk.Size = new System.Drawing.Size(95, 23);
            this.buttonOk.TabIndex = 9;
            this.buttonOk.Text = "Ok";
            this.buttonOk.UseVisualStyleBackColor = true;
            this.buttonOk.Click += new System.EventHandler(this.buttonOk_Click);
            // 
            // buttonCancel
            // 
            this.buttonCancel.Location = new System.Drawing.Point(478, 319);
            this.buttonCancel.Name = "buttonCancel";
            this.buttonCancel.Size = new System.Drawing.Size(95, 23);
            this.buttonCancel.TabIndex = 10;
            this.buttonCancel.Text = "Cancel";
            this.buttonCancel.UseVisualStyleBackColor = true;
            this.buttonCancel.Click += new System.EventHandler(this.buttonCancel_Click);
            // 
            // PathChanger
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(581, 354);
            this.Controls.Add(this.buttonCancel);
            this.Controls.Add(this.buttonOk);
            this.Controls.Add(this.labelPath);
            this.Controls.Add(this.buttonLoad);
            this.Controls.Add(this.textBoxPath);
            this.Controls.Add(this.labelControlDesription);
            this.Controls.Add(this.radioButtonOwn);
            this.Controls.Add(this.radioButtonSelf);
            this.Controls.Add(this.radioButtonStandard);
            this.Controls.Add(this.pictureBox1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.Name = "PathChanger";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "MiveNor";
            this.Load += new System.EventHandler(this.PathChanger_Load);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.PictureBox pictureBox1;
        private System.Windows.Forms.RadioButton radioButtonStandard;
        private System.Windows.Forms.RadioButton radioButtonSelf;
        private System.Windows.Forms.RadioButton radioButtonOwn;
        private DevExpress.XtraEditors.LabelControl labelControlDesription;
        private System.Windows.Forms.TextBox textBoxPath;
        private System.Windows.Forms.Button buttonLoad;
        private System.Windows.Forms.Label labelPath;
        private System.Windows.Forms.Button buttonOk;
        private System.Windows.Forms.Button buttonCancel;
    }
}
