/*
 * Shows a fixed-size dialog that offers to install a waiting software update. The constructor
 * builds the controls first and then replaces their designer text with localized strings. Clicking
 * Update starts the updater through StaticUpdater.RunUpdateComponent and then closes the form.
 * Clicking Cancel only closes the form.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

using DevExpress.LookAndFeel;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;

using Commons.Updater;
using Commons.Helper;
using Commons.DataManager;

namespace Commons.GUI
{
    public class AutoUpdateForm : XtraForm
    {
        private System.ComponentModel.IContainer components;

        private SimpleButton updateButton;
        private SimpleButton cancelButton;

        private PictureEdit pictureBox_logo;
        private LabelControl labelControl_Header;
        private LabelControl labelControl_Text;

        private DefaultLookAndFeel defaultLookAndFeel1;

        public AutoUpdateForm()
        {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();

            // This must run after InitializeComponent, because the labels and buttons are null
            // until that method creates them.
            ApplyLanguage();
        }

        private void ApplyLanguage()
        {
            // If a lookup throws, the exception is logged and swallowed. Texts assigned before the
            // failure stay localized, and the rest keep their designer defaults.
            try
            {
                // The chained assignment gives both the header label and the window caption the
                // same localized string.
                labelControl_Header.Text = this.Text = StaticLanguageManager.language.GetEntry("AutoUpdateCaption");
                labelControl_Text.Text = StaticLanguageManager.language.GetEntry("AutoUpdateLongText");
                cancelButton.Text = StaticLanguageManager.language.GetEntry("Cancel");
                updateButton.Text = StaticLanguageManager.language.GetEntry("Update");            
            }
            catch (Exception e)
            {
                Logger.LogExpectedException(e);
            }
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            if( disposing )
            {
                if(components != null)
                    components.Dispose();
            }
            base.Dispose( disposing );
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(AutoUpdateForm));
            this.updateButton = new DevExpress.XtraEditors.SimpleButton();
            this.cancelButton = new DevExpress.XtraEditors.SimpleButton();
            this.pictureBox_logo = new DevExpress.XtraEditors.PictureEdit();
            this.labelControl_Header = new DevExpress.XtraEditors.LabelControl();
            this.labelControl_Text = new DevExpress.XtraEditors.LabelControl();
            this.defaultLookAndFeel1 = new DevExpress.LookAndFeel.DefaultLookAndFeel(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_logo.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // updateButton
            // 
            this.updateButton.Image = global::Commons.Properties.Resources.Available;
            this.updateButton.Location = new System.Drawing.Point(168, 154);
            this.updateButton.Name = "updateButton";
            this.updateButton.Size = new System.Drawing.Size(340, 54);
            this.updateButton.TabIndex = 0;
            this.updateButton.Text = "Update";
            this.updateButton.Click += delegate(object sender, EventArgs e)
            {
                StaticUpdater.RunUpdateComponent();
                Close();
            };
            // 
            // cancelButton
            // 
            this.cancelButton.Image = ((System.Drawing.Image)(resources.GetObject("cancelButton.Image")));
            this.cancelButton.Location = new System.Drawing.Point(12, 154);
            this.cancelButton.Name = "cancelButton";
            this.cancelButton.Size = new System.Drawing.Size(150, 54);
            this.cancelButton.TabIndex = 1;
            this.cancelButton.Text = "Cancel";
            this.cancelButton.Click += delegate(object sender, EventArgs e)
            {
                Close();
            };
            // 
            // pictureBox_logo
            // 
            this.pictureBox_logo.EditValue = global::Commons.Properties.Resources.download;
            this.pictureBox_logo.Location = new System.Drawing.Point(12, 12);
            this.pictureBox_logo.Name = "pictureBox_logo";
            this.pictureBox_logo.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.pictureBox_logo.Properties.Appearance.Options.UseBackColor = true;
            this.pictureBox_logo.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.pictureBox_logo.Properties.ShowMenu = false;
            this.pictureBox_logo.Size = new System.Drawing.Size(131, 135);
            this.pictureBox_logo.TabIndex = 2;
            // 
            // labelControl_Header
            // 
            this.labelControl_Header.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelControl_Header.Appearance.Options.UseFont = true;
            this.labelControl_Header.Location = new System.Drawing.Point(168, 21);
            this.labelControl_Header.Name = "labelControl_Header";
            this.labelControl_Header.Size = new System.Drawing.Size(118, 16);
            this.labelControl_Header.TabIndex = 3;
            this.labelControl_Header.Text = "Update";
            // 
            // labelControl_Text
            // 
            this.labelControl_Text.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.labelControl_Text.Appearance.Options.UseFont = true;
            this.labelControl_Text.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.labelControl_Text.Location = new System.Drawing.Point(168, 49);
            this.labelControl_Text.Name = "labelControl_Text";
            this.labelControl_Text.Size = new System.Drawing.Size(340, 64);
            this.labelControl_Text.TabIndex = 4;
            this.labelControl_Text.Text = "An Ixvovel Software update is waiting to be installed. Only recommended updates wi" +
    "ll be shown in this list by default.";
            // 
            // defaultLookAndFeel1
            // 
            this.defaultLookAndFeel1.LookAndFeel.SkinName = "DevExpress Style";
            // 
            // AutoUpdateForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(520, 220);
            this.Controls.Add(this.labelControl_Text);
            this.Controls.Add(this.labelControl_Header);
            this.Controls.Add(this.pictureBox_logo);
            this.Controls.Add(this.cancelButton);
            this.Controls.Add(this.updateButton);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "AutoUpdateForm";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Ixvovel Software Updates";
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_logo.Properties)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion
    }
}
