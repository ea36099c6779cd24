using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using AbFlexTrans;
using DalsaBex.Controls;
using DalsaBex.Controls.Benefits;
using DalsaBex.Controls.Links;
using DalsaBex.Controls.RemainingTime;
using DalsaBex.Helper;
using AbSettingsKeeper;

namespace DalsaBex.Controls {
	/// <summary>
	/// This control is intended to be used to show an upgrade section in the program.
	/// It can display a TitleControl that shows an icon and a program title with price, a SmallLink that leads to the homepage, a section that displays the address,
	/// the remaining time of the program, a list of benefits this program has with upgrade and a big command link that takes the user to the buy-url when clicked
	/// </summary>
	public class UpgradeControl : UserControl {

		/// <summary>
		/// Raised with the requested height each time SetHeight runs. The constructor's own
		/// shrinking happens before anyone can subscribe, so subscribers only see later changes.
		/// </summary>
		public delegate void HeightChangedDelegate(int height);
		public event HeightChangedDelegate heightChanged;

		/// <summary>
		/// Designer positions, captured before anything is moved, so the benefit list and small
		/// link can later be put back where they started.
		/// </summary>
		private Point benefitListLocation;
		private Point smallLinkLocation;

		#region Getter and Setter
		public TitleControl TitleControl {
			get { return titleControl1; }
			set { titleControl1 = value; }
		}

		public AddressControl AddressControl {
			get { return addressControl1; }
			set { addressControl1 = value; }
		}

		public SmallLink SmallLink {
			get { return smallLink1; }
			set { smallLink1 = value; }
		}

		public BigCommandLink BigCommandLink {
			get { return bigCommandLink1; }
			set { bigCommandLink1 = value; }
		}

		public RemainingTimeControl RemainingTimeControl {
			get { return remainingTimeControl1; }
			set { remainingTimeControl1 = value; }
		}

		public BenefitListControl BenefitListControl {
			get { return benefitListControl1; }
			set { benefitListControl1 = value; }
		}
		#endregion
		#region attributes

		private LanguageInfo languageInfo;

		private bool showAddressControl;
		public bool ShowAddressControl {
			get { return this.showAddressControl; }
			set {
				// Hiding the address control moves the small link up into its spot. Showing it
				// puts the link back below it at the designer position (504,186), since the
				// address box ends at 31 + 149 = 180.
				smallLink1.Location = value ? smallLinkLocation : addressControl1.Location;
				addressControl1.Visible = showAddressControl = value;
			}
		}

		private bool showRemainingControl;

		#endregion

		/// <summary>
		/// The Constructor is initializing the control with a default language and price
		/// </summary>
		public UpgradeControl() : this(new LanguageInfo(), "12,99 €") { }

		/// <summary>
		/// Constructor that initializes the components and sets the given language and fullPrice
		/// </summary>
		/// <param name="language">The language info you want to set at first</param>
		/// <param name="fullPrice">The full price you want to set at first</param>
		public UpgradeControl(LanguageInfo language, string fullPrice) {
			InitializeComponent();

			// Must run before any relocation, or the restored positions would be wrong.
			benefitListLocation = benefitListControl1.Location;
			smallLinkLocation = smallLink1.Location;

			//set height of control to minimum
			SetHeight(this.Height - benefitListControl1.FullHeight);
			// The list is emptied only after its FullHeight has been subtracted.
			benefitListControl1.Clear();

			SetHeight(this.Height - remainingTimeControl1.Height);

			// Also decides address visibility and small link position through
			// AutoShowAdressControl.
			Localise(language, fullPrice);
		}

		#region Methods

		/// <summary>
		/// Checks if the given language is German and sets ShowAddressContol to true, if it is the case
		/// </summary>
		public void AutoShowAdressControl() {
			// Shown only for German; any other language hides it and moves the small link up.
			this.ShowAddressControl = LanguageHelper.IsGerman(languageInfo);
		}

		/// <summary>
		/// Sets the Language of this instance
		/// </summary>
		/// <param name="languageInfo">LanguageInfo to set</param>
		public void SetLanguage(LanguageInfo languageInfo) {
			this.languageInfo = languageInfo;
		}

