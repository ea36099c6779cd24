/*
 * Provides a wizard page that submits the user's public RSA ciphering and authentication keys to
 * the bank system and then offers an INI letter for them. The two keys are cached in fields and
 * re-read from the wizard's security media on activation and after submission. Their states drive
 * three layouts in _UpdateNextButton: a key missing or New, at least one key Passive, and both
 * keys past those states. Creating the letter raises both keys to Active. OnPanelNext repeats that
 * for any key not yet Active, then records the IniWait flag on the contact; the page expects its
 * wizard to be a FinWizardNewContactForm.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using Galvira.FinTS.Forms;
using Galvira.FinTS;

namespace Galvira.FinTS.Admin
{
	/// <summary>
	/// Summary description for FinWizardInitUserKeys.
	/// </summary>
	public class FinWizardInitUserKeys : FinWizardPanel
	{
		/// <summary>
		/// Bold closing hint, filled only in the final layout, where it tells the user to press
		/// Next.
		/// </summary>
		private Label m_aInfoLabel;

		/// <summary>
		/// Submit command; the picture and the sub-label share the link's handler.
		/// </summary>
		private PictureBox m_aInitUserKeysPictureBox;
		private LinkLabel m_aInitUserKeysLabel;
		private Label m_aInitUserKeysSubLabel;

		/// <summary>
		/// INI letter command, kept hidden while a key is missing or New.
		/// </summary>
		private PictureBox m_aIniLetterPictureBox;
		private LinkLabel m_aIniLetterLabel;
		private Label m_aIniLetterSubLabel;

		/// <summary>
		/// Cached key objects, null when the security media returns no key. Every state check in
		/// this class reads these fields, so they must be refreshed after anything that changes the
		/// keys.
		/// </summary>
		private FinSecureKey m_aCipKey;
		private FinSecureKey m_aAuthKey;



		public FinWizardInitUserKeys() 
			: base("RSA-Kundenschlüssel", "Um eine sichere Kommunikation mit dem Banksystem zu " +
			"ermöglichen muss dieses über Ihre öffentlichen RSA-Schlüssel verfügen.")
		{
			
			m_aInitUserKeysPictureBox = new PictureBox();
			m_aInitUserKeysLabel    = new LinkLabel();
			m_aInitUserKeysSubLabel = new Label();

			m_aIniLetterPictureBox = new PictureBox();
			m_aIniLetterLabel    = new LinkLabel();
			m_aIniLetterSubLabel = new Label();

			m_aInfoLabel = new Label();


			m_aInitUserKeysPictureBox.Cursor = Cursors.Hand;
			m_aInitUserKeysPictureBox.Bounds = new Rectangle(
				16, 80, 32, 56);
			m_aInitUserKeysPictureBox.Click += new EventHandler(this.InitUserKeys_Click);

			m_aInitUserKeysLabel.Font = FinUI.MainInstructionFont;
			m_aInitUserKeysLabel.ForeColor = FinUI.MainInstructionColor;
			m_aInitUserKeysLabel.LinkColor = FinUI.MainInstructionColor;
			m_aInitUserKeysLabel.VisitedLinkColor = FinUI.MainInstructionColor;
			m_aInitUserKeysLabel.ActiveLinkColor = FinUI.MainInstructionColor;
			m_aInitUserKeysLabel.LinkBehavior = LinkBehavior.HoverUnderline;
			m_aInitUserKeysLabel.Bounds = new Rectangle(
				45, 80, 404, 24);
			// Unlike the INI letter link, this text is fixed; only the sub-label text follows the
			// key state.
			m_aInitUserKeysLabel.Text = "Kundenschlüssel einreichen";
			m_aInitUserKeysLabel.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.InitUserKeysLabel_LinkClicked);

			m_aInitUserKeysSubLabel.Cursor = Cursors.Hand; 
			m_aInitUserKeysSubLabel.Font = FinUI.FormFont;
			m_aInitUserKeysSubLabel.ForeColor = FinUI.BodyTextColor;
			m_aInitUserKeysSubLabel.Bounds = new Rectangle(
				48, 104, 404, 32);
			m_aInitUserKeysSubLabel.Click += new EventHandler(this.InitUserKeys_Click);


			m_aIniLetterPictureBox.Cursor = Cursors.Hand;
			m_aIniLetterPictureBox.Bounds = new Rectangle(
				16, 144, 32, 56);
			m_aIniLetterPictureBox.Click += new EventHandler(this.IniLetter_Click);

			m_aIniLetterLabel.Font = FinUI.MainInstructionFont;
			m_aIniLetterLabel.ForeColor = FinUI.MainInstructionColor;
			m_aIniLetterLabel.LinkColor = FinUI.MainInstructionColor;
			m_aIniLetterLabel.VisitedLinkColor = FinUI.MainInstructionColor;
			m_aIniLetterLabel.ActiveLinkColor = FinUI.MainInstructionColor;
			m_aIniLetterLabel.LinkBehavior = LinkBehavior.HoverUnderline;
			m_aIniLetterLabel.Bounds = new Rectangle(
				45, 144, 404, 24);
			m_aIniLetterLabel.LinkClicked += new System.Windows.Forms.LinkLabelLinkClickedEventHandler(this.IniLetterLabel_LinkClicked);

			m_aIniLetterSubLabel.Cursor = Cursors.Hand;
			m_aIniLetterSubLabel.Font = FinUI.FormFont;
			m_aIniLetterSubLabel.ForeColor = FinUI.BodyTextColor;
			m_aIniLetterSubLabel.Bounds = new Rectangle(
				48, 168, 404, 32);
			m_aIniLetterSubLabel.Click += new EventHandler(this.IniLetter_Click);


			m_aInfoLabel.Font = FinUI.FormBoldFont;
			m_aInfoLabel.ForeColor = FinUI.BodyTextColor;
			m_aInfoLabel.Bounds = new Rectangle(
				48, 264, 404, 32);

			//------

			m_aInitUserKeysPictureBox.Parent = this;
			m_aInitUserKeysLabel.Parent = this;
			m_aInitUserKeysSubLabel.Parent = this;

			m_aIniLetterPictureBox.Parent = this;
			m_aIniLetterLabel.Parent = this;
			m_aIniLetterSubLabel.Parent = this;

			m_aInfoLabel.Parent = this;
		}




		/// <summary>
		/// Keys are re-read on every activation so that the layout reflects the current media. The
		/// 999 arguments are passed to ObtainKey unchanged, here and in InitUserKeys_Click.
		/// </summary>
		internal override void OnPanelActivate(FinWizardForm aWiz)
		{
			m_aCipKey = aWiz.SecMedia.ObtainKey(aWiz.Contact,
				FinSecureKeyType.UserCipheringKey, 999, 999);
			m_aAuthKey = aWiz.SecMedia.ObtainKey(aWiz.Contact, 
				FinSecureKeyType.UserAuthenticationKey, 999, 999);

			_UpdateNextButton();
		}


		/// <summary>
		/// The cast throws InvalidCastException if another form type hosts the page. False is
		/// returned, blocking the step, when either key is missing.
		/// </summary>
		internal override bool OnPanelNext(FinWizardForm aWiz)
		{
			FinWizardNewContactForm aFormWiz = (FinWizardNewContactForm)aWiz;

			if (m_aCipKey == null || m_aAuthKey == null)
			{
				return false;
			}

			// Any key not yet Active is raised here, so both keys leave the page Active whichever
			// path led to Next.
			if (m_aCipKey.KeyState != FinSecureKeyState.Active)
			{
				aWiz.SecMedia.ElevateKey(aWiz.Contact, m_aCipKey, 
					FinSecureKeyState.Active);
			}

			if (m_aAuthKey.KeyState != FinSecureKeyState.Active)
			{
				aWiz.SecMedia.ElevateKey(aWiz.Contact, m_aAuthKey, 
					FinSecureKeyState.Active);
			}

			// Stored on the contact as the string "true" or "false" under "IniWait". The value
			// comes from the form's flag, which IniLetter_Click sets.
			aWiz.Contact["IniWait"] = 
				aFormWiz.IniWait ? "true" : "false";


			return true;
		}


		private void InitUserKeysLabel_LinkClicked(object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
		{
			this.InitUserKeys_Click(sender, e);
		}


		private void InitUserKeys_Click(object sender, System.EventArgs e)
		{
			FinWizardForm aWiz = WizardForm;

			FinScriptInitUserKeys.Execute(aWiz, aWiz.Contact);

			// The script may have created or changed the keys, so both are fetched again with the
			// same arguments as OnPanelActivate before the layout is rebuilt.
			m_aCipKey = aWiz.SecMedia.ObtainKey(aWiz.Contact,
				FinSecureKeyType.UserCipheringKey, 999, 999);
			m_aAuthKey = aWiz.SecMedia.ObtainKey(aWiz.Contact, 
				FinSecureKeyType.UserAuthenticationKey, 999, 999);

			_UpdateNextButton();
		}

		private void IniLetterLabel_LinkClicked(object sender, System.Windows.Forms.LinkLabelLinkClickedEventArgs e)
		{
			this.IniLetter_Click(sender, e);
		}


		private void IniLetter_Click(object sender, System.EventArgs e)
		{
			// Uses the same test that hides the letter controls in _UpdateNextButton: a letter is
			// produced only for keys that exist and have left the New state.
			if (m_aCipKey == null || m_aCipKey.KeyState == FinSecureKeyState.New ||
				m_aAuthKey == null || m_aAuthKey.KeyState == FinSecureKeyState.New)
			{ return; }

			FinWizardNewContactForm aWiz = (FinWizardNewContactForm)WizardForm;

			aWiz.Admin.GenerateIniLetter(aWiz.Contact, aWiz.SecMedia);

			// IniWait is set when either key is still Passive before elevation. Nothing here
			// resets it, so making the letter again for Active keys keeps an earlier true.
			if (m_aCipKey.KeyState == FinSecureKeyState.Passive ||
				m_aAuthKey.KeyState == FinSecureKeyState.Passive )
			{
				aWiz.IniWait = true;
			}


			// Both keys are elevated whatever their current state. Once both report Active, the
			// following update shows the final layout.
			aWiz.SecMedia.ElevateKey(aWiz.Contact, m_aCipKey, 
				FinSecureKeyState.Active);
			aWiz.SecMedia.ElevateKey(aWiz.Contact, m_aAuthKey, 
				FinSecureKeyState.Active);

			_UpdateNextButton();
		}


		private void _UpdateNextButton()
		{
			FinWizardForm aWiz = WizardForm;

			// The order of checks matters: a missing or New key wins over Passive, so one New key
			// and one Passive key still show the submit command. Example: cipher Active with auth
			// Passive gives the middle layout; both Active gives the last.
			if (m_aCipKey == null || m_aCipKey.KeyState == FinSecureKeyState.New ||
				m_aAuthKey == null || m_aAuthKey.KeyState == FinSecureKeyState.New)
			{
				m_aInitUserKeysPictureBox.Image = FinUI.CommandLinkBullet;
				m_aInitUserKeysPictureBox.Enabled = true;
				m_aInitUserKeysLabel.Enabled = true;
				m_aInitUserKeysSubLabel.Enabled = true;
				m_aInitUserKeysSubLabel.Text = "Klicken Sie hier um Ihre öffentlichen RSA-Schlüssel online " +
					"beim Banksystem einzureichen.";

				m_aIniLetterPictureBox.Visible = false;
				m_aIniLetterLabel.Visible = false;
				m_aIniLetterSubLabel.Visible = false;

				m_aInfoLabel.Text = null;

				// Next stays off while a key is missing or New, so the keys have to be submitted
				// before moving on.
				aWiz.NextEnabled = false;

			}
			else if (m_aCipKey.KeyState == FinSecureKeyState.Passive ||
				m_aAuthKey.KeyState == FinSecureKeyState.Passive)
			{
				m_aInitUserKeysPictureBox.Image = FinUI.CommandLinkCheck;
				m_aInitUserKeysPictureBox.Enabled = false;
				m_aInitUserKeysLabel.Enabled = false;
				m_aInitUserKeysSubLabel.Enabled = false;
				m_aInitUserKeysSubLabel.Text = "Ihre öffentlichen RSA-Schlüssel liegen im Banksystem vor.";

				// The letter controls are shown and enabled here; the first branch hides them.
				m_aIniLetterPictureBox.Visible = true;
				m_aIniLetterPictureBox.Enabled = true;
				m_aIniLetterLabel.Visible = true;
				m_aIniLetterLabel.Enabled = true;
				m_aIniLetterSubLabel.Visible = true;
				m_aIniLetterSubLabel.Enabled = true;

				m_aIniLetterPictureBox.Image = FinUI.CommandLinkBullet;
				m_aIniLetterLabel.ForeColor = FinUI.MainInstructionColor;
				m_aIniLetterLabel.Text = "Ini-Brief erstellen";
				m_aIniLetterSubLabel.Text = "Klicken Sie hier um einen Ini-Brief für " +
					"Ihre öffentlichen RSA-Schlüssel zu erstellen. " +
					"Schicken Sie diesen unterschriebenen an Ihre Bank.";

				m_aInfoLabel.Text = null;

				// Next stays off in the Passive layout, so the user must create the letter, which
				// elevates the keys, before going on.
				aWiz.NextEnabled = false;

			}
			else
			{
				// Reached when both keys exist and neither is New or Passive; the letter link
				// stays clickable so the letter can be made again.
				m_aInitUserKeysPictureBox.Image = FinUI.CommandLinkCheck;
				m_aInitUserKeysPictureBox.Enabled = false;
				m_aInitUserKeysLabel.Enabled = false;
				m_aInitUserKeysSubLabel.Enabled = false;
				m_aInitUserKeysSubLabel.Text = "Ihre öffentlichen RSA-Schlüssel liegen im Banksystem vor.";

				m_aIniLetterPictureBox.Visible = true;
				m_aIniLetterPictureBox.Enabled = true;
				m_aIniLetterLabel.Visible = true;
				m_aIniLetterLabel.Enabled = true;
				m_aIniLetterSubLabel.Visible = true;
				m_aIniLetterSubLabel.Enabled = true;

				m_aIniLetterPictureBox.Image = FinUI.CommandLinkCheck;
				m_aIniLetterLabel.ForeColor = FinUI.FormTextColor;
				m_aIniLetterLabel.Text = "Ini-Brief erstellt";
				m_aIniLetterSubLabel.Text = "Der Ini-Brief wurde erstellt oder ist nicht erforderlich. " +
					"Klicken Sie hier um den Ini-Brief erneut zu erstellen.";

				m_aInfoLabel.Text = "Die Übermittlung Ihrer RSA-Kundenschlüssel ist abgeschlossen. " +
					"Klicken Sie jetzt auf [Weiter].";

				// Only this layout enables Next, and OnPanelNext still checks and elevates the
				// keys before it accepts the step.
				aWiz.NextEnabled = true;


			}

		}

	}
}
