using System;
using System.ComponentModel;
using System.Windows.Forms;
using Commons.Updater;
using Commons.DataManager;

namespace Commons.GUI
{
    public class AutoUpdateForm : DevExpress.XtraEditors.XtraForm
    {
        System.ComponentModel.IContainer components;
        private DevExpress.XtraEditors.SimpleButton _buttonNo;
        private DevExpress.XtraEditors.SimpleButton _buttonYes;
        private DevExpress.XtraEditors.PictureEdit pictureEdit1;
        private DevExpress.XtraEditors.LabelControl lblTitle;
        private DevExpress.XtraEditors.LabelControl lblDescription;
        private DevExpress.LookAndFeel.DefaultLookAndFeel defaultLookAndFeel1;

        public AutoUpdateForm()
        {
            InitializeComponent();
            SetLanguageStrings();
        }

        private void SetLanguageStrings()
        {
            try
            {
                lblTitle.Text = this.Text = StaticLanguageManager.language.GetEntry("mainForm/panelOben/labelvNewVersion1");
                lblDescription.Text = StaticLanguageManager.language.GetEntry("mainForm/panelOben/labelNewVersion2");
                _buttonYes.Text = StaticLanguageManager.language.GetEntry("mainForm/panelOben/buttonNotNow");
                _buttonNo.Text = StaticLanguageManager.language.GetEntry("mainForm/panelOben/buttonUpdateNow");
            }
            catch (Exception ex)
            {
                Commons.Helper.Logger.LogExpectedException(ex);
            }
        }

        /// <summary>
        /// Eine verwendete Ressource bereinigen.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new global::Commons.Properties.BlankResources(typeof(AutoUpdateForm));
            this._buttonNo = new DevExpress.XtraEditors.SimpleButton();
            this._buttonYes = new DevExpress.XtraEditors.SimpleButton();
            this.pictureEdit1 = new DevExpress.XtraEditors.PictureEdit();
            this.lblTitle = new DevExpress.XtraEditors.LabelControl();
            this.lblDescription = new DevExpress.XtraEditors.LabelControl();
            this.defaultLookAndFeel1 = new DevExpress.LookAndFeel.DefaultLookAndFeel(this.components);

            ((System.ComponentModel.ISupportInitialize)(this.pictureEdit1.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // _buttonNo
            // 
            this._buttonNo.Image = global::Commons.Properties.Resources.Available;
            this._buttonNo.Location = new System.Drawing.Point(168, 154);
            this._buttonNo.Name = "_buttonNo";
            this._buttonNo.Size = new System.Drawing.Size(340, 54);
            this._buttonNo.TabIndex = 0;
            this._buttonNo.Text = "Jetzt aktualisieren";
            this._buttonNo.Click += new System.EventHandler((_, __) =>
            {
                // download file
                StaticUpdater.RunUpdateComponent();
                this.Close();
            });
            // 
            // _buttonYes
            // 
            this._buttonYes.Image = ((System.Drawing.Image)(resources.GetObject("_buttonYes.Image")));
            this._buttonYes.Location = new System.Drawing.Point(12, 154);
            this._buttonYes.Name = "_buttonYes";
            this._buttonYes.Size = new System.Drawing.Size(150, 54);
            this._buttonYes.TabIndex = 1;
            this._buttonYes.Text = "Nicht jetzt";
            this._buttonYes.Click += new System.EventHandler((_, __) =>
            {
                this.Close();
            });
            // 
            // pictureEdit1
            // 
            this.pictureEdit1.EditValue = Commons.Properties.Resources.download;
            this.pictureEdit1.Location = new System.Drawing.Point(12, 12);
            this.pictureEdit1.Name = "pictureEdit1";
            this.pictureEdit1.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.pictureEdit1.Properties.Appearance.Options.UseBackColor = true;
            this.pictureEdit1.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.pictureEdit1.Properties.ShowMenu = false;
            this.pictureEdit1.Size = new System.Drawing.Size(131, 135);
            this.pictureEdit1.TabIndex = 2;
            // 
            // lblTitle
            // 
            this.lblTitle.Appearance.Font = new System.Drawing.Font("Segoe UI", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblTitle.Appearance.Options.UseFont = true;
            this.lblTitle.Location = new System.Drawing.Point(168, 21);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new System.Drawing.Size(118, 16);
            this.lblTitle.TabIndex = 3;
            this.lblTitle.Text = "Jetzt aktualisieren";
            // 
            // lblDescription
            // 
            this.lblDescription.Appearance.Font = new System.Drawing.Font("Segoe UI", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblDescription.Appearance.Options.UseFont = true;
            this.lblDescription.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.lblDescription.Location = new System.Drawing.Point(168, 49);
            this.lblDescription.Name = "lblDescription";
            this.lblDescription.Size = new System.Drawing.Size(340, 64);
            this.lblDescription.TabIndex = 4;
            this.lblDescription.Text = "Eine neue TELLEBEX.COM PrGate® Tools Version steht zum Download bereit.\r\nM" +
    "öchten Sie die neue Version installieren?";
            // 
            // defaultLookAndFeel1
            // 
            this.defaultLookAndFeel1.LookAndFeel.SkinName = "Office 2010 Silver";
            // 
            // AutoUpdateForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(520, 220);
            this.Controls.Add(this.lblDescription);
            this.Controls.Add(this.lblTitle);
            this.Controls.Add(this.pictureEdit1);
            this.Controls.Add(this._buttonYes);
            this.Controls.Add(this._buttonNo);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "AutoUpdateForm";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Versionshinweis";


            ((System.ComponentModel.ISupportInitialize)(this.pictureEdit1.Properties)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
    }
}
