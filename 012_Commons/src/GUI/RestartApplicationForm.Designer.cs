using System.Windows.Forms;
namespace Commons.GUI
{
    partial class RestartApplicationForm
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

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(RestartApplicationForm));
            this.dialogCaption = new DevExpress.XtraEditors.LabelControl();
            this.dialogMessage = new DevExpress.XtraEditors.LabelControl();
            this.btnOK = new DevExpress.XtraEditors.SimpleButton();
            this.pcbMenu1 = new DevExpress.XtraEditors.PictureEdit();
            ((System.ComponentModel.ISupportInitialize)(this.pcbMenu1.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // dialogCaption
            // 
            this.dialogCaption.Appearance.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold);
            this.dialogCaption.Appearance.Options.UseFont = true;
            this.dialogCaption.Location = new System.Drawing.Point(79, 12);
            this.dialogCaption.Name = "dialogCaption";
            this.dialogCaption.Size = new System.Drawing.Size(50, 16);
            this.dialogCaption.TabIndex = 0;
            this.dialogCaption.Text = "Warning!";
            // 
            // dialogMessage
            // 
            this.dialogMessage.Appearance.Font = new System.Drawing.Font("Arial", 9.75F);
            this.dialogMessage.Appearance.Options.UseFont = true;
            this.dialogMessage.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.dialogMessage.Location = new System.Drawing.Point(79, 34);
            this.dialogMessage.Name = "dialogMessage";
            this.dialogMessage.Size = new System.Drawing.Size(352, 32);
            this.dialogMessage.TabIndex = 1;
            this.dialogMessage.Text = "labelControl1";
            // 
            // btnOK
            // 
            this.btnOK.Appearance.Font = new System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Bold);
            this.btnOK.Appearance.Options.UseFont = true;
            this.btnOK.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.btnOK.Location = new System.Drawing.Point(0, 108);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(443, 39);
            this.btnOK.TabIndex = 2;
            this.btnOK.Text = "OK";
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // pcbMenu1
            // 
            this.pcbMenu1.EditValue = ((object)(resources.GetObject("pcbMenu1.EditValue")));
            this.pcbMenu1.Location = new System.Drawing.Point(12, 10);
            this.pcbMenu1.Name = "pcbMenu1";
            this.pcbMenu1.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.pcbMenu1.Properties.Appearance.Options.UseBackColor = true;
            this.pcbMenu1.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.pcbMenu1.Properties.ShowMenu = false;
            this.pcbMenu1.Size = new System.Drawing.Size(61, 56);
            this.pcbMenu1.TabIndex = 4;
            // 
            // RestartApplicationForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(443, 147);
            this.ControlBox = false;
            this.Controls.Add(this.pcbMenu1);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.dialogMessage);
            this.Controls.Add(this.dialogCaption);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Name = "RestartApplicationForm";
            this.ShowIcon = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "RestartApplicationForm";
            ((System.ComponentModel.ISupportInitialize)(this.pcbMenu1.Properties)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private DevExpress.XtraEditors.LabelControl dialogCaption;
        private DevExpress.XtraEditors.LabelControl dialogMessage;
        private DevExpress.XtraEditors.SimpleButton btnOK;
        private DevExpress.XtraEditors.PictureEdit pcbMenu1;
    }
}