		/// <summary>
		/// Localises all texts for this control and its childs
		/// </summary>
		/// <param name="languageInfo">LanguageInfo to derive texts from</param>
		/// <param name="fullPrice">Full price to show</param>
		public void Localise(LanguageInfo languageInfo, string fullPrice) {
			this.SetLanguage(languageInfo);

			// The header label and the control's Text get the same entry, with fullPrice passed to
			// it as an argument.
			this.lblBuyHead.Text = this.Text = languageInfo.GetEntry("AbCore.DalsaBex.Controls.UpgradeControl.lblBuyHead", fullPrice);
			this.titleControl1.Localise(languageInfo, fullPrice);
			this.smallLink1.Localise(languageInfo);
			this.bigCommandLink1.Localise(languageInfo, fullPrice);
			// Each call resets ShowAddressControl, so a value set by hand before re-localising is
			// overwritten.
			AutoShowAdressControl();
		}

		/// <summary>
		/// Sets the URL of the big comand link.
		/// This URL will be called when the command link is clicked.
		/// </summary>
		/// <param name="url">URL to call</param>
		public void SetBigCommandLinkURL(string url) {
			bigCommandLink1.URL = url;
		}

		/// <summary>
		/// Adds a list of benefits to the benefit list
		/// </summary>
		/// <param name="benefits">The benefits to add</param>
		public void AddBenefits(IEnumerable<string> benefits) {
			// Uses the language stored by Localise, which the constructor always calls first.
			this.benefitListControl1.Localise(languageInfo);
			this.benefitListControl1.AddRange(benefits);
			AddHeight(this.benefitListControl1.FullHeight);
			this.benefitListControl1.Visible = true;

			//if there is no remaining time control, the benefit list takes its place
			if (this.showRemainingControl == false) {
				this.benefitListControl1.Location = this.remainingTimeControl1.Location;
			}
		}

		/// <summary>
		/// Adds a RemainingTimeControl, that can be filled with all information given and enabled
		/// </summary>
		/// <param name="programUsableFor">Remaining usage period of the program</param>
		/// <param name="settingsKeeper">SettingsKeeper to save the first run</param>
		public void AddRemainingTime(TimeSpan programUsableFor, SettingsKeeper settingsKeeper) {
			// Set before anything else, because AddBenefits reads this flag to pick the list
			// position.
			this.showRemainingControl = true;

			this.remainingTimeControl1.Localise(this.languageInfo);
			this.remainingTimeControl1.SetRemainingTime(programUsableFor, settingsKeeper, languageInfo);

			AddHeight(this.remainingTimeControl1.Height);
			this.remainingTimeControl1.Visible = true;

			//if there already is a benefit control, make space for the remaining time title
			this.benefitListControl1.Location = this.benefitListLocation;
		}

		/// <summary>
		/// Adds a SmallLink, with a link to the given URL and shows it
		/// </summary>
		/// <param name="url">URL to call when the control is clicked</param>
		public void AddSmallLink(string url) {
			smallLink1.URL = url;
			smallLink1.Visible = true;

			//address control is right above small link. If it is shown, place the link a little bit further down
			this.smallLink1.Location = this.ShowAddressControl ? smallLinkLocation : this.addressControl1.Location;
		}

		/// <summary>
		/// Increase this controls height by the given amount
		/// </summary>
		/// <param name="addHeight">Value to add the control height</param>
		public void AddHeight(int addHeight) {
			// No bounds check; a negative value shrinks the control.
			SetHeight(this.Height + addHeight);
		}

		//Setter for height
		private void SetHeight(int height) {
			// The event gets the requested value, which can differ from Height if Windows Forms
			// clamps it to MinimumSize or MaximumSize.
			this.Height = height;
			if(heightChanged != null) {
				heightChanged(height);
			}
		}
		#endregion

		#region Designer
		private IContainer components;
		private TitleControl titleControl1;
		private AddressControl addressControl1;
		private SmallLink smallLink1;
		private BigCommandLink bigCommandLink1;
		private RemainingTimeControl remainingTimeControl1;
		private BenefitListControl benefitListControl1;
		private DevExpress.XtraEditors.LabelControl lblBuyHead;

