using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using AbCommons.Internet;
using AbFlexTrans;
using Vista_Api;
using DalsaBex.Properties;

namespace DalsaBex.Controls.Links {
	/// <summary>
	/// This control shows a command link that leads to a url when it is clicked
	/// </summary>
	public class BigCommandLink : UserControl {
		#region Getter and Setter
		public string LinkText {
			get { return cmdLnkBuy.Text; }
			set { cmdLnkBuy.Text = value; }
		}

		public string LinkDescription {
			get { return cmdLnkBuy.Description; }
			set { cmdLnkBuy.Description = value; }
		}

		private string url;
		/// <summary>
		/// Read only when the link is clicked, so a new value applies to the next click.
		/// </summary>
		public string URL {
			get { return this.url; }
			set { this.url = value; }
		}
		#endregion
		#region Atrributes
		private LanguageInfo languageInfo;
		#endregion

		/// <summary>
		/// Constructor that initializes all components and sets the link to the specified obrotia home page
		/// </summary>
		public BigCommandLink() : this("obrotia.de", "22,00 €", new LanguageInfo()) { }

		/// <summary>
		/// Constructor that initializes all components and sets the link and price to the given values
		/// </summary>
		/// <param name="url">Url to link to</param>
		/// <param name="fullPrice">Full price to display</param>
		/// <param name="languageInfo">LanguageInfo to get the texts from</param>
		public BigCommandLink(string url, string fullPrice, LanguageInfo languageInfo) {
			// Must come first, because Localise writes to cmdLnkBuy, which it creates.
			InitializeComponent();
			this.BackColor = System.Drawing.Color.White;
			this.url = url;

			Localise(languageInfo, fullPrice);
		}

		#region Methods
		/// <summary>
		/// Sets the Language of this instance
		/// </summary>
		/// <param name="languageInfo">LanguageInfo to set</param>
		public void SetLanguage(LanguageInfo languageInfo) {
			this.languageInfo = languageInfo;
		}

		/// <summary>
		/// Localises the button with the current LanguageInfo value
		/// </summary>
		/// <param name="fullPrice">Full price to show</param>
		public void Localise(string fullPrice) {
			// Uses the language stored by the last SetLanguage or Localise call. The constructor
			// always sets one.
			Localise(languageInfo, fullPrice);
		}

		/// <summary>
		/// Localises the button with a given LanguageInfo value
		/// </summary>
		/// <param name="newLanguageInfo">LanguageInfo to derive texts from</param>
		/// <param name="fullPrice">Full price to show</param>
		public void Localise(LanguageInfo newLanguageInfo, string fullPrice) {
			this.SetLanguage(newLanguageInfo);
			// fullPrice is passed as an argument to the description entry. The designer default
			// text shows a %1 placeholder where the price goes.
			this.cmdLnkBuy.Text = newLanguageInfo.GetEntry("AbCore.DalsaBex.Controls.Links.BigCommandLink.Text");
			this.cmdLnkBuy.Description = newLanguageInfo.GetEntry("AbCore.DalsaBex.Controls.Links.BigCommandLink.Description", fullPrice);
		}

		/// <summary>
		/// Handles the Click event of the cmdLnkBuy control and calls OpenURL with the specified url
		/// </summary>
		private void cmdLnkBuy_Click(object sender, EventArgs e) {
			// Opens whatever url holds at click time, including the designer or constructor
			// default.
			InternetTools.OpenURL(url);
		}
		#endregion

		#region Designer
		private IContainer components;
		private CommandLink cmdLnkBuy;
		private PictureBox pictureBox13;

		protected override void Dispose(bool disposing) {
			if (disposing && components != null) {
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		private void InitializeComponent() {
			ComponentResourceManager resources = new global::DalsaBex.Properties.BlankResources(typeof(BigCommandLink));
			this.cmdLnkBuy = new CommandLink();
			this.pictureBox13 = new PictureBox();
			((ISupportInitialize)(this.pictureBox13)).BeginInit();
			this.SuspendLayout();
			// 
			// cmdLnkBuy
			// 
			this.cmdLnkBuy.Anchor = ((AnchorStyles)((((AnchorStyles.Top | AnchorStyles.Bottom) | AnchorStyles.Left) | AnchorStyles.Right)));
			this.cmdLnkBuy.BackColor = Color.White;
			this.cmdLnkBuy.Description = "Klicken Sie hier für die Vollversion (%1 inkl. Sofortlieferung)Klicken Sie hier für die Vollversion (%1 inkl. Sofortlieferung)";
			this.cmdLnkBuy.FlatStyle = FlatStyle.System;
			this.cmdLnkBuy.Location = new Point(49, 3);
			this.cmdLnkBuy.Name = "cmdLnkBuy";
			this.cmdLnkBuy.Size = new Size(388, 101);
			this.cmdLnkBuy.TabIndex = 72;
			this.cmdLnkBuy.TabStop = false;
			this.cmdLnkBuy.Text = "Jetzt online kaufen";
			this.cmdLnkBuy.UseVisualStyleBackColor = true;
			this.cmdLnkBuy.Click += new EventHandler(this.cmdLnkBuy_Click);
			// 
			// pictureBox13
			// 
			this.pictureBox13.Cursor = Cursors.Hand;
			this.pictureBox13.Image = ((Image)(resources.GetObject("pictureBox13.Image")));
			this.pictureBox13.Location = new Point(3, 3);
			this.pictureBox13.Name = "pictureBox13";
			this.pictureBox13.Size = new Size(40, 40);
			this.pictureBox13.SizeMode = PictureBoxSizeMode.AutoSize;
			this.pictureBox13.TabIndex = 71;
			this.pictureBox13.TabStop = false;
			// 
			// BigCommandLink
			// 
			this.AutoScaleDimensions = new SizeF(6F, 13F);
			this.AutoScaleMode = AutoScaleMode.Font;
			this.Controls.Add(this.cmdLnkBuy);
			this.Controls.Add(this.pictureBox13);
			this.Name = "BigCommandLink";
			this.Size = new Size(442, 108);
			((ISupportInitialize)(this.pictureBox13)).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();
		}
		#endregion
	}
}
