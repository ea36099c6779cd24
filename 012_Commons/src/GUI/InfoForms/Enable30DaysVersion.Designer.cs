using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Commons.GUI.InfoForms{
    partial class Enable30DaysVersion
    {
        private IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Vom Komponenten-Designer generierter Code

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new global::Commons.Properties.BlankResources(typeof(Enable30DaysVersion));
            this.XlblTitle = new DevExpress.XtraEditors.LabelControl();
            this.XpicLogo = new DevExpress.XtraEditors.PictureEdit();
            this.defaultLookAndFeel1 = new DevExpress.LookAndFeel.DefaultLookAndFeel(this.components);
            this.XpicFront = new System.Windows.Forms.PictureBox();
            this.lblTitle = new System.Windows.Forms.Label();
            this.lblOpenWebsite = new System.Windows.Forms.LinkLabel();
            this.cmdGetUnregedVersion = new Vista_Api.CommandLink();
            this.XcommandYesHaveCode = new Vista_Api.CommandLink();
            this.panel1 = new System.Windows.Forms.Panel();
            this.cmdIgnore = new DevExpress.XtraEditors.SimpleButton();
            ((System.ComponentModel.ISupportInitialize)(this.XpicLogo.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.XpicFront)).BeginInit();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // XlblTitle
            // 
            this.XlblTitle.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.XlblTitle.Appearance.Font = new System.Drawing.Font("Tahoma", 9F);
            this.XlblTitle.Appearance.Options.UseFont = true;
            this.XlblTitle.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.XlblTitle.Location = new System.Drawing.Point(39, 148);
            this.XlblTitle.Name = "XlblTitle";
            this.XlblTitle.Size = new System.Drawing.Size(342, 45);
            this.XlblTitle.TabIndex = 1;
            this.XlblTitle.Text = "XlblTitle";
            // 
            // XpicLogo
            // 
            this.XpicLogo.EditValue = ((object)(resources.GetObject("XpicLogo.EditValue")));
            this.XpicLogo.Location = new System.Drawing.Point(415, 123);
            this.XpicLogo.Name = "XpicLogo";
            this.XpicLogo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.XpicLogo.Properties.Appearance.Options.UseBackColor = true;
            this.XpicLogo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.XpicLogo.Properties.ShowMenu = false;
            this.XpicLogo.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze;
            this.XpicLogo.Size = new System.Drawing.Size(140, 137);
            this.XpicLogo.TabIndex = 5;
            // 
            // defaultLookAndFeel1
            // 
            this.defaultLookAndFeel1.LookAndFeel.SkinName = "Office 2007 Blue";
            // 
            // XpicFront
            // 
            this.XpicFront.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.XpicFront.Image = global::Commons.Properties.Resources.reg_screen1;
            this.XpicFront.Location = new System.Drawing.Point(-7, -3);
            this.XpicFront.Name = "XpicFront";
            this.XpicFront.Size = new System.Drawing.Size(550, 120);
            this.XpicFront.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.XpicFront.TabIndex = 6;
            this.XpicFront.TabStop = false;
            // 
            // lblTitle
            // 
            this.lblTitle.AutoSize = true;
            this.lblTitle.Font = new System.Drawing.Font("Tahoma", 14.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblTitle.ForeColor = System.Drawing.Color.FromArgb(((int)(((byte)(21)))), ((int)(((byte)(28)))), ((int)(((byte)(85)))));
            this.lblTitle.Location = new System.Drawing.Point(20, 120);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new System.Drawing.Size(286, 25);
            this.lblTitle.TabIndex = 7;
            this.lblTitle.Text = "Installierungs-Programm";
            // 
            // lblOpenWebsite
            // 
            this.lblOpenWebsite.Font = new System.Drawing.Font("Tahoma", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblOpenWebsite.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline;
            this.lblOpenWebsite.Location = new System.Drawing.Point(176, 371);
            this.lblOpenWebsite.Name = "lblOpenWebsite";
            this.lblOpenWebsite.Size = new System.Drawing.Size(350, 24);
            this.lblOpenWebsite.TabIndex = 8;
            this.lblOpenWebsite.TabStop = true;
            this.lblOpenWebsite.Text = "lblOpenWebsite";
            this.lblOpenWebsite.TextAlign = System.Drawing.ContentAlignment.TopRight;
            this.lblOpenWebsite.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.GetUnregedVersion_LinkClicked);
            // 
            // cmdGetUnregedVersion
            // 
            this.cmdGetUnregedVersion.BackColor = System.Drawing.Color.White;
            this.cmdGetUnregedVersion.Description = "Description";
            this.cmdGetUnregedVersion.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.cmdGetUnregedVersion.Location = new System.Drawing.Point(39, 289);
            this.cmdGetUnregedVersion.Name = "cmdGetUnregedVersion";
            this.cmdGetUnregedVersion.Size = new System.Drawing.Size(370, 73);
            this.cmdGetUnregedVersion.TabIndex = 10;
            this.cmdGetUnregedVersion.TabStop = false;
            this.cmdGetUnregedVersion.Text = "commandLink";
            this.cmdGetUnregedVersion.UseVisualStyleBackColor = true;
            this.cmdGetUnregedVersion.Click += new System.EventHandler(this.cmdGetUnregedVersion_Click);
            // 
            // XcommandYesHaveCode
            // 
            this.XcommandYesHaveCode.BackColor = System.Drawing.Color.White;
            this.XcommandYesHaveCode.Description = "Description";
            this.XcommandYesHaveCode.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.XcommandYesHaveCode.Location = new System.Drawing.Point(39, 209);
            this.XcommandYesHaveCode.Name = "XcommandYesHaveCode";
            this.XcommandYesHaveCode.Size = new System.Drawing.Size(370, 74);
            this.XcommandYesHaveCode.TabIndex = 9;
            this.XcommandYesHaveCode.TabStop = false;
            this.XcommandYesHaveCode.Text = "commandLink";
            this.XcommandYesHaveCode.UseVisualStyleBackColor = true;
            this.XcommandYesHaveCode.Click += new System.EventHandler(this.XcommandYesHaveCode_Click);
            // 
            // panel1
            // 
            this.panel1.BackColor = System.Drawing.Color.WhiteSmoke;
            this.panel1.Controls.Add(this.cmdIgnore);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panel1.Location = new System.Drawing.Point(0, 397);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(539, 37);
            this.panel1.TabIndex = 11;
            // 
            // cmdIgnore
            // 
            this.cmdIgnore.Location = new System.Drawing.Point(436, 7);
            this.cmdIgnore.Name = "cmdIgnore";
            this.cmdIgnore.Size = new System.Drawing.Size(91, 23);
            this.cmdIgnore.TabIndex = 0;
            this.cmdIgnore.Text = "cmdIgnore";
            this.cmdIgnore.Click += new System.EventHandler(this.cmdIgnore_Click);
            // 
            // Enable30DaysVersion
            // 
            this.Appearance.BackColor = System.Drawing.Color.White;
            this.Appearance.Options.UseBackColor = true;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(539, 434);
            this.ControlBox = false;
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.cmdGetUnregedVersion);
            this.Controls.Add(this.XcommandYesHaveCode);
            this.Controls.Add(this.lblOpenWebsite);
            this.Controls.Add(this.lblTitle);
            this.Controls.Add(this.XpicFront);
            this.Controls.Add(this.XlblTitle);
            this.Controls.Add(this.XpicLogo);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "Enable30DaysVersion";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Enable30DaysVersion";
            ((System.ComponentModel.ISupportInitialize)(this.XpicLogo.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.XpicFront)).EndInit();
            this.panel1.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion

        private DevExpress.XtraEditors.LabelControl XlblTitle;

        private DevExpress.XtraEditors.PictureEdit XpicLogo;

        private DevExpress.LookAndFeel.DefaultLookAndFeel defaultLookAndFeel1;

        private System.Windows.Forms.PictureBox XpicFront;

        private System.Windows.Forms.Label lblTitle;

        private System.Windows.Forms.LinkLabel lblOpenWebsite;

        private Vista_Api.CommandLink XcommandYesHaveCode;

        private Vista_Api.CommandLink cmdGetUnregedVersion;

        private System.Windows.Forms.Panel panel1;

        private DevExpress.XtraEditors.SimpleButton cmdIgnore;
    }
}
