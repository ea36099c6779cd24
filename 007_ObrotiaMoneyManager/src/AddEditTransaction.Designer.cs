namespace Obrotia.MoneyManager {
    partial class AddEditTransaction {
        /// <summary> 
        /// Erforderliche Designervariable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// Benutzte Ressourcen bereinigen.
        /// </summary>
        /// <param name="disposing">True, wenn verwaltete Ressourcen gelöscht werden sollen; andernfalls False.</param>
        protected override void Dispose(bool disposing) {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Vom Komponenten-Designer generierter Code

        /// <summary> 
        /// Erforderliche Methode für die Designerunterstützung. 
        /// Der Inhalt der Methode darf nicht mit dem Code-Editor geändert werden.
        /// </summary>
        private void InitializeComponent() {
            this.components = new System.ComponentModel.Container();
            this.tabType = new DevExpress.XtraTab.XtraTabControl();
            this.xtraTabPage1 = new DevExpress.XtraTab.XtraTabPage();
            this.pnlNonTransfer = new DevExpress.XtraEditors.PanelControl();
            this.txtAmount0 = new DevExpress.XtraEditors.TextEdit();
            this.textEdit_Excange = new DevExpress.XtraEditors.TextEdit();
            this.textEditRate2 = new DevExpress.XtraEditors.TextEdit();
            this.labelControl_Rate = new DevExpress.XtraEditors.LabelControl();
            this.ComboBox_Currency = new DevExpress.XtraEditors.ComboBoxEdit();
            this.txtMemo = new DevExpress.XtraEditors.MemoExEdit();
            this.lblMemo = new System.Windows.Forms.Label();
            this.cboSubCategory = new DevExpress.XtraEditors.ComboBoxEdit();
            this.cboCategory = new DevExpress.XtraEditors.ComboBoxEdit();
            this.lblCategory = new DevExpress.XtraEditors.LabelControl();
            this.labelControl_ExcangeAmount = new DevExpress.XtraEditors.LabelControl();
            this.labelControl_Currency = new DevExpress.XtraEditors.LabelControl();
            this.lblAmount1 = new DevExpress.XtraEditors.LabelControl();
            this.cboPayee = new DevExpress.XtraEditors.ComboBoxEdit();
            this.lblPayee = new DevExpress.XtraEditors.LabelControl();
            this.xtraTabPage2 = new DevExpress.XtraTab.XtraTabPage();
            this.panelControl2 = new DevExpress.XtraEditors.PanelControl();
            this.textEditRate1 = new DevExpress.XtraEditors.TextEdit();
            this.txtAmount1 = new DevExpress.XtraEditors.TextEdit();
            this.txtAmount2 = new DevExpress.XtraEditors.TextEdit();
            this.lblRate = new DevExpress.XtraEditors.LabelControl();
            this.lblAmountTo = new DevExpress.XtraEditors.LabelControl();
            this.txtMemo2 = new DevExpress.XtraEditors.MemoExEdit();
            this.lblMemo2 = new System.Windows.Forms.Label();
            this.lblAmount = new DevExpress.XtraEditors.LabelControl();
            this.cboTo = new DevExpress.XtraEditors.ComboBoxEdit();
            this.lblTo = new DevExpress.XtraEditors.LabelControl();
            this.txtNumber = new DevExpress.XtraEditors.TextEdit();
            this.lblNumber = new DevExpress.XtraEditors.LabelControl();
            this.cboAccount = new DevExpress.XtraEditors.ComboBoxEdit();
            this.lblAccount1 = new DevExpress.XtraEditors.LabelControl();
            this.error = new DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.tabType)).BeginInit();
            this.tabType.SuspendLayout();
            this.xtraTabPage1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pnlNonTransfer)).BeginInit();
            this.pnlNonTransfer.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtAmount0.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.textEdit_Excange.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.textEditRate2.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ComboBox_Currency.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtMemo.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboSubCategory.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboCategory.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboPayee.Properties)).BeginInit();
            this.xtraTabPage2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.panelControl2)).BeginInit();
            this.panelControl2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.textEditRate1.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtAmount1.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtAmount2.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtMemo2.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboTo.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtNumber.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboAccount.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.error)).BeginInit();
            this.SuspendLayout();
            // 
            // tabType
            // 
            this.tabType.Appearance.BackColor = System.Drawing.Color.White;
            this.tabType.Appearance.Options.UseBackColor = true;
            this.tabType.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.tabType.BorderStylePage = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.tabType.Location = new System.Drawing.Point(5, 40);
            this.tabType.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat;
            this.tabType.LookAndFeel.UseDefaultLookAndFeel = false;
            this.tabType.Name = "tabType";
            this.tabType.SelectedTabPage = this.xtraTabPage1;
            this.tabType.ShowHeaderFocus = DevExpress.Utils.DefaultBoolean.False;
            this.tabType.Size = new System.Drawing.Size(661, 181);
            this.tabType.TabIndex = 3;
            this.tabType.TabPages.AddRange(new DevExpress.XtraTab.XtraTabPage[] {
            this.xtraTabPage1,
            this.xtraTabPage2});
            // 
            // xtraTabPage1
            // 
            this.xtraTabPage1.Controls.Add(this.pnlNonTransfer);
            this.xtraTabPage1.Name = "xtraTabPage1";
            this.xtraTabPage1.Size = new System.Drawing.Size(661, 159);
            this.xtraTabPage1.Text = "xtraTabPage1";
            // 
            // pnlNonTransfer
            // 
            this.pnlNonTransfer.Appearance.BackColor = System.Drawing.Color.White;
            this.pnlNonTransfer.Appearance.Options.UseBackColor = true;
            this.pnlNonTransfer.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.pnlNonTransfer.Controls.Add(this.txtAmount0);
            this.pnlNonTransfer.Controls.Add(this.textEdit_Excange);
            this.pnlNonTransfer.Controls.Add(this.textEditRate2);
            this.pnlNonTransfer.Controls.Add(this.labelControl_Rate);
            this.pnlNonTransfer.Controls.Add(this.ComboBox_Currency);
            this.pnlNonTransfer.Controls.Add(this.txtMemo);
            this.pnlNonTransfer.Controls.Add(this.lblMemo);
            this.pnlNonTransfer.Controls.Add(this.cboSubCategory);
            this.pnlNonTransfer.Controls.Add(this.cboCategory);
            this.pnlNonTransfer.Controls.Add(this.lblCategory);
            this.pnlNonTransfer.Controls.Add(this.labelControl_ExcangeAmount);
            this.pnlNonTransfer.Controls.Add(this.labelControl_Currency);
            this.pnlNonTransfer.Controls.Add(this.lblAmount1);
            this.pnlNonTransfer.Controls.Add(this.cboPayee);
            this.pnlNonTransfer.Controls.Add(this.lblPayee);
            this.pnlNonTransfer.Dock = System.Windows.Forms.DockStyle.Fill;
            this.pnlNonTransfer.Location = new System.Drawing.Point(0, 0);
            this.pnlNonTransfer.Name = "pnlNonTransfer";
            this.pnlNonTransfer.Size = new System.Drawing.Size(661, 159);
            this.pnlNonTransfer.TabIndex = 0;
            // 
            // txtAmount0
            // 
            this.txtAmount0.Location = new System.Drawing.Point(73, 79);
            this.txtAmount0.Name = "txtAmount0";
            this.txtAmount0.Properties.Appearance.Options.UseTextOptions = true;
            this.txtAmount0.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far;
            this.txtAmount0.Properties.Mask.EditMask = "c";
            this.txtAmount0.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric;
            this.txtAmount0.Properties.Mask.UseMaskAsDisplayFormat = true;
            this.txtAmount0.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.txtAmount0.Size = new System.Drawing.Size(208, 20);
            this.txtAmount0.TabIndex = 5;
            this.txtAmount0.TextChanged += new System.EventHandler(this.txtAmount0_TextChanged);
            // 
            // textEdit_Excange
            // 
            this.textEdit_Excange.Location = new System.Drawing.Point(73, 120);
            this.textEdit_Excange.Name = "textEdit_Excange";
            this.textEdit_Excange.Properties.Appearance.Options.UseTextOptions = true;
            this.textEdit_Excange.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far;
            this.textEdit_Excange.Properties.Mask.EditMask = "c";
            this.textEdit_Excange.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric;
            this.textEdit_Excange.Properties.Mask.UseMaskAsDisplayFormat = true;
            this.textEdit_Excange.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.textEdit_Excange.Size = new System.Drawing.Size(208, 20);
            this.textEdit_Excange.TabIndex = 7;
            this.textEdit_Excange.TextChanged += new System.EventHandler(this.textEdit_Excange_TextChanged);
            // 
            // textEditRate2
            // 
            this.textEditRate2.Location = new System.Drawing.Point(393, 120);
            this.textEditRate2.Name = "textEditRate2";
            this.textEditRate2.Properties.Appearance.Options.UseTextOptions = true;
            this.textEditRate2.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far;
            this.textEditRate2.Properties.Mask.EditMask = "n3";
            this.textEditRate2.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric;
            this.textEditRate2.Properties.Mask.UseMaskAsDisplayFormat = true;
            this.textEditRate2.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.textEditRate2.Size = new System.Drawing.Size(208, 20);
            this.textEditRate2.TabIndex = 8;
            this.textEditRate2.TextChanged += new System.EventHandler(this.textEditRate2_TextChanged);
            // 
            // labelControl_Rate
            // 
            this.labelControl_Rate.Location = new System.Drawing.Point(314, 123);
            this.labelControl_Rate.Name = "labelControl_Rate";
            this.labelControl_Rate.Size = new System.Drawing.Size(23, 13);
            this.labelControl_Rate.TabIndex = 13;
            this.labelControl_Rate.Text = "Rate";
            this.labelControl_Rate.Visible = false;
            // 
            // ComboBox_Currency
            // 
            this.ComboBox_Currency.Location = new System.Drawing.Point(393, 79);
            this.ComboBox_Currency.Name = "ComboBox_Currency";
            this.ComboBox_Currency.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.ComboBox_Currency.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.ComboBox_Currency.Size = new System.Drawing.Size(208, 20);
            this.ComboBox_Currency.TabIndex = 6;
            this.ComboBox_Currency.SelectedIndexChanged += new System.EventHandler(this.ComboBox_Currency_SelectedIndexChanged);
            // 
            // txtMemo
            // 
            this.txtMemo.Location = new System.Drawing.Point(73, 41);
            this.txtMemo.Name = "txtMemo";
            this.txtMemo.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.txtMemo.Properties.ShowIcon = false;
            this.txtMemo.Size = new System.Drawing.Size(208, 20);
            this.txtMemo.TabIndex = 4;
            // 
            // lblMemo
            // 
            this.lblMemo.AutoSize = true;
            this.lblMemo.BackColor = System.Drawing.Color.Transparent;
            this.lblMemo.Location = new System.Drawing.Point(8, 44);
            this.lblMemo.Name = "lblMemo";
            this.lblMemo.Size = new System.Drawing.Size(35, 13);
            this.lblMemo.TabIndex = 7;
            this.lblMemo.Text = "Memo";
            // 
            // cboSubCategory
            // 
            this.cboSubCategory.Location = new System.Drawing.Point(393, 43);
            this.cboSubCategory.Name = "cboSubCategory";
            this.cboSubCategory.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cboSubCategory.Size = new System.Drawing.Size(208, 20);
            this.cboSubCategory.TabIndex = 3;
            this.cboSubCategory.SelectedIndexChanged += new System.EventHandler(this.cboSubCategory_SelectedIndexChanged);
            // 
            // cboCategory
            // 
            this.cboCategory.Location = new System.Drawing.Point(393, 5);
            this.cboCategory.Name = "cboCategory";
            this.cboCategory.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cboCategory.Size = new System.Drawing.Size(208, 20);
            this.cboCategory.TabIndex = 2;
            this.cboCategory.SelectedIndexChanged += new System.EventHandler(this.cboCategory_SelectedIndexChanged);
            // 
            // lblCategory
            // 
            this.lblCategory.Location = new System.Drawing.Point(314, 6);
            this.lblCategory.Name = "lblCategory";
            this.lblCategory.Size = new System.Drawing.Size(45, 13);
            this.lblCategory.TabIndex = 4;
            this.lblCategory.Text = "Category";
            // 
            // labelControl_ExcangeAmount
            // 
            this.labelControl_ExcangeAmount.Location = new System.Drawing.Point(11, 123);
            this.labelControl_ExcangeAmount.Name = "labelControl_ExcangeAmount";
            this.labelControl_ExcangeAmount.Size = new System.Drawing.Size(37, 13);
            this.labelControl_ExcangeAmount.TabIndex = 2;
            this.labelControl_ExcangeAmount.Text = "Amount";
            this.labelControl_ExcangeAmount.Visible = false;
            // 
            // labelControl_Currency
            // 
            this.labelControl_Currency.Location = new System.Drawing.Point(314, 82);
            this.labelControl_Currency.Name = "labelControl_Currency";
            this.labelControl_Currency.Size = new System.Drawing.Size(44, 13);
            this.labelControl_Currency.TabIndex = 2;
            this.labelControl_Currency.Text = "Currency";
            // 
            // lblAmount1
            // 
            this.lblAmount1.Location = new System.Drawing.Point(11, 82);
            this.lblAmount1.Name = "lblAmount1";
            this.lblAmount1.Size = new System.Drawing.Size(37, 13);
            this.lblAmount1.TabIndex = 2;
            this.lblAmount1.Text = "Amount";
            // 
            // cboPayee
            // 
            this.cboPayee.Location = new System.Drawing.Point(73, 5);
            this.cboPayee.Name = "cboPayee";
            this.cboPayee.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cboPayee.Size = new System.Drawing.Size(208, 20);
            this.cboPayee.TabIndex = 1;
            this.cboPayee.SelectedIndexChanged += new System.EventHandler(this.cboPayee_SelectedIndexChanged);
            // 
            // lblPayee
            // 
            this.lblPayee.Location = new System.Drawing.Point(11, 8);
            this.lblPayee.Name = "lblPayee";
            this.lblPayee.Size = new System.Drawing.Size(30, 13);
            this.lblPayee.TabIndex = 0;
            this.lblPayee.Text = "Payee";
            // 
            // xtraTabPage2
            // 
            this.xtraTabPage2.Controls.Add(this.panelControl2);
            this.xtraTabPage2.Name = "xtraTabPage2";
            this.xtraTabPage2.Size = new System.Drawing.Size(661, 159);
            this.xtraTabPage2.Text = "xtraTabPage2";
            // 
            // panelControl2
            // 
            this.panelControl2.Appearance.BackColor = System.Drawing.Color.White;
            this.panelControl2.Appearance.Options.UseBackColor = true;
            this.panelControl2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.panelControl2.Controls.Add(this.textEditRate1);
            this.panelControl2.Controls.Add(this.txtAmount1);
            this.panelControl2.Controls.Add(this.txtAmount2);
            this.panelControl2.Controls.Add(this.lblRate);
            this.panelControl2.Controls.Add(this.lblAmountTo);
            this.panelControl2.Controls.Add(this.txtMemo2);
            this.panelControl2.Controls.Add(this.lblMemo2);
            this.panelControl2.Controls.Add(this.lblAmount);
            this.panelControl2.Controls.Add(this.cboTo);
            this.panelControl2.Controls.Add(this.lblTo);
            this.panelControl2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panelControl2.Location = new System.Drawing.Point(0, 0);
            this.panelControl2.Name = "panelControl2";
            this.panelControl2.Size = new System.Drawing.Size(661, 159);
            this.panelControl2.TabIndex = 0;
            // 
            // textEditRate1
            // 
            this.textEditRate1.Location = new System.Drawing.Point(391, 64);
            this.textEditRate1.Name = "textEditRate1";
            this.textEditRate1.Properties.Appearance.Options.UseTextOptions = true;
            this.textEditRate1.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far;
            this.textEditRate1.Properties.Mask.EditMask = "n4";
            this.textEditRate1.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric;
            this.textEditRate1.Properties.Mask.UseMaskAsDisplayFormat = true;
            this.textEditRate1.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.textEditRate1.Size = new System.Drawing.Size(208, 20);
            this.textEditRate1.TabIndex = 5;
            this.textEditRate1.TextChanged += new System.EventHandler(this.textEditRate1_TextChanged);
            // 
            // txtAmount1
            // 
            this.txtAmount1.Location = new System.Drawing.Point(391, 5);
            this.txtAmount1.Name = "txtAmount1";
            this.txtAmount1.Properties.Appearance.Options.UseTextOptions = true;
            this.txtAmount1.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far;
            this.txtAmount1.Properties.Mask.EditMask = "c";
            this.txtAmount1.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric;
            this.txtAmount1.Properties.Mask.UseMaskAsDisplayFormat = true;
            this.txtAmount1.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.txtAmount1.Size = new System.Drawing.Size(208, 20);
            this.txtAmount1.TabIndex = 3;
            this.txtAmount1.TextChanged += new System.EventHandler(this.txtAmount1_TextChanged);
            // 
            // txtAmount2
            // 
            this.txtAmount2.Location = new System.Drawing.Point(391, 35);
            this.txtAmount2.Name = "txtAmount2";
            this.txtAmount2.Properties.Appearance.Options.UseTextOptions = true;
            this.txtAmount2.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far;
            this.txtAmount2.Properties.Mask.EditMask = "c";
            this.txtAmount2.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric;
            this.txtAmount2.Properties.Mask.UseMaskAsDisplayFormat = true;
            this.txtAmount2.RightToLeft = System.Windows.Forms.RightToLeft.No;
            this.txtAmount2.Size = new System.Drawing.Size(208, 20);
            this.txtAmount2.TabIndex = 4;
            this.txtAmount2.TextChanged += new System.EventHandler(this.txtAmount2_TextChanged);
            // 
            // lblRate
            // 
            this.lblRate.Location = new System.Drawing.Point(314, 67);
            this.lblRate.Name = "lblRate";
            this.lblRate.Size = new System.Drawing.Size(23, 13);
            this.lblRate.TabIndex = 8;
            this.lblRate.Text = "Rate";
            this.lblRate.Visible = false;
            // 
            // lblAmountTo
            // 
            this.lblAmountTo.Location = new System.Drawing.Point(314, 36);
            this.lblAmountTo.Name = "lblAmountTo";
            this.lblAmountTo.Size = new System.Drawing.Size(37, 13);
            this.lblAmountTo.TabIndex = 6;
            this.lblAmountTo.Text = "Amount";
            this.lblAmountTo.Visible = false;
            // 
            // txtMemo2
            // 
            this.txtMemo2.Location = new System.Drawing.Point(73, 35);
            this.txtMemo2.Name = "txtMemo2";
            this.txtMemo2.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.txtMemo2.Properties.ShowIcon = false;
            this.txtMemo2.Size = new System.Drawing.Size(208, 20);
            this.txtMemo2.TabIndex = 2;
            // 
            // lblMemo2
            // 
            this.lblMemo2.AutoSize = true;
            this.lblMemo2.BackColor = System.Drawing.Color.Transparent;
            this.lblMemo2.Location = new System.Drawing.Point(8, 36);
            this.lblMemo2.Name = "lblMemo2";
            this.lblMemo2.Size = new System.Drawing.Size(35, 13);
            this.lblMemo2.TabIndex = 4;
            this.lblMemo2.Text = "Memo";
            // 
            // lblAmount
            // 
            this.lblAmount.Location = new System.Drawing.Point(314, 6);
            this.lblAmount.Name = "lblAmount";
            this.lblAmount.Size = new System.Drawing.Size(37, 13);
            this.lblAmount.TabIndex = 2;
            this.lblAmount.Text = "Amount";
            // 
            // cboTo
            // 
            this.cboTo.Location = new System.Drawing.Point(73, 5);
            this.cboTo.Name = "cboTo";
            this.cboTo.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cboTo.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.cboTo.Size = new System.Drawing.Size(208, 20);
            this.cboTo.TabIndex = 1;
            this.cboTo.SelectedIndexChanged += new System.EventHandler(this.cboTo_SelectedIndexChanged);
            // 
            // lblTo
            // 
            this.lblTo.Location = new System.Drawing.Point(11, 6);
            this.lblTo.Name = "lblTo";
            this.lblTo.Size = new System.Drawing.Size(12, 13);
            this.lblTo.TabIndex = 0;
            this.lblTo.Text = "To";
            // 
            // txtNumber
            // 
            this.txtNumber.Location = new System.Drawing.Point(398, 8);
            this.txtNumber.Name = "txtNumber";
            this.txtNumber.Size = new System.Drawing.Size(208, 20);
            this.txtNumber.TabIndex = 2;
            // 
            // lblNumber
            // 
            this.lblNumber.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.lblNumber.Location = new System.Drawing.Point(319, 11);
            this.lblNumber.Name = "lblNumber";
            this.lblNumber.Size = new System.Drawing.Size(37, 13);
            this.lblNumber.TabIndex = 9;
            this.lblNumber.Text = "Number";
            // 
            // cboAccount
            // 
            this.cboAccount.Location = new System.Drawing.Point(78, 5);
            this.cboAccount.Name = "cboAccount";
            this.cboAccount.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cboAccount.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.cboAccount.Size = new System.Drawing.Size(208, 20);
            this.cboAccount.TabIndex = 1;
            this.cboAccount.SelectedIndexChanged += new System.EventHandler(this.cboAccount_SelectedIndexChanged);
            // 
            // lblAccount1
            // 
            this.lblAccount1.Location = new System.Drawing.Point(16, 8);
            this.lblAccount1.Name = "lblAccount1";
            this.lblAccount1.Size = new System.Drawing.Size(39, 13);
            this.lblAccount1.TabIndex = 7;
            this.lblAccount1.Text = "Account";
            // 
            // error
            // 
            this.error.ContainerControl = this;
            // 
            // AddEditTransaction
            // 
            this.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.Appearance.Options.UseBackColor = true;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tabType);
            this.Controls.Add(this.txtNumber);
            this.Controls.Add(this.lblNumber);
            this.Controls.Add(this.cboAccount);
            this.Controls.Add(this.lblAccount1);
            this.LookAndFeel.SkinName = "McSkin";
            this.MaximumSize = new System.Drawing.Size(800, 230);
            this.MinimumSize = new System.Drawing.Size(650, 149);
            this.Name = "AddEditTransaction";
            this.Size = new System.Drawing.Size(671, 230);
            ((System.ComponentModel.ISupportInitialize)(this.tabType)).EndInit();
            this.tabType.ResumeLayout(false);
            this.xtraTabPage1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pnlNonTransfer)).EndInit();
            this.pnlNonTransfer.ResumeLayout(false);
            this.pnlNonTransfer.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.txtAmount0.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.textEdit_Excange.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.textEditRate2.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ComboBox_Currency.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtMemo.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboSubCategory.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboCategory.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboPayee.Properties)).EndInit();
            this.xtraTabPage2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.panelControl2)).EndInit();
            this.panelControl2.ResumeLayout(false);
            this.panelControl2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.textEditRate1.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtAmount1.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtAmount2.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtMemo2.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboTo.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.txtNumber.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cboAccount.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.error)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

        private DevExpress.XtraTab.XtraTabControl tabType;
        private DevExpress.XtraTab.XtraTabPage xtraTabPage1;
        private DevExpress.XtraEditors.PanelControl pnlNonTransfer;
        private DevExpress.XtraEditors.MemoExEdit txtMemo;
        private System.Windows.Forms.Label lblMemo;
        private DevExpress.XtraEditors.ComboBoxEdit cboSubCategory;
        private DevExpress.XtraEditors.ComboBoxEdit cboCategory;
        private DevExpress.XtraEditors.LabelControl lblCategory;
        private DevExpress.XtraEditors.LabelControl lblAmount1;
        private DevExpress.XtraEditors.ComboBoxEdit cboPayee;
        private DevExpress.XtraEditors.LabelControl lblPayee;
        private DevExpress.XtraTab.XtraTabPage xtraTabPage2;
        private DevExpress.XtraEditors.PanelControl panelControl2;
        private DevExpress.XtraEditors.LabelControl lblRate;
        private DevExpress.XtraEditors.LabelControl lblAmountTo;
        private DevExpress.XtraEditors.MemoExEdit txtMemo2;
        private System.Windows.Forms.Label lblMemo2;
        private DevExpress.XtraEditors.LabelControl lblAmount;
        private DevExpress.XtraEditors.ComboBoxEdit cboTo;
        private DevExpress.XtraEditors.LabelControl lblTo;
        private DevExpress.XtraEditors.TextEdit txtNumber;
        private DevExpress.XtraEditors.LabelControl lblNumber;
        private DevExpress.XtraEditors.ComboBoxEdit cboAccount;
        private DevExpress.XtraEditors.LabelControl lblAccount1;
        private DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider error;
        private DevExpress.XtraEditors.LabelControl labelControl_Currency;
        private DevExpress.XtraEditors.ComboBoxEdit ComboBox_Currency;
        private DevExpress.XtraEditors.LabelControl labelControl_Rate;
        private DevExpress.XtraEditors.LabelControl labelControl_ExcangeAmount;
        private DevExpress.XtraEditors.TextEdit textEditRate2;
        private DevExpress.XtraEditors.TextEdit textEdit_Excange;
        private DevExpress.XtraEditors.TextEdit txtAmount0;
        private DevExpress.XtraEditors.TextEdit txtAmount2;
        private DevExpress.XtraEditors.TextEdit txtAmount1;
        private DevExpress.XtraEditors.TextEdit textEditRate1;
    }
}
