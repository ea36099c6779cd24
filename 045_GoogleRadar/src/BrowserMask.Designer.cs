using System.ComponentModel;
using System.Windows.Forms;
using BrowserMaske;
using DevExpress.LookAndFeel;
using DevExpress.Skins;
using DevExpress.XtraEditors;

namespace GoogleRadar {
    public partial class BrowserMask {
        private delegate void DEnableOrDisableControl(Control con, bool enabled);

        private delegate void DShowOrHideControl(Control con, bool enabled);

        #region Instance

        private bool _initializing;

        #endregion

        #region Overrides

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

        #endregion

        #region Windows Form Designer generated code

        private IContainer components;
        private BrowserMaskUserControl browserMaskUserControl1;
        private LabelControl lblWhatsBrowserMask;
        private System.Windows.Forms.CheckBox checkActivate;
        private LabelControl lblAbsRunning;
        private System.Windows.Forms.Timer timerCheckForAbs;

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent() {
            System.ComponentModel.ComponentResourceManager resources = new global::BrowserMaske.Properties.BlankResources(typeof(BrowserMask));
            this.browserMaskUserControl1 = new BrowserMaskUserControl();
            this.lblWhatsBrowserMask = new DevExpress.XtraEditors.LabelControl();
            this.checkActivate = new System.Windows.Forms.CheckBox();
            this.lblAbsRunning = new DevExpress.XtraEditors.LabelControl();
            this.timerCheckForAbs = new System.Windows.Forms.Timer();
            this.SuspendLayout();
            // 
            // browserMaskUserControl1
            // 
            this.browserMaskUserControl1.Active = true;
            this.browserMaskUserControl1.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right)));
            this.browserMaskUserControl1.Location = new System.Drawing.Point(1, 22);
            this.browserMaskUserControl1.Name = "browserMaskUserControl1";
            this.browserMaskUserControl1.Size = new System.Drawing.Size(593, 329);
            this.browserMaskUserControl1.TabIndex = 0;
            // 
            // lblWhatsBrowserMask
            // 
            this.lblWhatsBrowserMask.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblWhatsBrowserMask.Appearance.ForeColor = System.Drawing.Color.Blue;
            this.lblWhatsBrowserMask.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near;
            this.lblWhatsBrowserMask.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lblWhatsBrowserMask.Location = new System.Drawing.Point(12, 357);
            this.lblWhatsBrowserMask.Name = "lblWhatsBrowserMask";
            this.lblWhatsBrowserMask.Size = new System.Drawing.Size(140, 16);
            this.lblWhatsBrowserMask.TabIndex = 17;
            this.lblWhatsBrowserMask.Text = "What is StealthBrowser?";
            this.lblWhatsBrowserMask.Click += new System.EventHandler(this.LblWhatsBrowserMaskClick);
            // 
            // checkActivate
            // 
            this.checkActivate.AutoSize = true;
            this.checkActivate.Checked = true;
            this.checkActivate.CheckState = System.Windows.Forms.CheckState.Checked;
            this.checkActivate.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.checkActivate.Location = new System.Drawing.Point(12, 379);
            this.checkActivate.Name = "checkActivate";
            this.checkActivate.Size = new System.Drawing.Size(163, 20);
            this.checkActivate.TabIndex = 18;
            this.checkActivate.Text = "Activate StealthBrowser";
            this.checkActivate.UseVisualStyleBackColor = true;
            this.checkActivate.CheckedChanged += new System.EventHandler(this.CheckActivateCheckedChanged);
            // 
            // lblAbsRunning
            // 
            this.lblAbsRunning.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblAbsRunning.Appearance.ForeColor = System.Drawing.Color.Red;
            this.lblAbsRunning.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near;
            this.lblAbsRunning.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.lblAbsRunning.Cursor = System.Windows.Forms.Cursors.Hand;
            this.lblAbsRunning.Location = new System.Drawing.Point(12, 404);
            this.lblAbsRunning.Name = "lblAbsRunning";
            this.lblAbsRunning.Size = new System.Drawing.Size(582, 32);
            this.lblAbsRunning.TabIndex = 19;
            this.lblAbsRunning.Text = "StealthBrowser of GoogleRadar is not neede as long as the StealthBrowser applicat" +
                                       "ion of AntiBrowserSpy is active.";
            this.lblAbsRunning.Visible = false;
            // 
            // timerCheckForAbs
            // 
            this.timerCheckForAbs.Interval = 1000;
            this.timerCheckForAbs.Tick += new System.EventHandler(this.TimerCheckForAbsTick);
            // 
            // BrowserMask
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(594, 452);
            this.Controls.Add(this.lblAbsRunning);
            this.Controls.Add(this.checkActivate);
            this.Controls.Add(this.lblWhatsBrowserMask);
            this.Controls.Add(this.browserMaskUserControl1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "BrowserMask";
            this.Text = "BrowserMask";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.BrowserMask_FormClosing);
            this.Load += new System.EventHandler(this.BrowserMask_Load);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion
    }
}
