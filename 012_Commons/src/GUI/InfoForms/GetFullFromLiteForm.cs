/*
 * Shows a fixed dialog that lists the extra features of the full edition and links to its purchase
 * page. The constructor builds the controls in InitializeComponent, then SetTextForm overwrites
 * the designer texts with entries from StaticLanguageManager.language, picking T-prefixed or
 * NF-prefixed keys by Crypt.IsForZalneTia. For any culture other than "de", the order control is
 * hidden and the form shrinks to match. The logo, buy picture, link labels and badge picture all
 * go to OpenWebSite_Click, while the close picture and the name label go to Close_Click.
 */
using System;
using System.ComponentModel;
using AbCommons.Internet;
using Commons.DataManager;
using Commons.Encryption;
using Commons.GUI.InfoForms;
using Commons.Helper;
using Commons.Properties;
using DevExpress.LookAndFeel;
using DevExpress.Utils;
using DevExpress.XtraEditors;
using VersionInfo;
using System.Windows.Forms;
using AbCommons.Enums;

namespace Commons.GUI.InfoForms
{
	public class GetFullFromLiteForm : XtraForm
	{
		/// <summary>
		/// Holds components that are not controls, such as the look-and-feel component, and Dispose
		/// releases it.
		/// </summary>
		private IContainer ___designerComponentContainer;

		private GroupControl ___MainBackgroundPanel;

		private HeadlineControl ___HeadlineCtrl;

		private LabelControl ___FullGuiDescLbl;

		private PictureBox ___FeatureAddressBookIcon;

		private LabelControl ___FullGuiDescLbl1;

		private LabelControl ___FullGuiDescLbl2;

		private PictureBox ___FeatureAnonymousMailIcon;

		private LabelControl ___FullGuiDescLbl3;

		private PictureBox ___FeatureStabilityIcon;

		private PictureBox ___FeatureMultipleAccountsIcon;

		private LabelControl ___FullGuiDescLbl4;

		private PictureBox ___FeatureOutlookImportIcon;

		private LabelControl ___LblDownloadLink;

		private LabelControl ___FullGuiDescLbl5;

		private LabelControl ___FullGuiDescLbl6;

		private SimpleButton ___FullBtnBuy;

		private PictureEdit ___PbxClose;

		private PictureBox ___PbxBuy;

		private DefaultLookAndFeel ___DefaultLookAndFeelComponent;

		/// <summary>
		/// Hidden for cultures other than "de", and its height is then taken off the form.
		/// </summary>
		private OrderControl ___UcOrderControl;

		private LabelControl ___LblCaption;

		private PictureEdit ___PbxBrowserNetscape;

		private PictureEdit ___PbxBrowserOpera;

		private PictureEdit ___PbxBrowserChrome;

		private PictureEdit ___PbxBrowserFirefox;

		private PictureEdit ___PbxBrowserIE;

		private PictureEdit ___PbxBrowserSafari;

		private PictureBox ___PbxLogo;

		private LabelControl ___lblLoverName;

		private PictureEdit ___pbxLover;

		private LabelControl ___lblForTitleText;

		public GetFullFromLiteForm()
		{
			this.InitializeComponent();
			this.SetTextForm();
			// Compares the lower-cased culture name with "de" exactly, so a name such as "de-DE"
			// also takes the hiding branch.
			if (!StaticLanguageManager.language.LanguageCultureName.ToLower().Equals("de"))
			{
				this.___UcOrderControl.Visible = false;
				// Reduces the outer height by the control's height less 50; with its designer
				// height of 127, the form loses 77 pixels.
				base.Size = new System.Drawing.Size(base.Size.Width, base.Size.Height - this.___UcOrderControl.Height + 50);
				this.___pbxLover.Image = (System.Drawing.Image)Resources.bedgeCbEnglish_flat;
			}
			// Runs after the language branch, so the swapped badge image and its caption show only
			// when Crypt.IsForZalneTia is true.
			this.___pbxLover.Visible = (this.___lblForTitleText.Visible = Crypt.IsForZalneTia);
		}

