/*
 * Runs a four-page dialog wizard that asks whether browser passwords may be deleted and whether
 * the Windows account has a single user, and exposes the answers through DeletePassword and
 * SingleUser. The Load handler hides the tab headers, so the page changes only when a button or
 * underlined label handler sets mainTabControl.SelectedTabPage. The usual path is welcome, then
 * passwords, then accounts, then finish. From the finish page each summary label reopens its
 * question, and _reachedFinishPage sends a revised password answer straight back to the finish
 * page. Finish marks the settings to be applied and stores the don't-show entry, while Exit closes
 * without marking them.
 */
using System;
using System.Windows.Forms;
using Commons;
using Commons.DataManager;

namespace AlteRex.GUI.Frames {
	public class DefaultSecuritySettingsForm : DevExpress.XtraEditors.XtraForm {
		/// <summary>
		/// Passed with the language keys in the GetEntry lookups throughout the form.
		/// </summary>
		private const string APPLICATIONNAME = "GoogleClean";
		/// <summary>
		/// Load resets this to false, so a value set before the dialog is shown is lost. Only
		/// btnFinish_Click sets it to true, so closing by Exit or the window frame leaves it false.
		/// </summary>
		public bool SettingsNeedToBeApplied { get; set; }
		/// <summary>
		/// Becomes true once either account button is clicked and is never reset. After that, both
		/// password buttons return to the finish page instead of the accounts page.
		/// </summary>
		private bool _reachedFinishPage;

		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components;
		/// <summary>
		/// The pages are added in the order welcome, password, settings, finish. Navigation picks
		/// pages by field, not by index.
		/// </summary>
		private DevExpress.XtraTab.XtraTabControl mainTabControl;
		private DevExpress.XtraTab.XtraTabPage tabPassword;
		private DevExpress.XtraTab.XtraTabPage tabSettings;
		private System.Windows.Forms.PictureBox pictureBox4;
		private DevExpress.XtraEditors.LabelControl lblPasswordTitle;
		private DevExpress.XtraEditors.GroupControl groupControl1;
		private DevExpress.XtraEditors.LabelControl lblCleanHeadline;
		private DevExpress.XtraEditors.LabelControl lblCleanText;
		private DevExpress.XtraEditors.LabelControl lblKeepHeadline;
		private System.Windows.Forms.PictureBox pictureBox3;
		private DevExpress.XtraEditors.LabelControl lblKeepText;
		private System.Windows.Forms.PictureBox pictureBox1;
		private System.Windows.Forms.PictureBox pictureBox2;
		private Vista_Api.CommandLink btnCleanPasswords;
		private Vista_Api.CommandLink btnKeepPasswords;
		private System.Windows.Forms.PictureBox pictureBox5;
		private DevExpress.XtraEditors.LabelControl lblAccountsTitle;
		private Vista_Api.CommandLink btnMultiUser;
		private Vista_Api.CommandLink btnSingleUser;
		private System.Windows.Forms.PictureBox pictureBox6;
		private System.Windows.Forms.PictureBox pictureBox7;
		private System.Windows.Forms.PictureBox pictureBox8;
		private DevExpress.XtraTab.XtraTabPage xtraTabPage1;
		private DevExpress.XtraTab.XtraTabPage xtraTabPage2;
		private DevExpress.XtraTab.XtraTabPage tabWelcome;
		private DevExpress.XtraTab.XtraTabPage tabFinished;
		private DevExpress.XtraEditors.GroupControl groupControl2;
		private DevExpress.XtraEditors.LabelControl lblHeadlineMultiUser;
		private DevExpress.XtraEditors.LabelControl lblTextMultiUser;
		private DevExpress.XtraEditors.LabelControl lblHeadlingSingleUser;
		private DevExpress.XtraEditors.LabelControl lblTextSingleUser;
		private DevExpress.XtraEditors.LabelControl lblAntiSpyHeadline;
		private Vista_Api.CommandLink btnExit;
		private Vista_Api.CommandLink btnLetsAnswer;
		private DevExpress.XtraEditors.LabelControl lblIntroQuestion;
		private Vista_Api.CommandLink btnFinish;
		private DevExpress.XtraEditors.LabelControl lblSettingsSaved;
		private DevExpress.XtraEditors.LabelControl lblThanks;
		private System.Windows.Forms.PictureBox pictureBox11;
		private System.Windows.Forms.PictureBox pictureBox9;
		private DevExpress.XtraEditors.LabelControl labelControl1;
		private DevExpress.XtraEditors.LabelControl labelControl2;
		/// <summary>
		/// Its designer default is checked, so Exit stores "true" unless the user unticks it.
		/// </summary>
		private DevExpress.XtraEditors.CheckEdit checkDontShow;
		private bool _deletePassword;
		/// <summary>
		/// Besides storing the answer, the setter rewrites the finish page's labelControl1 text.
		/// That label gets no text from Localize, so its summary only changes when this property is
		/// assigned.
		/// </summary>
		public bool DeletePassword {
			get { return _deletePassword; }
			set {
				_deletePassword = value;
				labelControl1.Text = _deletePassword ? StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.Settings.DeletePasswords.Yes.Chrome", APPLICATIONNAME) : StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.Settings.DeletePasswords.No.Chrome", APPLICATIONNAME);
			}
		}
		/// <summary>
		/// Write-only. Only false has an effect: it jumps to the password page. True leaves the
		/// current page alone, so Load's later assignment of true does not undo an earlier false.
		/// </summary>
		public bool ShowIntroduction {
			set {
				if (!value) {
					mainTabControl.SelectedTabPage = tabPassword;
				}
			}
		}
		private bool _singleUser;
		/// <summary>
		/// Works like DeletePassword, but the finish-page summary it rewrites is labelControl2.
		/// </summary>
		public bool SingleUser {
			get { return _singleUser; }
			set {
				_singleUser = value;
				labelControl2.Text = _singleUser ? StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.Settings.SingleUser.Yes", APPLICATIONNAME) : StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.Settings.SingleUser.No", APPLICATIONNAME);
			}
		}

		/// <summary>
		/// btnExit_Click persists the checkbox only while it is visible, so hiding it also stops
		/// Exit from writing the don't-show entry.
		/// </summary>
		public bool ShowCheckbox {
			set { checkDontShow.Visible = value; }
		}

		/// <summary>
		/// All controls exist once InitializeComponent returns, so callers can set DeletePassword,
		/// SingleUser, ShowIntroduction and ShowCheckbox before showing the form.
		/// </summary>
		public DefaultSecuritySettingsForm() {
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}


		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing) {
			// Managed components are released only on an explicit Dispose, not when called from a
			// finalizer.
			if (disposing) {
				if (components != null) {
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent() {
			var resources = new global::AlteRex.Properties.BlankResources(typeof(DefaultSecuritySettingsForm));
			this.mainTabControl = new DevExpress.XtraTab.XtraTabControl();
			this.tabWelcome = new DevExpress.XtraTab.XtraTabPage();
			this.checkDontShow = new DevExpress.XtraEditors.CheckEdit();
			this.pictureBox11 = new System.Windows.Forms.PictureBox();
			this.btnExit = new Vista_Api.CommandLink();
			this.btnLetsAnswer = new Vista_Api.CommandLink();
			this.lblIntroQuestion = new DevExpress.XtraEditors.LabelControl();
			this.lblAntiSpyHeadline = new DevExpress.XtraEditors.LabelControl();
			this.tabPassword = new DevExpress.XtraTab.XtraTabPage();
			this.pictureBox4 = new System.Windows.Forms.PictureBox();
			this.lblPasswordTitle = new DevExpress.XtraEditors.LabelControl();
			this.groupControl1 = new DevExpress.XtraEditors.GroupControl();
			this.lblCleanHeadline = new DevExpress.XtraEditors.LabelControl();
			this.lblCleanText = new DevExpress.XtraEditors.LabelControl();
			this.lblKeepHeadline = new DevExpress.XtraEditors.LabelControl();
			this.pictureBox3 = new System.Windows.Forms.PictureBox();
			this.lblKeepText = new DevExpress.XtraEditors.LabelControl();
			this.pictureBox1 = new System.Windows.Forms.PictureBox();
			this.pictureBox2 = new System.Windows.Forms.PictureBox();
			this.btnCleanPasswords = new Vista_Api.CommandLink();
			this.btnKeepPasswords = new Vista_Api.CommandLink();
			this.tabSettings = new DevExpress.XtraTab.XtraTabPage();
			this.groupControl2 = new DevExpress.XtraEditors.GroupControl();
			this.lblHeadlineMultiUser = new DevExpress.XtraEditors.LabelControl();
			this.lblTextMultiUser = new DevExpress.XtraEditors.LabelControl();
			this.lblHeadlingSingleUser = new DevExpress.XtraEditors.LabelControl();
			this.pictureBox6 = new System.Windows.Forms.PictureBox();
			this.lblTextSingleUser = new DevExpress.XtraEditors.LabelControl();
			this.pictureBox5 = new System.Windows.Forms.PictureBox();
			this.lblAccountsTitle = new DevExpress.XtraEditors.LabelControl();
			this.btnMultiUser = new Vista_Api.CommandLink();
			this.btnSingleUser = new Vista_Api.CommandLink();
			this.pictureBox8 = new System.Windows.Forms.PictureBox();
			this.pictureBox7 = new System.Windows.Forms.PictureBox();
			this.tabFinished = new DevExpress.XtraTab.XtraTabPage();
			this.labelControl2 = new DevExpress.XtraEditors.LabelControl();
			this.labelControl1 = new DevExpress.XtraEditors.LabelControl();
			this.pictureBox9 = new System.Windows.Forms.PictureBox();
			this.btnFinish = new Vista_Api.CommandLink();
			this.lblSettingsSaved = new DevExpress.XtraEditors.LabelControl();
			this.lblThanks = new DevExpress.XtraEditors.LabelControl();
			this.xtraTabPage1 = new DevExpress.XtraTab.XtraTabPage();
			this.xtraTabPage2 = new DevExpress.XtraTab.XtraTabPage();
			((System.ComponentModel.ISupportInitialize)(this.mainTabControl)).BeginInit();
			this.mainTabControl.SuspendLayout();
			this.tabWelcome.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.checkDontShow.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox11)).BeginInit();
			this.tabPassword.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox4)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.groupControl1)).BeginInit();
			this.groupControl1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox3)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).BeginInit();
			this.tabSettings.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.groupControl2)).BeginInit();
			this.groupControl2.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox6)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox5)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox8)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox7)).BeginInit();
			this.tabFinished.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox9)).BeginInit();
			this.SuspendLayout();
			// 
			// mainTabControl
			// 
			this.mainTabControl.Dock = System.Windows.Forms.DockStyle.Fill;
			this.mainTabControl.Location = new System.Drawing.Point(0, 0);
			this.mainTabControl.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat;
			this.mainTabControl.LookAndFeel.UseDefaultLookAndFeel = false;
			this.mainTabControl.Name = "mainTabControl";
			this.mainTabControl.SelectedTabPage = this.tabWelcome;
			this.mainTabControl.ShowTabHeader = DevExpress.Utils.DefaultBoolean.True;
			this.mainTabControl.Size = new System.Drawing.Size(883, 519);
			this.mainTabControl.TabIndex = 0;
			this.mainTabControl.TabPages.AddRange(new DevExpress.XtraTab.XtraTabPage[] {
            this.tabWelcome,
            this.tabPassword,
            this.tabSettings,
            this.tabFinished});
			// 
			// tabWelcome
			// 
			this.tabWelcome.Appearance.PageClient.BackColor = System.Drawing.Color.White;
			this.tabWelcome.Appearance.PageClient.Options.UseBackColor = true;
			this.tabWelcome.Controls.Add(this.checkDontShow);
			this.tabWelcome.Controls.Add(this.pictureBox11);
			this.tabWelcome.Controls.Add(this.btnExit);
			this.tabWelcome.Controls.Add(this.btnLetsAnswer);
			this.tabWelcome.Controls.Add(this.lblIntroQuestion);
			this.tabWelcome.Controls.Add(this.lblAntiSpyHeadline);
			this.tabWelcome.Name = "tabWelcome";
			this.tabWelcome.Size = new System.Drawing.Size(879, 493);
			this.tabWelcome.Text = "tabWelcome";
			// 
			// checkDontShow
			// 
			this.checkDontShow.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left;
			this.checkDontShow.EditValue = true;
			this.checkDontShow.Location = new System.Drawing.Point(8, 462);
			this.checkDontShow.Name = "checkDontShow";
			this.checkDontShow.Properties.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.checkDontShow.Properties.Appearance.Options.UseFont = true;
			this.checkDontShow.Properties.Caption = "Don\'t show this message again";
			this.checkDontShow.Size = new System.Drawing.Size(476, 21);
			this.checkDontShow.TabIndex = 31;
			// 
			// pictureBox11
			// 
			this.pictureBox11.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
			this.pictureBox11.Image = global::AlteRex.Properties.Resources.question_2;
			this.pictureBox11.Location = new System.Drawing.Point(551, 183);
			this.pictureBox11.Name = "pictureBox11";
			this.pictureBox11.Size = new System.Drawing.Size(325, 307);
			this.pictureBox11.TabIndex = 20;
			this.pictureBox11.TabStop = false;
			// 
			// btnExit
			// 
			this.btnExit.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left;
			this.btnExit.BackColor = System.Drawing.Color.White;
			this.btnExit.Description = "Don\'t configure AntiBrowserSpy and keep the default security settings.";
			this.btnExit.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.btnExit.Location = new System.Drawing.Point(10, 383);
			this.btnExit.Name = "btnExit";
			this.btnExit.Size = new System.Drawing.Size(479, 73);
			this.btnExit.TabIndex = 19;
			this.btnExit.TabStop = false;
			this.btnExit.Text = "Exit";
			this.btnExit.UseVisualStyleBackColor = true;
			this.btnExit.Click += new System.EventHandler(this.btnExit_Click);
			// 
			// btnLetsAnswer
			// 
			this.btnLetsAnswer.BackColor = System.Drawing.Color.White;
			this.btnLetsAnswer.Description = "Answer some short questions to configure AntiBrowserSpy to your needs.";
			this.btnLetsAnswer.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.btnLetsAnswer.Location = new System.Drawing.Point(10, 140);
			this.btnLetsAnswer.Name = "btnLetsAnswer";
			this.btnLetsAnswer.Size = new System.Drawing.Size(479, 72);
			this.btnLetsAnswer.TabIndex = 18;
			this.btnLetsAnswer.TabStop = false;
			this.btnLetsAnswer.Text = "Let\'s answer the questions";
			this.btnLetsAnswer.UseVisualStyleBackColor = true;
			this.btnLetsAnswer.Click += new System.EventHandler(this.btnLetsAnswer_Click);
			// 
			// lblIntroQuestion
			// 
			this.lblIntroQuestion.Appearance.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblIntroQuestion.Appearance.Options.UseFont = true;
			this.lblIntroQuestion.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			this.lblIntroQuestion.Location = new System.Drawing.Point(25, 59);
			this.lblIntroQuestion.Name = "lblIntroQuestion";
			this.lblIntroQuestion.Size = new System.Drawing.Size(659, 38);
			this.lblIntroQuestion.TabIndex = 17;
			this.lblIntroQuestion.Text = "AntiBrowserSpy can set your Browsers security settings to to match your needs. Pl" +
				"ease answer two short questions to help AntiBrowserSpy.";
			// 
			// lblAntiSpyHeadline
			// 
			this.lblAntiSpyHeadline.Appearance.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblAntiSpyHeadline.Appearance.ForeColor = System.Drawing.Color.Green;
			this.lblAntiSpyHeadline.Appearance.Options.UseFont = true;
			this.lblAntiSpyHeadline.Appearance.Options.UseForeColor = true;
			this.lblAntiSpyHeadline.Location = new System.Drawing.Point(25, 23);
			this.lblAntiSpyHeadline.Name = "lblAntiSpyHeadline";
			this.lblAntiSpyHeadline.Size = new System.Drawing.Size(140, 19);
			this.lblAntiSpyHeadline.TabIndex = 16;
			this.lblAntiSpyHeadline.Text = "Anti Spy Settings";
			// 
			// tabPassword
			// 
			this.tabPassword.Appearance.PageClient.BackColor = System.Drawing.Color.White;
			this.tabPassword.Appearance.PageClient.Options.UseBackColor = true;
			this.tabPassword.Controls.Add(this.pictureBox4);
			this.tabPassword.Controls.Add(this.lblPasswordTitle);
			this.tabPassword.Controls.Add(this.groupControl1);
			this.tabPassword.Controls.Add(this.btnCleanPasswords);
			this.tabPassword.Controls.Add(this.btnKeepPasswords);
			this.tabPassword.Name = "tabPassword";
			this.tabPassword.Size = new System.Drawing.Size(879, 493);
			this.tabPassword.Text = "tabPassword";
			// 
			// pictureBox4
			// 
			this.pictureBox4.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
			this.pictureBox4.Image = global::AlteRex.Properties.Resources.question_3;
			this.pictureBox4.Location = new System.Drawing.Point(753, 0);
			this.pictureBox4.Name = "pictureBox4";
			this.pictureBox4.Size = new System.Drawing.Size(126, 171);
			this.pictureBox4.TabIndex = 14;
			this.pictureBox4.TabStop = false;
			// 
			// lblPasswordTitle
			// 
			this.lblPasswordTitle.Appearance.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblPasswordTitle.Appearance.Options.UseFont = true;
			this.lblPasswordTitle.Location = new System.Drawing.Point(66, 16);
			this.lblPasswordTitle.Name = "lblPasswordTitle";
			this.lblPasswordTitle.Size = new System.Drawing.Size(598, 38);
			this.lblPasswordTitle.TabIndex = 13;
			this.lblPasswordTitle.Text = "AntiBrowserSpy can clean your browsers passwords.\r\nDo" +
				" you want your passwords to be cleaned or do you want to keep them?";
			// 
			// groupControl1
			// 
			this.groupControl1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.groupControl1.AppearanceCaption.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.groupControl1.AppearanceCaption.Options.UseFont = true;
			this.groupControl1.Controls.Add(this.lblCleanHeadline);
			this.groupControl1.Controls.Add(this.lblCleanText);
			this.groupControl1.Controls.Add(this.lblKeepHeadline);
			this.groupControl1.Controls.Add(this.pictureBox3);
			this.groupControl1.Controls.Add(this.lblKeepText);
			this.groupControl1.Controls.Add(this.pictureBox1);
			this.groupControl1.Controls.Add(this.pictureBox2);
			this.groupControl1.Location = new System.Drawing.Point(3, 293);
			this.groupControl1.Name = "groupControl1";
			this.groupControl1.Size = new System.Drawing.Size(873, 197);
			this.groupControl1.TabIndex = 12;
			this.groupControl1.Text = "Info";
			// 
			// lblCleanHeadline
			// 
			this.lblCleanHeadline.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblCleanHeadline.Appearance.Options.UseFont = true;
			this.lblCleanHeadline.Location = new System.Drawing.Point(461, 38);
			this.lblCleanHeadline.Name = "lblCleanHeadline";
			this.lblCleanHeadline.Size = new System.Drawing.Size(114, 16);
			this.lblCleanHeadline.TabIndex = 8;
			this.lblCleanHeadline.Text = "Clean Passwords:";
			// 
			// lblCleanText
			// 
			this.lblCleanText.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblCleanText.Appearance.Options.UseFont = true;
			this.lblCleanText.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			this.lblCleanText.Location = new System.Drawing.Point(461, 56);
			this.lblCleanText.Name = "lblCleanText";
			this.lblCleanText.Size = new System.Drawing.Size(375, 64);
			this.lblCleanText.TabIndex = 7;
			this.lblCleanText.Text = "Choose \'Clean Passwords\' so AntiBrowserSpy is allowed to delete your browsers passw" +
				"ords every cleanup. You will have to reenter your passwords every time you visit" +
				" a website like in the picture below:";
			// 
			// lblKeepHeadline
			// 
			this.lblKeepHeadline.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblKeepHeadline.Appearance.Options.UseFont = true;
			this.lblKeepHeadline.Location = new System.Drawing.Point(80, 34);
			this.lblKeepHeadline.Name = "lblKeepHeadline";
			this.lblKeepHeadline.Size = new System.Drawing.Size(111, 16);
			this.lblKeepHeadline.TabIndex = 6;
			this.lblKeepHeadline.Text = "Keep Passwords:";
			// 
			// pictureBox3
			// 
			this.pictureBox3.Image = ((System.Drawing.Image)(resources.GetObject("pictureBox3.Image")));
			this.pictureBox3.Location = new System.Drawing.Point(10, 38);
			this.pictureBox3.Name = "pictureBox3";
			this.pictureBox3.Size = new System.Drawing.Size(55, 61);
			this.pictureBox3.TabIndex = 5;
			this.pictureBox3.TabStop = false;
			// 
			// lblKeepText
			// 
			this.lblKeepText.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblKeepText.Appearance.Options.UseFont = true;
			this.lblKeepText.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			this.lblKeepText.Location = new System.Drawing.Point(80, 52);
			this.lblKeepText.Name = "lblKeepText";
			this.lblKeepText.Size = new System.Drawing.Size(363, 48);
			this.lblKeepText.TabIndex = 4;
			this.lblKeepText.Text = "Choose \'Keep Passwords\' so your browsers can remember your passwords. Your browse" +
				"rs password fields may be prefilled like in the pictue below if you visit a webs" +
				"ite:";
			// 
			// pictureBox1
			// 
			this.pictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.pictureBox1.Image = global::AlteRex.Properties.Resources.password_1;
			this.pictureBox1.Location = new System.Drawing.Point(80, 126);
			this.pictureBox1.Name = "pictureBox1";
			this.pictureBox1.Size = new System.Drawing.Size(227, 61);
			this.pictureBox1.TabIndex = 2;
			this.pictureBox1.TabStop = false;
			// 
			// pictureBox2
			// 
			this.pictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.pictureBox2.Image = global::AlteRex.Properties.Resources.password_2;
			this.pictureBox2.Location = new System.Drawing.Point(461, 126);
			this.pictureBox2.Name = "pictureBox2";
			this.pictureBox2.Size = new System.Drawing.Size(227, 61);
			this.pictureBox2.TabIndex = 3;
			this.pictureBox2.TabStop = false;
			// 
			// btnCleanPasswords
			// 
			this.btnCleanPasswords.BackColor = System.Drawing.Color.White;
			this.btnCleanPasswords.Description = "AntiBrowserSpy  will also clean your passwords when you clean your surfing traces" +
				".";
			this.btnCleanPasswords.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.btnCleanPasswords.Location = new System.Drawing.Point(66, 159);
			this.btnCleanPasswords.Name = "btnCleanPasswords";
			this.btnCleanPasswords.Size = new System.Drawing.Size(536, 72);
			this.btnCleanPasswords.TabIndex = 11;
			this.btnCleanPasswords.TabStop = false;
			this.btnCleanPasswords.Text = "Clean Passwords";
			this.btnCleanPasswords.UseVisualStyleBackColor = true;
			this.btnCleanPasswords.Click += new System.EventHandler(this.btnCleanPasswords_Click);
			// 
			// btnKeepPasswords
			// 
			this.btnKeepPasswords.BackColor = System.Drawing.Color.White;
			this.btnKeepPasswords.Description = "AntiBrowserSpy won\'t clean your browses passwords.";
			this.btnKeepPasswords.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.btnKeepPasswords.Location = new System.Drawing.Point(66, 72);
			this.btnKeepPasswords.Name = "btnKeepPasswords";
			this.btnKeepPasswords.Size = new System.Drawing.Size(536, 72);
			this.btnKeepPasswords.TabIndex = 10;
			this.btnKeepPasswords.TabStop = false;
			this.btnKeepPasswords.Text = "Keep Passwords";
			this.btnKeepPasswords.UseVisualStyleBackColor = true;
			this.btnKeepPasswords.Click += new System.EventHandler(this.btnKeepPasswords_Click);
			// 
			// tabSettings
			// 
			this.tabSettings.Appearance.PageClient.BackColor = System.Drawing.Color.White;
			this.tabSettings.Appearance.PageClient.Options.UseBackColor = true;
			this.tabSettings.Controls.Add(this.groupControl2);
			this.tabSettings.Controls.Add(this.pictureBox5);
			this.tabSettings.Controls.Add(this.lblAccountsTitle);
			this.tabSettings.Controls.Add(this.btnMultiUser);
			this.tabSettings.Controls.Add(this.btnSingleUser);
			this.tabSettings.Controls.Add(this.pictureBox8);
			this.tabSettings.Controls.Add(this.pictureBox7);
			this.tabSettings.Name = "tabSettings";
			this.tabSettings.Size = new System.Drawing.Size(879, 493);
			this.tabSettings.Text = "tabSettings";
			// 
			// groupControl2
			// 
			this.groupControl2.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
			this.groupControl2.AppearanceCaption.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.groupControl2.AppearanceCaption.Options.UseFont = true;
			this.groupControl2.Controls.Add(this.lblHeadlineMultiUser);
			this.groupControl2.Controls.Add(this.lblTextMultiUser);
			this.groupControl2.Controls.Add(this.lblHeadlingSingleUser);
			this.groupControl2.Controls.Add(this.pictureBox6);
			this.groupControl2.Controls.Add(this.lblTextSingleUser);
			this.groupControl2.Location = new System.Drawing.Point(3, 293);
			this.groupControl2.Name = "groupControl2";
			this.groupControl2.Size = new System.Drawing.Size(873, 197);
			this.groupControl2.TabIndex = 19;
			this.groupControl2.Text = "Info";
			// 
			// lblHeadlineMultiUser
			// 
			this.lblHeadlineMultiUser.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblHeadlineMultiUser.Appearance.Options.UseFont = true;
			this.lblHeadlineMultiUser.Location = new System.Drawing.Point(80, 111);
			this.lblHeadlineMultiUser.Name = "lblHeadlineMultiUser";
			this.lblHeadlineMultiUser.Size = new System.Drawing.Size(144, 16);
			this.lblHeadlineMultiUser.TabIndex = 8;
			this.lblHeadlineMultiUser.Text = "I am not the only user";
			// 
			// lblTextMultiUser
			// 
			this.lblTextMultiUser.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblTextMultiUser.Appearance.Options.UseFont = true;
			this.lblTextMultiUser.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			this.lblTextMultiUser.Location = new System.Drawing.Point(80, 129);
			this.lblTextMultiUser.Name = "lblTextMultiUser";
			this.lblTextMultiUser.Size = new System.Drawing.Size(787, 32);
			this.lblTextMultiUser.TabIndex = 7;
			this.lblTextMultiUser.Text = resources.GetString("lblTextMultiUser.Text");
			// 
			// lblHeadlingSingleUser
			// 
			this.lblHeadlingSingleUser.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblHeadlingSingleUser.Appearance.Options.UseFont = true;
			this.lblHeadlingSingleUser.Location = new System.Drawing.Point(80, 34);
			this.lblHeadlingSingleUser.Name = "lblHeadlingSingleUser";
			this.lblHeadlingSingleUser.Size = new System.Drawing.Size(118, 16);
			this.lblHeadlingSingleUser.TabIndex = 6;
			this.lblHeadlingSingleUser.Text = "I am the only user";
			// 
			// pictureBox6
			// 
			this.pictureBox6.Image = ((System.Drawing.Image)(resources.GetObject("pictureBox6.Image")));
			this.pictureBox6.Location = new System.Drawing.Point(10, 38);
			this.pictureBox6.Name = "pictureBox6";
			this.pictureBox6.Size = new System.Drawing.Size(55, 61);
			this.pictureBox6.TabIndex = 5;
			this.pictureBox6.TabStop = false;
			// 
			// lblTextSingleUser
			// 
			this.lblTextSingleUser.Appearance.Font = new System.Drawing.Font("Tahoma", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblTextSingleUser.Appearance.Options.UseFont = true;
			this.lblTextSingleUser.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			this.lblTextSingleUser.Location = new System.Drawing.Point(80, 52);
			this.lblTextSingleUser.Name = "lblTextSingleUser";
			this.lblTextSingleUser.Size = new System.Drawing.Size(787, 32);
			this.lblTextSingleUser.TabIndex = 4;
			this.lblTextSingleUser.Text = resources.GetString("lblTextSingleUser.Text");
			// 
			// pictureBox5
			// 
			this.pictureBox5.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right;
			this.pictureBox5.Image = global::AlteRex.Properties.Resources.question_3;
			this.pictureBox5.Location = new System.Drawing.Point(753, 0);
			this.pictureBox5.Name = "pictureBox5";
			this.pictureBox5.Size = new System.Drawing.Size(126, 179);
			this.pictureBox5.TabIndex = 18;
			this.pictureBox5.TabStop = false;
			// 
			// lblAccountsTitle
			// 
			this.lblAccountsTitle.Appearance.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblAccountsTitle.Appearance.Options.UseFont = true;
			this.lblAccountsTitle.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			this.lblAccountsTitle.Location = new System.Drawing.Point(66, 16);
			this.lblAccountsTitle.Name = "lblAccountsTitle";
			this.lblAccountsTitle.Size = new System.Drawing.Size(683, 38);
			this.lblAccountsTitle.TabIndex = 17;
			this.lblAccountsTitle.Text = "Please tell AntiBrowserSpy if you are using your Windows account alone of if you " +
				"share your Windows account with other persons:";
			// 
			// btnMultiUser
			// 
			this.btnMultiUser.BackColor = System.Drawing.Color.White;
			this.btnMultiUser.Description = "Choose this option if you are not the only user that has access to your Windows " +
				"account.";
			this.btnMultiUser.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.btnMultiUser.Location = new System.Drawing.Point(168, 174);
			this.btnMultiUser.Name = "btnMultiUser";
			this.btnMultiUser.Size = new System.Drawing.Size(536, 73);
			this.btnMultiUser.TabIndex = 16;
			this.btnMultiUser.TabStop = false;
			this.btnMultiUser.Text = "I am not the only user";
			this.btnMultiUser.UseVisualStyleBackColor = true;
			this.btnMultiUser.Click += new System.EventHandler(this.btnMultiUser_Click);
			// 
			// btnSingleUser
			// 
			this.btnSingleUser.BackColor = System.Drawing.Color.White;
			this.btnSingleUser.Description = "Choose this option if you are the only person that has access to your Windows ac" +
				"count.";
			this.btnSingleUser.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.btnSingleUser.Location = new System.Drawing.Point(168, 72);
			this.btnSingleUser.Name = "btnSingleUser";
			this.btnSingleUser.Size = new System.Drawing.Size(536, 73);
			this.btnSingleUser.TabIndex = 15;
			this.btnSingleUser.TabStop = false;
			this.btnSingleUser.Text = "I am the only user";
			this.btnSingleUser.UseVisualStyleBackColor = true;
			this.btnSingleUser.Click += new System.EventHandler(this.btnSingleUser_Click);
			// 
			// pictureBox8
			// 
			this.pictureBox8.Image = ((System.Drawing.Image)(resources.GetObject("pictureBox8.Image")));
			this.pictureBox8.Location = new System.Drawing.Point(52, 162);
			this.pictureBox8.Name = "pictureBox8";
			this.pictureBox8.Size = new System.Drawing.Size(110, 98);
			this.pictureBox8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
			this.pictureBox8.TabIndex = 3;
			this.pictureBox8.TabStop = false;
			// 
			// pictureBox7
			// 
			this.pictureBox7.Image = ((System.Drawing.Image)(resources.GetObject("pictureBox7.Image")));
			this.pictureBox7.Location = new System.Drawing.Point(66, 60);
			this.pictureBox7.Name = "pictureBox7";
			this.pictureBox7.Size = new System.Drawing.Size(70, 96);
			this.pictureBox7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
			this.pictureBox7.TabIndex = 2;
			this.pictureBox7.TabStop = false;
			// 
			// tabFinished
			// 
			this.tabFinished.Appearance.PageClient.BackColor = System.Drawing.Color.White;
			this.tabFinished.Appearance.PageClient.Options.UseBackColor = true;
			this.tabFinished.Controls.Add(this.labelControl2);
			this.tabFinished.Controls.Add(this.labelControl1);
			this.tabFinished.Controls.Add(this.pictureBox9);
			this.tabFinished.Controls.Add(this.btnFinish);
			this.tabFinished.Controls.Add(this.lblSettingsSaved);
			this.tabFinished.Controls.Add(this.lblThanks);
			this.tabFinished.Name = "tabFinished";
			this.tabFinished.Size = new System.Drawing.Size(879, 493);
			this.tabFinished.Text = "tabFinished";
			// 
			// labelControl2
			// 
			this.labelControl2.Appearance.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Bold | System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.labelControl2.Appearance.ForeColor = System.Drawing.Color.Blue;
			this.labelControl2.Appearance.Options.UseFont = true;
			this.labelControl2.Appearance.Options.UseForeColor = true;
			this.labelControl2.Cursor = System.Windows.Forms.Cursors.Hand;
			this.labelControl2.Location = new System.Drawing.Point(66, 152);
			this.labelControl2.Name = "labelControl2";
			this.labelControl2.Size = new System.Drawing.Size(419, 19);
			this.labelControl2.TabIndex = 28;
			this.labelControl2.Text = "You are not the only user of your Windows account.";
			this.labelControl2.Click += new System.EventHandler(this.labelControl2_Click);
			// 
			// labelControl1
			// 
			this.labelControl1.Appearance.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Bold | System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.labelControl1.Appearance.ForeColor = System.Drawing.Color.Blue;
			this.labelControl1.Appearance.Options.UseFont = true;
			this.labelControl1.Appearance.Options.UseForeColor = true;
			this.labelControl1.Cursor = System.Windows.Forms.Cursors.Hand;
			this.labelControl1.Location = new System.Drawing.Point(66, 113);
			this.labelControl1.Name = "labelControl1";
			this.labelControl1.Size = new System.Drawing.Size(442, 19);
			this.labelControl1.TabIndex = 25;
			this.labelControl1.Text = "Browser passwords can be cleaned by AntiBrowserSpy";
			this.labelControl1.Click += new System.EventHandler(this.labelControl1_Click);
			// 
			// pictureBox9
			// 
			this.pictureBox9.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
			this.pictureBox9.Image = global::AlteRex.Properties.Resources.Ok___Green;
			this.pictureBox9.Location = new System.Drawing.Point(607, 218);
			this.pictureBox9.Name = "pictureBox9";
			this.pictureBox9.Size = new System.Drawing.Size(269, 272);
			this.pictureBox9.TabIndex = 24;
			this.pictureBox9.TabStop = false;
			// 
			// btnFinish
			// 
			this.btnFinish.BackColor = System.Drawing.Color.White;
			this.btnFinish.Description = "Leave the wizard and let AntiBrowserSpy use the new settings.";
			this.btnFinish.FlatStyle = System.Windows.Forms.FlatStyle.System;
			this.btnFinish.Location = new System.Drawing.Point(66, 218);
			this.btnFinish.Name = "btnFinish";
			this.btnFinish.Size = new System.Drawing.Size(535, 91);
			this.btnFinish.TabIndex = 23;
			this.btnFinish.TabStop = false;
			this.btnFinish.Text = "Finish";
			this.btnFinish.UseVisualStyleBackColor = true;
			this.btnFinish.Click += new System.EventHandler(this.btnFinish_Click);
			// 
			// lblSettingsSaved
			// 
			this.lblSettingsSaved.Appearance.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblSettingsSaved.Appearance.Options.UseFont = true;
			this.lblSettingsSaved.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			this.lblSettingsSaved.Location = new System.Drawing.Point(66, 52);
			this.lblSettingsSaved.Name = "lblSettingsSaved";
			this.lblSettingsSaved.Size = new System.Drawing.Size(659, 38);
			this.lblSettingsSaved.TabIndex = 21;
			this.lblSettingsSaved.Text = "Thank you for answering the questions. The AntiBrowserSpy  security settings will" +
				" be  saved.";
			// 
			// lblThanks
			// 
			this.lblThanks.Appearance.Font = new System.Drawing.Font("Tahoma", 12F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.lblThanks.Appearance.ForeColor = System.Drawing.Color.Green;
			this.lblThanks.Appearance.Options.UseFont = true;
			this.lblThanks.Appearance.Options.UseForeColor = true;
			this.lblThanks.Location = new System.Drawing.Point(66, 16);
			this.lblThanks.Name = "lblThanks";
			this.lblThanks.Size = new System.Drawing.Size(90, 19);
			this.lblThanks.TabIndex = 20;
			this.lblThanks.Text = "Thank you!";
			// 
			// xtraTabPage1
			// 
			this.xtraTabPage1.Name = "xtraTabPage1";
			this.xtraTabPage1.Size = new System.Drawing.Size(410, 266);
			this.xtraTabPage1.Text = "xtraTabPage1";
			// 
			// xtraTabPage2
			// 
			this.xtraTabPage2.Name = "xtraTabPage2";
			this.xtraTabPage2.Size = new System.Drawing.Size(0, 0);
			this.xtraTabPage2.Text = "xtraTabPage2";
			// 
			// DefaultSecuritySettingsForm
			// 
			this.Appearance.BackColor = System.Drawing.Color.White;
			this.Appearance.Options.UseBackColor = true;
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(883, 519);
			this.Controls.Add(this.mainTabControl);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "DefaultSecuritySettingsForm";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "DefaultSecuritySettingsForm";
			this.Load += new System.EventHandler(this.DefaultSecuritySettingsForm_Load);
			((System.ComponentModel.ISupportInitialize)(this.mainTabControl)).EndInit();
			this.mainTabControl.ResumeLayout(false);
			this.tabWelcome.ResumeLayout(false);
			this.tabWelcome.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.checkDontShow.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox11)).EndInit();
			this.tabPassword.ResumeLayout(false);
			this.tabPassword.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox4)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.groupControl1)).EndInit();
			this.groupControl1.ResumeLayout(false);
			this.groupControl1.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox3)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).EndInit();
			this.tabSettings.ResumeLayout(false);
			this.tabSettings.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.groupControl2)).EndInit();
			this.groupControl2.ResumeLayout(false);
			this.groupControl2.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox6)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox5)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox8)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox7)).EndInit();
			this.tabFinished.ResumeLayout(false);
			this.tabFinished.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox9)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion

		private void DefaultSecuritySettingsForm_Load(object sender, EventArgs e) {
			// Hiding the headers keeps the user from skipping questions by clicking tabs. The
			// handlers below become the only way to change pages.
			mainTabControl.ShowTabHeader = DevExpress.Utils.DefaultBoolean.False;
			// A failed lookup is logged and does not abort loading. Controls assigned before the
			// failure show translated text, and the rest keep their designer English text.
			try {
				Localize();
			} catch (Exception ex) {
				Commons.Helper.Logger.LogException(ex);
			}
			SettingsNeedToBeApplied = false;
			ShowIntroduction = true;
		}

		/// <summary>
		/// Replaces designer texts with language entries in a fixed order. The two finish-page
		/// summary labels are excluded because the DeletePassword and SingleUser setters own their
		/// text.
		/// </summary>
		private void Localize() {
			checkDontShow.Text = StaticLanguageManager.language.GetEntry("GoogleRadar.StartedMessage.Dontshow", APPLICATIONNAME);
			Text = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.SettingsWizard.Title", APPLICATIONNAME);
			lblAntiSpyHeadline.Text = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.SettingsWizard.AntiSpySettings", APPLICATIONNAME);
			lblIntroQuestion.Text = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.SettingsWizard.IntroText", APPLICATIONNAME);
			btnLetsAnswer.Text = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.Settings.LetsAnswer.Text", APPLICATIONNAME);
			btnLetsAnswer.Description = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.Settings.LetsAnswer.Desc", APPLICATIONNAME);
			btnExit.Text = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.Settings.Exit.Text", APPLICATIONNAME);
			btnExit.Description = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.Settings.Exit.Desc", APPLICATIONNAME);
			lblPasswordTitle.Text = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.Settings.Password.Title.Chrome", APPLICATIONNAME);
			btnKeepPasswords.Text = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.Settings.Password.Keep.Text");
			btnKeepPasswords.Description = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.Settings.Password.Keep.Desc.Chrome", APPLICATIONNAME);
			btnCleanPasswords.Text = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.Settings.Password.Clean.Text", APPLICATIONNAME);
			btnCleanPasswords.Description = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.Settings.Password.Clean.Desc.Chrome", APPLICATIONNAME);
			lblKeepHeadline.Text = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.Settings.Password.KeepHeadline", APPLICATIONNAME);
			lblKeepText.Text = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.Settings.Password.KeepText.Chrome", APPLICATIONNAME);
			lblCleanHeadline.Text = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.Settings.Password.CleanHeadline", APPLICATIONNAME);
			lblCleanText.Text = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.Settings.Password.CleanText.Chrome", APPLICATIONNAME);
			lblAccountsTitle.Text = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.Settings.Users.Headline", APPLICATIONNAME);
			btnSingleUser.Text = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.Settings.Users.SingeUser.Text", APPLICATIONNAME);
			btnSingleUser.Description = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.Settings.Users.SingleUser.Desc", APPLICATIONNAME);
			btnMultiUser.Text = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.Settings.Users.MultiUser.Text", APPLICATIONNAME);
			btnMultiUser.Description = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.Settings.Users.MultiUser.Desc", APPLICATIONNAME);
			lblHeadlingSingleUser.Text = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.Settings.Users.HeadlineSingleUser", APPLICATIONNAME);
			lblTextSingleUser.Text = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.Settings.Users.TextSingleUser", APPLICATIONNAME);
			lblHeadlineMultiUser.Text = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.Settings.Users.HeadlineMultiUser", APPLICATIONNAME);
			lblTextMultiUser.Text = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.Settings.Users.TextMultiUser", APPLICATIONNAME);
			lblThanks.Text = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.Settings.ThankYou", APPLICATIONNAME);
			lblSettingsSaved.Text = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.Settings.SettingsSaved", APPLICATIONNAME);
			btnFinish.Text = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.SettingsFinish.Text", APPLICATIONNAME);
			btnFinish.Description = StaticLanguageManager.language.GetEntry("AntiBrowserSpy.AntiSpy.Settings.Finish.Desc", APPLICATIONNAME);
		}
	
		/// <summary>
		/// Leaves SettingsNeedToBeApplied false. For example, with the checkbox visible and
		/// unticked, "false" is stored and the form closes without applying anything.
		/// </summary>
		private void btnExit_Click(object sender, EventArgs e) {
			if (checkDontShow.Visible) {
				if (checkDontShow.Checked) {
					Commons.StaticSettingsKeeper.Settings.Sk.SetEntry("SettingsWizard.DontShow.GC3.0", "true");
				} else {
					Commons.StaticSettingsKeeper.Settings.Sk.SetEntry("SettingsWizard.DontShow.GC3.0", "false");
				}
			}
			Close();
		}

		/// <summary>
		/// Stores "true" whatever the checkbox shows, then signals that the collected answers
		/// should be applied.
		/// </summary>
		private void btnFinish_Click(object sender, EventArgs e) {
			SettingsNeedToBeApplied = true;
			Commons.StaticSettingsKeeper.Settings.Sk.SetEntry("SettingsWizard.DontShow.GC3.0", "true");
			Close();
		}

		/// <summary>
		/// Moves from the welcome page to the first question.
		/// </summary>
		private void btnLetsAnswer_Click(object sender, EventArgs e) {
			mainTabControl.SelectedTabPage = tabPassword;
		}

		/// <summary>
		/// Example: reaching the finish page, clicking the password summary and then this button
		/// records false and returns to the finish page, skipping the accounts question.
		/// </summary>
		private void btnKeepPasswords_Click(object sender, EventArgs e) {
			DeletePassword = false;
			mainTabControl.SelectedTabPage = _reachedFinishPage ? tabFinished : tabSettings;
		}

		/// <summary>
		/// Same routing as btnKeepPasswords_Click, but records that passwords may be deleted.
		/// </summary>
		private void btnCleanPasswords_Click(object sender, EventArgs e) {
			DeletePassword = true;
			mainTabControl.SelectedTabPage = _reachedFinishPage ? tabFinished : tabSettings;
		}

		/// <summary>
		/// Setting _reachedFinishPage here lets later password revisions skip this page.
		/// </summary>
		private void btnSingleUser_Click(object sender, EventArgs e) {
			SingleUser = true;
			_reachedFinishPage = true;
			mainTabControl.SelectedTabPage = tabFinished;
		}

		/// <summary>
		/// Mirrors btnSingleUser_Click with SingleUser false.
		/// </summary>
		private void btnMultiUser_Click(object sender, EventArgs e) {
			SingleUser = false;
			_reachedFinishPage = true;
			mainTabControl.SelectedTabPage = tabFinished;
		}

		/// <summary>
		/// Reopens the password question from the finish page. Because _reachedFinishPage is
		/// already set, the next answer returns here.
		/// </summary>
		private void labelControl1_Click(object sender, EventArgs e) {
			mainTabControl.SelectedTabPage = tabPassword;
		}

		/// <summary>
		/// Reopens the account question. Either answer there leads back to the finish page.
		/// </summary>
		private void labelControl2_Click(object sender, EventArgs e) {
			mainTabControl.SelectedTabPage = tabSettings;
		}

		
		/// <summary>
		/// Closes with SettingsNeedToBeApplied false, the same outcome as leaving the wizard
		/// without Finish.
		/// </summary>
		private void btnExit2_Click(object sender, EventArgs e) {
			SettingsNeedToBeApplied = false;
			Close();
		}
	}
}
