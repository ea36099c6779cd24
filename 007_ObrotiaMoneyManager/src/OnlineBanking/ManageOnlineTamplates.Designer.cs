using System.Windows.Forms;
using Obrotia.MoneyManager.BO;
using Obrotia.Configuration;
using Obrotia.MoneyManager.DAL;
using System;
using DevExpress.XtraEditors;
using System.Collections.Generic;
namespace Obrotia.MoneyManager.OnlineBanking
{
    public class ManageOnlineTamplates : XtraForm
    {
        /// <summary>
        /// Erforderliche Designervariable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Verwendete Ressourcen bereinigen.
        /// </summary>
        /// <param name="disposing">True, wenn verwaltete Ressourcen gelöscht werden sollen; andernfalls False.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Vom Windows Form-Designer generierter Code

        /// <summary>
        /// Erforderliche Methode für die Designerunterstützung.
        /// Der Inhalt der Methode darf nicht mit dem Code-Editor geändert werden.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new Obrotia.MoneyManager.Properties.BlankResources(typeof(ManageOnlineTamplates));
            this.simpleButton_Ok = new DevExpress.XtraEditors.SimpleButton();
            this.simpleButton_Cancel = new DevExpress.XtraEditors.SimpleButton();
            this.xtraTabControl = new DevExpress.XtraTab.XtraTabControl();
            this.xtraTabPage_InOut = new DevExpress.XtraTab.XtraTabPage();
            this.memoExEdit_Memo = new DevExpress.XtraEditors.MemoExEdit();
            this.comboBoxEdit_SubCategory = new DevExpress.XtraEditors.ComboBoxEdit();
            this.comboBoxEdit_Category = new DevExpress.XtraEditors.ComboBoxEdit();
            this.comboBoxEdit_User = new DevExpress.XtraEditors.ComboBoxEdit();
            this.labelControl10 = new DevExpress.XtraEditors.LabelControl();
            this.labelControl13 = new DevExpress.XtraEditors.LabelControl();
            this.labelControl11 = new DevExpress.XtraEditors.LabelControl();
            this.labelControl12 = new DevExpress.XtraEditors.LabelControl();
            this.xtraTabPage_Transfer = new DevExpress.XtraTab.XtraTabPage();
            this.memoExEdit_MemoTransfer = new DevExpress.XtraEditors.MemoExEdit();
            this.labelControl15 = new DevExpress.XtraEditors.LabelControl();
            this.labelControl_Account = new DevExpress.XtraEditors.LabelControl();
            this.comboBoxEdit_AccountTo = new DevExpress.XtraEditors.ComboBoxEdit();
            this.radioGroup_Selection = new DevExpress.XtraEditors.RadioGroup();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.dxErrorProvider1 = new DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider(this.components);
            this.radioGroup_Type = new DevExpress.XtraEditors.RadioGroup();
            this.xtraTabControl_Type = new DevExpress.XtraTab.XtraTabControl();
            this.xtraTabPage_VZweck = new DevExpress.XtraTab.XtraTabPage();
            this.pictureBox_Info = new System.Windows.Forms.PictureBox();
            this.textEdit_VZweck = new DevExpress.XtraEditors.TextEdit();
            this.checkEdit_Exact = new DevExpress.XtraEditors.CheckEdit();
            this.labelControl1 = new DevExpress.XtraEditors.LabelControl();
            this.xtraTabPage_BankV = new DevExpress.XtraTab.XtraTabPage();
            this.textEdit_KTN = new DevExpress.XtraEditors.TextEdit();
            this.textEdit_BLZ = new DevExpress.XtraEditors.TextEdit();
            this.labelControl5 = new DevExpress.XtraEditors.LabelControl();
            this.labelControl6 = new DevExpress.XtraEditors.LabelControl();
            this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.xtraTabControl)).BeginInit();
            this.xtraTabControl.SuspendLayout();
            this.xtraTabPage_InOut.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.memoExEdit_Memo.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.comboBoxEdit_SubCategory.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.comboBoxEdit_Category.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.comboBoxEdit_User.Properties)).BeginInit();
            this.xtraTabPage_Transfer.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.memoExEdit_MemoTransfer.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.comboBoxEdit_AccountTo.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.radioGroup_Selection.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dxErrorProvider1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.radioGroup_Type.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.xtraTabControl_Type)).BeginInit();
            this.xtraTabControl_Type.SuspendLayout();
            this.xtraTabPage_VZweck.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_Info)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.textEdit_VZweck.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkEdit_Exact.Properties)).BeginInit();
            this.xtraTabPage_BankV.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.textEdit_KTN.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.textEdit_BLZ.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // simpleButton_Ok
            // 
            this.simpleButton_Ok.Location = new System.Drawing.Point(490, 319);
            this.simpleButton_Ok.Name = "simpleButton_Ok";
            this.simpleButton_Ok.Size = new System.Drawing.Size(75, 23);
            this.simpleButton_Ok.TabIndex = 0;
            this.simpleButton_Ok.Text = "Ok";
            this.simpleButton_Ok.Click += new System.EventHandler(this.simpleButton_Ok_Click);
            // 
            // simpleButton_Cancel
            // 
            this.simpleButton_Cancel.Location = new System.Drawing.Point(571, 319);
            this.simpleButton_Cancel.Name = "simpleButton_Cancel";
            this.simpleButton_Cancel.Size = new System.Drawing.Size(75, 23);
            this.simpleButton_Cancel.TabIndex = 1;
            this.simpleButton_Cancel.Text = "Abbrechen";
            this.simpleButton_Cancel.Click += new System.EventHandler(this.simpleButton_Cancel_Click);
            // 
            // xtraTabControl
            // 
            this.xtraTabControl.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.xtraTabControl.BorderStylePage = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.xtraTabControl.Location = new System.Drawing.Point(76, 161);
            this.xtraTabControl.LookAndFeel.UseWindowsXPTheme = true;
            this.xtraTabControl.Name = "xtraTabControl";
            this.xtraTabControl.SelectedTabPage = this.xtraTabPage_InOut;
            this.xtraTabControl.Size = new System.Drawing.Size(538, 129);
            this.xtraTabControl.TabIndex = 3;
            this.xtraTabControl.TabPages.AddRange(new DevExpress.XtraTab.XtraTabPage[] {
            this.xtraTabPage_InOut,
            this.xtraTabPage_Transfer});
            // 
            // xtraTabPage_InOut
            // 
            this.xtraTabPage_InOut.Controls.Add(this.memoExEdit_Memo);
            this.xtraTabPage_InOut.Controls.Add(this.comboBoxEdit_SubCategory);
            this.xtraTabPage_InOut.Controls.Add(this.comboBoxEdit_Category);
            this.xtraTabPage_InOut.Controls.Add(this.comboBoxEdit_User);
            this.xtraTabPage_InOut.Controls.Add(this.labelControl10);
            this.xtraTabPage_InOut.Controls.Add(this.labelControl13);
            this.xtraTabPage_InOut.Controls.Add(this.labelControl11);
            this.xtraTabPage_InOut.Controls.Add(this.labelControl12);
            this.xtraTabPage_InOut.Name = "xtraTabPage_InOut";
            this.xtraTabPage_InOut.Size = new System.Drawing.Size(532, 103);
            this.xtraTabPage_InOut.Text = "InOut";
            // 
            // memoExEdit_Memo
            // 
            this.memoExEdit_Memo.Location = new System.Drawing.Point(50, 58);
            this.memoExEdit_Memo.Name = "memoExEdit_Memo";
            this.memoExEdit_Memo.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.memoExEdit_Memo.Properties.ShowIcon = false;
            this.memoExEdit_Memo.Size = new System.Drawing.Size(161, 20);
            this.memoExEdit_Memo.TabIndex = 1;
            // 
            // comboBoxEdit_SubCategory
            // 
            this.comboBoxEdit_SubCategory.Location = new System.Drawing.Point(310, 58);
            this.comboBoxEdit_SubCategory.Name = "comboBoxEdit_SubCategory";
            this.comboBoxEdit_SubCategory.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.comboBoxEdit_SubCategory.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.comboBoxEdit_SubCategory.Size = new System.Drawing.Size(161, 20);
            this.comboBoxEdit_SubCategory.TabIndex = 3;
            this.comboBoxEdit_SubCategory.SelectedIndexChanged += new System.EventHandler(this.comboBoxEdit_SubCategory_SelectedIndexChanged);
            // 
            // comboBoxEdit_Category
            // 
            this.comboBoxEdit_Category.Location = new System.Drawing.Point(310, 24);
            this.comboBoxEdit_Category.Name = "comboBoxEdit_Category";
            this.comboBoxEdit_Category.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.comboBoxEdit_Category.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.comboBoxEdit_Category.Size = new System.Drawing.Size(161, 20);
            this.comboBoxEdit_Category.TabIndex = 2;
            this.comboBoxEdit_Category.SelectedIndexChanged += new System.EventHandler(this.comboBoxEdit_Category_SelectedIndexChanged);
            // 
            // comboBoxEdit_User
            // 
            this.comboBoxEdit_User.Location = new System.Drawing.Point(50, 24);
            this.comboBoxEdit_User.Name = "comboBoxEdit_User";
            this.comboBoxEdit_User.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.comboBoxEdit_User.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.comboBoxEdit_User.Size = new System.Drawing.Size(161, 20);
            this.comboBoxEdit_User.TabIndex = 0;
            this.comboBoxEdit_User.SelectedIndexChanged += new System.EventHandler(this.comboBoxEdit_User_SelectedIndexChanged);
            // 
            // labelControl10
            // 
            this.labelControl10.Location = new System.Drawing.Point(6, 27);
            this.labelControl10.Name = "labelControl10";
            this.labelControl10.Size = new System.Drawing.Size(36, 13);
            this.labelControl10.TabIndex = 0;
            this.labelControl10.Text = "Nutzer:";
            // 
            // labelControl13
            // 
            this.labelControl13.Location = new System.Drawing.Point(228, 61);
            this.labelControl13.Name = "labelControl13";
            this.labelControl13.Size = new System.Drawing.Size(76, 13);
            this.labelControl13.TabIndex = 3;
            this.labelControl13.Text = "Unterkategorie:";
            // 
            // labelControl11
            // 
            this.labelControl11.Location = new System.Drawing.Point(6, 61);
            this.labelControl11.Name = "labelControl11";
            this.labelControl11.Size = new System.Drawing.Size(28, 13);
            this.labelControl11.TabIndex = 1;
            this.labelControl11.Text = "Notiz:";
            // 
            // labelControl12
            // 
            this.labelControl12.Location = new System.Drawing.Point(228, 27);
            this.labelControl12.Name = "labelControl12";
            this.labelControl12.Size = new System.Drawing.Size(50, 13);
            this.labelControl12.TabIndex = 2;
            this.labelControl12.Text = "Kategorie:";
            // 
            // xtraTabPage_Transfer
            // 
            this.xtraTabPage_Transfer.Controls.Add(this.memoExEdit_MemoTransfer);
            this.xtraTabPage_Transfer.Controls.Add(this.labelControl15);
            this.xtraTabPage_Transfer.Controls.Add(this.labelControl_Account);
            this.xtraTabPage_Transfer.Controls.Add(this.comboBoxEdit_AccountTo);
            this.xtraTabPage_Transfer.Name = "xtraTabPage_Transfer";
            this.xtraTabPage_Transfer.Size = new System.Drawing.Size(532, 103);
            this.xtraTabPage_Transfer.Text = "Transfer";
            // 
            // memoExEdit_MemoTransfer
            // 
            this.memoExEdit_MemoTransfer.Location = new System.Drawing.Point(92, 55);
            this.memoExEdit_MemoTransfer.Name = "memoExEdit_MemoTransfer";
            this.memoExEdit_MemoTransfer.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.memoExEdit_MemoTransfer.Properties.ShowIcon = false;
            this.memoExEdit_MemoTransfer.Size = new System.Drawing.Size(142, 20);
            this.memoExEdit_MemoTransfer.TabIndex = 1;
            // 
            // labelControl15
            // 
            this.labelControl15.Location = new System.Drawing.Point(11, 59);
            this.labelControl15.Name = "labelControl15";
            this.labelControl15.Size = new System.Drawing.Size(28, 13);
            this.labelControl15.TabIndex = 1;
            this.labelControl15.Text = "Notiz:";
            // 
            // labelControl_Account
            // 
            this.labelControl_Account.Location = new System.Drawing.Point(11, 18);
            this.labelControl_Account.Name = "labelControl_Account";
            this.labelControl_Account.Size = new System.Drawing.Size(75, 13);
            this.labelControl_Account.TabIndex = 1;
            this.labelControl_Account.Text = "Quell/Zielkonto:";
            // 
            // comboBoxEdit_AccountTo
            // 
            this.comboBoxEdit_AccountTo.Location = new System.Drawing.Point(92, 15);
            this.comboBoxEdit_AccountTo.Name = "comboBoxEdit_AccountTo";
            this.comboBoxEdit_AccountTo.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.comboBoxEdit_AccountTo.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.comboBoxEdit_AccountTo.Size = new System.Drawing.Size(142, 20);
            this.comboBoxEdit_AccountTo.TabIndex = 0;
            // 
            // radioGroup_Selection
            // 
            this.radioGroup_Selection.EditValue = 0;
            this.radioGroup_Selection.Location = new System.Drawing.Point(76, 133);
            this.radioGroup_Selection.Name = "radioGroup_Selection";
            this.radioGroup_Selection.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.radioGroup_Selection.Properties.Appearance.Options.UseBackColor = true;
            this.radioGroup_Selection.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.radioGroup_Selection.Properties.Items.AddRange(new DevExpress.XtraEditors.Controls.RadioGroupItem[] {
            new DevExpress.XtraEditors.Controls.RadioGroupItem(0, "Einnahme"),
            new DevExpress.XtraEditors.Controls.RadioGroupItem(1, "Ausgabe"),
            new DevExpress.XtraEditors.Controls.RadioGroupItem(2, "Kontotransfer")});
            this.radioGroup_Selection.Size = new System.Drawing.Size(322, 31);
            this.radioGroup_Selection.TabIndex = 2;
            this.radioGroup_Selection.SelectedIndexChanged += new System.EventHandler(this.radioGroup_Selection_SelectedIndexChanged);
            // 
            // pictureBox1
            // 
            this.pictureBox1.BackColor = System.Drawing.Color.Transparent;
            this.pictureBox1.Image = global::Obrotia.MoneyManager.Properties.Resources.EditText;
            this.pictureBox1.Location = new System.Drawing.Point(12, 12);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new System.Drawing.Size(32, 32);
            this.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.pictureBox1.TabIndex = 4;
            this.pictureBox1.TabStop = false;
            // 
            // dxErrorProvider1
            // 
            this.dxErrorProvider1.ContainerControl = this;
            // 
            // radioGroup_Type
            // 
            this.radioGroup_Type.EditValue = 0;
            this.radioGroup_Type.Location = new System.Drawing.Point(76, 13);
            this.radioGroup_Type.Name = "radioGroup_Type";
            this.radioGroup_Type.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.radioGroup_Type.Properties.Appearance.Options.UseBackColor = true;
            this.radioGroup_Type.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.radioGroup_Type.Properties.Items.AddRange(new DevExpress.XtraEditors.Controls.RadioGroupItem[] {
            new DevExpress.XtraEditors.Controls.RadioGroupItem(0, "Verwendungszweck"),
            new DevExpress.XtraEditors.Controls.RadioGroupItem(1, "Bankverbindung")});
            this.radioGroup_Type.Size = new System.Drawing.Size(322, 31);
            this.radioGroup_Type.TabIndex = 2;
            this.radioGroup_Type.SelectedIndexChanged += new System.EventHandler(this.radioGroup_Type_SelectedIndexChanged);
            // 
            // xtraTabControl_Type
            // 
            this.xtraTabControl_Type.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.xtraTabControl_Type.BorderStylePage = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.xtraTabControl_Type.Location = new System.Drawing.Point(76, 41);
            this.xtraTabControl_Type.LookAndFeel.UseWindowsXPTheme = true;
            this.xtraTabControl_Type.Name = "xtraTabControl_Type";
            this.xtraTabControl_Type.SelectedTabPage = this.xtraTabPage_VZweck;
            this.xtraTabControl_Type.Size = new System.Drawing.Size(538, 74);
            this.xtraTabControl_Type.TabIndex = 5;
            this.xtraTabControl_Type.TabPages.AddRange(new DevExpress.XtraTab.XtraTabPage[] {
            this.xtraTabPage_VZweck,
            this.xtraTabPage_BankV});
            // 
            // xtraTabPage_VZweck
            // 
            this.xtraTabPage_VZweck.Controls.Add(this.pictureBox_Info);
            this.xtraTabPage_VZweck.Controls.Add(this.textEdit_VZweck);
            this.xtraTabPage_VZweck.Controls.Add(this.checkEdit_Exact);
            this.xtraTabPage_VZweck.Controls.Add(this.labelControl1);
            this.xtraTabPage_VZweck.Name = "xtraTabPage_VZweck";
            this.xtraTabPage_VZweck.Size = new System.Drawing.Size(532, 48);
            this.xtraTabPage_VZweck.Text = "VZweck";
            // 
            // pictureBox_Info
            // 
            this.pictureBox_Info.Image = global::Obrotia.MoneyManager.Properties.Resources.Info;
            this.pictureBox_Info.Location = new System.Drawing.Point(402, 17);
            this.pictureBox_Info.Name = "pictureBox_Info";
            this.pictureBox_Info.Size = new System.Drawing.Size(20, 18);
            this.pictureBox_Info.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.pictureBox_Info.TabIndex = 6;
            this.pictureBox_Info.TabStop = false;
            // 
            // textEdit_VZweck
            // 
            this.textEdit_VZweck.Location = new System.Drawing.Point(111, 17);
            this.textEdit_VZweck.Name = "textEdit_VZweck";
            this.textEdit_VZweck.Size = new System.Drawing.Size(284, 20);
            this.textEdit_VZweck.TabIndex = 5;
            this.textEdit_VZweck.TextChanged += new System.EventHandler(this.textEdit_VZweck_TextChanged);
            // 
            // checkEdit_Exact
            // 
            this.checkEdit_Exact.Location = new System.Drawing.Point(427, 17);
            this.checkEdit_Exact.Name = "checkEdit_Exact";
            this.checkEdit_Exact.Properties.Caption = "Exakt?";
            this.checkEdit_Exact.Size = new System.Drawing.Size(100, 19);
            this.checkEdit_Exact.TabIndex = 4;
            // 
            // labelControl1
            // 
            this.labelControl1.Location = new System.Drawing.Point(6, 20);
            this.labelControl1.Name = "labelControl1";
            this.labelControl1.Size = new System.Drawing.Size(98, 13);
            this.labelControl1.TabIndex = 0;
            this.labelControl1.Text = "Verwendungszweck:";
            // 
            // xtraTabPage_BankV
            // 
            this.xtraTabPage_BankV.Controls.Add(this.textEdit_KTN);
            this.xtraTabPage_BankV.Controls.Add(this.textEdit_BLZ);
            this.xtraTabPage_BankV.Controls.Add(this.labelControl5);
            this.xtraTabPage_BankV.Controls.Add(this.labelControl6);
            this.xtraTabPage_BankV.Name = "xtraTabPage_BankV";
            this.xtraTabPage_BankV.Size = new System.Drawing.Size(532, 48);
            this.xtraTabPage_BankV.Text = "BankV";
            // 
            // textEdit_KTN
            // 
            this.textEdit_KTN.Location = new System.Drawing.Point(352, 15);
            this.textEdit_KTN.Name = "textEdit_KTN";
            this.textEdit_KTN.Size = new System.Drawing.Size(177, 20);
            this.textEdit_KTN.TabIndex = 7;
            // 
            // textEdit_BLZ
            // 
            this.textEdit_BLZ.Location = new System.Drawing.Point(102, 15);
            this.textEdit_BLZ.Name = "textEdit_BLZ";
            this.textEdit_BLZ.Size = new System.Drawing.Size(134, 20);
            this.textEdit_BLZ.TabIndex = 6;
            // 
            // labelControl5
            // 
            this.labelControl5.Location = new System.Drawing.Point(242, 18);
            this.labelControl5.Name = "labelControl5";
            this.labelControl5.Size = new System.Drawing.Size(104, 13);
            this.labelControl5.TabIndex = 1;
            this.labelControl5.Text = "Kontonummer / IBAN:";
            // 
            // labelControl6
            // 
            this.labelControl6.Location = new System.Drawing.Point(11, 18);
            this.labelControl6.Name = "labelControl6";
            this.labelControl6.Size = new System.Drawing.Size(87, 13);
            this.labelControl6.TabIndex = 1;
            this.labelControl6.Text = "Bankleitzahl / BIC:";
            // 
            // toolTip1
            // 
            this.toolTip1.AutomaticDelay = 0;
            this.toolTip1.BackColor = System.Drawing.SystemColors.GradientInactiveCaption;
            this.toolTip1.IsBalloon = true;
            this.toolTip1.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info;
            this.toolTip1.ToolTipTitle = "Was bedeutet exakt?";
            // 
            // ManageOnlineTamplates
            // 
            this.Appearance.BackColor = System.Drawing.Color.White;
            this.Appearance.Options.UseBackColor = true;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(658, 354);
            this.Controls.Add(this.xtraTabControl_Type);
            this.Controls.Add(this.pictureBox1);
            this.Controls.Add(this.xtraTabControl);
            this.Controls.Add(this.radioGroup_Type);
            this.Controls.Add(this.radioGroup_Selection);
            this.Controls.Add(this.simpleButton_Cancel);
            this.Controls.Add(this.simpleButton_Ok);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "ManageOnlineTamplates";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Vorlagenmanager";
            ((System.ComponentModel.ISupportInitialize)(this.xtraTabControl)).EndInit();
            this.xtraTabControl.ResumeLayout(false);
            this.xtraTabPage_InOut.ResumeLayout(false);
            this.xtraTabPage_InOut.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.memoExEdit_Memo.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.comboBoxEdit_SubCategory.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.comboBoxEdit_Category.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.comboBoxEdit_User.Properties)).EndInit();
            this.xtraTabPage_Transfer.ResumeLayout(false);
            this.xtraTabPage_Transfer.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.memoExEdit_MemoTransfer.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.comboBoxEdit_AccountTo.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.radioGroup_Selection.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dxErrorProvider1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.radioGroup_Type.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.xtraTabControl_Type)).EndInit();
            this.xtraTabControl_Type.ResumeLayout(false);
            this.xtraTabPage_VZweck.ResumeLayout(false);
            this.xtraTabPage_VZweck.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_Info)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.textEdit_VZweck.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkEdit_Exact.Properties)).EndInit();
            this.xtraTabPage_BankV.ResumeLayout(false);
            this.xtraTabPage_BankV.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.textEdit_KTN.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.textEdit_BLZ.Properties)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private Obrotia.MoneyManager.BO.OnlineBankingTemplate template = null;
        private bool income;

        public ManageOnlineTamplates(Obrotia.MoneyManager.BO.OnlineBankingTemplate t)
        {
            InitializeComponent();

            xtraTabControl.ShowTabHeader = DevExpress.Utils.DefaultBoolean.False;
            xtraTabControl_Type.ShowTabHeader = DevExpress.Utils.DefaultBoolean.False;

            income = true;
            
            if(t != null) template = t;
            toolTip1.SetToolTip(pictureBox_Info, "Exakt bedeutet, dass die Zuweisung nur dann erfolgt, wenn der Verwendungszweck genau dem eingegebenen Wert entspricht.\r\nAnsonsten reicht für eine Zuweisung, dass der Verwendungszweck den Wert enthält. Groß und klein Schreibung wird dabei in beiden Fällen nicht berücksichtigt.");
            RefreshData();
        }

        public ManageOnlineTamplates(string purpose, bool income)
        {
            InitializeComponent();
            if(string.IsNullOrEmpty(purpose))
                textEdit_VZweck.Text = "-";
            else
                textEdit_VZweck.Text = purpose;
            
            xtraTabControl.ShowTabHeader = DevExpress.Utils.DefaultBoolean.False;
            xtraTabControl_Type.ShowTabHeader = DevExpress.Utils.DefaultBoolean.False;

            radioGroup_Type.SelectedIndex = 0;
            checkEdit_Exact.Checked = true;
            exactChanged = false;
            radioGroup_Type.Properties.Items.RemoveAt(1);
            
            if(income)
            {
                this.income = true;
                radioGroup_Selection.Properties.Items.RemoveAt(1);
                radioGroup_Selection.SelectedIndex = 0;
            }
            else
            {
                this.income = false;
                radioGroup_Selection.Properties.Items.RemoveAt(0);
                radioGroup_Selection.SelectedIndex = 0;
            }
                
            RefreshData();
        }

        public ManageOnlineTamplates(string blz, string ktn, bool income)
        {
            InitializeComponent();
            
            if (string.IsNullOrEmpty(blz) || (blz == "-"))
                textEdit_BLZ.Text = "0";
            else
                textEdit_BLZ.Text = blz;

            if (string.IsNullOrEmpty(ktn) || (ktn == "-"))
                textEdit_KTN.Text = "0";
            else
                textEdit_KTN.Text = ktn;

            xtraTabControl.ShowTabHeader = DevExpress.Utils.DefaultBoolean.False;
            xtraTabControl_Type.ShowTabHeader = DevExpress.Utils.DefaultBoolean.False;

            radioGroup_Type.Properties.Items.RemoveAt(0);
            radioGroup_Type.SelectedIndex = 0;

            if (income)
            {
                this.income = true;
                radioGroup_Selection.Properties.Items.RemoveAt(1);
                radioGroup_Selection.SelectedIndex = 0;
            }
            else
            {
                this.income = false;
                radioGroup_Selection.Properties.Items.RemoveAt(0);
                radioGroup_Selection.SelectedIndex = 0;
            }

            RefreshData();
        }

        public OnlineBankingTemplate Template 
        {
            get
            {
                return template;
            }
        }

        #region Daten anzeigen

        public void RefreshData()
        {
            string newString = Config.Language.GetTranslation("Transaction.new", "new");

            List<Payee> payees = DALManager.GetAllPayees();
            comboBoxEdit_User.Properties.Items.AddRange(payees);
            try
            {
                comboBoxEdit_User.Properties.Items.Add(newString);
            }
            catch (Exception)
            {

            }
            comboBoxEdit_User.Properties.Items.Insert(0, string.Empty);
            List<Account> accounts = DALManager.GetAllAccounts();

            foreach (Account a in accounts)
            {
                comboBoxEdit_AccountTo.Properties.Items.Add(a);
            }
            
            comboBoxEdit_Category.Properties.Items.Clear();
            comboBoxEdit_SubCategory.Properties.Items.Clear();

            comboBoxEdit_Category.SelectedIndex = -1;
            comboBoxEdit_SubCategory.SelectedIndex = -1;
            
            List<Category> categories = DALManager.GetAllCategories();

            if (income)
            {
                comboBoxEdit_Category.Properties.Items.AddRange(categories.FindAll(c => c.ExpenseType == ExpenseType.Income));
            }
            else
            {
                comboBoxEdit_Category.Properties.Items.AddRange(categories.FindAll(c => c.ExpenseType == ExpenseType.Expense));
            }
            
            try
            {
                comboBoxEdit_Category.Properties.Items.Insert(0, string.Empty);
                comboBoxEdit_Category.Properties.Items.Add(newString);
            }
            catch (Exception)
            {

            }

            if (template != null)
            {
                if (template.Type == TemplateType.Bankverbindung)
                {
                    radioGroup_Type.SelectedIndex = 1;
                    if ((!string.IsNullOrEmpty(template.Content)) && (template.Content.Contains("/")))
                    {    
                        string[] bankV = template.Content.Split('/'); 
                        if (bankV.Length == 2)
                        {
                            textEdit_BLZ.Text = bankV[0];
                            textEdit_KTN.Text = bankV[1];
                        }
                    }
                }
                else if (template.Type == TemplateType.Verwendungszweck)
                {
                    radioGroup_Type.SelectedIndex = 0;
                    if (!string.IsNullOrEmpty(template.Content))
                        textEdit_VZweck.Text = template.Content;
                    checkEdit_Exact.Checked = template.Exact;
                }

                if (template.Transfer)
                {
                    radioGroup_Selection.SelectedIndex = 2;
                    if (!string.IsNullOrEmpty(template.AccountId))
                    {
                        foreach (Account a in comboBoxEdit_AccountTo.Properties.Items)
                        {
                            if (a.ID == template.AccountId)
                            {
                                comboBoxEdit_AccountTo.SelectedItem = a;
                                break;
                            }
                        }
                    }
                    if (!string.IsNullOrEmpty(template.Memo))
                    {
                        memoExEdit_MemoTransfer.EditValue = template.Memo;
                    }
                }
                else
                {
                    if (!template.Income)
                        radioGroup_Selection.SelectedIndex = 1;
                    else
                        radioGroup_Selection.SelectedIndex = 0;

                    if (!string.IsNullOrEmpty(template.UserId))
                    {
                        try
                        {
                            foreach (object o in comboBoxEdit_User.Properties.Items)
                            {
                                Payee p = o as Payee;
                                if ((p != null) && (p.ID == template.UserId))
                                {
                                    comboBoxEdit_User.SelectedItem = o;
                                    break;
                                }
                            }
                        }
                        catch (InvalidCastException)
                        { }
                    }

                    if (!string.IsNullOrEmpty(template.CategoryId))
                    {
                        try
                        {
                            foreach (object o in comboBoxEdit_Category.Properties.Items)
                            {
                                Category c = o as Category;
                                if ((c != null) && (c.ID == template.CategoryId))
                                {
                                    comboBoxEdit_Category.SelectedItem = o;

                                    if (string.IsNullOrEmpty(template.SubcategoryId))
                                        break;
                                    foreach (object so in comboBoxEdit_SubCategory.Properties.Items)
                                    {
                                        SubCategory sc = so as SubCategory;
                                        if ((sc != null) && (sc.ID == template.SubcategoryId))
                                        {
                                            comboBoxEdit_SubCategory.SelectedItem = so;
                                            break;
                                        }
                                    }
                                    break;
                                }
                            }
                        }
                        catch (InvalidCastException)
                        { }
                    }
                    if (!string.IsNullOrEmpty(template.Memo))
                    {
                        memoExEdit_Memo.EditValue = template.Memo;
                    }
                }
            }
            
        }
        #endregion

        #region Methoden

        private void radioGroup_Selection_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (radioGroup_Selection.Properties.Items[radioGroup_Selection.SelectedIndex].Description == "Kontotransfer")
            {
                xtraTabControl.SelectedTabPage = xtraTabPage_Transfer;
            }
            else
            {
                xtraTabControl.SelectedTabPage = xtraTabPage_InOut;
            }
            comboBoxEdit_Category.Properties.Items.Clear();
            comboBoxEdit_SubCategory.Properties.Items.Clear();
            comboBoxEdit_Category.SelectedIndex = -1;
            comboBoxEdit_SubCategory.SelectedIndex = -1;
            List<Category> categories = DALManager.GetAllCategories();
            if (radioGroup_Selection.Properties.Items[radioGroup_Selection.SelectedIndex].Description == "Einnahme")
            {
                comboBoxEdit_Category.Properties.Items.AddRange(categories.FindAll(c => c.ExpenseType == ExpenseType.Income));
                income = true;
            }
            else
            {
                comboBoxEdit_Category.Properties.Items.AddRange(categories.FindAll(c => c.ExpenseType == ExpenseType.Expense));
                income = false;
            }
            string newString = Config.Language.GetTranslation("Transaction.new", "new");
            comboBoxEdit_Category.Properties.Items.Add(newString);
            comboBoxEdit_Category.Properties.Items.Insert(0, string.Empty); 
        }

        private void simpleButton_Cancel_Click(object sender, EventArgs e)
        {
            DialogResult = System.Windows.Forms.DialogResult.Cancel;
        }

        private void simpleButton_Ok_Click(object sender, EventArgs e)
        {
            dxErrorProvider1.ClearErrors();

            if(template == null) template = new OnlineBankingTemplate();

            if (radioGroup_Type.Properties.Items[radioGroup_Type.SelectedIndex].Description == "Verwendungszweck")
            {
                if (string.IsNullOrEmpty(textEdit_VZweck.Text))
                {
                    dxErrorProvider1.SetError(textEdit_VZweck, "Bitte geben Sie einen Verwendungszweck ein!");
                    return;
                }
                if ((template.TemplateId == Guid.Empty.ToString()))
                {
                    List<OnlineBankingTemplate> templates = DALManager.GetAllOnlineTemplates();
                    if ((templates != null) && (templates.Count > 0))
                    {
                        foreach (OnlineBankingTemplate t in templates)
                        {
                            if (t.Type == TemplateType.Verwendungszweck && (t.Content.ToLower() == textEdit_VZweck.Text.ToLower()))
                            {
                                string selection = radioGroup_Selection.Properties.Items[radioGroup_Selection.SelectedIndex].Description;
                                if (t.Transfer || selection == "Kontotransfer")
                                {
                                    dxErrorProvider1.SetError(textEdit_VZweck, "Es exitiert bereits eine Vorlage mit diesem Verwendungszweck!");
                                    return;
                                }
                                else
                                {
                                    if ((t.Income && selection == "Einnahme") || (!t.Income && selection == "Ausgabe"))
                                    {
                                        dxErrorProvider1.SetError(textEdit_VZweck, "Es exitiert bereits eine Vorlage mit diesem Verwendungszweck!");
                                        return;
                                    }
                                }
                            }
                        }
                    }
                }
                
                template.Type = TemplateType.Verwendungszweck;
                template.Content = textEdit_VZweck.Text;
                template.Exact = checkEdit_Exact.Checked;
            }
            else
            {
                if (textEdit_BLZ.Text.Length == 0)
                {
                    dxErrorProvider1.SetError(textEdit_BLZ, "Bitte geben Sie eine Bankleitzahl oder BIC ein!");
                    return;
                }
                if (textEdit_KTN.Text.Length == 0)
                {
                    dxErrorProvider1.SetError(textEdit_KTN, "Bitte geben Sie eine Kontonummer oder IBAN ein!");
                    return;
                }

                string bankString = textEdit_BLZ.Text + '/' + textEdit_KTN.Text;

                if ((template.TemplateId == Guid.Empty.ToString()))
                {
                    List<OnlineBankingTemplate> templates = DALManager.GetAllOnlineTemplates();
                    if ((templates != null) && (templates.Count > 0))
                    {
                        foreach (OnlineBankingTemplate t in templates)
                        {
                            if (t.Type == TemplateType.Bankverbindung && (t.Content == bankString))
                            {
                                dxErrorProvider1.SetError(textEdit_VZweck, "Es exitiert bereits eine Vorlage mit dieser Bankverbindung!");
                                return;
                            }

                        }
                    }
                }

                template.Type = TemplateType.Bankverbindung;
                template.Content = bankString;
            }

            if (radioGroup_Selection.Properties.Items[radioGroup_Selection.SelectedIndex].Description == "Kontotransfer")
            {
                if (comboBoxEdit_AccountTo.SelectedIndex == -1)
                {
                    dxErrorProvider1.SetError(comboBoxEdit_AccountTo, "Bitte wählen Sie ein Konto aus!");
                    return;
                }
                template.Transfer = true;
                template.AccountId = ((Account)comboBoxEdit_AccountTo.SelectedItem).ID;
                template.Memo = memoExEdit_MemoTransfer.Text;
                
                template.UserId = "";
                template.CategoryId = "";
                template.SubcategoryId = "";
            }
            else
            {
                if ((comboBoxEdit_User.SelectedIndex < 0) && (comboBoxEdit_Category.SelectedIndex < 0))
                {
                    dxErrorProvider1.SetError(comboBoxEdit_User, "Bitte wählen Sie einen Benutzer und/oder eine Kategorie aus!");
                    dxErrorProvider1.SetError(comboBoxEdit_Category, "Bitte wählen Sie einen Benutzer und/oder eine Kategorie aus!");
                    return;
                }

                template.Transfer = false;
                if (radioGroup_Selection.Properties.Items[radioGroup_Selection.SelectedIndex].Description =="Ausgabe")
                {
                    template.Income = false;
                }
                else
                {
                    template.Income = true;
                }
                template.AccountId = "";
                template.Memo = memoExEdit_Memo.Text;

                string newString = Config.Language.GetTranslation("Transaction.new", "new");
                if ((comboBoxEdit_User.SelectedIndex != -1) && (comboBoxEdit_User.Text != newString))
                {
                    if (comboBoxEdit_User.SelectedIndex == 0)
                    {
                        template.UserId = "";
                    }
                    else
                        template.UserId = ((Payee)comboBoxEdit_User.SelectedItem).ID;
                }
                if ((comboBoxEdit_Category.SelectedIndex != -1) && (comboBoxEdit_Category.Text != newString))
                {
                    if (comboBoxEdit_Category.SelectedIndex == 0)
                        template.CategoryId = "";
                    else
                        template.CategoryId = ((Category)comboBoxEdit_Category.SelectedItem).ID;
                }

                if ((comboBoxEdit_SubCategory.SelectedIndex != -1) && (comboBoxEdit_SubCategory.Text != newString))
                {
                    if (comboBoxEdit_SubCategory.SelectedIndex == 0)
                        template.SubcategoryId = "";
                    else
                        template.SubcategoryId = ((SubCategory)comboBoxEdit_SubCategory.SelectedItem).ID;
                }
            }

            DALManager.AddEditOnlineTemplate(template);
            DialogResult = DialogResult.OK;
        }

        private void radioGroup_Type_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (radioGroup_Type.Properties.Items[radioGroup_Type.SelectedIndex].Description == "Verwendungszweck")
            {
                xtraTabControl_Type.SelectedTabPage = xtraTabPage_VZweck;
            }
            else
            {
                xtraTabControl_Type.SelectedTabPage = xtraTabPage_BankV;
            }
        }

        private void comboBoxEdit_User_SelectedIndexChanged(object sender, EventArgs e)
        {
            string newString = Config.Language.GetTranslation("Transaction.new", "new");
            if ((comboBoxEdit_User.SelectedItem != null) && (comboBoxEdit_User.SelectedItem.GetType() == typeof(String)) && ((comboBoxEdit_User.SelectedItem as string == newString)))
            {
                ManagePayee frm = new ManagePayee(null);
                if (frm.ShowDialog() == DialogResult.OK)
                {
                    Payee p = frm.Payee;
                    List<Payee> payees = DALManager.GetAllPayees();
                    comboBoxEdit_User.Properties.Items.Clear();
                    comboBoxEdit_User.Properties.Items.AddRange(payees);
                    comboBoxEdit_User.Properties.Items.Add(newString);
                    comboBoxEdit_User.Properties.Items.Insert(0, string.Empty);
                    int counter = 0;
                    foreach (object o in comboBoxEdit_User.Properties.Items)
                    {
                        Payee pO = o as Payee;
                        if ((pO != null) && (pO.Name == p.Name))
                        {
                            comboBoxEdit_User.SelectedIndex = counter;
                            break;
                        }
                        counter++;
                    }
                }
                else
                {
                    comboBoxEdit_User.SelectedIndex = -1;
                }
            }
        }

        private void comboBoxEdit_Category_SelectedIndexChanged(object sender, EventArgs e)
        {
            comboBoxEdit_SubCategory.Properties.Items.Clear();
            comboBoxEdit_SubCategory.SelectedIndex = -1;

            if(comboBoxEdit_Category.SelectedIndex <= 0)
                return;

            string newString = Config.Language.GetTranslation("Transaction.new", "new");
            //Neue Kategorie anlegen...
            if ((comboBoxEdit_Category.SelectedItem.GetType() == typeof(String)) && ((comboBoxEdit_Category.SelectedItem as string == newString)))
            {                
                AddEditCategory frm = new AddEditCategory(true, null, 0);
                if (frm.ShowDialog() == DialogResult.OK)
                {
                    List<Category> categories = DALManager.GetAllCategories();
                    ExpenseType expenseType;
                    if (income)
                        expenseType = ExpenseType.Income;
                    else
                        expenseType = ExpenseType.Expense;
                    Category catTest = categories.Find(p => (p.Name.ToLower() == frm.NewName.ToLower()) && (p.ExpenseType == expenseType));
                    if (catTest != null)
                    {
                        MyMessageBox.ShowBox(Config.ApplicationNameWithoutVersion, Config.Language.GetTranslation("Categorie.stillExist", "This category still exists!"), Config.Language.GetTranslation("Ok", "Ok"), MyMessageBoxImage.ExclamationMark);
                        comboBoxEdit_Category.SelectedIndex = -1;
                        return;
                    }
                    Category newCat = new Category();
                    newCat.Name = frm.NewName;
                    newCat.MonthlyLimit = frm.NewMonthlyLimit;
                    newCat.ExpenseType = expenseType;                    
                    DALManager.AddEditCategory(newCat);
                    List<Category> listCategories = DALManager.GetAllCategories();
                    comboBoxEdit_Category.Properties.Items.Clear();
                    comboBoxEdit_Category.Properties.Items.AddRange(listCategories.FindAll(c => c.ExpenseType == expenseType));
                    comboBoxEdit_Category.Properties.Items.Add(newString);
                    comboBoxEdit_Category.Properties.Items.Insert(0, string.Empty); 
                    int counter = 0;
                    foreach (object o in comboBoxEdit_Category.Properties.Items)
                    {
                        Category cObj = o as Category;
                        if ((cObj != null) && (cObj.Name == newCat.Name))
                        {
                            comboBoxEdit_Category.SelectedIndex = counter;
                            break;
                        }
                        counter++;
                    }
                }
                else
                {
                    comboBoxEdit_Category.SelectedIndex = -1;
                    return;
                }
            }
            

            Category cat = comboBoxEdit_Category.SelectedItem as Category;
            if (cat == null)
                return;

            comboBoxEdit_SubCategory.Properties.Items.Clear();
            
            comboBoxEdit_SubCategory.Properties.Items.AddRange(DALManager.GetAllSubCategories().FindAll(s => s.CategoryID == cat.ID));
            comboBoxEdit_SubCategory.Properties.Items.Add(newString);
            comboBoxEdit_SubCategory.Properties.Items.Insert(0, string.Empty);           
        }

        private void comboBoxEdit_SubCategory_SelectedIndexChanged(object sender, EventArgs e)
        {
           
                if (comboBoxEdit_Category.SelectedIndex == -1)
                    return;

                string newString = Config.Language.GetTranslation("Transaction.new", "new");
                if ((comboBoxEdit_SubCategory.SelectedItem != null) && (comboBoxEdit_SubCategory.SelectedItem.GetType() == typeof(String)) && ((comboBoxEdit_SubCategory.SelectedItem as string == newString)) && (comboBoxEdit_Category.SelectedItem != null) && (comboBoxEdit_Category.SelectedItem.GetType() == typeof(Category)))
                {
                    Category cat = comboBoxEdit_Category.SelectedItem as Category;
                    AddEditCategory frm = new AddEditCategory(false, null, 0);
                    if (frm.ShowDialog() == DialogResult.OK)
                    {
                        List<SubCategory> subCategories = DALManager.GetAllSubCategories();
                        SubCategory subTest = subCategories.Find(p => (p.Name.ToLower() == frm.NewName.ToLower()) && (p.CategoryID == cat.ID));
                        if (subTest != null)
                        {
                            MyMessageBox.ShowBox(Config.ApplicationNameWithoutVersion, Config.Language.GetTranslation("Categorie.stillExist", "This category still exists!"), Config.Language.GetTranslation("Ok", "Ok"), MyMessageBoxImage.ExclamationMark);
                            comboBoxEdit_SubCategory.SelectedIndex = -1;
                            return;
                        }
                        SubCategory newSubCat = new SubCategory();
                        newSubCat.Name = frm.NewName;
                        newSubCat.MonthlyLimit = frm.NewMonthlyLimit;
                        newSubCat.CategoryID = cat.ID;
                        DALManager.AddEditSubCategory(newSubCat);
                        comboBoxEdit_SubCategory.Properties.Items.Clear();
                        comboBoxEdit_SubCategory.Properties.Items.AddRange(DALManager.GetAllSubCategories().FindAll(s => s.CategoryID == cat.ID));
                        comboBoxEdit_SubCategory.Properties.Items.Add(newString);
                        comboBoxEdit_SubCategory.Properties.Items.Insert(0, string.Empty); 
                        int counter = 0;
                        foreach (object o in comboBoxEdit_SubCategory.Properties.Items)
                        {
                            SubCategory cObj = o as SubCategory;
                            if ((cObj != null) && (cObj.Name == newSubCat.Name))
                            {
                                comboBoxEdit_SubCategory.SelectedIndex = counter;
                                break;
                            }
                            counter++;
                        }
                    }
                    else
                    {
                        comboBoxEdit_SubCategory.SelectedIndex = -1;
                    }
                }
           
        }

        private bool exactChanged = true;
        private void textEdit_VZweck_TextChanged(object sender, EventArgs e)
        {
            if (!exactChanged)
            {
                exactChanged = true;
                checkEdit_Exact.Checked = false;
            }
        }

        #endregion

        private DevExpress.XtraEditors.SimpleButton simpleButton_Ok;
        private DevExpress.XtraEditors.SimpleButton simpleButton_Cancel;
        private DevExpress.XtraTab.XtraTabControl xtraTabControl;
        private DevExpress.XtraTab.XtraTabPage xtraTabPage_InOut;
        private DevExpress.XtraEditors.MemoExEdit memoExEdit_Memo;
        private DevExpress.XtraEditors.ComboBoxEdit comboBoxEdit_SubCategory;
        private DevExpress.XtraEditors.ComboBoxEdit comboBoxEdit_Category;
        private DevExpress.XtraEditors.ComboBoxEdit comboBoxEdit_User;
        private DevExpress.XtraEditors.LabelControl labelControl10;
        private DevExpress.XtraEditors.LabelControl labelControl13;
        private DevExpress.XtraEditors.LabelControl labelControl11;
        private DevExpress.XtraEditors.LabelControl labelControl12;
        private DevExpress.XtraTab.XtraTabPage xtraTabPage_Transfer;
        private DevExpress.XtraEditors.MemoExEdit memoExEdit_MemoTransfer;
        private DevExpress.XtraEditors.LabelControl labelControl15;
        private DevExpress.XtraEditors.LabelControl labelControl_Account;
        private DevExpress.XtraEditors.ComboBoxEdit comboBoxEdit_AccountTo;
        private DevExpress.XtraEditors.RadioGroup radioGroup_Selection;
        private System.Windows.Forms.PictureBox pictureBox1;
        private DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider dxErrorProvider1;
        private DevExpress.XtraTab.XtraTabControl xtraTabControl_Type;
        private DevExpress.XtraTab.XtraTabPage xtraTabPage_VZweck;
        private DevExpress.XtraEditors.TextEdit textEdit_VZweck;
        private DevExpress.XtraEditors.CheckEdit checkEdit_Exact;
        private DevExpress.XtraEditors.LabelControl labelControl1;
        private DevExpress.XtraTab.XtraTabPage xtraTabPage_BankV;
        private DevExpress.XtraEditors.TextEdit textEdit_KTN;
        private DevExpress.XtraEditors.TextEdit textEdit_BLZ;
        private DevExpress.XtraEditors.LabelControl labelControl5;
        private DevExpress.XtraEditors.LabelControl labelControl6;
        private DevExpress.XtraEditors.RadioGroup radioGroup_Type;
        private System.Windows.Forms.PictureBox pictureBox_Info;
        private System.Windows.Forms.ToolTip toolTip1;
    }
}