		/// <summary>
		/// A failed lookup skips the remaining assignments and goes to Logger.HandleFatalException,
		/// so any label after the failing one keeps its designer text.
		/// </summary>
		private void SetTextForm()
		{
			try
			{
				// The chained assignment gives the headline and the window caption the same entry.
				this.___HeadlineCtrl.HeadlineText = (this.Text = (Crypt.IsForZalneTia ? StaticLanguageManager.language.GetEntry("T0750") : StaticLanguageManager.language.GetEntry("NF147")));
				this.___MainBackgroundPanel.Text = StaticLanguageManager.language.GetEntry("NF1695");
				this.___lblForTitleText.Text = StaticLanguageManager.language.GetEntry("T0293");
				this.___FullGuiDescLbl.Text = (Crypt.IsForZalneTia ? StaticLanguageManager.language.GetEntry("T0740") : StaticLanguageManager.language.GetEntry("NF149"));
				this.___FullGuiDescLbl1.Text = StaticLanguageManager.language.GetEntry("T0716");
				this.___FullGuiDescLbl5.Text = StaticLanguageManager.language.GetEntry("T0727");
				this.___FullGuiDescLbl6.Text = StaticLanguageManager.language.GetEntry("T0751");
				this.___FullGuiDescLbl4.Text = (Crypt.IsForZalneTia ? StaticLanguageManager.language.GetEntry("T0710") : StaticLanguageManager.language.GetEntry("NF152"));
				this.___FullGuiDescLbl3.Text = StaticLanguageManager.language.GetEntry("T0735");
				this.___LblCaption.Text = StaticLanguageManager.language.GetEntry("T0725");
				this.___lblLoverName.Text = StaticLanguageManager.language.GetEntry("T0748");
				string strItem;
				string settingToStringNameByType;
				string strItem2;
				// The three chosen entries are format arguments below: strItem and strItem2 go
				// into the second description label, and settingToStringNameByType goes into the
				// link label.
				if (Crypt.IsForZalneTia)
				{
					strItem = StaticLanguageManager.language.GetEntry("T0711");
					settingToStringNameByType = StaticLanguageManager.language.GetEntry("T0744");
					strItem2 = StaticLanguageManager.language.GetEntry("T0738");
				}
				else
				{
					strItem = StaticLanguageManager.language.GetEntry("NF158");
					settingToStringNameByType = StaticLanguageManager.language.GetEntry("NF155");
					strItem2 = StaticLanguageManager.language.GetEntry("NF153");
				}
				// Joins two entries, and only the first key depends on the branch; the second
				// always formats T0749 with strItem2.
				this.___FullGuiDescLbl2.Text = (Crypt.IsForZalneTia ? (StaticLanguageManager.language.GetEntry("T0812", strItem) + StaticLanguageManager.language.GetEntry("T0749", strItem2)) : (StaticLanguageManager.language.GetEntry("NF160", strItem) + StaticLanguageManager.language.GetEntry("T0749", strItem2)));
				this.___LblDownloadLink.Text = (Crypt.IsForZalneTia ? StaticLanguageManager.language.GetEntry("T0745", settingToStringNameByType) : StaticLanguageManager.language.GetEntry("NF151", settingToStringNameByType));
			}
			catch (Exception exc)
			{
				Logger.HandleFatalException(exc);
			}
		}

		/// <summary>
		/// Builds the purchase URL for the full license type of the running application and opens
		/// it, logging any failure so it does not escape the click handler.
		/// </summary>
		private void OpenWebSite_Click(object sender, System.EventArgs e)
		{
			try
			{
				string buyURL = VersionInfo.VersionInfo.GetBuyURL(StaticLanguageManager.language, AbCommons.Enums.LicenseTypeEnum.BOVersionFull, StaticSettingsKeeper.Settings.ApplicationName);
				InternetTools.OpenURL(buyURL);
			}
			catch (Exception exc)
			{
				Logger.HandleFatalException(exc);
			}
		}

		private void Close_Click(object sender, System.EventArgs e)
		{
			base.Close();
		}

