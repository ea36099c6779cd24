namespace Obrotia.MoneyManager.Upgrade
{
  partial class UpgradeControl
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
      this.commandLink1 = new Vista_Api.CommandLink();
      this.labelControl1 = new DevExpress.XtraEditors.LabelControl();
      this.pictureBox1 = new System.Windows.Forms.PictureBox();
      this.labelControl2 = new DevExpress.XtraEditors.LabelControl();
      ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
      this.SuspendLayout();
      // 
      // commandLink1
      // 
      this.commandLink1.BackColor = System.Drawing.Color.White;
      this.commandLink1.Description = "Für nur 9,90 Euro";
      this.commandLink1.FlatStyle = System.Windows.Forms.FlatStyle.System;
      this.commandLink1.Location = new System.Drawing.Point(379, 306);
      this.commandLink1.Name = "commandLink1";
      this.commandLink1.Size = new System.Drawing.Size(400, 72);
      this.commandLink1.TabIndex = 0;
      this.commandLink1.TabStop = false;
      this.commandLink1.Text = "Zur Pro-Version upgraden";
      this.commandLink1.UseVisualStyleBackColor = false;
      this.commandLink1.Click += new System.EventHandler(this.commandLink1_Click);
      // 
      // labelControl1
      // 
      this.labelControl1.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
      this.labelControl1.Location = new System.Drawing.Point(382, 150);
      this.labelControl1.Name = "labelControl1";
      this.labelControl1.Size = new System.Drawing.Size(397, 16);
      this.labelControl1.TabIndex = 1;
      this.labelControl1.Text = "Diese Version unterstützt das Herunterladen der Kontoauszüge nicht. ";
      // 
      // pictureBox1
      // 
      this.pictureBox1.BackColor = System.Drawing.Color.Transparent;
      this.pictureBox1.Image = global::Obrotia.MoneyManager.Properties.Resources.Upgrade_big;
      this.pictureBox1.Location = new System.Drawing.Point(72, 122);
      this.pictureBox1.Name = "pictureBox1";
      this.pictureBox1.Size = new System.Drawing.Size(256, 256);
      this.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
      this.pictureBox1.TabIndex = 2;
      this.pictureBox1.TabStop = false;
      // 
      // labelControl2
      // 
      this.labelControl2.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
      this.labelControl2.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
      this.labelControl2.Location = new System.Drawing.Point(382, 182);
      this.labelControl2.Name = "labelControl2";
      this.labelControl2.Size = new System.Drawing.Size(397, 32);
      this.labelControl2.TabIndex = 1;
      this.labelControl2.Text = "Um Kontoauszüge von Ihrem Onlinebanking importieren zu können, benötigen Sie die " +
          "Pro Version dieses Programmes.";
      // 
      // UpgradeControl
      // 
      this.Appearance.BackColor = System.Drawing.Color.White;
      this.Appearance.Options.UseBackColor = true;
      this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
      this.Controls.Add(this.pictureBox1);
      this.Controls.Add(this.labelControl2);
      this.Controls.Add(this.labelControl1);
      this.Controls.Add(this.commandLink1);
      this.Name = "UpgradeControl";
      this.Size = new System.Drawing.Size(1006, 534);
      ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
      this.ResumeLayout(false);
      this.PerformLayout();

    }

    #endregion

    private Vista_Api.CommandLink commandLink1;
    private DevExpress.XtraEditors.LabelControl labelControl1;
    private System.Windows.Forms.PictureBox pictureBox1;
    private DevExpress.XtraEditors.LabelControl labelControl2;
  }
}