		protected override void Dispose(bool disposing) {
			if (disposing && components != null) {
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		private void InitializeComponent() {
			ComponentResourceManager resources = new global::DalsaBex.Properties.BlankResources(typeof(UpgradeControl));
			this.lblBuyHead = new DevExpress.XtraEditors.LabelControl();
			this.benefitListControl1 = new BenefitListControl();
			this.remainingTimeControl1 = new RemainingTimeControl();
			this.bigCommandLink1 = new BigCommandLink();
			this.smallLink1 = new SmallLink();
			this.addressControl1 = new AddressControl();
			this.titleControl1 = new TitleControl();
			this.SuspendLayout();
			// 
			// lblBuyHead
			// 
			this.lblBuyHead.Appearance.Font = new Font("Tahoma", 9.75F, FontStyle.Bold, GraphicsUnit.Point, ((byte)(0)));
			this.lblBuyHead.Appearance.Options.UseFont = true;
			this.lblBuyHead.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
			this.lblBuyHead.Location = new Point(36, 125);
			this.lblBuyHead.Name = "lblBuyHead";
			this.lblBuyHead.Size = new Size(442, 16);
			this.lblBuyHead.TabIndex = 69;
			this.lblBuyHead.Text = "Vollversion kaufen für nur 29,95€";
			// 
			// benefitListControl1
			// 
			this.benefitListControl1.Appearance.BackColor = Color.White;
			this.benefitListControl1.Appearance.Options.UseBackColor = true;
			this.benefitListControl1.Location = new Point(36, 323);
			this.benefitListControl1.LookAndFeel.SkinName = "Money Twins";
			this.benefitListControl1.LookAndFeel.UseDefaultLookAndFeel = false;
			this.benefitListControl1.LookAndFeel.UseWindowsXPTheme = true;
			this.benefitListControl1.Name = "benefitListControl1";
			this.benefitListControl1.Size = new Size(691, 124);
			this.benefitListControl1.TabIndex = 5;
			this.benefitListControl1.Visible = false;
			// 
			// remainingTimeControl1
			// 
			this.remainingTimeControl1.Appearance.BackColor = Color.White;
			this.remainingTimeControl1.Appearance.Options.UseBackColor = true;
			this.remainingTimeControl1.Location = new Point(36, 244);
			this.remainingTimeControl1.LookAndFeel.UseDefaultLookAndFeel = false;
			this.remainingTimeControl1.LookAndFeel.UseWindowsXPTheme = true;
			this.remainingTimeControl1.Name = "remainingTimeControl1";
			this.remainingTimeControl1.Size = new Size(691, 73);
			this.remainingTimeControl1.TabIndex = 4;
			this.remainingTimeControl1.Visible = false;
			// 
			// bigCommandLink1
			// 
			this.bigCommandLink1.BackColor = Color.White;
			this.bigCommandLink1.LinkDescription = "";
			this.bigCommandLink1.LinkText = "";
			this.bigCommandLink1.Location = new Point(36, 147);
			this.bigCommandLink1.Name = "bigCommandLink1";
			this.bigCommandLink1.Size = new Size(442, 91);
			this.bigCommandLink1.TabIndex = 3;
			this.bigCommandLink1.URL = "obrotia.de";
			// 
			// smallLink1
			// 
			this.smallLink1.BackColor = Color.White;
			this.smallLink1.LinkText = "";
			this.smallLink1.Location = new Point(504, 186);
			this.smallLink1.Name = "smallLink1";
			this.smallLink1.Size = new Size(255, 54);
			this.smallLink1.TabIndex = 2;
			this.smallLink1.URL = null;
			this.smallLink1.Visible = false;
			// 
			// addressControl1
			// 
			this.addressControl1.Appearance.BackColor = Color.White;
			this.addressControl1.Appearance.Options.UseBackColor = true;
			this.addressControl1.Location = new Point(517, 31);
			this.addressControl1.LookAndFeel.UseDefaultLookAndFeel = false;
			this.addressControl1.LookAndFeel.UseWindowsXPTheme = true;
			this.addressControl1.Name = "addressControl1";
			this.addressControl1.Size = new Size(242, 149);
			this.addressControl1.TabIndex = 1;
			this.addressControl1.Visible = false;
			// 
			// titleControl1
			// 
			this.titleControl1.BackColor = Color.White;
			this.titleControl1.Location = new Point(22, 20);
			this.titleControl1.Logo = ((Image)(resources.GetObject("titleControl1.Logo")));
			this.titleControl1.Name = "titleControl1";
			this.titleControl1.ProgramName = "TestProgram";
			this.titleControl1.Size = new Size(352, 78);
			this.titleControl1.TabIndex = 0;
			this.titleControl1.Title = "Vollversion kaufen für 29,94€";
			// 
			// UpgradeControl
			// 
			this.AutoScaleDimensions = new SizeF(6F, 13F);
			this.AutoScaleMode = AutoScaleMode.Font;
			this.BackColor = Color.White;
			this.Controls.Add(this.lblBuyHead);
			this.Controls.Add(this.benefitListControl1);
			this.Controls.Add(this.remainingTimeControl1);
			this.Controls.Add(this.bigCommandLink1);
			this.Controls.Add(this.smallLink1);
			this.Controls.Add(this.addressControl1);
			this.Controls.Add(this.titleControl1);
			this.Name = "UpgradeControl";
			this.Size = new Size(759, 456);
			this.ResumeLayout(false);
		}
		#endregion
	}
}
