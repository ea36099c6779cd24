/*
 * Runs a first-start setup wizard. Its first page asks for a name, stores it as a payee if no
 * payee of that name exists, and opens an account dialog. The following pages let the user manage
 * accounts, then payees, then categories through embedded viewers. Yes/No command links jump
 * between pages, and Back is redirected to match. Closing with no accounts stored needs the user's
 * confirmation. The constructor builds the controls and then applies translated texts.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

using DevExpress.XtraWizard;
using DevExpress.XtraEditors.DXErrorProvider;
using DevExpress.XtraEditors;

using Obrotia.Configuration;
using Obrotia.MoneyManager.BO;
using Obrotia.MoneyManager.DAL;
using MyLog;

namespace Obrotia.MoneyManager.Wizard
{
	/// <summary>
	/// Zusammenfassung für Wizard2.
	/// </summary>
	public class Wizard2 : XtraForm
	{
		/// <summary>
		/// Erforderliche Designervariable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;
		/// <summary>
		/// Hosts all seven pages. The order of its Pages list sets where the default Next and Back
		/// go whenever a handler does not redirect them.
		/// </summary>
		private DevExpress.XtraWizard.WizardControl wizardControl1;
		/// <summary>
		/// Start page holding the name field. Back and Cancel are disabled here, and NextClick
		/// validates this page and stores the name.
		/// </summary>
		private DevExpress.XtraWizard.WelcomeWizardPage wizardPage_CreateAccount;
		private DevExpress.XtraWizard.WizardPage wizardPage_Account2;
		private DevExpress.XtraWizard.CompletionWizardPage wizardPage_Category2;
		private DevExpress.XtraWizard.WizardPage wizardPage_Payee1;
		private DevExpress.XtraWizard.WizardPage wizardPage_Payee2;
		private DevExpress.XtraWizard.WizardPage wizardPage_Category1;
		private Vista_Api.CommandLink commandLink_yes2;
		private Vista_Api.CommandLink commandLink_no2;
		private Vista_Api.CommandLink commandLink_yes3;
		private Vista_Api.CommandLink commandLink_no3;
		private DevExpress.XtraEditors.LabelControl labelControl_CreatePayeeText;
		private System.Windows.Forms.PictureBox pictureBox2;
		private DevExpress.XtraEditors.LabelControl labelControl_ManageCategoriesText;
		private System.Windows.Forms.PictureBox pictureBox3;
		private System.Windows.Forms.PictureBox pictureBox4;
		private System.Windows.Forms.LinkLabel linkLabel_Change;
		private System.Windows.Forms.LinkLabel linkLabel_Delete;
		private System.Windows.Forms.LinkLabel linkLabel_Add;
		private AccountsViewer accountsViewer;
		private System.Windows.Forms.PictureBox pictureBox6;
		private System.Windows.Forms.LinkLabel linkLabel_Add3;
		private System.Windows.Forms.PictureBox pictureBox5;
		private System.Windows.Forms.LinkLabel linkLabel_Add2;
		private System.Windows.Forms.PictureBox pictureBox7;
		private System.Windows.Forms.PictureBox pictureBox9;
		private System.Windows.Forms.LinkLabel linkLabel_Delete3;
		private System.Windows.Forms.PictureBox pictureBox8;
		private System.Windows.Forms.LinkLabel linkLabel_Delete2;
		private System.Windows.Forms.PictureBox pictureBox10;
		private System.Windows.Forms.PictureBox pictureBox11;
		private System.Windows.Forms.LinkLabel linkLabel_Change2;
		private System.Windows.Forms.PictureBox pictureBox12;
		private System.Windows.Forms.LinkLabel linkLabel_Change3;
		private PayeesViewer payeesViewer;
		private CategoriesViewer categoriesViewer;
		/// <summary>
		/// Yes/No question page reached by the default Next from the start page. Back and Next are
		/// disabled, so only its command links leave it.
		/// </summary>
		private DevExpress.XtraWizard.WizardPage wizardPage_Account1;
		private Vista_Api.CommandLink commandLink_Yes;
		private Vista_Api.CommandLink commandLink_no;
		private DevExpress.XtraEditors.LabelControl labelControl_CreateAccountText;
		private System.Windows.Forms.PictureBox pictureBox1;
		private System.Windows.Forms.PictureBox pictureBox13;
		private DevExpress.XtraEditors.TextEdit textEdit_Name;
		private DevExpress.XtraEditors.LabelControl labelControl_AccountCreationDescription;
		/// <summary>
		/// Marks the name field when it is empty. NextClick and typing in the field both clear it.
		/// </summary>
		private DXErrorProvider dxErrorProvider1;

		/// <summary>
		/// InitializeComponent has to run before RefreshData, because RefreshData writes to
		/// controls that it creates.
		/// </summary>
		public Wizard2()
		{
			//
			// Erforderlich für die Windows Form-Designerunterstützung
			//
			InitializeComponent();

			RefreshData();
		}

		/// <summary>
		/// Replaces the designer's texts with translations from Config.Language, passing a key and
		/// an English text for each control.
		/// </summary>
		private void RefreshData() {
			Text = Config.ApplicationName;

			wizardPage_CreateAccount.Text = Config.Language.GetTranslation("Wizard.CreateAccount", "Do you want to create an account?");
			wizardControl1.CancelText = Config.Language.GetTranslation("Wizard2.Close", "Close");
			wizardControl1.FinishText = Config.Language.GetTranslation("Wizard2.Finish", "Finish");
			labelControl_CreateAccountText.Text = Config.Language.GetTranslation("Wizard.CreateAccountDescription", "For example an Account can be a bank account, a credit card account, a passbook or represent cash.");
			// The chained assignment gives the three Yes links on the three question pages the
			// same text. The next line does the same for the No links.
			commandLink_Yes.Text = commandLink_yes2.Text = commandLink_yes3.Text = Config.Language.GetTranslation("Yes", "Yes");
			commandLink_no.Text = commandLink_no2.Text = commandLink_no3.Text = Config.Language.GetTranslation("No", "No");
			commandLink_Yes.Description =Config.Language.GetTranslation("Wizard.AccountCreation", "I want to create an account");
			commandLink_yes2.Description =Config.Language.GetTranslation("Wizard.PayeeCreation", "I want to create a payee");
			commandLink_yes3.Description =Config.Language.GetTranslation("Wizard.CategoryCreation", "I want to manage categories");
			commandLink_no.Description =Config.Language.GetTranslation("Wizard.NoAccountCreation", "I won´t to create an account");
			commandLink_no2.Description =Config.Language.GetTranslation("Wizard.NoPayeeCreation", "I won´t to create a payee");
			commandLink_no3.Description =Config.Language.GetTranslation("Wizard.CloseDescription", "Wizard will be closed");
			wizardPage_Payee1.Text =Config.Language.GetTranslation("Wizard.CreatePayee", "Do you want to create a payee?");
			labelControl_CreatePayeeText.Text =Config.Language.GetTranslation("Wizard.CreatePayeeDescription", "Payee is a person which can interact with the accounts.");
			wizardPage_Category1.Text = Config.Language.GetTranslation("Wizard.ManageCategories", "Do you want to manage categories?");
			labelControl_ManageCategoriesText.Text = Config.Language.GetTranslation("Wizard.ManageCategoriesDescription", "Categories can be used to separate, sort and assign payments or transfers.");
			wizardPage_Account2.Text =Config.Language.GetTranslation("AccountManagement", "Account Management");
			wizardPage_Payee2.Text =Config.Language.GetTranslation("PayeeManagement", "Payee Management");
			wizardPage_Category2.Text =Config.Language.GetTranslation("CategoryManagement", "Category Management");
			wizardControl1.NextText =Config.Language.GetTranslation("Wizard.Next", "Next");
			linkLabel_Add.Text = linkLabel_Add2.Text = linkLabel_Add3.Text = Config.Language.GetTranslation("Wizard.Add", "Add");
			linkLabel_Delete.Text = linkLabel_Delete2.Text = linkLabel_Delete3.Text = Config.Language.GetTranslation("Wizard.Delete", "Remove");
			linkLabel_Change.Text = linkLabel_Change2.Text = linkLabel_Change3.Text = Config.Language.GetTranslation("Wizard.Change", "Change");
			// This second assignment to the start page's title replaces the one made earlier in
			// this method, so this text is what the page shows.
			wizardPage_CreateAccount.Text = Config.Language.GetTranslation("Wizard.FirstAccount", "Account Creation");
			labelControl_AccountCreationDescription.Text = Config.Language.GetTranslation("Wizard.AccountCreationDescription", "Please enter your first name and click on next.");
			wizardPage_Account1.Text =Config.Language.GetTranslation("Wizard.CreateAccount", "Do you want to create another account?");
		}

		/// <summary>
		/// Reloads the account list before its page is shown, so the list reflects the data stored
		/// up to now, including the account dialog from the start page.
		/// </summary>
		private void commandLink_Yes_Click(object sender, System.EventArgs e)
		{
			accountsViewer.RefreshData();
			wizardControl1.SelectedPage = wizardPage_Account2;
		}

		/// <summary>
		/// Skips the account management page and goes straight to the payee question.
		/// </summary>
		private void commandLink_no_Click(object sender, System.EventArgs e)
		{
			wizardControl1.SelectedPage = wizardPage_Payee1;
		}

		private void commandLink_yes2_Click(object sender, System.EventArgs e)
		{
			payeesViewer.RefreshData();
			wizardControl1.SelectedPage = wizardPage_Payee2;
		}

		private void commandLink_no2_Click(object sender, System.EventArgs e)
		{
			wizardControl1.SelectedPage = wizardPage_Category1;
		}

		private void commandLink_yes3_Click(object sender, System.EventArgs e)
		{
			categoriesViewer.RefreshData();
			wizardControl1.SelectedPage = wizardPage_Category2;
		}

		/// <summary>
		/// Close raises FormClosing, which can still cancel the close when no account exists.
		/// </summary>
		private void commandLink_no3_Click(object sender, System.EventArgs e)
		{
			Close();
		}

		/// <summary>
		/// The Yes/No jumps skip pages, so Back follows the question pages instead of the Pages
		/// order. For example, on the payee question the default would step back to account
		/// management, but here it returns to the start page. Setting Handled stops the default
		/// step, and every other page keeps the default.
		/// </summary>
		private void wizardControl1_PrevClick(object sender, DevExpress.XtraWizard.WizardCommandButtonClickEventArgs e)
		{
			if(wizardControl1.SelectedPage == wizardPage_Payee1) {
				wizardControl1.SelectedPage = wizardPage_CreateAccount;
				e.Handled = true;
			} else if(wizardControl1.SelectedPage == wizardPage_Category1) {
				wizardControl1.SelectedPage = wizardPage_Payee1;
				e.Handled = true;
			}
		}

		/// <summary>
		/// The Add, Remove and Change links on each management page only forward to the viewer on
		/// that same page. These handlers keep no state of their own.
		/// </summary>
		private void linkLabel_Add_LinkClicked(object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
		{
			accountsViewer.OnAdd();
		}

		private void linkLabel_Delete_LinkClicked(object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
		{
			accountsViewer.OnDelete();
		}

		private void linkLabel_Change_LinkClicked(object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
		{
			accountsViewer.OnEdit();
		}

		private void linkLabel_Add2_LinkClicked(object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
		{
			payeesViewer.OnAdd();
		}

		private void linkLabel_Delete2_LinkClicked(object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
		{
			payeesViewer.OnDelete();
		}

		private void linkLabel_Change2_LinkClicked(object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
		{
			payeesViewer.OnEdit();
		}

		private void linkLabel_Add3_LinkClicked(object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
		{
			categoriesViewer.OnAdd();
		}

		private void linkLabel_Delete3_LinkClicked(object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
		{
			categoriesViewer.OnDelete();
		}

		private void linkLabel_Change3_LinkClicked(object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
		{
			categoriesViewer.OnEdit();
		}

		/// <summary>
		/// Errors are cleared first so a marker from an earlier failed attempt does not stay. Only
		/// the start page gets special handling, and the other pages move by the default Next.
		/// </summary>
		private void wizardControl1_NextClick(object sender, DevExpress.XtraWizard.WizardCommandButtonClickEventArgs e)
		{
			dxErrorProvider1.ClearErrors();
			if(wizardControl1.SelectedPage == wizardPage_CreateAccount) {
				// A name made only of spaces is not empty, so it passes this check.
				if(string.IsNullOrEmpty(textEdit_Name.Text)) {
					dxErrorProvider1.SetError(textEdit_Name, Config.Language.GetTranslation("Wizard.NoName", "Please enter a name."));
					// Handled keeps the wizard on the start page until a name is entered.
					e.Handled = true;
					return;
				}
				//create payee
				List<Payee> ret = DALManager.GetAllPayees();
				// The match ignores case. For example, typing "abc" when a payee "ABC" exists
				// finds it, so no second payee is added.
				Payee payeeTmp = ret.Find(delegate(Payee p) {
					return p.Name.ToLower() == textEdit_Name.Text.ToLower();
				});
				
				if(payeeTmp == null) { //not payee already in list
					Payee payee = new Payee();
					payee.Name = textEdit_Name.Text;
					// The payee is stored before the account dialog opens. If that dialog is
					// cancelled and Next is pressed again, the lookup above finds this payee and
					// no duplicate is made.
					DALManager.AddEditPayee(payee);
				}

				// German users get ManageAccountDE unless the license is PRO without
				// BankingLite. Example: isGerman with PRO and BankingLite false takes the
				// else branch.
				if(Config.isGerman == true && (Config.License != AbCommons.Enums.LicenseTypeEnum.PRO || Config.BankingLite == true)) {
					// If the account dialog ends with anything but OK, Handled keeps the wizard on
					// the start page, so leaving it needs a confirmed dialog.
					ManageAccountDE manage = new ManageAccountDE(null);
					if(manage.ShowDialog() != DialogResult.OK)
						e.Handled = true;
				} else {
					ManageAccount manage = new ManageAccount(null);
					if(manage.ShowDialog() != DialogResult.OK)
						e.Handled = true;
				}
			}
		}

		/// <summary>
		/// Typing in the name field removes the marker set by NextClick.
		/// </summary>
		private void textEdit_Name_EditValueChanged(object sender, System.EventArgs e)
		{
			dxErrorProvider1.ClearErrors();
		}

		private void Wizard2_FormClosing(object sender, System.Windows.Forms.FormClosingEventArgs e)
		{
			// The check runs on every close, including the No link on the category question. Any
			// answer other than OK cancels the close and leaves the wizard open.
			if(DALManager.GetAllAccounts().Count == 0)
				if(MyMessageBox.ShowBox(Config.Language.GetTranslation("Wizard.NoAccount", "No account created"),
					Config.Language.GetTranslation("Wizard.NoAccountDescription", "You have not created an account. Without an account, the program can not be used useful. But you can create an account later in the configuration.\r\nAre you sure you want to close this wizard?"),
					Config.Language.GetTranslation("Yes", "Yes"), Config.Language.GetTranslation("No", "No"), MyMessageBoxImage.QuestionMark) != DialogResult.OK)
					e.Cancel = true;
		}

		/// <summary>
		/// Die verwendeten Ressourcen bereinigen.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// Disposing the container also disposes the error provider that was registered with it
			// in InitializeComponent.
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose( disposing );
		}

		#region Vom Windows Form-Designer generierter Code
		/// <summary>
		/// Erforderliche Methode für die Designerunterstützung.
		/// Der Inhalt der Methode darf nicht mit dem Code-Editor geändert werden.
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new Obrotia.MoneyManager.Properties.BlankResources(typeof(Wizard2));
			this.wizardControl1 = new DevExpress.XtraWizard.WizardControl();
			this.wizardPage_CreateAccount = new DevExpress.XtraWizard.WelcomeWizardPage();
			this.textEdit_Name = new DevExpress.XtraEditors.TextEdit();
			this.labelControl_AccountCreationDescription = new DevExpress.XtraEditors.LabelControl();
			this.pictureBox13 = new System.Windows.Forms.PictureBox();
			this.wizardPage_Account2 = new DevExpress.XtraWizard.WizardPage();
			this.pictureBox10 = new System.Windows.Forms.PictureBox();
			this.pictureBox7 = new System.Windows.Forms.PictureBox();
			this.pictureBox4 = new System.Windows.Forms.PictureBox();
			this.linkLabel_Change = new System.Windows.Forms.LinkLabel();
			this.linkLabel_Delete = new System.Windows.Forms.LinkLabel();
			this.linkLabel_Add = new System.Windows.Forms.LinkLabel();
			this.accountsViewer = new AccountsViewer();
			this.wizardPage_Category2 = new DevExpress.XtraWizard.CompletionWizardPage();
			this.categoriesViewer = new CategoriesViewer();
			this.pictureBox12 = new System.Windows.Forms.PictureBox();
			this.linkLabel_Change3 = new System.Windows.Forms.LinkLabel();
			this.pictureBox9 = new System.Windows.Forms.PictureBox();
			this.linkLabel_Delete3 = new System.Windows.Forms.LinkLabel();
			this.pictureBox6 = new System.Windows.Forms.PictureBox();
			this.linkLabel_Add3 = new System.Windows.Forms.LinkLabel();
			this.wizardPage_Payee1 = new DevExpress.XtraWizard.WizardPage();
			this.pictureBox2 = new System.Windows.Forms.PictureBox();
			this.labelControl_CreatePayeeText = new DevExpress.XtraEditors.LabelControl();
			this.commandLink_yes2 = new Vista_Api.CommandLink();
			this.commandLink_no2 = new Vista_Api.CommandLink();
			this.wizardPage_Payee2 = new DevExpress.XtraWizard.WizardPage();
			this.payeesViewer = new PayeesViewer();
			this.pictureBox11 = new System.Windows.Forms.PictureBox();
			this.linkLabel_Change2 = new System.Windows.Forms.LinkLabel();
			this.pictureBox8 = new System.Windows.Forms.PictureBox();
			this.linkLabel_Delete2 = new System.Windows.Forms.LinkLabel();
			this.pictureBox5 = new System.Windows.Forms.PictureBox();
			this.linkLabel_Add2 = new System.Windows.Forms.LinkLabel();
			this.wizardPage_Category1 = new DevExpress.XtraWizard.WizardPage();
			this.pictureBox3 = new System.Windows.Forms.PictureBox();
			this.labelControl_ManageCategoriesText = new DevExpress.XtraEditors.LabelControl();
			this.commandLink_yes3 = new Vista_Api.CommandLink();
			this.commandLink_no3 = new Vista_Api.CommandLink();
			this.wizardPage_Account1 = new DevExpress.XtraWizard.WizardPage();
			this.commandLink_Yes = new Vista_Api.CommandLink();
			this.commandLink_no = new Vista_Api.CommandLink();
			this.labelControl_CreateAccountText = new DevExpress.XtraEditors.LabelControl();
			this.pictureBox1 = new System.Windows.Forms.PictureBox();
			this.dxErrorProvider1 = new DevExpress.XtraEditors.DXErrorProvider.DXErrorProvider(this.components);
			((System.ComponentModel.ISupportInitialize)(this.wizardControl1)).BeginInit();
			this.wizardControl1.SuspendLayout();
			this.wizardPage_CreateAccount.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.textEdit_Name.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox13)).BeginInit();
			this.wizardPage_Account2.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox10)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox7)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox4)).BeginInit();
			this.wizardPage_Category2.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox12)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox9)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox6)).BeginInit();
			this.wizardPage_Payee1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).BeginInit();
			this.wizardPage_Payee2.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox11)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox8)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox5)).BeginInit();
			this.wizardPage_Category1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox3)).BeginInit();
			this.wizardPage_Account1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.dxErrorProvider1)).BeginInit();
			this.SuspendLayout();
			// 
			// wizardControl1
			// 
			this.wizardControl1.Controls.Add(this.wizardPage_CreateAccount);
			this.wizardControl1.Controls.Add(this.wizardPage_Account2);
			this.wizardControl1.Controls.Add(this.wizardPage_Category2);
			this.wizardControl1.Controls.Add(this.wizardPage_Payee1);
			this.wizardControl1.Controls.Add(this.wizardPage_Payee2);
			this.wizardControl1.Controls.Add(this.wizardPage_Category1);
			this.wizardControl1.Controls.Add(this.wizardPage_Account1);
			this.wizardControl1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.wizardControl1.Location = new System.Drawing.Point(0, 0);
			this.wizardControl1.Name = "wizardControl1";
			this.wizardControl1.Pages.AddRange(new DevExpress.XtraWizard.BaseWizardPage[] {
																							   this.wizardPage_CreateAccount,
																							   this.wizardPage_Account1,
																							   this.wizardPage_Account2,
																							   this.wizardPage_Payee1,
																							   this.wizardPage_Payee2,
																							   this.wizardPage_Category1,
																							   this.wizardPage_Category2});
			this.wizardControl1.PreviousText = "";
			this.wizardControl1.Size = new System.Drawing.Size(624, 442);
			this.wizardControl1.Text = "";
			this.wizardControl1.WizardStyle = DevExpress.XtraWizard.WizardStyle.WizardAero;
			this.wizardControl1.NextClick += new DevExpress.XtraWizard.WizardCommandButtonClickEventHandler(this.wizardControl1_NextClick);
			this.wizardControl1.PrevClick += new DevExpress.XtraWizard.WizardCommandButtonClickEventHandler(this.wizardControl1_PrevClick);
			// 
			// wizardPage_CreateAccount
			// 
			this.wizardPage_CreateAccount.AllowBack = false;
			this.wizardPage_CreateAccount.AllowCancel = false;
			this.wizardPage_CreateAccount.Controls.Add(this.textEdit_Name);
			this.wizardPage_CreateAccount.Controls.Add(this.labelControl_AccountCreationDescription);
			this.wizardPage_CreateAccount.Controls.Add(this.pictureBox13);
			this.wizardPage_CreateAccount.Name = "wizardPage_CreateAccount";
			this.wizardPage_CreateAccount.Size = new System.Drawing.Size(564, 280);
			this.wizardPage_CreateAccount.Text = "Account creation";
			// 
			// textEdit_Name
			// 
			this.textEdit_Name.Location = new System.Drawing.Point(181, 132);
			this.textEdit_Name.Name = "textEdit_Name";
			this.textEdit_Name.Properties.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
			this.textEdit_Name.Properties.Appearance.Options.UseFont = true;
			this.textEdit_Name.Size = new System.Drawing.Size(270, 23);
			this.textEdit_Name.TabIndex = 10;
			this.textEdit_Name.EditValueChanged += new System.EventHandler(this.textEdit_Name_EditValueChanged);
			// 
			// labelControl_AccountCreationDescription
			// 
			this.labelControl_AccountCreationDescription.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
			this.labelControl_AccountCreationDescription.Appearance.Options.UseFont = true;
			this.labelControl_AccountCreationDescription.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			this.labelControl_AccountCreationDescription.Location = new System.Drawing.Point(181, 66);
			this.labelControl_AccountCreationDescription.Name = "labelControl_AccountCreationDescription";
			this.labelControl_AccountCreationDescription.Size = new System.Drawing.Size(356, 16);
			this.labelControl_AccountCreationDescription.TabIndex = 9;
			this.labelControl_AccountCreationDescription.Text = "Please enter your first name and click on next.";
			// 
			// pictureBox13
			// 
			this.pictureBox13.BackColor = System.Drawing.Color.White;
			this.pictureBox13.Image = ((System.Drawing.Image)(Obrotia.MoneyManager.Properties.Resources.Creditcard_128));
			this.pictureBox13.Location = new System.Drawing.Point(18, 80);
			this.pictureBox13.Name = "pictureBox13";
			this.pictureBox13.Size = new System.Drawing.Size(137, 93);
			this.pictureBox13.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
			this.pictureBox13.TabIndex = 8;
			this.pictureBox13.TabStop = false;
			// 
			// wizardPage_Account2
			// 
			this.wizardPage_Account2.Controls.Add(this.pictureBox10);
			this.wizardPage_Account2.Controls.Add(this.pictureBox7);
			this.wizardPage_Account2.Controls.Add(this.pictureBox4);
			this.wizardPage_Account2.Controls.Add(this.linkLabel_Change);
			this.wizardPage_Account2.Controls.Add(this.linkLabel_Delete);
			this.wizardPage_Account2.Controls.Add(this.linkLabel_Add);
			this.wizardPage_Account2.Controls.Add(this.accountsViewer);
			this.wizardPage_Account2.Name = "wizardPage_Account2";
			this.wizardPage_Account2.Size = new System.Drawing.Size(564, 280);
			this.wizardPage_Account2.Text = "Account Management";
			// 
			// pictureBox10
			// 
			this.pictureBox10.BackColor = System.Drawing.Color.Transparent;
			this.pictureBox10.Image = ((System.Drawing.Image)(Obrotia.MoneyManager.Properties.Resources.Edit));
			this.pictureBox10.Location = new System.Drawing.Point(299, 259);
			this.pictureBox10.Name = "pictureBox10";
			this.pictureBox10.Size = new System.Drawing.Size(16, 16);
			this.pictureBox10.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
			this.pictureBox10.TabIndex = 2;
			this.pictureBox10.TabStop = false;
			// 
			// pictureBox7
			// 
			this.pictureBox7.BackColor = System.Drawing.Color.Transparent;
			this.pictureBox7.Image = ((System.Drawing.Image)(Obrotia.MoneyManager.Properties.Resources.Delete));
			this.pictureBox7.Location = new System.Drawing.Point(176, 259);
			this.pictureBox7.Name = "pictureBox7";
			this.pictureBox7.Size = new System.Drawing.Size(16, 16);
			this.pictureBox7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
			this.pictureBox7.TabIndex = 2;
			this.pictureBox7.TabStop = false;
			// 
			// pictureBox4
			// 
			this.pictureBox4.BackColor = System.Drawing.Color.Transparent;
			this.pictureBox4.Image = ((System.Drawing.Image)(Obrotia.MoneyManager.Properties.Resources.Add));
			this.pictureBox4.Location = new System.Drawing.Point(63, 259);
			this.pictureBox4.Name = "pictureBox4";
			this.pictureBox4.Size = new System.Drawing.Size(16, 16);
			this.pictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
			this.pictureBox4.TabIndex = 2;
			this.pictureBox4.TabStop = false;
			// 
			// linkLabel_Change
			// 
			this.linkLabel_Change.AutoSize = true;
			this.linkLabel_Change.BackColor = System.Drawing.Color.Transparent;
			this.linkLabel_Change.Location = new System.Drawing.Point(321, 260);
			this.linkLabel_Change.Name = "linkLabel_Change";
			this.linkLabel_Change.Size = new System.Drawing.Size(44, 13);
			this.linkLabel_Change.TabIndex = 1;
			this.linkLabel_Change.TabStop = true;
			this.linkLabel_Change.Text = "Change";
			this.linkLabel_Change.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.linkLabel_Change_LinkClicked);
			// 
			// linkLabel_Delete
			// 
			this.linkLabel_Delete.AutoSize = true;
			this.linkLabel_Delete.BackColor = System.Drawing.Color.Transparent;
			this.linkLabel_Delete.Location = new System.Drawing.Point(198, 260);
			this.linkLabel_Delete.Name = "linkLabel_Delete";
			this.linkLabel_Delete.Size = new System.Drawing.Size(46, 13);
			this.linkLabel_Delete.TabIndex = 1;
			this.linkLabel_Delete.TabStop = true;
			this.linkLabel_Delete.Text = "Remove";
			this.linkLabel_Delete.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.linkLabel_Delete_LinkClicked);
			// 
			// linkLabel_Add
			// 
			this.linkLabel_Add.AutoSize = true;
			this.linkLabel_Add.BackColor = System.Drawing.Color.Transparent;
			this.linkLabel_Add.Location = new System.Drawing.Point(85, 260);
			this.linkLabel_Add.Name = "linkLabel_Add";
			this.linkLabel_Add.Size = new System.Drawing.Size(26, 13);
			this.linkLabel_Add.TabIndex = 1;
			this.linkLabel_Add.TabStop = true;
			this.linkLabel_Add.Text = "Add";
			this.linkLabel_Add.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.linkLabel_Add_LinkClicked);
			// 
			// accountsViewer
			// 
			this.accountsViewer.Location = new System.Drawing.Point(3, 3);
			this.accountsViewer.Name = "accountsViewer";
			this.accountsViewer.Size = new System.Drawing.Size(558, 250);
			this.accountsViewer.TabIndex = 0;
			// 
			// wizardPage_Category2
			// 
			this.wizardPage_Category2.Controls.Add(this.categoriesViewer);
			this.wizardPage_Category2.Controls.Add(this.pictureBox12);
			this.wizardPage_Category2.Controls.Add(this.linkLabel_Change3);
			this.wizardPage_Category2.Controls.Add(this.pictureBox9);
			this.wizardPage_Category2.Controls.Add(this.linkLabel_Delete3);
			this.wizardPage_Category2.Controls.Add(this.pictureBox6);
			this.wizardPage_Category2.Controls.Add(this.linkLabel_Add3);
			this.wizardPage_Category2.Name = "wizardPage_Category2";
			this.wizardPage_Category2.Size = new System.Drawing.Size(564, 280);
			this.wizardPage_Category2.Text = "Category Management";
			// 
			// categoriesViewer
			// 
			this.categoriesViewer.Location = new System.Drawing.Point(3, 3);
			this.categoriesViewer.Name = "categoriesViewer";
			this.categoriesViewer.Size = new System.Drawing.Size(558, 250);
			this.categoriesViewer.TabIndex = 9;
			// 
			// pictureBox12
			// 
			this.pictureBox12.BackColor = System.Drawing.Color.Transparent;
			this.pictureBox12.Image = ((System.Drawing.Image)(Obrotia.MoneyManager.Properties.Resources.Edit));
			this.pictureBox12.Location = new System.Drawing.Point(299, 259);
			this.pictureBox12.Name = "pictureBox12";
			this.pictureBox12.Size = new System.Drawing.Size(16, 16);
			this.pictureBox12.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
			this.pictureBox12.TabIndex = 8;
			this.pictureBox12.TabStop = false;
			// 
			// linkLabel_Change3
			// 
			this.linkLabel_Change3.AutoSize = true;
			this.linkLabel_Change3.BackColor = System.Drawing.Color.Transparent;
			this.linkLabel_Change3.Location = new System.Drawing.Point(321, 260);
			this.linkLabel_Change3.Name = "linkLabel_Change3";
			this.linkLabel_Change3.Size = new System.Drawing.Size(44, 13);
			this.linkLabel_Change3.TabIndex = 7;
			this.linkLabel_Change3.TabStop = true;
			this.linkLabel_Change3.Text = "Change";
			this.linkLabel_Change3.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.linkLabel_Change3_LinkClicked);
			// 
			// pictureBox9
			// 
			this.pictureBox9.BackColor = System.Drawing.Color.Transparent;
			this.pictureBox9.Image = ((System.Drawing.Image)(Obrotia.MoneyManager.Properties.Resources.Delete));
			this.pictureBox9.Location = new System.Drawing.Point(176, 259);
			this.pictureBox9.Name = "pictureBox9";
			this.pictureBox9.Size = new System.Drawing.Size(16, 16);
			this.pictureBox9.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
			this.pictureBox9.TabIndex = 6;
			this.pictureBox9.TabStop = false;
			// 
			// linkLabel_Delete3
			// 
			this.linkLabel_Delete3.AutoSize = true;
			this.linkLabel_Delete3.BackColor = System.Drawing.Color.Transparent;
			this.linkLabel_Delete3.Location = new System.Drawing.Point(198, 260);
			this.linkLabel_Delete3.Name = "linkLabel_Delete3";
			this.linkLabel_Delete3.Size = new System.Drawing.Size(46, 13);
			this.linkLabel_Delete3.TabIndex = 5;
			this.linkLabel_Delete3.TabStop = true;
			this.linkLabel_Delete3.Text = "Remove";
			this.linkLabel_Delete3.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.linkLabel_Delete3_LinkClicked);
			// 
			// pictureBox6
			// 
			this.pictureBox6.BackColor = System.Drawing.Color.Transparent;
			this.pictureBox6.Image = ((System.Drawing.Image)(Obrotia.MoneyManager.Properties.Resources.Add));
			this.pictureBox6.Location = new System.Drawing.Point(63, 259);
			this.pictureBox6.Name = "pictureBox6";
			this.pictureBox6.Size = new System.Drawing.Size(16, 16);
			this.pictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
			this.pictureBox6.TabIndex = 4;
			this.pictureBox6.TabStop = false;
			// 
			// linkLabel_Add3
			// 
			this.linkLabel_Add3.AutoSize = true;
			this.linkLabel_Add3.BackColor = System.Drawing.Color.Transparent;
			this.linkLabel_Add3.Location = new System.Drawing.Point(85, 260);
			this.linkLabel_Add3.Name = "linkLabel_Add3";
			this.linkLabel_Add3.Size = new System.Drawing.Size(26, 13);
			this.linkLabel_Add3.TabIndex = 3;
			this.linkLabel_Add3.TabStop = true;
			this.linkLabel_Add3.Text = "Add";
			this.linkLabel_Add3.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.linkLabel_Add3_LinkClicked);
			// 
			// wizardPage_Payee1
			// 
			this.wizardPage_Payee1.AllowNext = false;
			this.wizardPage_Payee1.Controls.Add(this.pictureBox2);
			this.wizardPage_Payee1.Controls.Add(this.labelControl_CreatePayeeText);
			this.wizardPage_Payee1.Controls.Add(this.commandLink_yes2);
			this.wizardPage_Payee1.Controls.Add(this.commandLink_no2);
			this.wizardPage_Payee1.Name = "wizardPage_Payee1";
			this.wizardPage_Payee1.Size = new System.Drawing.Size(564, 280);
			this.wizardPage_Payee1.Text = "Do you want to create another payee?";
			// 
			// pictureBox2
			// 
			this.pictureBox2.BackColor = System.Drawing.Color.White;
			this.pictureBox2.Image = ((System.Drawing.Image)(Obrotia.MoneyManager.Properties.Resources.Family_128));
			this.pictureBox2.Location = new System.Drawing.Point(12, 48);
			this.pictureBox2.Name = "pictureBox2";
			this.pictureBox2.Size = new System.Drawing.Size(128, 128);
			this.pictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
			this.pictureBox2.TabIndex = 9;
			this.pictureBox2.TabStop = false;
			// 
			// labelControl_CreatePayeeText
			// 
			this.labelControl_CreatePayeeText.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
			this.labelControl_CreatePayeeText.Appearance.Options.UseFont = true;
			this.labelControl_CreatePayeeText.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			this.labelControl_CreatePayeeText.Location = new System.Drawing.Point(174, 30);
			this.labelControl_CreatePayeeText.Name = "labelControl_CreatePayeeText";
			this.labelControl_CreatePayeeText.Size = new System.Drawing.Size(387, 16);
			this.labelControl_CreatePayeeText.TabIndex = 8;
			this.labelControl_CreatePayeeText.Text = "Payee is a person which can interact with the accounts.";
			// 
			// commandLink_yes2
			// 
			this.commandLink_yes2.BackColor = System.Drawing.Color.White;
			this.commandLink_yes2.Description = "I want to create a payee.";
			this.commandLink_yes2.FlatStyle = System.Windows.Forms.FlatStyle.System ;
			this.commandLink_yes2.Location = new System.Drawing.Point(275, 98);
			this.commandLink_yes2.Name = "commandLink_yes2";
			this.commandLink_yes2.Size = new System.Drawing.Size(262, 58);
			this.commandLink_yes2.TabIndex = 6;
			this.commandLink_yes2.TabStop = false;
			this.commandLink_yes2.Text = "Yes";
			this.commandLink_yes2.UseVisualStyleBackColor = false;
			this.commandLink_yes2.Click += new System.EventHandler(this.commandLink_yes2_Click);
			// 
			// commandLink_no2
			// 
			this.commandLink_no2.BackColor = System.Drawing.Color.White;
			this.commandLink_no2.Description = "I won´t to create a payee.";
			this.commandLink_no2.FlatStyle = System.Windows.Forms.FlatStyle.System  ;
			this.commandLink_no2.Location = new System.Drawing.Point(275, 162);
			this.commandLink_no2.Name = "commandLink_no2";
			this.commandLink_no2.Size = new System.Drawing.Size(262, 58);
			this.commandLink_no2.TabIndex = 7;
			this.commandLink_no2.TabStop = false;
			this.commandLink_no2.Text = "No";
			this.commandLink_no2.UseVisualStyleBackColor = false;
			this.commandLink_no2.Click += new System.EventHandler(this.commandLink_no2_Click);
			// 
			// wizardPage_Payee2
			// 
			this.wizardPage_Payee2.Controls.Add(this.payeesViewer);
			this.wizardPage_Payee2.Controls.Add(this.pictureBox11);
			this.wizardPage_Payee2.Controls.Add(this.linkLabel_Change2);
			this.wizardPage_Payee2.Controls.Add(this.pictureBox8);
			this.wizardPage_Payee2.Controls.Add(this.linkLabel_Delete2);
			this.wizardPage_Payee2.Controls.Add(this.pictureBox5);
			this.wizardPage_Payee2.Controls.Add(this.linkLabel_Add2);
			this.wizardPage_Payee2.Name = "wizardPage_Payee2";
			this.wizardPage_Payee2.Size = new System.Drawing.Size(564, 280);
			this.wizardPage_Payee2.Text = "Payee Management";
			// 
			// payeesViewer
			// 
			this.payeesViewer.Appearance.BackColor = System.Drawing.Color.White;
			this.payeesViewer.Appearance.Options.UseBackColor = true;
			this.payeesViewer.Location = new System.Drawing.Point(3, 3);
			this.payeesViewer.Name = "payeesViewer";
			this.payeesViewer.Size = new System.Drawing.Size(558, 250);
			this.payeesViewer.TabIndex = 9;
			// 
			// pictureBox11
			// 
			this.pictureBox11.BackColor = System.Drawing.Color.Transparent;
			this.pictureBox11.Image = ((System.Drawing.Image)(Obrotia.MoneyManager.Properties.Resources.Edit));
			this.pictureBox11.Location = new System.Drawing.Point(299, 259);
			this.pictureBox11.Name = "pictureBox11";
			this.pictureBox11.Size = new System.Drawing.Size(16, 16);
			this.pictureBox11.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
			this.pictureBox11.TabIndex = 8;
			this.pictureBox11.TabStop = false;
			// 
			// linkLabel_Change2
			// 
			this.linkLabel_Change2.AutoSize = true;
			this.linkLabel_Change2.BackColor = System.Drawing.Color.Transparent;
			this.linkLabel_Change2.Location = new System.Drawing.Point(321, 260);
			this.linkLabel_Change2.Name = "linkLabel_Change2";
			this.linkLabel_Change2.Size = new System.Drawing.Size(44, 13);
			this.linkLabel_Change2.TabIndex = 7;
			this.linkLabel_Change2.TabStop = true;
			this.linkLabel_Change2.Text = "Change";
			this.linkLabel_Change2.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.linkLabel_Change2_LinkClicked);
			// 
			// pictureBox8
			// 
			this.pictureBox8.BackColor = System.Drawing.Color.Transparent;
			this.pictureBox8.Image = ((System.Drawing.Image)(Obrotia.MoneyManager.Properties.Resources.Delete));
			this.pictureBox8.Location = new System.Drawing.Point(176, 259);
			this.pictureBox8.Name = "pictureBox8";
			this.pictureBox8.Size = new System.Drawing.Size(16, 16);
			this.pictureBox8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
			this.pictureBox8.TabIndex = 6;
			this.pictureBox8.TabStop = false;
			// 
			// linkLabel_Delete2
			// 
			this.linkLabel_Delete2.AutoSize = true;
			this.linkLabel_Delete2.BackColor = System.Drawing.Color.Transparent;
			this.linkLabel_Delete2.Location = new System.Drawing.Point(198, 260);
			this.linkLabel_Delete2.Name = "linkLabel_Delete2";
			this.linkLabel_Delete2.Size = new System.Drawing.Size(46, 13);
			this.linkLabel_Delete2.TabIndex = 5;
			this.linkLabel_Delete2.TabStop = true;
			this.linkLabel_Delete2.Text = "Remove";
			this.linkLabel_Delete2.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.linkLabel_Delete2_LinkClicked);
			// 
			// pictureBox5
			// 
			this.pictureBox5.BackColor = System.Drawing.Color.Transparent;
			this.pictureBox5.Image = ((System.Drawing.Image)(Obrotia.MoneyManager.Properties.Resources.Add));
			this.pictureBox5.Location = new System.Drawing.Point(63, 259);
			this.pictureBox5.Name = "pictureBox5";
			this.pictureBox5.Size = new System.Drawing.Size(16, 16);
			this.pictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
			this.pictureBox5.TabIndex = 4;
			this.pictureBox5.TabStop = false;
			// 
			// linkLabel_Add2
			// 
			this.linkLabel_Add2.AutoSize = true;
			this.linkLabel_Add2.BackColor = System.Drawing.Color.Transparent;
			this.linkLabel_Add2.Location = new System.Drawing.Point(85, 260);
			this.linkLabel_Add2.Name = "linkLabel_Add2";
			this.linkLabel_Add2.Size = new System.Drawing.Size(26, 13);
			this.linkLabel_Add2.TabIndex = 3;
			this.linkLabel_Add2.TabStop = true;
			this.linkLabel_Add2.Text = "Add";
			this.linkLabel_Add2.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.linkLabel_Add2_LinkClicked);
			// 
			// wizardPage_Category1
			// 
			this.wizardPage_Category1.AllowNext = false;
			this.wizardPage_Category1.Controls.Add(this.pictureBox3);
			this.wizardPage_Category1.Controls.Add(this.labelControl_ManageCategoriesText);
			this.wizardPage_Category1.Controls.Add(this.commandLink_yes3);
			this.wizardPage_Category1.Controls.Add(this.commandLink_no3);
			this.wizardPage_Category1.Name = "wizardPage_Category1";
			this.wizardPage_Category1.Size = new System.Drawing.Size(564, 280);
			this.wizardPage_Category1.Text = "Do you want to manage categories?";
			// 
			// pictureBox3
			// 
			this.pictureBox3.BackColor = System.Drawing.Color.White;
			this.pictureBox3.Image = ((System.Drawing.Image)(Obrotia.MoneyManager.Properties.Resources.view_tree));
			this.pictureBox3.Location = new System.Drawing.Point(12, 48);
			this.pictureBox3.Name = "pictureBox3";
			this.pictureBox3.Size = new System.Drawing.Size(128, 128);
			this.pictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
			this.pictureBox3.TabIndex = 9;
			this.pictureBox3.TabStop = false;
			// 
			// labelControl_ManageCategoriesText
			// 
			this.labelControl_ManageCategoriesText.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
			this.labelControl_ManageCategoriesText.Appearance.Options.UseFont = true;
			this.labelControl_ManageCategoriesText.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			this.labelControl_ManageCategoriesText.Location = new System.Drawing.Point(174, 30);
			this.labelControl_ManageCategoriesText.Name = "labelControl_ManageCategoriesText";
			this.labelControl_ManageCategoriesText.Size = new System.Drawing.Size(387, 32);
			this.labelControl_ManageCategoriesText.TabIndex = 8;
			this.labelControl_ManageCategoriesText.Text = "Categories can be used to separate, sort and assign payments or transfers. ";
			// 
			// commandLink_yes3
			// 
			this.commandLink_yes3.BackColor = System.Drawing.Color.White;
			this.commandLink_yes3.Description = "I want to manage categories";
			this.commandLink_yes3.FlatStyle = System.Windows.Forms.FlatStyle.System  ;
			this.commandLink_yes3.Location = new System.Drawing.Point(275, 98);
			this.commandLink_yes3.Name = "commandLink_yes3";
			this.commandLink_yes3.Size = new System.Drawing.Size(262, 58);
			this.commandLink_yes3.TabIndex = 6;
			this.commandLink_yes3.TabStop = false;
			this.commandLink_yes3.Text = "Yes";
			this.commandLink_yes3.UseVisualStyleBackColor = false;
			this.commandLink_yes3.Click += new System.EventHandler(this.commandLink_yes3_Click);
			// 
			// commandLink_no3
			// 
			this.commandLink_no3.BackColor = System.Drawing.Color.White;
			this.commandLink_no3.Description = "Wizard will finish";
			this.commandLink_no3.FlatStyle = System.Windows.Forms.FlatStyle.System  ;
			this.commandLink_no3.Location = new System.Drawing.Point(275, 162);
			this.commandLink_no3.Name = "commandLink_no3";
			this.commandLink_no3.Size = new System.Drawing.Size(262, 58);
			this.commandLink_no3.TabIndex = 7;
			this.commandLink_no3.TabStop = false;
			this.commandLink_no3.Text = "No";
			this.commandLink_no3.UseVisualStyleBackColor = false;
			this.commandLink_no3.Click += new System.EventHandler(this.commandLink_no3_Click);
			// 
			// wizardPage_Account1
			// 
			this.wizardPage_Account1.AllowBack = false;
			this.wizardPage_Account1.AllowNext = false;
			this.wizardPage_Account1.Controls.Add(this.commandLink_Yes);
			this.wizardPage_Account1.Controls.Add(this.commandLink_no);
			this.wizardPage_Account1.Controls.Add(this.labelControl_CreateAccountText);
			this.wizardPage_Account1.Controls.Add(this.pictureBox1);
			this.wizardPage_Account1.Name = "wizardPage_Account1";
			this.wizardPage_Account1.Size = new System.Drawing.Size(564, 280);
			this.wizardPage_Account1.Text = "Do you want to create another account?";
			// 
			// commandLink_Yes
			// 
			this.commandLink_Yes.BackColor = System.Drawing.Color.White;
			this.commandLink_Yes.Description = "I want to create an account";
			this.commandLink_Yes.FlatStyle = System.Windows.Forms.FlatStyle.System  ;
			this.commandLink_Yes.Location = new System.Drawing.Point(275, 113);
			this.commandLink_Yes.Name = "commandLink_Yes";
			this.commandLink_Yes.Size = new System.Drawing.Size(262, 58);
			this.commandLink_Yes.TabIndex = 10;
			this.commandLink_Yes.TabStop = false;
			this.commandLink_Yes.Text = "Yes";
			this.commandLink_Yes.UseVisualStyleBackColor = false;
			this.commandLink_Yes.Click += new System.EventHandler(this.commandLink_Yes_Click);
			// 
			// commandLink_no
			// 
			this.commandLink_no.BackColor = System.Drawing.Color.White;
			this.commandLink_no.Description = "I won´t to create an account";
			this.commandLink_no.FlatStyle = System.Windows.Forms.FlatStyle.System  ;
			this.commandLink_no.Location = new System.Drawing.Point(275, 177);
			this.commandLink_no.Name = "commandLink_no";
			this.commandLink_no.Size = new System.Drawing.Size(262, 58);
			this.commandLink_no.TabIndex = 9;
			this.commandLink_no.TabStop = false;
			this.commandLink_no.Text = "No";
			this.commandLink_no.UseVisualStyleBackColor = false;
			this.commandLink_no.Click += new System.EventHandler(this.commandLink_no_Click);
			// 
			// labelControl_CreateAccountText
			// 
			this.labelControl_CreateAccountText.Appearance.Font = new System.Drawing.Font("Tahoma", 10F);
			this.labelControl_CreateAccountText.Appearance.Options.UseFont = true;
			this.labelControl_CreateAccountText.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			this.labelControl_CreateAccountText.Location = new System.Drawing.Point(170, 45);
			this.labelControl_CreateAccountText.Name = "labelControl_CreateAccountText";
			this.labelControl_CreateAccountText.Size = new System.Drawing.Size(387, 32);
			this.labelControl_CreateAccountText.TabIndex = 8;
			this.labelControl_CreateAccountText.Text = "Account can be a bank account, a credit card account, a passbook or represent cash" +
				".";
			// 
			// pictureBox1
			// 
			this.pictureBox1.BackColor = System.Drawing.Color.White;
			this.pictureBox1.Image = ((System.Drawing.Image)(Obrotia.MoneyManager.Properties.Resources.Credit_cards_128));
			this.pictureBox1.Location = new System.Drawing.Point(8, 63);
			this.pictureBox1.Name = "pictureBox1";
			this.pictureBox1.Size = new System.Drawing.Size(137, 93);
			this.pictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
			this.pictureBox1.TabIndex = 7;
			this.pictureBox1.TabStop = false;
			// 
			// dxErrorProvider1
			// 
			this.dxErrorProvider1.ContainerControl = this;
			// 
			// Wizard2
			// 
			this.Appearance.BackColor = System.Drawing.Color.AliceBlue ;
			this.Appearance.Options.UseBackColor = true;
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(624, 442);
			this.Controls.Add(this.wizardControl1);
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.MaximizeBox = false;
			this.Name = "Wizard2";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "Wizard2";
			this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.Wizard2_FormClosing);
			((System.ComponentModel.ISupportInitialize)(this.wizardControl1)).EndInit();
			this.wizardControl1.ResumeLayout(false);
			this.wizardPage_CreateAccount.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.textEdit_Name.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox13)).EndInit();
			this.wizardPage_Account2.ResumeLayout(false);
			this.wizardPage_Account2.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox10)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox7)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox4)).EndInit();
			this.wizardPage_Category2.ResumeLayout(false);
			this.wizardPage_Category2.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox12)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox9)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox6)).EndInit();
			this.wizardPage_Payee1.ResumeLayout(false);
			this.wizardPage_Payee1.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).EndInit();
			this.wizardPage_Payee2.ResumeLayout(false);
			this.wizardPage_Payee2.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox11)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox8)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox5)).EndInit();
			this.wizardPage_Category1.ResumeLayout(false);
			this.wizardPage_Category1.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox3)).EndInit();
			this.wizardPage_Account1.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.dxErrorProvider1)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion
	}
}
