using System.Drawing;
using System.Windows.Forms;
using Galvira.FinTS.Forms;
using FinUI = Galvira.FinTS.Forms.FinUI;

namespace Galvira.FinTS.Admin
{
	/// <summary>
	///		First panel in the "Change Profile" wizard.
	/// </summary>
	internal class FinWizardWelcomeProfileChange : FinWizardPanel
	{
		// private fields:

		/// <summary>
		///		The label that describes the password field.
		/// </summary>
		private Label		m_aPasswordLabel;

		/// <summary>
		///		The label that asks for the password.
		/// </summary>
		private Label		m_aPasswordBodyText;
		
		/// <summary>
		///		The text box that takes the passphrase for the keyfile.
		/// </summary>
		private TextBox		m_aPasswordTextBox;


		/// <summary>
		///		Creates a new FinWizardWelcomeProfileChange instance.
		/// </summary>

		public FinWizardWelcomeProfileChange()
			: base("Wechsel des Sicherheitsprofils", "Mit dem Wechsel des Sicherheitsprofils werden eine neue Schlüsseldatei erstellt und neue Kundenschlüssel übermittelt. Ihre bisherigen Kundenschlüssel werden gesperrt.")
		{
			m_aPasswordLabel = new Label();
			m_aPasswordBodyText = new Label();
			m_aPasswordTextBox = new TextBox();

			// initialize fields

			m_aPasswordLabel.Font = FinUI.SubHeadingTextFont;
			m_aPasswordLabel.ForeColor = FinUI.SubHeadingTextColor;
			m_aPasswordLabel.Bounds = new Rectangle (48, 80, 404, 24);
			m_aPasswordLabel.Text = "Passwort";

			m_aPasswordBodyText.Font = FinUI.FormFont;
			m_aPasswordBodyText.ForeColor = FinUI.BodyTextColor;
			m_aPasswordBodyText.Bounds = new Rectangle (48, 104, 404, 48);
			m_aPasswordBodyText.Text = "Geben Sie das Passwort für Ihr bisheriges Sicherheitsmedium "
				+ " ein. Dieses Passwort wird auch für die neue Schlüsseldatei verwendet werden.";
		
			m_aPasswordTextBox.Font = FinUI.FormFont;
			m_aPasswordTextBox.ForeColor = FinUI.ControlForeColor;
			// The PasswordChar value is the filled-circle character used to mask the input.
			m_aPasswordTextBox.MaxLength = 256;
			m_aPasswordTextBox.PasswordChar = '\u25CF';
			m_aPasswordTextBox.Bounds = new Rectangle (48, 160, 404, 21);
			m_aPasswordTextBox.KeyPress += new KeyPressEventHandler (this.PasswordTextBox_KeyPress);

			// put the controls on the panel

			m_aPasswordLabel.Parent = this;
			m_aPasswordBodyText.Parent = this;
			m_aPasswordTextBox.Parent = this;
		}


		/// <summary>
		///		The wizard form calls this method when the panel is entered.
		/// </summary>
		/// <param name="aWiz">The wizard object that calls this method.</param>

		internal override void OnPanelActivate (FinWizardForm aWiz)
		{
			// nothing to do on this panel except verify that the user understands this is major stuff...

			m_aPasswordTextBox.Select();
		}		


		/// <summary>
		///		The wizard form calls this method when clicking on the Next button.
		/// </summary>
		/// <param name="aWiz">The wizard object that calls this method.</param>
		/// <returns>
		///		True if the wizard can advance to the next step;
		///		false if the wizard must remain on this panel.
		/// </returns>

		internal override bool OnPanelNext (FinWizardForm aWiz)
		{
			// This panel is used only inside FinWizardProfileChangeForm; the cast throws for any
			// other wizard.
			FinWizardProfileChangeForm aChangeWiz = (FinWizardProfileChangeForm) aWiz;

			// authenticate with the keyfile
			// on errors, display a message box
					
			string sPassphrase = m_aPasswordTextBox.Text;
			// The passphrase is checked against the existing contact's medium before the wizard
			// continues. The same value is used later for the new key file.
			FinAuthenticateResult nAuthResult = aChangeWiz.OldContact.Authenticate (sPassphrase);

			// Success lets the wizard go on; any other result keeps the user on this panel.
			if (nAuthResult != FinAuthenticateResult.Success)
			{
				MessageBox.Show (Galvira.FinTS.Online.FinOnlineBanking.GetAuthenticateResultMessage (nAuthResult, aChangeWiz.OldContact.SecurityMediaType),
					  aWiz.Text, MessageBoxButtons.OK, MessageBoxIcon.Hand);

				m_aPasswordTextBox.SelectAll();
				m_aPasswordTextBox.Select();
				return false;	// stay on this panel
			}

			// remember passphrase

			aChangeWiz.Passphrase = sPassphrase;

			return true;
		}


		/// <summary>
		///		The KeyPress event handler for the password field.
		///		Check for the Enter key.
		/// </summary>
		/// <param name="sender">The control that generated the event.</param>
		/// <param name="e">Information about the event.</param>

		private void PasswordTextBox_KeyPress (object sender, KeyPressEventArgs e)
		{
			if (e.KeyChar == '\r')
			{
				WizardForm.Next();

				e.Handled = true;
			}
		}
	}
}
