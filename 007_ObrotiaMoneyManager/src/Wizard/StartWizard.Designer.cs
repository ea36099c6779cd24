namespace Obrotia.MoneyManager.Wizard
{
    partial class StartWizard
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose( bool disposing )
        {
            if( disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose( disposing );
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new Obrotia.MoneyManager.Properties.BlankResources(typeof(StartWizard));
            this.wizardControl1 = new DevExpress.XtraWizard.WizardControl();
            this.welcomeWizardPage = new DevExpress.XtraWizard.WelcomeWizardPage();
            this.commandLink_Intro = new Vista_Api.CommandLink();
            this.labelControl_Welcome = new DevExpress.XtraEditors.LabelControl();
            this.pictureBox1 = new System.Windows.Forms.PictureBox();
            this.wizardPage_Userdata = new DevExpress.XtraWizard.WizardPage();
            this.labelControl_Avatar = new DevExpress.XtraEditors.LabelControl();
            this.comboBox1 = new System.Windows.Forms.ComboBox();
            this.panelControl_PW = new DevExpress.XtraEditors.PanelControl();
            this.textEdit_Pw2 = new System.Windows.Forms.TextBox();
            this.labelControl_Password = new DevExpress.XtraEditors.LabelControl();
            this.textEdit_Pw1 = new System.Windows.Forms.TextBox();
            this.labelControl_Password2 = new DevExpress.XtraEditors.LabelControl();
            this.labelControl_EnterProfileData = new DevExpress.XtraEditors.LabelControl();
            this.textEdit_ProfileName = new System.Windows.Forms.TextBox();
            this.labelControl_ProfileName = new DevExpress.XtraEditors.LabelControl();
            this.checkEdit_Password = new DevExpress.XtraEditors.CheckEdit();
            this.completionWizardPage1 = new DevExpress.XtraWizard.CompletionWizardPage();
            this.xtraTabControl_Finish = new DevExpress.XtraTab.XtraTabControl();
            this.xtraTabPage_Summary = new DevExpress.XtraTab.XtraTabPage();
            this.pictureBox_Avatar = new System.Windows.Forms.PictureBox();
            this.labelControl_SumDC = new DevExpress.XtraEditors.LabelControl();
            this.labelControl_SumPN = new DevExpress.XtraEditors.LabelControl();
            this.labelControl_SumName = new DevExpress.XtraEditors.LabelControl();
            this.labelControl_SumDefaultProfile = new DevExpress.XtraEditors.LabelControl();
            this.labelControl_SumPW = new DevExpress.XtraEditors.LabelControl();
            this.labelControl_SumDP = new DevExpress.XtraEditors.LabelControl();
            this.labelControl_SumPWUse = new DevExpress.XtraEditors.LabelControl();
            this.labelControl_SumCurrency = new DevExpress.XtraEditors.LabelControl();
            this.labelControl_SumPF = new DevExpress.XtraEditors.LabelControl();
            this.labelControl_SumFile = new DevExpress.XtraEditors.LabelControl();
            this.xtraTabPage_Running = new DevExpress.XtraTab.XtraTabPage();
            this.pictureBox2 = new System.Windows.Forms.PictureBox();
            this.labelControl_Running = new DevExpress.XtraEditors.LabelControl();
            this.wizardPage_ProfileSettings = new DevExpress.XtraWizard.WizardPage();
            this.pictureBox_Yen = new System.Windows.Forms.PictureBox();
            this.pictureBox_Pound = new System.Windows.Forms.PictureBox();
            this.pictureBox_Dollar = new System.Windows.Forms.PictureBox();
            this.pictureBox_Franken = new System.Windows.Forms.PictureBox();
            this.pictureBox_Euro = new System.Windows.Forms.PictureBox();
            this.comboBoxEdit_Currency = new DevExpress.XtraEditors.ComboBoxEdit();
            this.labelControl_Default = new DevExpress.XtraEditors.LabelControl();
            this.checkEdit_Default = new DevExpress.XtraEditors.CheckEdit();
            this.labelControl_Currency = new DevExpress.XtraEditors.LabelControl();
            this.labelControl_ChooseCurrency = new DevExpress.XtraEditors.LabelControl();
            this.saveFileDialog1 = new System.Windows.Forms.SaveFileDialog();
            this.dxErrorProvider1 = new DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider(this.components);
            this.backgroundWorker1 = new System.ComponentModel.BackgroundWorker();
            ((System.ComponentModel.ISupportInitialize)(this.wizardControl1)).BeginInit();
            this.wizardControl1.SuspendLayout();
            this.welcomeWizardPage.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            this.wizardPage_Userdata.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.panelControl_PW)).BeginInit();
            this.panelControl_PW.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.checkEdit_Password.Properties)).BeginInit();
            this.completionWizardPage1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.xtraTabControl_Finish)).BeginInit();
            this.xtraTabControl_Finish.SuspendLayout();
            this.xtraTabPage_Summary.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_Avatar)).BeginInit();
            this.xtraTabPage_Running.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).BeginInit();
            this.wizardPage_ProfileSettings.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_Yen)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_Pound)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_Dollar)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_Franken)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_Euro)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.comboBoxEdit_Currency.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkEdit_Default.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.dxErrorProvider1)).BeginInit();
            this.SuspendLayout();
            // 
            // wizardControl1
            // 
            this.wizardControl1.Controls.Add(this.welcomeWizardPage);
            this.wizardControl1.Controls.Add(this.wizardPage_Userdata);
            this.wizardControl1.Controls.Add(this.completionWizardPage1);
            this.wizardControl1.Controls.Add(this.wizardPage_ProfileSettings);
            this.wizardControl1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.wizardControl1.Location = new System.Drawing.Point(0, 0);
            this.wizardControl1.LookAndFeel.SkinName = "McSkin";
            this.wizardControl1.Name = "wizardControl1";
            this.wizardControl1.Pages.AddRange(new DevExpress.XtraWizard.BaseWizardPage[] {
            this.welcomeWizardPage,
            this.wizardPage_Userdata,
            this.wizardPage_ProfileSettings,
            this.completionWizardPage1});
            this.wizardControl1.PreviousText = "";
            this.wizardControl1.Size = new System.Drawing.Size(674, 452);
            this.wizardControl1.Text = "";
            this.wizardControl1.WizardStyle = DevExpress.XtraWizard.WizardStyle.WizardAero;
            this.wizardControl1.FinishClick += new System.ComponentModel.CancelEventHandler(this.wizardControl1_FinishClick);
            this.wizardControl1.NextClick += new DevExpress.XtraWizard.WizardCommandButtonClickEventHandler(this.wizardControl1_NextClick);
            // 
            // welcomeWizardPage
            // 
            this.welcomeWizardPage.Controls.Add(this.commandLink_Intro);
            this.welcomeWizardPage.Controls.Add(this.labelControl_Welcome);
            this.welcomeWizardPage.Controls.Add(this.pictureBox1);
            this.welcomeWizardPage.Name = "welcomeWizardPage";
            this.welcomeWizardPage.Size = new System.Drawing.Size(614, 290);
            this.welcomeWizardPage.Text = "Welcome";
            // 
            // commandLink_Intro
            // 
            this.commandLink_Intro.BackColor = System.Drawing.Color.White;
            this.commandLink_Intro.Description = null;
            this.commandLink_Intro.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this.commandLink_Intro.Location = new System.Drawing.Point(375, 240);
            this.commandLink_Intro.Name = "commandLink_Intro";
            this.commandLink_Intro.Size = new System.Drawing.Size(219, 47);
            this.commandLink_Intro.TabIndex = 2;
            this.commandLink_Intro.TabStop = false;
            this.commandLink_Intro.Text = "Show Intro";
            this.commandLink_Intro.UseVisualStyleBackColor = false;
            this.commandLink_Intro.Visible = false;
            this.commandLink_Intro.Click += new System.EventHandler(this.commandLink_Intro_Click);
            // 
            // labelControl_Welcome
            // 
            this.labelControl_Welcome.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
            this.labelControl_Welcome.Appearance.Options.UseFont = true;
            this.labelControl_Welcome.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.labelControl_Welcome.Location = new System.Drawing.Point(23, 27);
            this.labelControl_Welcome.Name = "labelControl_Welcome";
            this.labelControl_Welcome.Size = new System.Drawing.Size(331, 16);
            this.labelControl_Welcome.TabIndex = 1;
            this.labelControl_Welcome.Text = "Welcome to the profile wizard!";
            // 
            // pictureBox1
            // 
            this.pictureBox1.BackColor = System.Drawing.Color.Transparent;
            this.pictureBox1.Image = global::Obrotia.MoneyManager.Properties.Resources.Fotolia_24000999_S;
            this.pictureBox1.Location = new System.Drawing.Point(375, 12);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new System.Drawing.Size(219, 222);
            this.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.pictureBox1.TabIndex = 0;
            this.pictureBox1.TabStop = false;
            // 
            // wizardPage_Userdata
            // 
            this.wizardPage_Userdata.Controls.Add(this.labelControl_Avatar);
            this.wizardPage_Userdata.Controls.Add(this.comboBox1);
            this.wizardPage_Userdata.Controls.Add(this.panelControl_PW);
            this.wizardPage_Userdata.Controls.Add(this.labelControl_EnterProfileData);
            this.wizardPage_Userdata.Controls.Add(this.textEdit_ProfileName);
            this.wizardPage_Userdata.Controls.Add(this.labelControl_ProfileName);
            this.wizardPage_Userdata.Controls.Add(this.checkEdit_Password);
            this.wizardPage_Userdata.Name = "wizardPage_Userdata";
            this.wizardPage_Userdata.Size = new System.Drawing.Size(614, 290);
            this.wizardPage_Userdata.Text = "Profile";
            // 
            // labelControl_Avatar
            // 
            this.labelControl_Avatar.Location = new System.Drawing.Point(414, 54);
            this.labelControl_Avatar.Name = "labelControl_Avatar";
            this.labelControl_Avatar.Size = new System.Drawing.Size(79, 13);
            this.labelControl_Avatar.TabIndex = 13;
            this.labelControl_Avatar.Text = "Select an avatar";
            // 
            // comboBox1
            // 
            this.comboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.comboBox1.FormattingEnabled = true;
            this.comboBox1.Location = new System.Drawing.Point(414, 73);
            this.comboBox1.MaxDropDownItems = 12;
            this.comboBox1.Name = "comboBox1";
            this.comboBox1.Size = new System.Drawing.Size(164, 21);
            this.comboBox1.TabIndex = 4;
            this.comboBox1.DrawItem += new System.Windows.Forms.DrawItemEventHandler(this.comboBox1_DrawItem);
            this.comboBox1.MeasureItem += new System.Windows.Forms.MeasureItemEventHandler(this.comboBox1_MeasureItem);

            // 
            // panelControl_PW
            // 
            this.panelControl_PW.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.panelControl_PW.Appearance.Options.UseBackColor = true;
            this.panelControl_PW.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.panelControl_PW.Controls.Add(this.textEdit_Pw2);
            this.panelControl_PW.Controls.Add(this.labelControl_Password);
            this.panelControl_PW.Controls.Add(this.textEdit_Pw1);
            this.panelControl_PW.Controls.Add(this.labelControl_Password2);
            this.panelControl_PW.Location = new System.Drawing.Point(3, 142);
            this.panelControl_PW.Name = "panelControl_PW";
            this.panelControl_PW.Size = new System.Drawing.Size(355, 92);
            this.panelControl_PW.TabIndex = 3;
            // 
            // textEdit_Pw2
            // 
            this.textEdit_Pw2.Location = new System.Drawing.Point(149, 54);
            this.textEdit_Pw2.Name = "textEdit_Pw2";
            this.textEdit_Pw2.PasswordChar = '*';
            this.textEdit_Pw2.Size = new System.Drawing.Size(164, 20);
            this.textEdit_Pw2.TabIndex = 2;
            this.textEdit_Pw2.TextChanged += new System.EventHandler(this.textEdit_Pw_EditValueChanged);
            // 
            // labelControl_Password
            // 
            this.labelControl_Password.Location = new System.Drawing.Point(16, 20);
            this.labelControl_Password.Name = "labelControl_Password";
            this.labelControl_Password.Size = new System.Drawing.Size(46, 13);
            this.labelControl_Password.TabIndex = 3;
            this.labelControl_Password.Text = "Password";
            // 
            // textEdit_Pw1
            // 
            this.textEdit_Pw1.Location = new System.Drawing.Point(149, 17);
            this.textEdit_Pw1.Name = "textEdit_Pw1";
            this.textEdit_Pw1.PasswordChar = '*';
            this.textEdit_Pw1.Size = new System.Drawing.Size(164, 20);
            this.textEdit_Pw1.TabIndex = 1;
            this.textEdit_Pw1.TextChanged += new System.EventHandler(this.textEdit_Pw_EditValueChanged);
            // 
            // labelControl_Password2
            // 
            this.labelControl_Password2.Location = new System.Drawing.Point(16, 57);
            this.labelControl_Password2.Name = "labelControl_Password2";
            this.labelControl_Password2.Size = new System.Drawing.Size(77, 13);
            this.labelControl_Password2.TabIndex = 4;
            this.labelControl_Password2.Text = "Verify Password";
            // 
            // labelControl_EnterProfileData
            // 
            this.labelControl_EnterProfileData.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
            this.labelControl_EnterProfileData.Appearance.Options.UseFont = true;
            this.labelControl_EnterProfileData.Location = new System.Drawing.Point(19, 14);
            this.labelControl_EnterProfileData.Name = "labelControl_EnterProfileData";
            this.labelControl_EnterProfileData.Size = new System.Drawing.Size(144, 16);
            this.labelControl_EnterProfileData.TabIndex = 11;
            this.labelControl_EnterProfileData.Text = "Please enter profile data.";
            // 
            // textEdit_ProfileName
            // 
            this.textEdit_ProfileName.Location = new System.Drawing.Point(152, 73);
            this.textEdit_ProfileName.Name = "textEdit_ProfileName";
            this.textEdit_ProfileName.Size = new System.Drawing.Size(164, 20);
            this.textEdit_ProfileName.TabIndex = 1;
            this.textEdit_ProfileName.TextChanged += new System.EventHandler(this.textEdit_ProfileName_EditValueChanged);
            // 
            // labelControl_ProfileName
            // 
            this.labelControl_ProfileName.Location = new System.Drawing.Point(19, 76);
            this.labelControl_ProfileName.Name = "labelControl_ProfileName";
            this.labelControl_ProfileName.Size = new System.Drawing.Size(60, 13);
            this.labelControl_ProfileName.TabIndex = 2;
            this.labelControl_ProfileName.Text = "Profile Name";
            // 
            // checkEdit_Password
            // 
            this.checkEdit_Password.EditValue = true;
            this.checkEdit_Password.Location = new System.Drawing.Point(17, 117);
            this.checkEdit_Password.Name = "checkEdit_Password";
            this.checkEdit_Password.Properties.Caption = "Use Password";
            this.checkEdit_Password.Size = new System.Drawing.Size(187, 19);
            this.checkEdit_Password.TabIndex = 2;
            this.checkEdit_Password.CheckStateChanged += new System.EventHandler(this.checkEdit_Password_CheckStateChanged);
            // 
            // completionWizardPage1
            // 
            this.completionWizardPage1.Controls.Add(this.xtraTabControl_Finish);
            this.completionWizardPage1.Name = "completionWizardPage1";
            this.completionWizardPage1.Size = new System.Drawing.Size(614, 290);
            this.completionWizardPage1.Text = "Summary";
            // 
            // xtraTabControl_Finish
            // 
            this.xtraTabControl_Finish.Appearance.BackColor = System.Drawing.Color.White;
            this.xtraTabControl_Finish.Appearance.Options.UseBackColor = true;
            this.xtraTabControl_Finish.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.xtraTabControl_Finish.BorderStylePage = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.xtraTabControl_Finish.Dock = System.Windows.Forms.DockStyle.Fill;
            this.xtraTabControl_Finish.Location = new System.Drawing.Point(0, 0);
            this.xtraTabControl_Finish.LookAndFeel.SkinName = "McSkin";
            this.xtraTabControl_Finish.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat;
            this.xtraTabControl_Finish.LookAndFeel.UseDefaultLookAndFeel = false;
            this.xtraTabControl_Finish.Name = "xtraTabControl_Finish";
            this.xtraTabControl_Finish.SelectedTabPage = this.xtraTabPage_Summary;
            this.xtraTabControl_Finish.Size = new System.Drawing.Size(614, 290);
            this.xtraTabControl_Finish.TabIndex = 11;
            this.xtraTabControl_Finish.TabPages.AddRange(new DevExpress.XtraTab.XtraTabPage[] {
            this.xtraTabPage_Summary,
            this.xtraTabPage_Running});
            // 
            // xtraTabPage_Summary
            // 
            this.xtraTabPage_Summary.Appearance.PageClient.BackColor = System.Drawing.Color.White;
            this.xtraTabPage_Summary.Appearance.PageClient.Options.UseBackColor = true;
            this.xtraTabPage_Summary.Controls.Add(this.pictureBox_Avatar);
            this.xtraTabPage_Summary.Controls.Add(this.labelControl_SumDC);
            this.xtraTabPage_Summary.Controls.Add(this.labelControl_SumPN);
            this.xtraTabPage_Summary.Controls.Add(this.labelControl_SumName);
            this.xtraTabPage_Summary.Controls.Add(this.labelControl_SumDefaultProfile);
            this.xtraTabPage_Summary.Controls.Add(this.labelControl_SumPW);
            this.xtraTabPage_Summary.Controls.Add(this.labelControl_SumDP);
            this.xtraTabPage_Summary.Controls.Add(this.labelControl_SumPWUse);
            this.xtraTabPage_Summary.Controls.Add(this.labelControl_SumCurrency);
            this.xtraTabPage_Summary.Controls.Add(this.labelControl_SumPF);
            this.xtraTabPage_Summary.Controls.Add(this.labelControl_SumFile);
            this.xtraTabPage_Summary.Name = "xtraTabPage_Summary";
            this.xtraTabPage_Summary.Size = new System.Drawing.Size(614, 268);
            this.xtraTabPage_Summary.Text = "xtraTabPage1";
            // 
            // pictureBox_Avatar
            // 
            this.pictureBox_Avatar.Location = new System.Drawing.Point(532, 3);
            this.pictureBox_Avatar.Name = "pictureBox_Avatar";
            this.pictureBox_Avatar.Size = new System.Drawing.Size(56, 71);
            this.pictureBox_Avatar.TabIndex = 6;
            this.pictureBox_Avatar.TabStop = false;
            // 
            // labelControl_SumDC
            // 
            this.labelControl_SumDC.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
            this.labelControl_SumDC.Appearance.Options.UseFont = true;
            this.labelControl_SumDC.Location = new System.Drawing.Point(28, 129);
            this.labelControl_SumDC.Name = "labelControl_SumDC";
            this.labelControl_SumDC.Size = new System.Drawing.Size(98, 16);
            this.labelControl_SumDC.TabIndex = 3;
            this.labelControl_SumDC.Text = "Default currency:";
            // 
            // labelControl_SumPN
            // 
            this.labelControl_SumPN.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
            this.labelControl_SumPN.Appearance.Options.UseFont = true;
            this.labelControl_SumPN.Location = new System.Drawing.Point(28, 19);
            this.labelControl_SumPN.Name = "labelControl_SumPN";
            this.labelControl_SumPN.Size = new System.Drawing.Size(78, 16);
            this.labelControl_SumPN.TabIndex = 0;
            this.labelControl_SumPN.Text = "Profile Name:";
            // 
            // labelControl_SumName
            // 
            this.labelControl_SumName.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
            this.labelControl_SumName.Appearance.Options.UseFont = true;
            this.labelControl_SumName.Location = new System.Drawing.Point(247, 19);
            this.labelControl_SumName.Name = "labelControl_SumName";
            this.labelControl_SumName.Size = new System.Drawing.Size(36, 16);
            this.labelControl_SumName.TabIndex = 0;
            this.labelControl_SumName.Text = "Profile";
            // 
            // labelControl_SumDefaultProfile
            // 
            this.labelControl_SumDefaultProfile.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
            this.labelControl_SumDefaultProfile.Appearance.Options.UseFont = true;
            this.labelControl_SumDefaultProfile.Location = new System.Drawing.Point(247, 165);
            this.labelControl_SumDefaultProfile.Name = "labelControl_SumDefaultProfile";
            this.labelControl_SumDefaultProfile.Size = new System.Drawing.Size(6, 16);
            this.labelControl_SumDefaultProfile.TabIndex = 4;
            this.labelControl_SumDefaultProfile.Text = "?";
            // 
            // labelControl_SumPW
            // 
            this.labelControl_SumPW.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
            this.labelControl_SumPW.Appearance.Options.UseFont = true;
            this.labelControl_SumPW.Location = new System.Drawing.Point(28, 55);
            this.labelControl_SumPW.Name = "labelControl_SumPW";
            this.labelControl_SumPW.Size = new System.Drawing.Size(84, 16);
            this.labelControl_SumPW.TabIndex = 1;
            this.labelControl_SumPW.Text = "Password use:";
            // 
            // labelControl_SumDP
            // 
            this.labelControl_SumDP.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
            this.labelControl_SumDP.Appearance.Options.UseFont = true;
            this.labelControl_SumDP.Location = new System.Drawing.Point(28, 165);
            this.labelControl_SumDP.Name = "labelControl_SumDP";
            this.labelControl_SumDP.Size = new System.Drawing.Size(85, 16);
            this.labelControl_SumDP.TabIndex = 4;
            this.labelControl_SumDP.Text = "Default profile:";
            // 
            // labelControl_SumPWUse
            // 
            this.labelControl_SumPWUse.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
            this.labelControl_SumPWUse.Appearance.Options.UseFont = true;
            this.labelControl_SumPWUse.Location = new System.Drawing.Point(247, 55);
            this.labelControl_SumPWUse.Name = "labelControl_SumPWUse";
            this.labelControl_SumPWUse.Size = new System.Drawing.Size(6, 16);
            this.labelControl_SumPWUse.TabIndex = 1;
            this.labelControl_SumPWUse.Text = "?";
            // 
            // labelControl_SumCurrency
            // 
            this.labelControl_SumCurrency.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
            this.labelControl_SumCurrency.Appearance.Options.UseFont = true;
            this.labelControl_SumCurrency.Location = new System.Drawing.Point(247, 129);
            this.labelControl_SumCurrency.Name = "labelControl_SumCurrency";
            this.labelControl_SumCurrency.Size = new System.Drawing.Size(51, 16);
            this.labelControl_SumCurrency.TabIndex = 3;
            this.labelControl_SumCurrency.Text = "Currency";
            // 
            // labelControl_SumPF
            // 
            this.labelControl_SumPF.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
            this.labelControl_SumPF.Appearance.Options.UseFont = true;
            this.labelControl_SumPF.Location = new System.Drawing.Point(28, 90);
            this.labelControl_SumPF.Name = "labelControl_SumPF";
            this.labelControl_SumPF.Size = new System.Drawing.Size(62, 16);
            this.labelControl_SumPF.TabIndex = 2;
            this.labelControl_SumPF.Text = "Profile file:";
            // 
            // labelControl_SumFile
            // 
            this.labelControl_SumFile.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
            this.labelControl_SumFile.Appearance.Options.UseFont = true;
            this.labelControl_SumFile.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.labelControl_SumFile.Location = new System.Drawing.Point(247, 90);
            this.labelControl_SumFile.Name = "labelControl_SumFile";
            this.labelControl_SumFile.Size = new System.Drawing.Size(359, 16);
            this.labelControl_SumFile.TabIndex = 2;
            this.labelControl_SumFile.Text = "File";
            // 
            // xtraTabPage_Running
            // 
            this.xtraTabPage_Running.Appearance.PageClient.BackColor = System.Drawing.Color.White;
            this.xtraTabPage_Running.Appearance.PageClient.Options.UseBackColor = true;
            this.xtraTabPage_Running.Controls.Add(this.pictureBox2);
            this.xtraTabPage_Running.Controls.Add(this.labelControl_Running);
            this.xtraTabPage_Running.Name = "xtraTabPage_Running";
            this.xtraTabPage_Running.Size = new System.Drawing.Size(614, 268);
            this.xtraTabPage_Running.Text = "xtraTabPage2";
            // 
            // pictureBox2
            // 
            this.pictureBox2.BackColor = System.Drawing.Color.Transparent;
            this.pictureBox2.Image = global::Obrotia.MoneyManager.Properties.Resources.ani_loading;
            this.pictureBox2.Location = new System.Drawing.Point(162, 115);
            this.pictureBox2.Name = "pictureBox2";
            this.pictureBox2.Size = new System.Drawing.Size(32, 32);
            this.pictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            this.pictureBox2.TabIndex = 1;
            this.pictureBox2.TabStop = false;
            // 
            // labelControl_Running
            // 
            this.labelControl_Running.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
            this.labelControl_Running.Appearance.Options.UseFont = true;
            this.labelControl_Running.Location = new System.Drawing.Point(220, 123);
            this.labelControl_Running.Name = "labelControl_Running";
            this.labelControl_Running.Size = new System.Drawing.Size(173, 16);
            this.labelControl_Running.TabIndex = 0;
            this.labelControl_Running.Text = "Please wait. Creating Profile...";
            // 
            // wizardPage_ProfileSettings
            // 
            this.wizardPage_ProfileSettings.Controls.Add(this.pictureBox_Yen);
            this.wizardPage_ProfileSettings.Controls.Add(this.pictureBox_Pound);
            this.wizardPage_ProfileSettings.Controls.Add(this.pictureBox_Dollar);
            this.wizardPage_ProfileSettings.Controls.Add(this.pictureBox_Franken);
            this.wizardPage_ProfileSettings.Controls.Add(this.pictureBox_Euro);
            this.wizardPage_ProfileSettings.Controls.Add(this.comboBoxEdit_Currency);
            this.wizardPage_ProfileSettings.Controls.Add(this.labelControl_Default);
            this.wizardPage_ProfileSettings.Controls.Add(this.checkEdit_Default);
            this.wizardPage_ProfileSettings.Controls.Add(this.labelControl_Currency);
            this.wizardPage_ProfileSettings.Controls.Add(this.labelControl_ChooseCurrency);
            this.wizardPage_ProfileSettings.Name = "wizardPage_ProfileSettings";
            this.wizardPage_ProfileSettings.Size = new System.Drawing.Size(614, 290);
            this.wizardPage_ProfileSettings.Text = "Profile";
            // 
            // pictureBox_Yen
            // 
            this.pictureBox_Yen.BackColor = System.Drawing.Color.Transparent;
            this.pictureBox_Yen.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pictureBox_Yen.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pictureBox_Yen.Image = global::Obrotia.MoneyManager.Properties.Resources.yen;
            this.pictureBox_Yen.Location = new System.Drawing.Point(359, 111);
            this.pictureBox_Yen.Name = "pictureBox_Yen";
            this.pictureBox_Yen.Size = new System.Drawing.Size(34, 34);
            this.pictureBox_Yen.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.pictureBox_Yen.TabIndex = 17;
            this.pictureBox_Yen.TabStop = false;
            this.pictureBox_Yen.Click += new System.EventHandler(this.pictureBox_Yen_Click);
            // 
            // pictureBox_Pound
            // 
            this.pictureBox_Pound.BackColor = System.Drawing.Color.Transparent;
            this.pictureBox_Pound.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pictureBox_Pound.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pictureBox_Pound.Image = global::Obrotia.MoneyManager.Properties.Resources.pound;
            this.pictureBox_Pound.Location = new System.Drawing.Point(319, 111);
            this.pictureBox_Pound.Name = "pictureBox_Pound";
            this.pictureBox_Pound.Size = new System.Drawing.Size(34, 34);
            this.pictureBox_Pound.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.pictureBox_Pound.TabIndex = 17;
            this.pictureBox_Pound.TabStop = false;
            this.pictureBox_Pound.Click += new System.EventHandler(this.pictureBox_Pound_Click);
            // 
            // pictureBox_Dollar
            // 
            this.pictureBox_Dollar.BackColor = System.Drawing.Color.Transparent;
            this.pictureBox_Dollar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pictureBox_Dollar.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pictureBox_Dollar.Image = global::Obrotia.MoneyManager.Properties.Resources.dollar;
            this.pictureBox_Dollar.Location = new System.Drawing.Point(279, 111);
            this.pictureBox_Dollar.Name = "pictureBox_Dollar";
            this.pictureBox_Dollar.Size = new System.Drawing.Size(34, 34);
            this.pictureBox_Dollar.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.pictureBox_Dollar.TabIndex = 17;
            this.pictureBox_Dollar.TabStop = false;
            this.pictureBox_Dollar.Click += new System.EventHandler(this.pictureBox_Dollar_Click);
            // 
            // pictureBox_Franken
            // 
            this.pictureBox_Franken.BackColor = System.Drawing.Color.Transparent;
            this.pictureBox_Franken.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pictureBox_Franken.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pictureBox_Franken.Image = global::Obrotia.MoneyManager.Properties.Resources.CHF4;
            this.pictureBox_Franken.Location = new System.Drawing.Point(234, 111);
            this.pictureBox_Franken.Name = "pictureBox_Franken";
            this.pictureBox_Franken.Size = new System.Drawing.Size(39, 34);
            this.pictureBox_Franken.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.pictureBox_Franken.TabIndex = 17;
            this.pictureBox_Franken.TabStop = false;
            this.pictureBox_Franken.Click += new System.EventHandler(this.pictureBox_Franken_Click);
            // 
            // pictureBox_Euro
            // 
            this.pictureBox_Euro.BackColor = System.Drawing.Color.Transparent;
            this.pictureBox_Euro.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.pictureBox_Euro.Cursor = System.Windows.Forms.Cursors.Hand;
            this.pictureBox_Euro.Image = global::Obrotia.MoneyManager.Properties.Resources.euro1;
            this.pictureBox_Euro.Location = new System.Drawing.Point(194, 111);
            this.pictureBox_Euro.Name = "pictureBox_Euro";
            this.pictureBox_Euro.Size = new System.Drawing.Size(34, 34);
            this.pictureBox_Euro.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
            this.pictureBox_Euro.TabIndex = 17;
            this.pictureBox_Euro.TabStop = false;
            this.pictureBox_Euro.Click += new System.EventHandler(this.pictureBox_Euro_Click);
            // 
            // comboBoxEdit_Currency
            // 
            this.comboBoxEdit_Currency.Location = new System.Drawing.Point(194, 85);
            this.comboBoxEdit_Currency.Name = "comboBoxEdit_Currency";
            this.comboBoxEdit_Currency.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.comboBoxEdit_Currency.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor;
            this.comboBoxEdit_Currency.Size = new System.Drawing.Size(199, 20);
            this.comboBoxEdit_Currency.TabIndex = 16;
            // 
            // labelControl_Default
            // 
            this.labelControl_Default.Location = new System.Drawing.Point(49, 208);
            this.labelControl_Default.Name = "labelControl_Default";
            this.labelControl_Default.Size = new System.Drawing.Size(252, 13);
            this.labelControl_Default.TabIndex = 15;
            this.labelControl_Default.Text = "Default profiles will be loaded automatically at start. ";
            // 
            // checkEdit_Default
            // 
            this.checkEdit_Default.EditValue = true;
            this.checkEdit_Default.Location = new System.Drawing.Point(47, 172);
            this.checkEdit_Default.Name = "checkEdit_Default";
            this.checkEdit_Default.Properties.Caption = "Use this profile as default?";
            this.checkEdit_Default.Size = new System.Drawing.Size(372, 19);
            this.checkEdit_Default.TabIndex = 14;
            // 
            // labelControl_Currency
            // 
            this.labelControl_Currency.Location = new System.Drawing.Point(49, 88);
            this.labelControl_Currency.Name = "labelControl_Currency";
            this.labelControl_Currency.Size = new System.Drawing.Size(44, 13);
            this.labelControl_Currency.TabIndex = 13;
            this.labelControl_Currency.Text = "Currency";
            // 
            // labelControl_ChooseCurrency
            // 
            this.labelControl_ChooseCurrency.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
            this.labelControl_ChooseCurrency.Appearance.Options.UseFont = true;
            this.labelControl_ChooseCurrency.Location = new System.Drawing.Point(22, 23);
            this.labelControl_ChooseCurrency.Name = "labelControl_ChooseCurrency";
            this.labelControl_ChooseCurrency.Size = new System.Drawing.Size(210, 16);
            this.labelControl_ChooseCurrency.TabIndex = 12;
            this.labelControl_ChooseCurrency.Text = "Please choose your default currency.";
            // 
            // saveFileDialog1
            // 
            this.saveFileDialog1.DefaultExt = "profile";
            this.saveFileDialog1.Filter = "Profile|.profile";
            // 
            // dxErrorProvider1
            // 
            this.dxErrorProvider1.ContainerControl = this;
            // 
            // backgroundWorker1
            // 
            this.backgroundWorker1.DoWork += new System.ComponentModel.DoWorkEventHandler(this.backgroundWorker1_DoWork);
            this.backgroundWorker1.RunWorkerCompleted += new System.ComponentModel.RunWorkerCompletedEventHandler(this.backgroundWorker1_RunWorkerCompleted);
            // 
            // StartWizard
            // 
            this.Appearance.BackColor = System.Drawing.Color.AliceBlue;
            this.Appearance.Options.UseBackColor = true;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(674, 452);
            this.Controls.Add(this.wizardControl1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.LookAndFeel.SkinName = "DevExpress Style";
            this.MaximizeBox = false;
            this.Name = "StartWizard";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Profile Wizard";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.StartWizard_FormClosing);
            ((System.ComponentModel.ISupportInitialize)(this.wizardControl1)).EndInit();
            this.wizardControl1.ResumeLayout(false);
            this.welcomeWizardPage.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            this.wizardPage_Userdata.ResumeLayout(false);
            this.wizardPage_Userdata.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.panelControl_PW)).EndInit();
            this.panelControl_PW.ResumeLayout(false);
            this.panelControl_PW.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.checkEdit_Password.Properties)).EndInit();
            this.completionWizardPage1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.xtraTabControl_Finish)).EndInit();
            this.xtraTabControl_Finish.ResumeLayout(false);
            this.xtraTabPage_Summary.ResumeLayout(false);
            this.xtraTabPage_Summary.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_Avatar)).EndInit();
            this.xtraTabPage_Running.ResumeLayout(false);
            this.xtraTabPage_Running.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).EndInit();
            this.wizardPage_ProfileSettings.ResumeLayout(false);
            this.wizardPage_ProfileSettings.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_Yen)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_Pound)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_Dollar)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_Franken)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox_Euro)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.comboBoxEdit_Currency.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.checkEdit_Default.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.dxErrorProvider1)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private DevExpress.XtraWizard.WizardControl wizardControl1;
        private DevExpress.XtraWizard.WelcomeWizardPage welcomeWizardPage;
        private DevExpress.XtraWizard.WizardPage wizardPage_Userdata;
        private DevExpress.XtraWizard.CompletionWizardPage completionWizardPage1;
        private System.Windows.Forms.PictureBox pictureBox1;
        private DevExpress.XtraEditors.LabelControl labelControl_Welcome;
        private DevExpress.XtraEditors.LabelControl labelControl_Password2;
        private DevExpress.XtraEditors.LabelControl labelControl_Password;
        private DevExpress.XtraEditors.LabelControl labelControl_ProfileName;
        private DevExpress.XtraEditors.CheckEdit checkEdit_Password;
        private System.Windows.Forms.TextBox textEdit_Pw2;
        private System.Windows.Forms.TextBox textEdit_Pw1;
        private System.Windows.Forms.TextBox textEdit_ProfileName;
        private DevExpress.XtraEditors.LabelControl labelControl_EnterProfileData;
        private System.Windows.Forms.SaveFileDialog saveFileDialog1;
        private DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider dxErrorProvider1;
        private DevExpress.XtraEditors.PanelControl panelControl_PW;
        private DevExpress.XtraWizard.WizardPage wizardPage_ProfileSettings;
        private DevExpress.XtraEditors.LabelControl labelControl_Default;
        private DevExpress.XtraEditors.CheckEdit checkEdit_Default;
        private DevExpress.XtraEditors.LabelControl labelControl_Currency;
        private DevExpress.XtraEditors.LabelControl labelControl_ChooseCurrency;
        private DevExpress.XtraEditors.ComboBoxEdit comboBoxEdit_Currency;
        private DevExpress.XtraEditors.LabelControl labelControl_SumDP;
        private DevExpress.XtraEditors.LabelControl labelControl_SumDC;
        private DevExpress.XtraEditors.LabelControl labelControl_SumPF;
        private DevExpress.XtraEditors.LabelControl labelControl_SumPW;
        private DevExpress.XtraEditors.LabelControl labelControl_SumPN;
        private DevExpress.XtraEditors.LabelControl labelControl_SumDefaultProfile;
        private DevExpress.XtraEditors.LabelControl labelControl_SumCurrency;
        private DevExpress.XtraEditors.LabelControl labelControl_SumFile;
        private DevExpress.XtraEditors.LabelControl labelControl_SumPWUse;
        private DevExpress.XtraEditors.LabelControl labelControl_SumName;
        private System.ComponentModel.BackgroundWorker backgroundWorker1;
        private DevExpress.XtraEditors.LabelControl labelControl_Running;
        private System.Windows.Forms.PictureBox pictureBox2;
        private DevExpress.XtraTab.XtraTabControl xtraTabControl_Finish;
        private DevExpress.XtraTab.XtraTabPage xtraTabPage_Summary;
        private DevExpress.XtraTab.XtraTabPage xtraTabPage_Running;
        private System.Windows.Forms.PictureBox pictureBox_Euro;
        private System.Windows.Forms.PictureBox pictureBox_Yen;
        private System.Windows.Forms.PictureBox pictureBox_Pound;
        private System.Windows.Forms.PictureBox pictureBox_Dollar;
        private System.Windows.Forms.PictureBox pictureBox_Franken;
        private System.Windows.Forms.ComboBox comboBox1;
        private DevExpress.XtraEditors.LabelControl labelControl_Avatar;
        private System.Windows.Forms.PictureBox pictureBox_Avatar;
        private Vista_Api.CommandLink commandLink_Intro;
    }
}
