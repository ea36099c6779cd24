/*
 * Provides a wizard page that gets the bank's public RSA keys for the wizard's contact and shows a
 * fingerprint of them, so the user can compare it with the bank's paperwork. Clicking the picture,
 * the link or the sub-label runs FinScriptInitBankKeys against the contact. _UpdateNextButton then
 * re-reads both bank keys, switches the page between its "fetch keys" and "keys present" layouts,
 * and sets the wizard's Next button. OnPanelNext lets the wizard move on once at least one bank
 * key exists, and activates the contact's bank keys as it leaves. If the ciphering key is Active
 * and the authentication key is absent or Active, refreshing the page advances the wizard by
 * itself.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Galvira.FinTS.Forms;
using Galvira.FinTS;

namespace Galvira.FinTS.Admin
{
	/// <summary>
	/// Summary description for FinWizardInitBankKeys.
	/// </summary>
	public class FinWizardInitBankKeys : FinWizardPanel
	{
		/// <summary>
		/// Picture, link and sub-label form one clickable command, and all three lead to
		/// InitBankKeys_Click.
		/// </summary>
		private PictureBox m_aInitBankKeysPictureBox;
		private LinkLabel m_aInitBankKeysLabel;
		private Label m_aInitBankKeysSubLabel;

		/// <summary>
		/// Fingerprint display group; _UpdateNextButton fills or clears its texts depending on
		/// whether a bank key exists.
		/// </summary>
		private Label m_aHashValueLabel;
		private Label m_aHashValueSubLabel;
		private TextBox m_aHashValueTextBox;
		private Label m_aHashValueWarningLabel;
		
		
		
		public FinWizardInitBankKeys() 
			: base("RSA-Bankschlüssel", "Um eine sichere Kommunikation mit dem Banksystem zu ermöglichen werden die öffentlichen RSA-Schlüssel der Bank benötigt.")
		{
			
			m_aInitBankKeysPictureBox = new PictureBox();
			m_aInitBankKeysLabel    = new LinkLabel();
			m_aInitBankKeysSubLabel = new Label();

			m_aHashValueLabel        = new Label();
			m_aHashValueSubLabel     = new Label();
			m_aHashValueTextBox      = new TextBox();
			m_aHashValueWarningLabel = new Label();


			m_aInitBankKeysPictureBox.Cursor = Cursors.Hand;
			m_aInitBankKeysPictureBox.Bounds = new Rectangle(
				16, 80, 32, 56);
			m_aInitBankKeysPictureBox.Click += new EventHandler(this.InitBankKeys_Click);

			// The starting colours match the "fetch keys" layout, and _UpdateNextButton swaps them
			// for FormTextColor once a key is present. The link text is set only there, so the
			// label is empty until the page is first activated.
			m_aInitBankKeysLabel.Font = FinUI.MainInstructionFont;
			m_aInitBankKeysLabel.ForeColor = FinUI.MainInstructionColor;
			m_aInitBankKeysLabel.LinkColor = FinUI.MainInstructionColor;
			m_aInitBankKeysLabel.VisitedLinkColor = FinUI.MainInstructionColor;
			m_aInitBankKeysLabel.ActiveLinkColor = FinUI.MainInstructionColor;
			m_aInitBankKeysLabel.LinkBehavior = LinkBehavior.HoverUnderline;
			m_aInitBankKeysLabel.Bounds = new Rectangle(
				45, 80, 404, 24);
			m_aInitBankKeysLabel.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.InitBankKeysLabel_LinkClicked);

			m_aInitBankKeysSubLabel.Cursor = Cursors.Hand; 
			m_aInitBankKeysSubLabel.Font = FinUI.FormFont;
			m_aInitBankKeysSubLabel.ForeColor = FinUI.BodyTextColor;
			m_aInitBankKeysSubLabel.Bounds = new Rectangle(
				48, 104, 404, 32);
			m_aInitBankKeysSubLabel.Click += new EventHandler(this.InitBankKeys_Click);


			m_aHashValueLabel.Font = FinUI.SubHeadingTextFont;
			m_aHashValueLabel.ForeColor = FinUI.SubHeadingTextColor;
			m_aHashValueLabel.Bounds = new Rectangle(
				48, 144, 404, 24);
			m_aHashValueLabel.Text = "Hash-Wert des Bankschlüssels";

			m_aHashValueSubLabel.Font = FinUI.FormFont;
			m_aHashValueSubLabel.ForeColor = FinUI.BodyTextColor;
			m_aHashValueSubLabel.Bounds = new Rectangle(
				48, 168, 404, 32);
			m_aHashValueSubLabel.Text = "Der angezeigte Hash-Wert muss mit den von Ihrer Bank " +
				"erhaltenen Unterlagen übereinstimmen.";

			// Size 14 matches the upper bound of the shrink loop in _UpdateNextButton, which
			// replaces this font for each fingerprint.
			m_aHashValueTextBox.Font = new Font("Lucida Console", 14, FontStyle.Regular);
			m_aHashValueTextBox.ForeColor = FinUI.ControlForeColor;
			m_aHashValueTextBox.TextAlign = HorizontalAlignment.Center;
			// Upper casing changes only how the text is displayed. The box is read-only and
			// multiline with wrapping, so a long fingerprint can break across its 44-pixel height.
			m_aHashValueTextBox.CharacterCasing = CharacterCasing.Upper;
			m_aHashValueTextBox.Multiline = true;
			m_aHashValueTextBox.ReadOnly = true;
			m_aHashValueTextBox.WordWrap = true;
			m_aHashValueTextBox.Bounds = new Rectangle(
				48, 200, 404, 44);

			m_aHashValueWarningLabel.Font = FinUI.FormBoldFont;
			m_aHashValueWarningLabel.ForeColor = FinUI.BodyTextColor;
			m_aHashValueWarningLabel.Bounds = new Rectangle(
				48, 264, 404, 32);

			//------

			m_aInitBankKeysPictureBox.Parent = this;
			m_aInitBankKeysLabel.Parent = this;
			m_aInitBankKeysSubLabel.Parent = this;

			m_aHashValueLabel.Parent = this;
			m_aHashValueSubLabel.Parent = this;
			m_aHashValueTextBox.Parent = this;
			m_aHashValueWarningLabel.Parent = this;

		}


		/// <summary>
		/// The layout is rebuilt on every activation, and this can call aWiz.Next() at once when
		/// the keys already qualify for auto-advance.
		/// </summary>
		internal override void OnPanelActivate(FinWizardForm aWiz)
		{
			_UpdateNextButton();
		}


		/// <summary>
		/// Keys are read fresh from the contact rather than from what the page shows. A single key
		/// of either type is enough to proceed; with neither, false keeps the wizard on this page.
		/// </summary>
		internal override bool OnPanelNext(FinWizardForm aWiz)
		{
			FinSecureKey aBankCipKey =
				aWiz.Contact.GetBankKey(
				FinSecureKeyType.BankCipheringKey);
			FinSecureKey aBankSigKey =
				aWiz.Contact.GetBankKey(
				FinSecureKeyType.BankAuthenticationKey);

			if (aBankCipKey == null && aBankSigKey == null)
			{
				return false;
			}

			// Runs only after the presence check, so ActivateBankKeys is reached only when at
			// least one bank key exists.
			aWiz.Contact.ActivateBankKeys();


			return true;

		}


		/// <summary>
		/// Forwarding the link click makes the link, the picture and the sub-label behave the same.
		/// </summary>
		private void InitBankKeysLabel_LinkClicked(object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
		{
			this.InitBankKeys_Click(sender, e);
		}


		private void InitBankKeys_Click(object sender, System.EventArgs e)
		{

			FinWizardForm aWiz = WizardForm;
			// Without a wizard there is no contact to act on, so the click is ignored.
			if (aWiz == null)
				return;

			FinScriptInitBankKeys.Execute(aWiz, aWiz.Contact);

			// The script may have changed the stored keys, so the layout and the Next button are
			// recomputed; this can also trigger auto-advance.
			_UpdateNextButton();
		}


		private void _UpdateNextButton()
		{
			FinWizardForm aWiz = WizardForm;
			if (aWiz == null)
				return;

			FinContact aContact = aWiz.Contact;

			FinSecureKey aBankCipKey =
				aContact.GetBankKey(FinSecureKeyType.BankCipheringKey);

			FinSecureKey aBankSigKey =
				aContact.GetBankKey(FinSecureKeyType.BankAuthenticationKey);


			// The authentication key's fingerprint is preferred, and the ciphering key is used
			// only when no authentication key exists; both use the contact's
			// FingerprintHashAlgorithm.
			byte[] aFingerprint = null;
			if (aBankSigKey != null)
			{
				aFingerprint = aBankSigKey.ComputeFingerprint(
					aContact.FingerprintHashAlgorithm);
			}
			else if (aBankCipKey != null)
			{
				aFingerprint = aBankCipKey.ComputeFingerprint(
					aContact.FingerprintHashAlgorithm);
			}

			bool bAutoNext = false;

			if (aFingerprint != null)
			{			
				m_aInitBankKeysPictureBox.Image = FinUI.CommandLinkCheck;
				m_aInitBankKeysLabel.ForeColor = FinUI.FormTextColor;
				m_aInitBankKeysLabel.LinkColor = FinUI.FormTextColor;
				m_aInitBankKeysLabel.VisitedLinkColor = FinUI.FormTextColor;
				m_aInitBankKeysLabel.ActiveLinkColor = FinUI.FormTextColor;
				m_aInitBankKeysLabel.Text = "Bankschlüssel liegen vor";
				m_aInitBankKeysSubLabel.Text = "Stimmt der angezeigte Hash-Wert nicht " +
					"mit den Angaben Ihrer Bank überein? " +
					"Klicken Sie hier um die aktuellen Bankschlüssel online abzurufen.";


				string sFingerprint = FinAdmin.FormatFingerprint(aFingerprint);
				m_aHashValueTextBox.Text = sFingerprint;
				// Shrinks the font in 0.25-point steps from 14 until the text's preferred size
				// fits inside the box. That is at most 32 tries (14, 13.75, … 6.25), and if even
				// 6.25 does not fit, that last font stays.
				for (float fSize = 14.0F; fSize > 6.0F;  fSize -= 0.25F)
				{
					m_aHashValueTextBox.Font = new Font(
						"Lucida Console", fSize, FontStyle.Regular);
					System.Drawing.Size aSize = 
						m_aHashValueTextBox.GetPreferredSize(
						m_aHashValueTextBox.Size);
					if (aSize.Height <= m_aHashValueTextBox.Height && 
						aSize.Width <= m_aHashValueTextBox.Width)
					{ break; }
				}

				m_aHashValueWarningLabel.Text = "Klicken Sie nur auf Weiter, wenn der angezeigte " +
					"Hash-Wert korrekt ist! " +
					"Brechen Sie andernfalls hier ab und wenden Sie sich an Ihre Bank.";

				aWiz.NextEnabled = true;
				
				// Auto-advance needs an existing, Active ciphering key, and an authentication key,
				// if present, must be Active too. Example: cipher Active with auth Passive shows
				// the hash but waits for the user; cipher Active with no auth key advances.
				bAutoNext = aBankCipKey != null && 
					aBankCipKey.KeyState == FinSecureKeyState.Active &&
					(aBankSigKey == null || aBankSigKey.KeyState == FinSecureKeyState.Active);
			}
			else
			{
				m_aInitBankKeysPictureBox.Image = FinUI.CommandLinkBullet;
				m_aInitBankKeysLabel.ForeColor = FinUI.MainInstructionColor;
				m_aInitBankKeysLabel.LinkColor = FinUI.MainInstructionColor;
				m_aInitBankKeysLabel.VisitedLinkColor = FinUI.MainInstructionColor;
				m_aInitBankKeysLabel.ActiveLinkColor = FinUI.MainInstructionColor;
				m_aInitBankKeysLabel.Text = "Bankschlüssel online abrufen";
				m_aInitBankKeysSubLabel.Text = "Klicken Sie hier um die öffentlichen RSA-Bankschlüssel online " +
					"vom Banksystem abzurufen.";

				// Clearing both texts keeps a fingerprint from an earlier pass from being shown
				// while no key exists.
				m_aHashValueTextBox.Text = null;

				m_aHashValueWarningLabel.Text = null;

				aWiz.NextEnabled = false;

			}

			// Next() runs last, after NextEnabled was set to true in this same pass.
			if (bAutoNext)
			{
				aWiz.Next();
			}

		}


	}
}
