namespace Obrotia.MoneyManager.OnlineBanking
{
    partial class BankStatementItem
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

        #region Component Designer generated code

        private void InitializeComponent()
        {
            this.labelControl_BankUserAccount = new DevExpress.XtraEditors.LabelControl();
            this.labelControl_BankAccount = new DevExpress.XtraEditors.LabelControl();
            this.commandLink1 = new Vista_Api.CommandLink();
            this.labelControl_Account = new DevExpress.XtraEditors.LabelControl();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.label_Konto = new DevExpress.XtraEditors.LabelControl();
            this.labelBankAccount = new DevExpress.XtraEditors.LabelControl();
            this.labelOnlineKonto = new DevExpress.XtraEditors.LabelControl();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            this.SuspendLayout();
            // 
            // labelControl_BankUserAccount
            // 
            this.labelControl_BankUserAccount.Appearance.Font = new System.Drawing.Font("Tahoma", 9F);
            this.labelControl_BankUserAccount.Appearance.ForeColor = System.Drawing.Color.Black;
            this.labelControl_BankUserAccount.Appearance.Options.UseFont = true;
            this.labelControl_BankUserAccount.Appearance.Options.UseForeColor = true;
            this.labelControl_BankUserAccount.Location = new System.Drawing.Point(35, 52);
            this.labelControl_BankUserAccount.Name = "labelControl_BankUserAccount";
            this.labelControl_BankUserAccount.Size = new System.Drawing.Size(74, 14);
            this.labelControl_BankUserAccount.TabIndex = 0;
            this.labelControl_BankUserAccount.Text = "Bankaccount:";
            // 
            // labelControl_BankAccount
            // 
            this.labelControl_BankAccount.Appearance.Font = new System.Drawing.Font("Tahoma", 9F);
            this.labelControl_BankAccount.Appearance.ForeColor = System.Drawing.Color.Black;
            this.labelControl_BankAccount.Appearance.Options.UseFont = true;
            this.labelControl_BankAccount.Appearance.Options.UseForeColor = true;
            this.labelControl_BankAccount.Location = new System.Drawing.Point(35, 86);
            this.labelControl_BankAccount.Name = "labelControl_BankAccount";
            this.labelControl_BankAccount.Size = new System.Drawing.Size(75, 14);
            this.labelControl_BankAccount.TabIndex = 1;
            this.labelControl_BankAccount.Text = "Online-Konto:";
            // 
            // commandLink1
            // 
            this.commandLink1.BackColor = System.Drawing.Color.White;
            this.commandLink1.Description = "Kontoauszug herunterladen";
            this.commandLink1.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.commandLink1.Location = new System.Drawing.Point(304, 52);
            this.commandLink1.Name = "commandLink1";
            this.commandLink1.Size = new System.Drawing.Size(207, 58);
            this.commandLink1.TabIndex = 2;
            this.commandLink1.TabStop = false;
            this.commandLink1.Text = "Importieren";
            this.commandLink1.UseVisualStyleBackColor = false;
            this.commandLink1.Click += new System.EventHandler(this.commandLink1_Click);
            // 
            // labelControl_Account
            // 
            this.labelControl_Account.Appearance.Font = new System.Drawing.Font("Tahoma", 9F);
            this.labelControl_Account.Appearance.ForeColor = System.Drawing.Color.Black;
            this.labelControl_Account.Appearance.Options.UseFont = true;
            this.labelControl_Account.Appearance.Options.UseForeColor = true;
            this.labelControl_Account.Location = new System.Drawing.Point(35, 12);
            this.labelControl_Account.Name = "labelControl_Account";
            this.labelControl_Account.Size = new System.Drawing.Size(41, 14);
            this.labelControl_Account.TabIndex = 1;
            this.labelControl_Account.Text = "Konto: ";
            // 
            // pictureBox1
            // 
            this.pictureBox1.Image = Obrotia.MoneyManager.Properties.Resources.LongLine;
            this.pictureBox1.Location = new System.Drawing.Point(18, 32);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new System.Drawing.Size(493, 10);
            this.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.pictureBox1.TabIndex = 3;
            this.pictureBox1.TabStop = false;
            // 
            // label_Konto
            // 
            this.label_Konto.Appearance.Font = new System.Drawing.Font("Tahoma", 9F);
            this.label_Konto.Appearance.ForeColor = System.Drawing.Color.Black;
            this.label_Konto.Appearance.Options.UseFont = true;
            this.label_Konto.Appearance.Options.UseForeColor = true;
            this.label_Konto.Location = new System.Drawing.Point(124, 12);
            this.label_Konto.Name = "label_Konto";
            this.label_Konto.Size = new System.Drawing.Size(33, 14);
            this.label_Konto.TabIndex = 1;
            this.label_Konto.Text = "Konto";
            // 
            // labelBankAccount
            // 
            this.labelBankAccount.Appearance.Font = new System.Drawing.Font("Tahoma", 9F);
            this.labelBankAccount.Appearance.ForeColor = System.Drawing.Color.Black;
            this.labelBankAccount.Appearance.Options.UseFont = true;
            this.labelBankAccount.Appearance.Options.UseForeColor = true;
            this.labelBankAccount.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.labelBankAccount.Location = new System.Drawing.Point(124, 52);
            this.labelBankAccount.Name = "labelBankAccount";
            this.labelBankAccount.Size = new System.Drawing.Size(174, 14);
            this.labelBankAccount.TabIndex = 1;
            this.labelBankAccount.Text = "Account";
            // 
            // labelOnlineKonto
            // 
            this.labelOnlineKonto.Appearance.Font = new System.Drawing.Font("Tahoma", 9F);
            this.labelOnlineKonto.Appearance.ForeColor = System.Drawing.Color.Black;
            this.labelOnlineKonto.Appearance.Options.UseFont = true;
            this.labelOnlineKonto.Appearance.Options.UseForeColor = true;
            this.labelOnlineKonto.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.labelOnlineKonto.Location = new System.Drawing.Point(124, 86);
            this.labelOnlineKonto.Name = "labelOnlineKonto";
            this.labelOnlineKonto.Size = new System.Drawing.Size(174, 14);
            this.labelOnlineKonto.TabIndex = 1;
            this.labelOnlineKonto.Text = "Onlinekonto";
            // 
            // BankStatementItem
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.pictureBox1);
            this.Controls.Add(this.commandLink1);
            this.Controls.Add(this.labelOnlineKonto);
            this.Controls.Add(this.labelBankAccount);
            this.Controls.Add(this.label_Konto);
            this.Controls.Add(this.labelControl_Account);
            this.Controls.Add(this.labelControl_BankAccount);
            this.Controls.Add(this.labelControl_BankUserAccount);
            this.MaximumSize = new System.Drawing.Size(534, 129);
            this.MinimumSize = new System.Drawing.Size(534, 129);
            this.Name = "BankStatementItem";
            this.Size = new System.Drawing.Size(534, 129);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private DevExpress.XtraEditors.LabelControl labelControl_BankUserAccount;
        private DevExpress.XtraEditors.LabelControl labelControl_BankAccount;
        private Vista_Api.CommandLink commandLink1;
        private DevExpress.XtraEditors.LabelControl labelControl_Account;
        private System.Windows.Forms.PictureBox pictureBox1;
        private DevExpress.XtraEditors.LabelControl label_Konto;
        private DevExpress.XtraEditors.LabelControl labelBankAccount;
        private DevExpress.XtraEditors.LabelControl labelOnlineKonto;
    }
}