		/// <summary>
		/// Releases the designer container only on an explicit dispose, then lets the base form
		/// dispose its child controls.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing && this.___designerComponentContainer != null)
			{
				this.___designerComponentContainer.Dispose();
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Creates and places all controls while layout is suspended. The feature labels start with
		/// key texts that SetTextForm replaces, and the browser pictures are disabled so they show
		/// but take no clicks.
		/// </summary>
		private void InitializeComponent()
		{
			this.___designerComponentContainer = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager componentResourceManager = new global::Commons.Properties.BlankResources(typeof(Commons.GUI.InfoForms.GetFullFromLiteForm));
			this.___MainBackgroundPanel = new DevExpress.XtraEditors.GroupControl();
			this.___lblForTitleText = new DevExpress.XtraEditors.LabelControl();
			this.___pbxLover = new DevExpress.XtraEditors.PictureEdit();
			this.___PbxClose = new DevExpress.XtraEditors.PictureEdit();
			this.___lblLoverName = new DevExpress.XtraEditors.LabelControl();
			this.___LblCaption = new DevExpress.XtraEditors.LabelControl();
			this.___PbxBuy = new System.Windows.Forms.PictureBox();
			this.___FullBtnBuy = new DevExpress.XtraEditors.SimpleButton();
			this.___FullGuiDescLbl = new DevExpress.XtraEditors.LabelControl();
			this.___LblDownloadLink = new DevExpress.XtraEditors.LabelControl();
			this.___FullGuiDescLbl2 = new DevExpress.XtraEditors.LabelControl();
			this.___FullGuiDescLbl3 = new DevExpress.XtraEditors.LabelControl();
			this.___FeatureAnonymousMailIcon = new System.Windows.Forms.PictureBox();
			this.___FeatureStabilityIcon = new System.Windows.Forms.PictureBox();
			this.___FullGuiDescLbl4 = new DevExpress.XtraEditors.LabelControl();
			this.___FeatureAddressBookIcon = new System.Windows.Forms.PictureBox();
			this.___FullGuiDescLbl5 = new DevExpress.XtraEditors.LabelControl();
			this.___FeatureOutlookImportIcon = new System.Windows.Forms.PictureBox();
			this.___FullGuiDescLbl6 = new DevExpress.XtraEditors.LabelControl();
			this.___FeatureMultipleAccountsIcon = new System.Windows.Forms.PictureBox();
			this.___FullGuiDescLbl1 = new DevExpress.XtraEditors.LabelControl();
			this.___UcOrderControl = new OrderControl();
			this.___DefaultLookAndFeelComponent = new DevExpress.LookAndFeel.DefaultLookAndFeel(this.___designerComponentContainer);
			this.___PbxBrowserSafari = new DevExpress.XtraEditors.PictureEdit();
			this.___PbxBrowserNetscape = new DevExpress.XtraEditors.PictureEdit();
			this.___PbxBrowserOpera = new DevExpress.XtraEditors.PictureEdit();
			this.___PbxBrowserChrome = new DevExpress.XtraEditors.PictureEdit();
			this.___PbxBrowserFirefox = new DevExpress.XtraEditors.PictureEdit();
			this.___PbxBrowserIE = new DevExpress.XtraEditors.PictureEdit();
			this.___PbxLogo = new System.Windows.Forms.PictureBox();
			this.___HeadlineCtrl = new Commons.GUI.HeadlineControl();
			((System.ComponentModel.ISupportInitialize)(this.___MainBackgroundPanel)).BeginInit();
			this.___MainBackgroundPanel.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.___pbxLover.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.___PbxClose.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.___PbxBuy)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.___FeatureAnonymousMailIcon)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.___FeatureStabilityIcon)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.___FeatureAddressBookIcon)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.___FeatureOutlookImportIcon)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.___FeatureMultipleAccountsIcon)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.___PbxBrowserSafari.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.___PbxBrowserNetscape.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.___PbxBrowserOpera.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.___PbxBrowserChrome.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.___PbxBrowserFirefox.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.___PbxBrowserIE.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.___PbxLogo)).BeginInit();
			this.SuspendLayout();
			this.___MainBackgroundPanel.Anchor = (System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Top) | System.Windows.Forms.AnchorStyles.Bottom;
			this.___MainBackgroundPanel.AppearanceCaption.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
			this.___MainBackgroundPanel.AppearanceCaption.Options.UseFont = true;
			this.___MainBackgroundPanel.Controls.Add(this.___lblForTitleText);
			this.___MainBackgroundPanel.Controls.Add(this.___pbxLover);
			this.___MainBackgroundPanel.Controls.Add(this.___PbxClose);
			this.___MainBackgroundPanel.Controls.Add(this.___lblLoverName);
			this.___MainBackgroundPanel.Controls.Add(this.___LblCaption);
			this.___MainBackgroundPanel.Controls.Add(this.___PbxBuy);
			this.___MainBackgroundPanel.Controls.Add(this.___FullBtnBuy);
			this.___MainBackgroundPanel.Controls.Add(this.___FullGuiDescLbl);
			this.___MainBackgroundPanel.Controls.Add(this.___LblDownloadLink);
			this.___MainBackgroundPanel.Controls.Add(this.___FullGuiDescLbl2);
			this.___MainBackgroundPanel.Controls.Add(this.___FullGuiDescLbl3);
			this.___MainBackgroundPanel.Controls.Add(this.___FeatureAnonymousMailIcon);
			this.___MainBackgroundPanel.Controls.Add(this.___FeatureStabilityIcon);
			this.___MainBackgroundPanel.Controls.Add(this.___FullGuiDescLbl4);
			this.___MainBackgroundPanel.Controls.Add(this.___FeatureAddressBookIcon);
			this.___MainBackgroundPanel.Controls.Add(this.___FullGuiDescLbl5);
			this.___MainBackgroundPanel.Controls.Add(this.___FeatureOutlookImportIcon);
			this.___MainBackgroundPanel.Controls.Add(this.___FullGuiDescLbl6);
			this.___MainBackgroundPanel.Controls.Add(this.___FeatureMultipleAccountsIcon);
			this.___MainBackgroundPanel.Controls.Add(this.___FullGuiDescLbl1);
			this.___MainBackgroundPanel.Controls.Add(this.___UcOrderControl);
			this.___MainBackgroundPanel.Location = new System.Drawing.Point(12, 53);
			this.___MainBackgroundPanel.Name = "___MainBackgroundPanel";
			this.___MainBackgroundPanel.Size = new System.Drawing.Size(676, 561);
			this.___MainBackgroundPanel.TabIndex = 17;
			this.___MainBackgroundPanel.Text = "NF1695";
			this.___lblForTitleText.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
			this.___lblForTitleText.Appearance.BackColor = System.Drawing.Color.Transparent;
			this.___lblForTitleText.Appearance.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.___lblForTitleText.Appearance.Options.UseBackColor = true;
			this.___lblForTitleText.Appearance.Options.UseFont = true;
			this.___lblForTitleText.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			this.___lblForTitleText.Cursor = System.Windows.Forms.Cursors.Hand;
			this.___lblForTitleText.Location = new System.Drawing.Point(434, 352);
			this.___lblForTitleText.Name = "___lblForTitleText";
			this.___lblForTitleText.Padding = new System.Windows.Forms.Padding(0, 4, 0, 4);
			this.___lblForTitleText.Size = new System.Drawing.Size(229, 24);
			this.___lblForTitleText.TabIndex = 43;
			this.___lblForTitleText.Text = "2015_PUBLIC_ONLINE_PROTECTOR_SECURITY_PACKAGE_08";
			this.___lblForTitleText.Click += new System.EventHandler(this.OpenWebSite_Click);
			this.___pbxLover.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
			this.___pbxLover.Cursor = System.Windows.Forms.Cursors.Hand;
			this.___pbxLover.EditValue = ((object)(componentResourceManager.GetObject("___PbxFull.EditValue")));
			this.___pbxLover.Location = new System.Drawing.Point(431, 370);
			this.___pbxLover.Name = "___PbxFull";
			this.___pbxLover.Padding = new System.Windows.Forms.Padding(15, 0, 15, 0);
			this.___pbxLover.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
			this.___pbxLover.Properties.Appearance.Options.UseBackColor = true;
			this.___pbxLover.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
			this.___pbxLover.Properties.ShowMenu = false;
			this.___pbxLover.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze;
			this.___pbxLover.Size = new System.Drawing.Size(229, 139);
			this.___pbxLover.TabIndex = 42;
			this.___pbxLover.Visible = false;
			this.___pbxLover.Click += new System.EventHandler(this.OpenWebSite_Click);
			this.___PbxClose.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
			this.___PbxClose.Cursor = System.Windows.Forms.Cursors.Hand;
			this.___PbxClose.EditValue = ((object)(componentResourceManager.GetObject("___PbxClose.EditValue")));
			this.___PbxClose.Location = new System.Drawing.Point(426, 523);
			this.___PbxClose.Name = "___PbxClose";
			this.___PbxClose.Padding = new System.Windows.Forms.Padding(15, 0, 15, 0);
			this.___PbxClose.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
			this.___PbxClose.Properties.Appearance.Options.UseBackColor = true;
			this.___PbxClose.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
			this.___PbxClose.Properties.ShowMenu = false;
			this.___PbxClose.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze;
			this.___PbxClose.Size = new System.Drawing.Size(35, 33);
			this.___PbxClose.TabIndex = 40;
			this.___PbxClose.Click += new System.EventHandler(this.Close_Click);
			this.___lblLoverName.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
			this.___lblLoverName.Appearance.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.___lblLoverName.Appearance.Options.UseFont = true;
			this.___lblLoverName.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			this.___lblLoverName.Cursor = System.Windows.Forms.Cursors.Hand;
			this.___lblLoverName.Location = new System.Drawing.Point(462, 528);
			this.___lblLoverName.Name = "___lblLoverName";
			this.___lblLoverName.Padding = new System.Windows.Forms.Padding(0, 4, 0, 4);
			this.___lblLoverName.Size = new System.Drawing.Size(209, 24);
			this.___lblLoverName.TabIndex = 41;
			this.___lblLoverName.Text = "2013_FULL_VERSION_LOVER_NAME_03";
			this.___lblLoverName.Click += new System.EventHandler(this.Close_Click);
			this.___LblCaption.Anchor = (System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right;
			this.___LblCaption.Appearance.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.___LblCaption.Appearance.ForeColor = System.Drawing.Color.Red;
			this.___LblCaption.Appearance.Options.UseFont = true;
			this.___LblCaption.Appearance.Options.UseForeColor = true;
			this.___LblCaption.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			this.___LblCaption.Cursor = System.Windows.Forms.Cursors.Hand;
			this.___LblCaption.Location = new System.Drawing.Point(74, 332);
			this.___LblCaption.Name = "___LblDownloadLink";
			this.___LblCaption.Padding = new System.Windows.Forms.Padding(0, 4, 0, 4);
			this.___LblCaption.Size = new System.Drawing.Size(129, 24);
			this.___LblCaption.TabIndex = 40;
			this.___LblCaption.Text = "NF160_ __NF158__";
			this.___PbxBuy.Cursor = System.Windows.Forms.Cursors.Hand;
			this.___PbxBuy.Image = (System.Drawing.Image)componentResourceManager.GetObject("___PbxBuy.Image");
			this.___PbxBuy.Location = new System.Drawing.Point(19, 336);
			this.___PbxBuy.Name = "___PbxBuy";
			this.___PbxBuy.Size = new System.Drawing.Size(40, 40);
			this.___PbxBuy.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
			this.___PbxBuy.TabIndex = 38;
			this.___PbxBuy.TabStop = false;
			this.___PbxBuy.Click += new System.EventHandler(this.OpenWebSite_Click);
			this.___FullBtnBuy.Anchor = (System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right;
			this.___FullBtnBuy.Enabled = false;
			this.___FullBtnBuy.Location = new System.Drawing.Point(5, 252);
			this.___FullBtnBuy.Name = "___FullBtnBuy";
			this.___FullBtnBuy.Size = new System.Drawing.Size(666, 10);
			this.___FullBtnBuy.TabIndex = 37;
			this.___FullGuiDescLbl.Anchor = (System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right;
			this.___FullGuiDescLbl.Appearance.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
			this.___FullGuiDescLbl.Appearance.Options.UseFont = true;
			this.___FullGuiDescLbl.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			this.___FullGuiDescLbl.Location = new System.Drawing.Point(15, 38);
			this.___FullGuiDescLbl.Name = "___FullGuiDescLbl";
			this.___FullGuiDescLbl.Size = new System.Drawing.Size(607, 16);
			this.___FullGuiDescLbl.TabIndex = 36;
			this.___FullGuiDescLbl.Text = "NF149";
			this.___LblDownloadLink.Anchor = (System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right;
			this.___LblDownloadLink.Appearance.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75f, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, 0);
			this.___LblDownloadLink.Appearance.ForeColor = System.Drawing.Color.Blue;
			this.___LblDownloadLink.Appearance.Options.UseFont = true;
			this.___LblDownloadLink.Appearance.Options.UseForeColor = true;
			this.___LblDownloadLink.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			this.___LblDownloadLink.Cursor = System.Windows.Forms.Cursors.Hand;
			this.___LblDownloadLink.Location = new System.Drawing.Point(74, 352);
			this.___LblDownloadLink.Name = "___FullGuiDescLbl1";
			this.___LblDownloadLink.Padding = new System.Windows.Forms.Padding(0, 4, 0, 4);
			this.___LblDownloadLink.Size = new System.Drawing.Size(351, 24);
			this.___LblDownloadLink.TabIndex = 35;
			this.___LblDownloadLink.Text = "NF151";
			this.___LblDownloadLink.Click += new System.EventHandler(this.OpenWebSite_Click);
			this.___FullGuiDescLbl2.Anchor = (System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right;
			this.___FullGuiDescLbl2.Appearance.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75f, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0);
			this.___FullGuiDescLbl2.Appearance.Options.UseFont = true;
			this.___FullGuiDescLbl2.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			this.___FullGuiDescLbl2.Location = new System.Drawing.Point(15, 306);
			this.___FullGuiDescLbl2.Name = "___FullGuiDescLbl2";
			this.___FullGuiDescLbl2.Size = new System.Drawing.Size(551, 16);
			this.___FullGuiDescLbl2.TabIndex = 34;
			this.___FullGuiDescLbl2.Text = "NF153";
			this.___FullGuiDescLbl3.Anchor = (System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right;
			this.___FullGuiDescLbl3.Appearance.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.___FullGuiDescLbl3.Appearance.Options.UseFont = true;
			this.___FullGuiDescLbl3.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			this.___FullGuiDescLbl3.Location = new System.Drawing.Point(53, 208);
			this.___FullGuiDescLbl3.Name = "___FullGuiDescLbl3";
			this.___FullGuiDescLbl3.Padding = new System.Windows.Forms.Padding(0, 4, 0, 4);
			this.___FullGuiDescLbl3.Size = new System.Drawing.Size(605, 24);
			this.___FullGuiDescLbl3.TabIndex = 33;
			this.___FullGuiDescLbl3.Text = "NF104";
			this.___FeatureAnonymousMailIcon.Image = (System.Drawing.Image)componentResourceManager.GetObject("___FeatureAnonymousMailIcon.Image");
			this.___FeatureAnonymousMailIcon.Location = new System.Drawing.Point(15, 208);
			this.___FeatureAnonymousMailIcon.Name = "___FeatureAnonymousMailIcon";
			this.___FeatureAnonymousMailIcon.Padding = new System.Windows.Forms.Padding(0, 0, 0, 6);
			this.___FeatureAnonymousMailIcon.Size = new System.Drawing.Size(24, 30);
			this.___FeatureAnonymousMailIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
			this.___FeatureAnonymousMailIcon.TabIndex = 32;
			this.___FeatureAnonymousMailIcon.TabStop = false;
			this.___FeatureStabilityIcon.Image = (System.Drawing.Image)componentResourceManager.GetObject("___FeatureStabilityIcon.Image");
			this.___FeatureStabilityIcon.Location = new System.Drawing.Point(15, 136);
			this.___FeatureStabilityIcon.Name = "___FeatureStabilityIcon";
			this.___FeatureStabilityIcon.Padding = new System.Windows.Forms.Padding(0, 0, 0, 6);
			this.___FeatureStabilityIcon.Size = new System.Drawing.Size(24, 30);
			this.___FeatureStabilityIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
			this.___FeatureStabilityIcon.TabIndex = 31;
			this.___FeatureStabilityIcon.TabStop = false;
			this.___FullGuiDescLbl4.Anchor = (System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right;
			this.___FullGuiDescLbl4.Appearance.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.___FullGuiDescLbl4.Appearance.Options.UseFont = true;
			this.___FullGuiDescLbl4.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			this.___FullGuiDescLbl4.Location = new System.Drawing.Point(53, 172);
			this.___FullGuiDescLbl4.Name = "___FullGuiDescLbl4";
			this.___FullGuiDescLbl4.Padding = new System.Windows.Forms.Padding(0, 4, 0, 4);
			this.___FullGuiDescLbl4.Size = new System.Drawing.Size(605, 24);
			this.___FullGuiDescLbl4.TabIndex = 28;
			this.___FullGuiDescLbl4.Text = "NF142";
			this.___FeatureAddressBookIcon.Image = (System.Drawing.Image)componentResourceManager.GetObject("___FeatureAddressBookIcon.Image");
			this.___FeatureAddressBookIcon.Location = new System.Drawing.Point(15, 172);
			this.___FeatureAddressBookIcon.Name = "___FeatureAddressBookIcon";
			this.___FeatureAddressBookIcon.Padding = new System.Windows.Forms.Padding(0, 0, 0, 6);
			this.___FeatureAddressBookIcon.Size = new System.Drawing.Size(24, 30);
			this.___FeatureAddressBookIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
			this.___FeatureAddressBookIcon.TabIndex = 27;
			this.___FeatureAddressBookIcon.TabStop = false;
			this.___FullGuiDescLbl5.Anchor = (System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right;
			this.___FullGuiDescLbl5.Appearance.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.___FullGuiDescLbl5.Appearance.Options.UseFont = true;
			this.___FullGuiDescLbl5.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			this.___FullGuiDescLbl5.Location = new System.Drawing.Point(53, 100);
			this.___FullGuiDescLbl5.Name = "___FullGuiDescLbl5";
			this.___FullGuiDescLbl5.Padding = new System.Windows.Forms.Padding(0, 4, 0, 4);
			this.___FullGuiDescLbl5.Size = new System.Drawing.Size(605, 24);
			this.___FullGuiDescLbl5.TabIndex = 26;
			this.___FullGuiDescLbl5.Text = "NF125";
			this.___FeatureOutlookImportIcon.Image = (System.Drawing.Image)componentResourceManager.GetObject("___FeatureOutlookImportIcon.Image");
			this.___FeatureOutlookImportIcon.Location = new System.Drawing.Point(15, 100);
			this.___FeatureOutlookImportIcon.Name = "___FeatureOutlookImportIcon";
			this.___FeatureOutlookImportIcon.Padding = new System.Windows.Forms.Padding(0, 0, 0, 6);
			this.___FeatureOutlookImportIcon.Size = new System.Drawing.Size(24, 30);
			this.___FeatureOutlookImportIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
			this.___FeatureOutlookImportIcon.TabIndex = 25;
			this.___FeatureOutlookImportIcon.TabStop = false;
			this.___FullGuiDescLbl6.Anchor = (System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right;
			this.___FullGuiDescLbl6.Appearance.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.___FullGuiDescLbl6.Appearance.Options.UseFont = true;
			this.___FullGuiDescLbl6.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			this.___FullGuiDescLbl6.Location = new System.Drawing.Point(53, 136);
			this.___FullGuiDescLbl6.Name = "___FullGuiDescLbl6";
			this.___FullGuiDescLbl6.Padding = new System.Windows.Forms.Padding(0, 4, 0, 4);
			this.___FullGuiDescLbl6.Size = new System.Drawing.Size(605, 24);
			this.___FullGuiDescLbl6.TabIndex = 23;
			this.___FullGuiDescLbl6.Text = "NF113";
			this.___FeatureMultipleAccountsIcon.Image = (System.Drawing.Image)componentResourceManager.GetObject("___FeatureMultipleAccountsIcon.Image");
			this.___FeatureMultipleAccountsIcon.Location = new System.Drawing.Point(15, 64);
			this.___FeatureMultipleAccountsIcon.Name = "___FeatureMultipleAccountsIcon";
			this.___FeatureMultipleAccountsIcon.Padding = new System.Windows.Forms.Padding(0, 0, 0, 6);
			this.___FeatureMultipleAccountsIcon.Size = new System.Drawing.Size(24, 30);
			this.___FeatureMultipleAccountsIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
			this.___FeatureMultipleAccountsIcon.TabIndex = 18;
			this.___FeatureMultipleAccountsIcon.TabStop = false;
			this.___FullGuiDescLbl1.Anchor = (System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right;
			this.___FullGuiDescLbl1.Appearance.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75f, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
			this.___FullGuiDescLbl1.Appearance.Options.UseFont = true;
			this.___FullGuiDescLbl1.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			this.___FullGuiDescLbl1.Location = new System.Drawing.Point(53, 64);
			this.___FullGuiDescLbl1.Name = "___FullGuiDescLbl1";
			this.___FullGuiDescLbl1.Padding = new System.Windows.Forms.Padding(0, 4, 0, 4);
			this.___FullGuiDescLbl1.Size = new System.Drawing.Size(605, 24);
			this.___FullGuiDescLbl1.TabIndex = 0;
			this.___FullGuiDescLbl1.Text = "NF129";
			this.___UcOrderControl.Location = new System.Drawing.Point(5, 382);
			this.___UcOrderControl.Name = "___UcOrderControl";
			this.___UcOrderControl.Size = new System.Drawing.Size(389, 127);
			this.___UcOrderControl.TabIndex = 39;
			this.___DefaultLookAndFeelComponent.LookAndFeel.SkinName = "Lilian";
			this.___PbxBrowserSafari.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
			this.___PbxBrowserSafari.EditValue = (object)Resources.Safari_small;
			this.___PbxBrowserSafari.Enabled = false;
			this.___PbxBrowserSafari.Location = new System.Drawing.Point(639, 620);
			this.___PbxBrowserSafari.Name = "___pbxLover";
			this.___PbxBrowserSafari.Padding = new System.Windows.Forms.Padding(15, 0, 15, 0);
			this.___PbxBrowserSafari.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
			this.___PbxBrowserSafari.Properties.Appearance.Options.UseBackColor = true;
			this.___PbxBrowserSafari.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
			this.___PbxBrowserSafari.Properties.ShowMenu = false;
			this.___PbxBrowserSafari.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze;
			this.___PbxBrowserSafari.Size = new System.Drawing.Size(49, 43);
			this.___PbxBrowserSafari.TabIndex = 39;
			this.___PbxBrowserNetscape.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
			this.___PbxBrowserNetscape.EditValue = (object)Resources.Netscape_small;
			this.___PbxBrowserNetscape.Enabled = false;
			this.___PbxBrowserNetscape.Location = new System.Drawing.Point(584, 620);
			this.___PbxBrowserNetscape.Name = "___PbxBrowserOpera";
			this.___PbxBrowserNetscape.Padding = new System.Windows.Forms.Padding(15, 0, 15, 0);
			this.___PbxBrowserNetscape.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
			this.___PbxBrowserNetscape.Properties.Appearance.Options.UseBackColor = true;
			this.___PbxBrowserNetscape.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
			this.___PbxBrowserNetscape.Properties.ShowMenu = false;
			this.___PbxBrowserNetscape.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze;
			this.___PbxBrowserNetscape.Size = new System.Drawing.Size(49, 43);
			this.___PbxBrowserNetscape.TabIndex = 38;
			this.___PbxBrowserOpera.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
			this.___PbxBrowserOpera.EditValue = (object)Resources.Opera_small;
			this.___PbxBrowserOpera.Enabled = false;
			this.___PbxBrowserOpera.Location = new System.Drawing.Point(529, 620);
			this.___PbxBrowserOpera.Name = "___PbxBrowserChrome";
			this.___PbxBrowserOpera.Padding = new System.Windows.Forms.Padding(15, 0, 15, 0);
			this.___PbxBrowserOpera.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
			this.___PbxBrowserOpera.Properties.Appearance.Options.UseBackColor = true;
			this.___PbxBrowserOpera.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
			this.___PbxBrowserOpera.Properties.ShowMenu = false;
			this.___PbxBrowserOpera.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze;
			this.___PbxBrowserOpera.Size = new System.Drawing.Size(49, 43);
			this.___PbxBrowserOpera.TabIndex = 37;
			this.___PbxBrowserChrome.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
			this.___PbxBrowserChrome.EditValue = (object)Resources.Chrome_small;
			this.___PbxBrowserChrome.Enabled = false;
			this.___PbxBrowserChrome.Location = new System.Drawing.Point(474, 620);
			this.___PbxBrowserChrome.Name = "___PbxBrowserFirefox";
			this.___PbxBrowserChrome.Padding = new System.Windows.Forms.Padding(15, 0, 15, 0);
			this.___PbxBrowserChrome.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
			this.___PbxBrowserChrome.Properties.Appearance.Options.UseBackColor = true;
			this.___PbxBrowserChrome.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
			this.___PbxBrowserChrome.Properties.ShowMenu = false;
			this.___PbxBrowserChrome.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze;
			this.___PbxBrowserChrome.Size = new System.Drawing.Size(49, 43);
			this.___PbxBrowserChrome.TabIndex = 36;
			this.___PbxBrowserFirefox.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
			this.___PbxBrowserFirefox.EditValue = (object)Resources.Firefox_small;
			this.___PbxBrowserFirefox.Enabled = false;
			this.___PbxBrowserFirefox.Location = new System.Drawing.Point(419, 620);
			this.___PbxBrowserFirefox.Name = "___PbxBrowserMozilla";
			this.___PbxBrowserFirefox.Padding = new System.Windows.Forms.Padding(15, 0, 15, 0);
			this.___PbxBrowserFirefox.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
			this.___PbxBrowserFirefox.Properties.Appearance.Options.UseBackColor = true;
			this.___PbxBrowserFirefox.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
			this.___PbxBrowserFirefox.Properties.ShowMenu = false;
			this.___PbxBrowserFirefox.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze;
			this.___PbxBrowserFirefox.Size = new System.Drawing.Size(49, 43);
			this.___PbxBrowserFirefox.TabIndex = 35;
			this.___PbxBrowserIE.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right;
			this.___PbxBrowserIE.EditValue = (object)Resources.IE_small;
			this.___PbxBrowserIE.Enabled = false;
			this.___PbxBrowserIE.Location = new System.Drawing.Point(364, 620);
			this.___PbxBrowserIE.Name = "___PbxBrowserIE";
			this.___PbxBrowserIE.Padding = new System.Windows.Forms.Padding(15, 0, 15, 0);
			this.___PbxBrowserIE.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
			this.___PbxBrowserIE.Properties.Appearance.Options.UseBackColor = true;
			this.___PbxBrowserIE.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
			this.___PbxBrowserIE.Properties.ShowMenu = false;
			this.___PbxBrowserIE.Properties.SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Squeeze;
			this.___PbxBrowserIE.Size = new System.Drawing.Size(49, 43);
			this.___PbxBrowserIE.TabIndex = 34;
			this.___PbxLogo.Anchor = System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left;
			this.___PbxLogo.Cursor = System.Windows.Forms.Cursors.Hand;
			this.___PbxLogo.Image = (System.Drawing.Image)componentResourceManager.GetObject("___PbxOpera.Image");
			this.___PbxLogo.Location = new System.Drawing.Point(12, 620);
			this.___PbxLogo.Name = "___PbxOpera";
			this.___PbxLogo.Padding = new System.Windows.Forms.Padding(10, 0, 10, 0);
			this.___PbxLogo.Size = new System.Drawing.Size(60, 40);
			this.___PbxLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize;
			this.___PbxLogo.TabIndex = 18;
			this.___PbxLogo.TabStop = false;
			this.___PbxLogo.Click += new System.EventHandler(this.OpenWebSite_Click);
			this.___HeadlineCtrl.Appearance.BackColor = System.Drawing.Color.Transparent;
			this.___HeadlineCtrl.Appearance.Options.UseBackColor = true;
			this.___HeadlineCtrl.Dock = System.Windows.Forms.DockStyle.Top;
			this.___HeadlineCtrl.HeadlineText = "NF147";
			this.___HeadlineCtrl.Image = (System.Drawing.Image)componentResourceManager.GetObject("___HeadlineCtrl.Image");
			this.___HeadlineCtrl.Location = new System.Drawing.Point(0, 0);
			this.___HeadlineCtrl.Name = "___HeadlineCtrl";
			this.___HeadlineCtrl.Size = new System.Drawing.Size(700, 47);
			this.___HeadlineCtrl.TabIndex = 9;
			base.AutoScaleDimensions = new System.Drawing.SizeF(6f, 13f);
			base.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			base.ClientSize = new System.Drawing.Size(700, 685);
			base.Controls.Add(this.___PbxBrowserSafari);
			base.Controls.Add(this.___PbxBrowserNetscape);
			base.Controls.Add(this.___PbxBrowserOpera);
			base.Controls.Add(this.___PbxBrowserChrome);
			base.Controls.Add(this.___PbxBrowserFirefox);
			base.Controls.Add(this.___PbxBrowserIE);
			base.Controls.Add(this.___PbxLogo);
			base.Controls.Add(this.___MainBackgroundPanel);
			base.Controls.Add(this.___HeadlineCtrl);
			base.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			base.Icon = (System.Drawing.Icon)componentResourceManager.GetObject("$this.Icon");
			base.MaximizeBox = false;
			base.MinimizeBox = false;
			base.Name = "GetFullFromLiteForm";
			base.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "GetFullFromLiteForm";
			((System.ComponentModel.ISupportInitialize)(this.___MainBackgroundPanel)).EndInit();
			this.___MainBackgroundPanel.ResumeLayout(false);
			this.___MainBackgroundPanel.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.___pbxLover.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.___PbxClose.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.___PbxBuy)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.___FeatureAnonymousMailIcon)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.___FeatureStabilityIcon)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.___FeatureAddressBookIcon)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.___FeatureOutlookImportIcon)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.___FeatureMultipleAccountsIcon)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.___PbxBrowserSafari.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.___PbxBrowserNetscape.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.___PbxBrowserOpera.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.___PbxBrowserChrome.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.___PbxBrowserFirefox.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.___PbxBrowserIE.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.___PbxLogo)).EndInit();
			base.ResumeLayout(false);
			base.PerformLayout();
		}
	}
}
