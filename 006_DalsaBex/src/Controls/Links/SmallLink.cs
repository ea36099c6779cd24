using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using AbCommons.Internet;
using AbFlexTrans;

namespace DalsaBex.Controls.Links {
	/// <summary>
	/// This control displays a link that leads to a url when it is clicked
	/// </summary>
	public class SmallLink : UserControl {
		#region getter and setter
		private string url;
		/// <summary>
		/// Read only when the link is clicked.
		/// </summary>
		public string URL {
			get { return this.url; }
			set { this.url = value; }
		}

		public string LinkText {
			get { return linkBuyOnline.Text; }
			set { this.linkBuyOnline.Text = value; }
		}
		#endregion
		#region attributes

		private LanguageInfo language;
		#endregion

		/// <summary>
		/// Constructor that initializes all components and sets the link to the specified obrotia home page
		/// </summary>
		public SmallLink() : this("obrotia.de", new LanguageInfo()) { }

		/// <summary>
		/// Constructor that initializes all components and sets the link to the given value
		/// </summary>
		/// <param name="url">Url to link to</param>
		/// <param name="languageInfo">LanguageInfo to get the texts from</param>
		public SmallLink(string url, LanguageInfo languageInfo) {
			// Must come first, because Localise writes to linkBuyOnline, which it creates.
			InitializeComponent();
			this.BackColor = System.Drawing.Color.White;
			this.url = url;

			// The default constructor passes a fresh LanguageInfo, so the text is always localised
			// once.
			Localise(languageInfo);
		}

		/// <summary>
		/// Sets the Language of this instance
		/// </summary>
		/// <param name="languageInfo">LanguageInfo to set</param>
		public void SetLanguage(LanguageInfo languageInfo) {
			this.language = languageInfo;
		}

		/// <summary>
		/// Localises the link with the current LanguageInfo value
		/// </summary>
		public void Localise() {
			// Uses the language stored by the last SetLanguage or Localise call.
			Localise(language);
		}

		/// <summary>
		/// Localises the link with a given LanguageInfo value
		/// </summary>
		/// <param name="newLanguageInfo">LanguageInfo to derive texts from</param>
		public void Localise(LanguageInfo newLanguageInfo) {
			this.SetLanguage(newLanguageInfo);
			// Changes only the visible text; URL stays as set.
			this.linkBuyOnline.Text = newLanguageInfo.GetEntry("AbCore.DalsaBex.Controls.Links.SmallLink.LinkText");
		}

		/// <summary>
		/// Handles the Click event of the linkBuyOnline control and calls OpenURL with the specified url
		/// </summary>
		private void cmdLnkBuy_Click(object sender, EventArgs e) {
			// Wired to linkBuyOnline.Click in InitializeComponent.
			InternetTools.OpenURL(url);
		}

		#region Designer
		private IContainer components;
		private DevExpress.XtraEditors.LabelControl linkBuyOnline;
		private DevExpress.XtraEditors.PictureEdit pictureEdit3;

		protected override void Dispose(bool disposing) {
			if (disposing && components != null) {
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		private void InitializeComponent() {
			this.linkBuyOnline = new DevExpress.XtraEditors.LabelControl();
			this.pictureEdit3 = new DevExpress.XtraEditors.PictureEdit();
			((ISupportInitialize)(this.pictureEdit3.Properties)).BeginInit();
			this.SuspendLayout();
			// 
			// linkBuyOnline
			// 
			this.linkBuyOnline.Anchor = AnchorStyles.None;
			this.linkBuyOnline.Appearance.Font = new Font("Tahoma", 9.75F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
			this.linkBuyOnline.Appearance.ForeColor = Color.Blue;
			this.linkBuyOnline.Appearance.Options.UseFont = true;
			this.linkBuyOnline.Appearance.Options.UseForeColor = true;
			this.linkBuyOnline.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None;
			this.linkBuyOnline.Cursor = Cursors.Hand;
			this.linkBuyOnline.Location = new Point(63, 18);
			this.linkBuyOnline.Name = "linkBuyOnline";
			this.linkBuyOnline.Size = new Size(136, 16);
			this.linkBuyOnline.TabIndex = 68;
			this.linkBuyOnline.Text = "Jetzt online kaufen";
			this.linkBuyOnline.Click += new EventHandler(this.cmdLnkBuy_Click);
			// 
			// pictureEdit3
			// 
			this.pictureEdit3.Anchor = AnchorStyles.None;
			this.pictureEdit3.Cursor = Cursors.Hand;
			this.pictureEdit3.EditValue = global::DalsaBex.Properties.Resources.Net_02;
			this.pictureEdit3.Location = new Point(3, 0);
			this.pictureEdit3.Name = "pictureEdit3";
			this.pictureEdit3.Properties.Appearance.BackColor = Color.Transparent;
			this.pictureEdit3.Properties.Appearance.Options.UseBackColor = true;
			this.pictureEdit3.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
			this.pictureEdit3.Size = new Size(54, 54);
			this.pictureEdit3.TabIndex = 67;
			// 
			// SmallLink
			// 
			this.AutoScaleDimensions = new SizeF(6F, 13F);
			this.AutoScaleMode = AutoScaleMode.Font;
			this.Controls.Add(this.linkBuyOnline);
			this.Controls.Add(this.pictureEdit3);
			this.Name = "SmallLink";
			this.Size = new Size(208, 54);
			((ISupportInitialize)(this.pictureEdit3.Properties)).EndInit();
			this.ResumeLayout(false);
		}
		#endregion
	}
}
