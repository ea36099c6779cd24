/*
 * Shows a fixed-size restart notice whose captions come from the language manager. Pressing OK
 * hides and closes the form and then raises ProgramRestartEvent, so the subscriber's restart logic
 * runs after the dialog is gone.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using Commons.Encryption;
using Commons.DataManager;
using Commons.Helper;

namespace Commons.GUI
{
    public class RestartApplicationForm : XtraForm
    {
        /// <summary>
        /// This is a public delegate field, not an event. It must be assigned before OK is pressed,
        /// and it is raised with null event args. If it is null, OK only closes the form.
        /// </summary>
        public EventHandler ProgramRestartEvent;

        private System.ComponentModel.IContainer components = null;
        private DevExpress.XtraEditors.LabelControl restartApplicationtTitleLabel;
        private DevExpress.XtraEditors.LabelControl explanationLabel;
        private DevExpress.XtraEditors.SimpleButton okButton;
        private DevExpress.XtraEditors.PictureEdit picturePB;

        public RestartApplicationForm() {
            InitializeComponent();

            // A failure in any language lookup is swallowed, and the captions set in
            // InitializeComponent stay in place.
            try {
                SetupGUIEntries();
            } catch { }
        }

        private void SetupGUIEntries() {
            // The window title and the bold heading both use the "UninstallProgram" entry.
            this.Text = StaticLanguageManager.language.GetEntry("UninstallProgram");
            restartApplicationtTitleLabel.Text = StaticLanguageManager.language.GetEntry("UninstallProgram");
            explanationLabel.Text = StaticLanguageManager.language.GetEntry("RestartApplicationExplanation");
            okButton.Text = StaticLanguageManager.language.GetEntry("OK");
        }

        private void button1_Click(object sender, EventArgs e) {
            if(Visible)
                Hide();

            Close();

            // This runs after Close, so the handler never sees the dialog on screen.
            if(ProgramRestartEvent != null) {
                ProgramRestartEvent.Invoke(this, null);
            }
        }

        protected override void Dispose(bool disposing) {
            if (disposing && components != null) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent() {
            System.ComponentModel.ComponentResourceManager resources = new global::Commons.Properties.BlankResources(typeof(RestartApplicationForm));
            this.restartApplicationtTitleLabel = new DevExpress.XtraEditors.LabelControl();
            this.explanationLabel = new DevExpress.XtraEditors.LabelControl();
            this.okButton = new DevExpress.XtraEditors.SimpleButton();
            this.picturePB = new DevExpress.XtraEditors.PictureEdit();
            ((System.ComponentModel.ISupportInitialize)(this.picturePB.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // restartApplicationtTitleLabel
            // 
            this.restartApplicationtTitleLabel.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.restartApplicationtTitleLabel.Appearance.Options.UseFont = true;
            this.restartApplicationtTitleLabel.Location = new System.Drawing.Point(79, 12);
            this.restartApplicationtTitleLabel.Name = "restartApplicationtTitleLabel";
            this.restartApplicationtTitleLabel.Size = new System.Drawing.Size(50, 16);
            this.restartApplicationtTitleLabel.TabIndex = 0;
            this.restartApplicationtTitleLabel.Text = "Restart application";
            // 
            // explanationLabel
            // 
            this.explanationLabel.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.explanationLabel.Appearance.Options.UseFont = true;
            this.explanationLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.explanationLabel.Location = new System.Drawing.Point(79, 34);
            this.explanationLabel.Name = "explanationLabel";
            this.explanationLabel.Size = new System.Drawing.Size(352, 32);
            this.explanationLabel.TabIndex = 1;
            this.explanationLabel.Text = "Explanation";
            // 
            // okButton
            // 
            this.okButton.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.okButton.Appearance.Options.UseFont = true;
            this.okButton.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.okButton.Location = new System.Drawing.Point(0, 108);
            this.okButton.Name = "okButton";
            this.okButton.Size = new System.Drawing.Size(443, 39);
            this.okButton.TabIndex = 2;
            this.okButton.Text = "OK";
            this.okButton.Click += new System.EventHandler(this.button1_Click);
            // 
            // picturePB
            // 
            this.picturePB.EditValue = ((object)(resources.GetObject("picturePB.EditValue")));
            this.picturePB.Location = new System.Drawing.Point(12, 10);
            this.picturePB.Name = "picturePB";
            this.picturePB.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.picturePB.Properties.Appearance.Options.UseBackColor = true;
            this.picturePB.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.picturePB.Properties.ShowMenu = false;
            this.picturePB.Size = new System.Drawing.Size(61, 56);
            this.picturePB.TabIndex = 4;
            // 
            // RestartApplicationForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(443, 147);
            this.ControlBox = false;
            this.Controls.Add(this.picturePB);
            this.Controls.Add(this.okButton);
            this.Controls.Add(this.explanationLabel);
            this.Controls.Add(this.restartApplicationtTitleLabel);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "RestartApplicationForm";
            this.ShowIcon = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "RestartApplicationForm";
            ((System.ComponentModel.ISupportInitialize)(this.picturePB.Properties)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
