using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Commons.GUI.InfoForms{
    partial class FeatureOnlyInFullVersionForm
    {
        private IContainer components = null;

        #region Vom Komponenten-Designer generierter Code

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new global::Commons.Properties.BlankResources(typeof(FeatureOnlyInFullVersionForm));
            this.XcommandUpgrade = new PSTaskDialog.CommandButton();
            this.XcommandLite = new PSTaskDialog.CommandButton();
            this.XlblCaption = new DevExpress.XtraEditors.LabelControl();
            this.XpicLogo = new DevExpress.XtraEditors.PictureEdit();
            ((System.ComponentModel.ISupportInitialize)(this.XpicLogo.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // XcommandUpgrade
            // 
            this.XcommandUpgrade.AutoHeight = true;
            this.XcommandUpgrade.Font = new System.Drawing.Font("Tahoma", 11.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.XcommandUpgrade.Location = new System.Drawing.Point(12, 87);
            this.XcommandUpgrade.MinimumSize = new System.Drawing.Size(298, 39);
            this.XcommandUpgrade.Name = "XcommandUpgrade";
            this.XcommandUpgrade.Size = new System.Drawing.Size(298, 39);
            this.XcommandUpgrade.SmallFont = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.XcommandUpgrade.TabIndex = 0;
            this.XcommandUpgrade.Text = "XcommandUpgrade";
            this.XcommandUpgrade.UseVisualStyleBackColor = true;
            this.XcommandUpgrade.Click += new System.EventHandler(this.XcommandUpgrade_Click);
            // 
            // XcommandLite
            // 
            this.XcommandLite.AutoHeight = true;
            this.XcommandLite.Font = new System.Drawing.Font("Tahoma", 11.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.XcommandLite.Location = new System.Drawing.Point(12, 137);
            this.XcommandLite.MinimumSize = new System.Drawing.Size(298, 39);
            this.XcommandLite.Name = "XcommandLite";
            this.XcommandLite.Size = new System.Drawing.Size(298, 39);
            this.XcommandLite.SmallFont = new System.Drawing.Font("Tahoma", 8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.XcommandLite.TabIndex = 1;
            this.XcommandLite.Text = "XcommandLite";
            this.XcommandLite.UseVisualStyleBackColor = true;
            this.XcommandLite.Click += new System.EventHandler(this.XcommandCancel_Click);
            // 
            // XlblCaption
            // 
            this.XlblCaption.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.XlblCaption.Appearance.Options.UseFont = true;
            this.XlblCaption.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.XlblCaption.Location = new System.Drawing.Point(67, 26);
            this.XlblCaption.Name = "XlblCaption";
            this.XlblCaption.Size = new System.Drawing.Size(243, 32);
            this.XlblCaption.TabIndex = 2;
            this.XlblCaption.Text = "XlblCaption";
            // 
            // XpicLogo
            // 
            this.XpicLogo.EditValue = ((object)(resources.GetObject("XpicLogo.EditValue")));
            this.XpicLogo.Location = new System.Drawing.Point(11, 10);
            this.XpicLogo.Name = "XpicLogo";
            this.XpicLogo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.XpicLogo.Properties.Appearance.Options.UseBackColor = true;
            this.XpicLogo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.XpicLogo.Properties.ShowMenu = false;
            this.XpicLogo.Size = new System.Drawing.Size(55, 59);
            this.XpicLogo.TabIndex = 3;
            // 
            // FeatureOnlyInFullVersionForm
            // 
            this.Appearance.BackColor = System.Drawing.Color.White;
            this.Appearance.Options.UseBackColor = true;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(322, 190);
            this.ControlBox = false;
            this.Controls.Add(this.XpicLogo);
            this.Controls.Add(this.XlblCaption);
            this.Controls.Add(this.XcommandLite);
            this.Controls.Add(this.XcommandUpgrade);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "FeatureOnlyInFullVersionForm";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "FeatureOnlyInFullVersionForm";
            ((System.ComponentModel.ISupportInitialize)(this.XpicLogo.Properties)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion
        
        private PSTaskDialog.CommandButton XcommandUpgrade;
        
        private PSTaskDialog.CommandButton XcommandLite;
        
        private DevExpress.XtraEditors.LabelControl XlblCaption;
        
        private DevExpress.XtraEditors.PictureEdit XpicLogo;
    }
}
