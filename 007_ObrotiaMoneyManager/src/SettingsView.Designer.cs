namespace Obrotia.MoneyManager
{
    partial class SettingsView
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
            this.components = new System.ComponentModel.Container();
            this.lblTitle = new DevExpress.XtraEditors.LabelControl();
            this.cboCurrency = new DevExpress.XtraEditors.ComboBoxEdit();
            this.lblCurrency = new System.Windows.Forms.Label();
            this.chkChangePassword = new DevExpress.XtraEditors.CheckEdit();
            this.pnlPassword = new DevExpress.XtraEditors.PanelControl();
            this.lblOldPassword = new DevExpress.XtraEditors.LabelControl();
            this.txtOldPassword = new System.Windows.Forms.TextBox();
            this.lblPasswordVerify = new DevExpress.XtraEditors.LabelControl();
            this.txtPasswordVerify = new System.Windows.Forms.TextBox();
            this.lblPassword = new DevExpress.XtraEditors.LabelControl();
            this.txtPassword = new System.Windows.Forms.TextBox();
            this.chkEnableColoring = new DevExpress.XtraEditors.CheckEdit();
            this.tvColors = new DevExpress.XtraTreeList.TreeList();
            this.treeListColumn1 = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            this.colColor = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            this.repositoryItemColorEdit1 = new DevExpress.XtraEditors.Repository.RepositoryItemColorEdit();
            this.btnApplyChanges = new DevExpress.XtraEditors.SimpleButton();
            this.error = new DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider(this.components);
            this.cboLanguage = new DevExpress.XtraEditors.ComboBoxEdit();
            this.lblLanguage = new System.Windows.Forms.Label();
            this.linkLabel_CurrencyRates = new System.Windows.Forms.LinkLabel();
            this.checkEdit_ShowHelp = new DevExpress.XtraEditors.CheckEdit();
            this.xtraScrollableControl1 = new DevExpress.XtraEditors.XtraScrollableControl();
            this.checkEditUpdate = new DevExpress.XtraEditors.CheckEdit();
            this.linkLabelLanguageMissing = new System.Windows.Forms.LinkLabel();
            this.checkEditNoChristmas = new DevExpress.XtraEditors.CheckEdit();
            this.radioButtonReports = new System.Windows.Forms.RadioButton();
            this.labelControl1 = new DevExpress.XtraEditors.LabelControl();
            this.radioButtonStartTransaction = new System.Windows.Forms.RadioButton();
            this.radioButtonStartOverview = new System.Windows.Forms.RadioButton();
            this.checkBox_DownloadCurrency = new DevExpress.XtraEditors.CheckEdit();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.checkEdit_AutomaticBooking = new DevExpress.XtraEditors.CheckEdit();
            this.checkEdit_CollapseTransactions = new DevExpress.XtraEditors.CheckEdit();
            ((System.ComponentModel.ISupportInitialize)(this.cboCurrency.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.chkChangePassword.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pnlPassword)).BeginInit();
            this.pnlPassword.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.chkEnableColoring.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.tvColors)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.repositoryItemColorEdit1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.error)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboLanguage.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkEdit_ShowHelp.Properties)).BeginInit();
            this.xtraScrollableControl1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.checkEditUpdate.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkEditNoChristmas.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkBox_DownloadCurrency.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkEdit_AutomaticBooking.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkEdit_CollapseTransactions.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // lblTitle
            // 
            this.lblTitle.Appearance.Font = new System.Drawing.Font("Tahoma", 10F, System.Drawing.FontStyle.Bold);
            this.lblTitle.Appearance.ForeColor = System.Drawing.Color.Navy;
            this.lblTitle.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center;
            this.lblTitle.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None;
            this.lblTitle.Location = new System.Drawing.Point(0, 0);
            this.lblTitle.Name = "lblTitle";
            this.lblTitle.Size = new System.Drawing.Size(878, 32);
            this.lblTitle.TabIndex = 1;
            this.lblTitle.Text = " Settings";
            // 
            // cboCurrency
            // 
            this.cboCurrency.Location = new System.Drawing.Point(577, 38);
            this.cboCurrency.Name = "cboCurrency";
            this.cboCurrency.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cboCurrency.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.cboCurrency.Size = new System.Drawing.Size(210, 20);
            this.cboCurrency.TabIndex = 2;
            this.cboCurrency.SelectedIndexChanged += new System.EventHandler(this.cboCurrency_SelectedIndexChanged);
            // 
            // lblCurrency
            // 
            this.lblCurrency.AutoSize = true;
            this.lblCurrency.Location = new System.Drawing.Point(466, 41);
            this.lblCurrency.Name = "lblCurrency";
            this.lblCurrency.Size = new System.Drawing.Size(89, 13);
            this.lblCurrency.TabIndex = 10;
            this.lblCurrency.Text = "Default Currency";
            // 
            // chkChangePassword
            // 
            this.chkChangePassword.Location = new System.Drawing.Point(92, 247);
            this.chkChangePassword.Name = "chkChangePassword";
            this.chkChangePassword.Properties.Caption = "Change Password";
            this.chkChangePassword.Size = new System.Drawing.Size(211, 19);
            this.chkChangePassword.TabIndex = 7;
            this.chkChangePassword.CheckedChanged += new System.EventHandler(this.chkChangePassword_CheckedChanged);
            // 
            // pnlPassword
            // 
            this.pnlPassword.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.pnlPassword.Controls.Add(this.lblOldPassword);
            this.pnlPassword.Controls.Add(this.txtOldPassword);
            this.pnlPassword.Controls.Add(this.lblPasswordVerify);
            this.pnlPassword.Controls.Add(this.txtPasswordVerify);
            this.pnlPassword.Controls.Add(this.lblPassword);
            this.pnlPassword.Controls.Add(this.txtPassword);
            this.pnlPassword.Enabled = false;
            this.pnlPassword.Location = new System.Drawing.Point(94, 272);
            this.pnlPassword.Name = "pnlPassword";
            this.pnlPassword.Size = new System.Drawing.Size(407, 111);
            this.pnlPassword.TabIndex = 8;
            // 
            // lblOldPassword
            // 
            this.lblOldPassword.Location = new System.Drawing.Point(5, 16);
            this.lblOldPassword.Name = "lblOldPassword";
            this.lblOldPassword.Size = new System.Drawing.Size(65, 13);
            this.lblOldPassword.TabIndex = 11;
            this.lblOldPassword.Text = "Old Password";
            // 
            // txtOldPassword
            // 
            this.txtOldPassword.Location = new System.Drawing.Point(127, 13);
            this.txtOldPassword.Name = "txtOldPassword";
            this.txtOldPassword.PasswordChar = '*';
            this.txtOldPassword.Size = new System.Drawing.Size(210, 20);
            this.txtOldPassword.TabIndex = 1;
            // 
            // lblPasswordVerify
            // 
            this.lblPasswordVerify.Location = new System.Drawing.Point(5, 79);
            this.lblPasswordVerify.Name = "lblPasswordVerify";
            this.lblPasswordVerify.Size = new System.Drawing.Size(77, 13);
            this.lblPasswordVerify.TabIndex = 9;
            this.lblPasswordVerify.Text = "Verify Password";
            // 
            // txtPasswordVerify
            // 
            this.txtPasswordVerify.Location = new System.Drawing.Point(127, 76);
            this.txtPasswordVerify.Name = "txtPasswordVerify";
            this.txtPasswordVerify.PasswordChar = '*';
            this.txtPasswordVerify.Size = new System.Drawing.Size(210, 20);
            this.txtPasswordVerify.TabIndex = 3;
            // 
            // lblPassword
            // 
            this.lblPassword.Location = new System.Drawing.Point(5, 48);
            this.lblPassword.Name = "lblPassword";
            this.lblPassword.Size = new System.Drawing.Size(70, 13);
            this.lblPassword.TabIndex = 7;
            this.lblPassword.Text = "New Password";
            // 
            // txtPassword
            // 
            this.txtPassword.Location = new System.Drawing.Point(127, 45);
            this.txtPassword.Name = "txtPassword";
            this.txtPassword.PasswordChar = '*';
            this.txtPassword.Size = new System.Drawing.Size(210, 20);
            this.txtPassword.TabIndex = 2;
            // 
            // chkEnableColoring
            // 
            this.chkEnableColoring.Location = new System.Drawing.Point(550, 247);
            this.chkEnableColoring.Name = "chkEnableColoring";
            this.chkEnableColoring.Properties.Caption = "Enable Coloring";
            this.chkEnableColoring.Size = new System.Drawing.Size(211, 19);
            this.chkEnableColoring.TabIndex = 9;
            this.chkEnableColoring.CheckedChanged += new System.EventHandler(this.chkEnableColoring_CheckedChanged);
            // 
            // tvColors
            // 
            this.tvColors.Columns.AddRange(new DevExpress.XtraTreeList.Columns.TreeListColumn[] {
            this.treeListColumn1,
            this.colColor});
            this.tvColors.Enabled = false;
            this.tvColors.Location = new System.Drawing.Point(552, 272);
            this.tvColors.Name = "tvColors";
            this.tvColors.BeginUnboundLoad();
            this.tvColors.AppendNode(new object[] {
            "Transaction",
            null}, -1);
            this.tvColors.EndUnboundLoad();
            this.tvColors.OptionsView.ShowButtons = false;
            this.tvColors.OptionsView.ShowIndicator = false;
            this.tvColors.OptionsView.ShowRoot = false;
            this.tvColors.RepositoryItems.AddRange(new DevExpress.XtraEditors.Repository.RepositoryItem[] {
            this.repositoryItemColorEdit1});
            this.tvColors.Size = new System.Drawing.Size(297, 111);
            this.tvColors.TabIndex = 10;
            // 
            // treeListColumn1
            // 
            this.treeListColumn1.Caption = "TransactionType";
            this.treeListColumn1.FieldName = "TransactionType";
            this.treeListColumn1.Name = "treeListColumn1";
            this.treeListColumn1.OptionsColumn.AllowEdit = false;
            this.treeListColumn1.Visible = true;
            this.treeListColumn1.VisibleIndex = 0;
            // 
            // colColor
            // 
            this.colColor.Caption = "Color";
            this.colColor.ColumnEdit = this.repositoryItemColorEdit1;
            this.colColor.FieldName = "Color";
            this.colColor.Name = "colColor";
            this.colColor.Visible = true;
            this.colColor.VisibleIndex = 1;
            // 
            // repositoryItemColorEdit1
            // 
            this.repositoryItemColorEdit1.AutoHeight = false;
            this.repositoryItemColorEdit1.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.repositoryItemColorEdit1.Name = "repositoryItemColorEdit1";
            // 
            // btnApplyChanges
            // 
            this.btnApplyChanges.Location = new System.Drawing.Point(94, 469);
            this.btnApplyChanges.Name = "btnApplyChanges";
            this.btnApplyChanges.Size = new System.Drawing.Size(168, 38);
            this.btnApplyChanges.TabIndex = 11;
            this.btnApplyChanges.Text = "Apply Changes";
            this.btnApplyChanges.Click += new System.EventHandler(this.btnApplyChanges_Click);
            // 
            // error
            // 
            this.error.ContainerControl = this;
            // 
            // cboLanguage
            // 
            this.cboLanguage.Location = new System.Drawing.Point(198, 38);
            this.cboLanguage.Name = "cboLanguage";
            this.cboLanguage.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cboLanguage.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.cboLanguage.Size = new System.Drawing.Size(233, 20);
            this.cboLanguage.TabIndex = 1;
            this.cboLanguage.SelectedIndexChanged += new System.EventHandler(this.cboLanguage_SelectedIndexChanged);
            // 
            // lblLanguage
            // 
            this.lblLanguage.AutoSize = true;
            this.lblLanguage.Location = new System.Drawing.Point(91, 41);
            this.lblLanguage.Name = "lblLanguage";
            this.lblLanguage.Size = new System.Drawing.Size(92, 13);
            this.lblLanguage.TabIndex = 21;
            this.lblLanguage.Text = "Default Language";
            // 
            // linkLabel_CurrencyRates
            // 
            this.linkLabel_CurrencyRates.AutoSize = true;
            this.linkLabel_CurrencyRates.Location = new System.Drawing.Point(487, 117);
            this.linkLabel_CurrencyRates.Name = "linkLabel_CurrencyRates";
            this.linkLabel_CurrencyRates.Size = new System.Drawing.Size(203, 13);
            this.linkLabel_CurrencyRates.TabIndex = 4;
            this.linkLabel_CurrencyRates.TabStop = true;
            this.linkLabel_CurrencyRates.Text = "Download Curency conversion rates now";
            this.linkLabel_CurrencyRates.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.linkLabel_CurrencyRates_LinkClicked);
            // 
            // checkEdit_ShowHelp
            // 
            this.checkEdit_ShowHelp.Location = new System.Drawing.Point(92, 144);
            this.checkEdit_ShowHelp.Name = "checkEdit_ShowHelp";
            this.checkEdit_ShowHelp.Properties.Caption = "Shall the information boxes will be displayed? (Infoboxes explain the fields of dialogs)";
            this.checkEdit_ShowHelp.Size = new System.Drawing.Size(596, 19);
            this.checkEdit_ShowHelp.TabIndex = 5;
            this.checkEdit_ShowHelp.CheckedChanged += new System.EventHandler(this.checkEdit_ShowHelp_CheckedChanged);
            // 
            // xtraScrollableControl1
            // 
            this.xtraScrollableControl1.Appearance.BackColor = System.Drawing.Color.White;
            this.xtraScrollableControl1.Appearance.Options.UseBackColor = true;
            this.xtraScrollableControl1.Controls.Add(this.checkEditUpdate);
            this.xtraScrollableControl1.Controls.Add(this.linkLabelLanguageMissing);
            this.xtraScrollableControl1.Controls.Add(this.checkEditNoChristmas);
            this.xtraScrollableControl1.Controls.Add(this.radioButtonReports);
            this.xtraScrollableControl1.Controls.Add(this.labelControl1);
            this.xtraScrollableControl1.Controls.Add(this.radioButtonStartTransaction);
            this.xtraScrollableControl1.Controls.Add(this.radioButtonStartOverview);
            this.xtraScrollableControl1.Controls.Add(this.checkBox_DownloadCurrency);
            this.xtraScrollableControl1.Controls.Add(this.pictureBox1);
            this.xtraScrollableControl1.Controls.Add(this.lblTitle);
            this.xtraScrollableControl1.Controls.Add(this.checkEdit_AutomaticBooking);
            this.xtraScrollableControl1.Controls.Add(this.checkEdit_CollapseTransactions);
            this.xtraScrollableControl1.Controls.Add(this.checkEdit_ShowHelp);
            this.xtraScrollableControl1.Controls.Add(this.cboCurrency);
            this.xtraScrollableControl1.Controls.Add(this.lblCurrency);
            this.xtraScrollableControl1.Controls.Add(this.linkLabel_CurrencyRates);
            this.xtraScrollableControl1.Controls.Add(this.chkChangePassword);
            this.xtraScrollableControl1.Controls.Add(this.cboLanguage);
            this.xtraScrollableControl1.Controls.Add(this.pnlPassword);
            this.xtraScrollableControl1.Controls.Add(this.lblLanguage);
            this.xtraScrollableControl1.Controls.Add(this.chkEnableColoring);
            this.xtraScrollableControl1.Controls.Add(this.btnApplyChanges);
            this.xtraScrollableControl1.Controls.Add(this.tvColors);
            this.xtraScrollableControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.xtraScrollableControl1.Location = new System.Drawing.Point(0, 0);
            this.xtraScrollableControl1.Name = "xtraScrollableControl1";
            this.xtraScrollableControl1.Size = new System.Drawing.Size(878, 556);
            this.xtraScrollableControl1.TabIndex = 28;
            // 
            // checkEditUpdate
            // 
            this.checkEditUpdate.Location = new System.Drawing.Point(92, 96);
            this.checkEditUpdate.Name = "checkEditUpdate";
            this.checkEditUpdate.Properties.Caption = "Perform update check at program start?";
            this.checkEditUpdate.Size = new System.Drawing.Size(289, 19);
            this.checkEditUpdate.TabIndex = 34;
            // 
            // linkLabelLanguageMissing
            // 
            this.linkLabelLanguageMissing.AutoSize = true;
            this.linkLabelLanguageMissing.Location = new System.Drawing.Point(195, 62);
            this.linkLabelLanguageMissing.Name = "linkLabelLanguageMissing";
            this.linkLabelLanguageMissing.Size = new System.Drawing.Size(205, 13);
            this.linkLabelLanguageMissing.TabIndex = 33;
            this.linkLabelLanguageMissing.TabStop = true;
            this.linkLabelLanguageMissing.Text = "Your language is missing or is incomplete?";
            this.linkLabelLanguageMissing.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.linkLabelLanguageMissing_LinkClicked);
            // 
            // checkEditNoChristmas
            // 
            this.checkEditNoChristmas.Location = new System.Drawing.Point(92, 431);
            this.checkEditNoChristmas.Name = "checkEditNoChristmas";
            this.checkEditNoChristmas.Properties.Caption = "Don´t show christmas skin in January and December";
            this.checkEditNoChristmas.Size = new System.Drawing.Size(757, 19);
            this.checkEditNoChristmas.TabIndex = 32;
            this.checkEditNoChristmas.CheckedChanged += new System.EventHandler(this.checkEditNoChristmas_CheckedChanged);
            // 
            // radioButtonReports
            // 
            this.radioButtonReports.AutoSize = true;
            this.radioButtonReports.Location = new System.Drawing.Point(552, 398);
            this.radioButtonReports.Name = "radioButtonReports";
            this.radioButtonReports.Size = new System.Drawing.Size(131, 17);
            this.radioButtonReports.TabIndex = 31;
            this.radioButtonReports.Text = "Show Reports at start";
            this.radioButtonReports.UseVisualStyleBackColor = true;
            // 
            // labelControl1
            // 
            this.labelControl1.Location = new System.Drawing.Point(94, 400);
            this.labelControl1.Name = "labelControl1";
            this.labelControl1.Size = new System.Drawing.Size(52, 13);
            this.labelControl1.TabIndex = 30;
            this.labelControl1.Text = "StartPage:";
            // 
            // radioButtonStartTransaction
            // 
            this.radioButtonStartTransaction.AutoSize = true;
            this.radioButtonStartTransaction.Location = new System.Drawing.Point(374, 398);
            this.radioButtonStartTransaction.Name = "radioButtonStartTransaction";
            this.radioButtonStartTransaction.Size = new System.Drawing.Size(154, 17);
            this.radioButtonStartTransaction.TabIndex = 12;
            this.radioButtonStartTransaction.Text = "Show Transactions at start";
            this.radioButtonStartTransaction.UseVisualStyleBackColor = true;
            // 
            // radioButtonStartOverview
            // 
            this.radioButtonStartOverview.AutoSize = true;
            this.radioButtonStartOverview.Checked = true;
            this.radioButtonStartOverview.Location = new System.Drawing.Point(211, 398);
            this.radioButtonStartOverview.Name = "radioButtonStartOverview";
            this.radioButtonStartOverview.Size = new System.Drawing.Size(139, 17);
            this.radioButtonStartOverview.TabIndex = 11;
            this.radioButtonStartOverview.TabStop = true;
            this.radioButtonStartOverview.Text = "Show Overview at start";
            this.radioButtonStartOverview.UseVisualStyleBackColor = true;
            // 
            // checkBox_DownloadCurrency
            // 
            this.checkBox_DownloadCurrency.Location = new System.Drawing.Point(469, 96);
            this.checkBox_DownloadCurrency.Name = "checkBox_DownloadCurrency";
            this.checkBox_DownloadCurrency.Properties.Caption = "Download currency rates in background at every start";
            this.checkBox_DownloadCurrency.Size = new System.Drawing.Size(380, 19);
            this.checkBox_DownloadCurrency.TabIndex = 3;
            this.checkBox_DownloadCurrency.CheckedChanged += new System.EventHandler(this.checkBox_DownloadCurrency_CheckedChanged);
            // 
            // pictureBox1
            // 
            this.pictureBox1.Image = global::Obrotia.MoneyManager.Properties.Resources.Gnome_Emblem_Default_64;
            this.pictureBox1.Location = new System.Drawing.Point(3, 3);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new System.Drawing.Size(64, 64);
            this.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.pictureBox1.TabIndex = 28;
            this.pictureBox1.TabStop = false;
            this.pictureBox1.Visible = false;
            // 
            // checkEdit_AutomaticBooking
            // 
            this.checkEdit_AutomaticBooking.Location = new System.Drawing.Point(92, 213);
            this.checkEdit_AutomaticBooking.Name = "checkEdit_AutomaticBooking";
            this.checkEdit_AutomaticBooking.Properties.Caption = "Checkbox for automatic creation of tamplates for transactions will be checked.";
            this.checkEdit_AutomaticBooking.Size = new System.Drawing.Size(596, 19);
            this.checkEdit_AutomaticBooking.TabIndex = 5;
            this.checkEdit_AutomaticBooking.CheckedChanged += new System.EventHandler(this.checkEdit_AutomaticBooking_CheckedChanged);
            // 
            // checkEdit_CollapseTransactions
            // 
            this.checkEdit_CollapseTransactions.Location = new System.Drawing.Point(92, 179);
            this.checkEdit_CollapseTransactions.Name = "checkEdit_CollapseTransactions";
            this.checkEdit_CollapseTransactions.Properties.Caption = "Shall the transactions be shown collapsed by default?";
            this.checkEdit_CollapseTransactions.Size = new System.Drawing.Size(596, 19);
            this.checkEdit_CollapseTransactions.TabIndex = 5;
            this.checkEdit_CollapseTransactions.CheckedChanged += new System.EventHandler(this.checkEdit_CollapseTransactions_CheckedChanged);
            // 
            // SettingsView
            // 
            this.Appearance.BackColor = System.Drawing.Color.White;
            this.Appearance.Options.UseBackColor = true;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.xtraScrollableControl1);
            this.Name = "SettingsView";
            this.Size = new System.Drawing.Size(878, 556);
            ((System.ComponentModel.ISupportInitialize)(this.cboCurrency.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.chkChangePassword.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pnlPassword)).EndInit();
            this.pnlPassword.ResumeLayout(false);
            this.pnlPassword.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.chkEnableColoring.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.tvColors)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.repositoryItemColorEdit1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.error)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboLanguage.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkEdit_ShowHelp.Properties)).EndInit();
            this.xtraScrollableControl1.ResumeLayout(false);
            this.xtraScrollableControl1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.checkEditUpdate.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkEditNoChristmas.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkBox_DownloadCurrency.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkEdit_AutomaticBooking.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkEdit_CollapseTransactions.Properties)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private DevExpress.XtraEditors.LabelControl lblTitle;
        private DevExpress.XtraEditors.ComboBoxEdit cboCurrency;
        private System.Windows.Forms.Label lblCurrency;
        private DevExpress.XtraEditors.CheckEdit chkChangePassword;
        private DevExpress.XtraEditors.PanelControl pnlPassword;
        private DevExpress.XtraEditors.LabelControl lblOldPassword;
        private System.Windows.Forms.TextBox txtOldPassword;
        private DevExpress.XtraEditors.LabelControl lblPasswordVerify;
        private System.Windows.Forms.TextBox txtPasswordVerify;
        private DevExpress.XtraEditors.LabelControl lblPassword;
        private System.Windows.Forms.TextBox txtPassword;
        private DevExpress.XtraEditors.CheckEdit chkEnableColoring;
        private DevExpress.XtraTreeList.TreeList tvColors;
        private DevExpress.XtraTreeList.Columns.TreeListColumn treeListColumn1;
        private DevExpress.XtraTreeList.Columns.TreeListColumn colColor;
        private DevExpress.XtraEditors.Repository.RepositoryItemColorEdit repositoryItemColorEdit1;
        private DevExpress.XtraEditors.SimpleButton btnApplyChanges;
        private DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider error;
        private DevExpress.XtraEditors.ComboBoxEdit cboLanguage;
        private System.Windows.Forms.Label lblLanguage;
        private System.Windows.Forms.LinkLabel linkLabel_CurrencyRates;
        private DevExpress.XtraEditors.CheckEdit checkEdit_ShowHelp;
        private DevExpress.XtraEditors.XtraScrollableControl xtraScrollableControl1;
        private System.Windows.Forms.PictureBox pictureBox1;
        private DevExpress.XtraEditors.CheckEdit checkBox_DownloadCurrency;
        private DevExpress.XtraEditors.CheckEdit checkEdit_CollapseTransactions;
        private DevExpress.XtraEditors.CheckEdit checkEdit_AutomaticBooking;
        private DevExpress.XtraEditors.LabelControl labelControl1;
        private System.Windows.Forms.RadioButton radioButtonStartTransaction;
        private System.Windows.Forms.RadioButton radioButtonStartOverview;
        private System.Windows.Forms.RadioButton radioButtonReports;
        private DevExpress.XtraEditors.CheckEdit checkEditNoChristmas;
        private System.Windows.Forms.LinkLabel linkLabelLanguageMissing;
        private DevExpress.XtraEditors.CheckEdit checkEditUpdate;
    }
}
