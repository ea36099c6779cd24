/*
 * Collects the password for the chosen key file and, if the security medium requires one, a user
 * name, then either creates a new key file or opens an existing one. OnPanelActivate reads the
 * state of the wizard's security medium to choose between creating and opening, which shows or
 * hides the repeat field; the medium's passphrase flags show or hide the user-name field. The
 * TextChanged handlers keep the wizard's Next button in step with the visible fields, and Enter
 * moves to the next visible box or presses Next. OnPanelNext checks the input, calls
 * _CreateKeyFile or _OpenKeyFile, and on success hands the user name to the
 * FinWizardNewContactForm.
 */
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace Galvira.FinTS.Admin
{
	/// <summary>
	/// Seite zur Eingabe der Passphrase für die Schlüsseldatei.
	/// </summary>
	public class FinWizardPassphrase : FinWizardPanel
	{
		private Label               m_aPasswordLabel;
		private TextBox             m_aPasswordTextBox;
		private Label               m_aRepeatBodyTextLabel;
		private TextBox             m_aRepeatTextBox;
		private Label               m_aUserNameLabel;
		private Label               m_aUserNameBodyTextLabel;
		private TextBox             m_aUserNameTextBox;
		/// <summary>
		/// True when the key file is to be created rather than opened; set in OnPanelActivate and
		/// read by _UpdateRepeat and OnPanelNext.
		/// </summary>
		private bool                m_fCreate;

		/// <summary>
		/// Konstruktor.
		/// </summary>
		public FinWizardPassphrase() : base("Passwort für Schlüsseldatei", "Geben Sie hier das Passwort für die gewählte Schlüsseldatei ein.")
		{
			m_aPasswordLabel = new Label();
			m_aPasswordTextBox = new TextBox();
			m_aRepeatBodyTextLabel = new Label();
			m_aRepeatTextBox = new TextBox();
			m_aUserNameLabel = new Label();
			m_aUserNameBodyTextLabel = new Label();
			m_aUserNameTextBox = new TextBox();

			m_aPasswordLabel.Font = Galvira.FinTS.Forms.FinUI.SubHeadingTextFont;
			m_aPasswordLabel.ForeColor = Galvira.FinTS.Forms.FinUI.SubHeadingTextColor;
			m_aPasswordLabel.Bounds = new Rectangle(48, 80, 404, 24);
			m_aPasswordLabel.Text = "Passwort";

			m_aPasswordTextBox.Font = Galvira.FinTS.Forms.FinUI.FormFont;
			m_aPasswordTextBox.ForeColor = Galvira.FinTS.Forms.FinUI.ControlForeColor;
			m_aPasswordTextBox.MaxLength = 256;
			m_aPasswordTextBox.PasswordChar = '●'; 
			m_aPasswordTextBox.Bounds = new Rectangle(48, 104, 404, 21);
			m_aPasswordTextBox.KeyPress += new KeyPressEventHandler(PasswordTextBox_KeyPress);
			m_aPasswordTextBox.TextChanged += new EventHandler(PasswordTextBox_TextChanged);

			m_aRepeatBodyTextLabel.Font = Galvira.FinTS.Forms.FinUI.FormFont;
			m_aRepeatBodyTextLabel.ForeColor = Galvira.FinTS.Forms.FinUI.BodyTextColor;
			m_aRepeatBodyTextLabel.Bounds = new Rectangle(48, 128, 404, 32);
			m_aRepeatBodyTextLabel.Text = "Die Schlüsseldatei wird neu angelegt. Wiederholen Sie hier das oben gewählte Passwort mit dem die neue Schlüsseldatei geschützt werden soll.";

			m_aRepeatTextBox.Font = Galvira.FinTS.Forms.FinUI.FormFont;
			m_aRepeatTextBox.ForeColor = Galvira.FinTS.Forms.FinUI.ControlForeColor;
			m_aRepeatTextBox.MaxLength = 256;
			m_aRepeatTextBox.PasswordChar = '●';
			m_aRepeatTextBox.Bounds = new Rectangle(48, 160, 404, 20);
			m_aRepeatTextBox.KeyPress += new KeyPressEventHandler(RepeatTextBox_KeyPress);
			m_aRepeatTextBox.TextChanged += new EventHandler(RepeatTextBox_TextChanged);

			m_aUserNameLabel.Font = Galvira.FinTS.Forms.FinUI.SubHeadingTextFont;
			m_aUserNameLabel.ForeColor = Galvira.FinTS.Forms.FinUI.SubHeadingTextColor;
			m_aUserNameLabel.Bounds = new Rectangle(48, 192, 404, 24);
			m_aUserNameLabel.Text = "Benutzername der Schlüsseldatei";

			m_aUserNameBodyTextLabel.Font = Galvira.FinTS.Forms.FinUI.FormFont;
			m_aUserNameBodyTextLabel.ForeColor = Galvira.FinTS.Forms.FinUI.BodyTextColor;
			m_aUserNameBodyTextLabel.Bounds = new Rectangle(48, 216, 404, 32);
			m_aUserNameBodyTextLabel.Text = "Geben Sie hier den Benutzernamen für die gewählte Schlüsseldatei an.";

			m_aUserNameTextBox.Font = Galvira.FinTS.Forms.FinUI.FormFont;
			m_aUserNameTextBox.ForeColor = Galvira.FinTS.Forms.FinUI.ControlForeColor;
			m_aUserNameTextBox.MaxLength = 256;
			m_aUserNameTextBox.Bounds = new Rectangle(48, 248, 404, 20);
			m_aUserNameTextBox.TextChanged += new EventHandler(UserNameTextBox_TextChanged);
			m_aUserNameTextBox.KeyPress += new KeyPressEventHandler(UserNameTextBox_KeyPress);


			m_aPasswordLabel.Parent = this;
			m_aPasswordTextBox.Parent = this;
			m_aRepeatBodyTextLabel.Parent = this;
			m_aRepeatTextBox.Parent = this;
			m_aUserNameLabel.Parent = this;
			m_aUserNameBodyTextLabel.Parent = this;
			m_aUserNameTextBox.Parent = this;

		}

		/// <summary>
		/// Aktiviert das Panel, das Panel ist kurz vor dem Anzeigen.
		/// </summary>
		internal override void OnPanelActivate(FinWizardForm aWiz)
		{
			// The cast requires the wizard to be a FinWizardNewContactForm; it supplies
			// KeyFileName for the user-name guess.
			FinWizardNewContactForm aNewWiz = (FinWizardNewContactForm)aWiz;

			// Null means no file exists yet, so one is created; Selected means an existing file
			// that is not yet open. Authenticated means it is already open, so the session is
			// cancelled and the file is opened again with the newly entered password. Any other
			// state keeps m_fCreate from an earlier activation.
			switch (aWiz.SecMedia.State)
			{
				case FinSecurityMediaState.Null:
					m_fCreate = true;
					break;

				case FinSecurityMediaState.Selected:
					m_fCreate = false;
					break;

				case FinSecurityMediaState.Authenticated:
					// Das Sicherheitsmedium wurde geöffnet, verwende aber
					// ein anderes Passwort. Sowohl FST also auch RDH:
					aWiz.SecMedia.Cancel();
					m_fCreate = false;
					break;
			}

			// Order matters: _UpdateRepeat needs m_fCreate from the switch, and the guess below
			// checks the visibility that _UpdateUserName sets.
			_UpdateRepeat();
			_UpdateUserName(aWiz);

			// Fills in a guess only when the field is shown and empty, so a name typed on an
			// earlier visit to this page is kept.
			if (m_aUserNameTextBox.Visible && m_aUserNameTextBox.TextLength == 0)
				m_aUserNameTextBox.Text = FinSecurityMediaFST.GuessUserName(aNewWiz.KeyFileName);

			// The TextChanged handlers run only when text changes, so the button is refreshed here
			// after the fields were shown or hidden.
			_UpdateNextButton();
			m_aPasswordTextBox.Select();
		}

		/// <summary>
		/// Führt das Panel aus, wenn im Assistenten weitergeklickt werden soll.
		/// </summary>
		/// <param name="aWiz">Der Assistent.</param>
		/// <returns>true, wenn weitergeklickt werden darf, sonst false.</returns>
		internal override bool OnPanelNext(FinWizardForm aWiz)
		{
			FinWizardNewContactForm aNewWiz = (FinWizardNewContactForm)aWiz;

			// Both password boxes are cleared before any check, so after every Next attempt,
			// successful or not, the password must be typed again. This is why each failure branch
			// puts the focus back in the password box.
			string sPassword = m_aPasswordTextBox.Text;
			string sRepeat = m_aRepeatTextBox.Text;
			m_aPasswordTextBox.Text = null;
			m_aRepeatTextBox.Text = null;

			// Only a visible repeat box, that is, a file being created, needs the two entries to
			// match.
			if (m_aRepeatTextBox.Visible && sPassword != sRepeat)
			{
				MessageBox.Show(
					"Die Passwortwiederholung stimmt nicht mit dem Passwort überein. Bitte geben Sie das Passwort und die Passwortwiederholung erneut ein.",
					aWiz.Text, MessageBoxButtons.OK, MessageBoxIcon.Information);
				m_aPasswordTextBox.Select();
				return false;
			}

			// An empty password is accepted only after confirmation; the default button is Cancel,
			// so pressing Enter returns to the input.
			if (sPassword == ""
				&& MessageBox.Show(
					"Sie haben kein Passwort eingegeben! Klicken Sie auf [OK] um mit einem leeren Passwort fortzufahren, klicken Sie auf [Abbrechen] um ein Passwort einzugeben.",
					aWiz.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) != DialogResult.OK)
			{
				m_aPasswordTextBox.Select();
				return false;
			}

			// Read even when the box is hidden; the text it holds, possibly empty, is then passed
			// on unchecked.
			string sUserName = m_aUserNameTextBox.Text;
			if (m_aUserNameTextBox.Visible)
			{
				if (sUserName == "")
				{
					MessageBox.Show(
						"Bitte geben Sie einen Benutzernamen ein.",
						aWiz.Text, MessageBoxButtons.OK, MessageBoxIcon.Information);
					m_aUserNameTextBox.Select();
					return false;
				}

				// MaxLength limits only typed input; text set in code, such as the guessed name,
				// can be longer, so the length is checked again here.
				if (sUserName.Length > 256)
				{
					MessageBox.Show(
						"Der Benutzername kann nicht länger als 256 Zeichen sein.",
						aWiz.Text, MessageBoxButtons.OK, MessageBoxIcon.Information);
					m_aUserNameTextBox.SelectAll();
					m_aUserNameTextBox.Select();
					return false;
				}
			}

			bool fOk;
			if (m_fCreate)
				fOk = _CreateKeyFile(aNewWiz, sPassword, sUserName);
			else
				fOk = _OpenKeyFile(aNewWiz, sPassword, sUserName);

			// UserName is stored only on success; FinWizardNewContactForm later copies it into a
			// contact it creates when the medium holds none.
			if (fOk)
				aNewWiz.UserName = sUserName;

			return fOk;
		}

		/// <summary>
		/// KeyPress-Eventhandler für das PasswordTextBox.
		/// </summary>
		private void PasswordTextBox_KeyPress(object sender, KeyPressEventArgs e)
		{
			// Enter moves to the next visible box, repeat first, then user name, and otherwise
			// presses Next; Handled keeps the key from being processed further.
			if (e.KeyChar == '\r')
			{
				if (m_aRepeatTextBox.Visible)
				{
					m_aRepeatTextBox.Select();
					e.Handled = true;
				}
				else if (m_aUserNameTextBox.Visible)
				{
					m_aUserNameTextBox.Select();
					e.Handled = true;
				}
				else
				{
					WizardForm.Next();
					e.Handled = true;
				}
			}
		}

		/// <summary>
		/// TextChanged-Eventhandler für das PasswordTextBox.
		/// </summary>
		private void PasswordTextBox_TextChanged(object sender, EventArgs e)
		{
			_UpdateNextButton();
		}

		/// <summary>
		/// KeyPress-Eventhandler für das RepeatTextBox.
		/// </summary>
		private void RepeatTextBox_KeyPress(object sender, KeyPressEventArgs e)
		{
			if (e.KeyChar == '\r')
			{
				if (m_aUserNameTextBox.Visible)
				{
					m_aUserNameTextBox.Select();
					e.Handled = true;
				}
				else if (m_aPasswordTextBox.TextLength == m_aRepeatTextBox.TextLength)
				{
					WizardForm.Next();
					e.Handled = true;
				}
			}
		}

		/// <summary>
		/// TextChanged-Eventhandler für das RepeatTextBox.
		/// </summary>
		private void RepeatTextBox_TextChanged(object sender, EventArgs e)
		{
			_UpdateNextButton();
		}

		/// <summary>
		/// TextChanged-Eventhandler für das UserNameTextBox.
		/// </summary>
		private void UserNameTextBox_TextChanged(object sender, EventArgs e)
		{
			_UpdateNextButton();
		}

		/// <summary>
		/// KeyPress-Eventhandler für das UserNameTextBox.
		/// </summary>
		private void UserNameTextBox_KeyPress(object sender, KeyPressEventArgs e)
		{
			if (e.KeyChar == '\r')
			{
				// Last field of the page, so Enter always presses Next; the checks in OnPanelNext
				// still apply.
				WizardForm.Next();
				e.Handled = true;
			}
		}

		/// <summary>
		/// Aktiviert/deaktiviert die Weiter-Schaltfläche abhängig vom Eingabestand.
		/// </summary>
		private void _UpdateNextButton()
		{
			FinWizardForm aWiz = this.WizardForm;
			// WizardForm is null while the panel's parent is not a FinWizardForm, and then there
			// is no button to update.
			if (aWiz == null)
				return;

			// Compares lengths only: "abc" and "abd" enable Next, and the mismatch is reported in
			// OnPanelNext.
			if (m_aRepeatTextBox.Visible && m_aPasswordTextBox.TextLength != m_aRepeatTextBox.TextLength)
				aWiz.NextEnabled = false;
			else if (m_aUserNameTextBox.Visible && m_aUserNameTextBox.TextLength == 0)
				aWiz.NextEnabled = false;
			else
				aWiz.NextEnabled = true;
		}

		/// <summary>
		/// Aktiviert/deaktiviert die Anzeige des Widerholungsfeldes.
		/// </summary>
		private void _UpdateRepeat()
		{
			if (m_fCreate)
			{
				m_aRepeatBodyTextLabel.Visible = true;
				m_aRepeatTextBox.Visible = true;
			}
			else
			{
				m_aRepeatBodyTextLabel.Visible = false;
				m_aRepeatTextBox.Visible = false;
				// Clears the hidden box so no old text is left in it when the page is next shown
				// for opening a file.
				m_aRepeatTextBox.Text = null;
			}
		}

		/// <summary>
		/// Aktiviert/deaktiviert die Anzeige des Benutzernamensfeldes.
		/// </summary>
		/// <param name="aWiz">Der Assistent.</param>
		private void _UpdateUserName(FinWizardForm aWiz)
		{
			bool fVis = (aWiz.SecMedia.PassphraseFlags & FinSecurityMediaPassphraseFlags.UserNameRequired) != 0;
			m_aUserNameLabel.Visible = fVis;
			m_aUserNameBodyTextLabel.Visible = fVis;
			m_aUserNameTextBox.Visible = fVis;
		}

		/// <summary>
		/// Öffnet die Schlüsseldatei.
		/// </summary>
		private bool _OpenKeyFile(FinWizardNewContactForm aWiz, string sPassword, string sUserName)
		{
			IFinSecurityMedia aMedia = aWiz.SecMedia;

			// Versuche, die Schlüsseldatei zu öffnen:
			try
			{
				string sPassphrase = sPassword;

				// FST und RDH können mit Benutzernamen umgehen:
				FinAuthenticateResult nResult =  aMedia.Authenticate(sUserName, sPassphrase);
				// Any result other than Success is shown as a message and the page stays open for
				// another attempt.
				if (nResult != FinAuthenticateResult.Success)
				{
					MessageBox.Show(
						Galvira.FinTS.Online.FinOnlineBanking.GetAuthenticateResultMessage(nResult, FinSecurityMediaType.KeyFile),
						aWiz.Text, MessageBoxButtons.OK, MessageBoxIcon.Error);
					m_aPasswordTextBox.Select();
					return false;
				}
			}
			catch (Exception x)
			{
				string s = "Die Schlüsseldatei \"" + aWiz.KeyFileName + "\" konnte nicht gelesen oder verarbeitet werden. Möglicherweise ist die Datei defekt, oder ihr Inhalt ist nicht kompatibel.";
				try
				{
					string f = Path.ChangeExtension(aWiz.KeyFileName, "err");
					File.WriteAllText(f, x.ToString());
					s += " Ein Fehlerprotokoll wurde unter \"" + f + "\" gespeichert.";
				}
				catch { }

				MessageBox.Show(
					s,
					aWiz.Text, MessageBoxButtons.OK, MessageBoxIcon.Error);
				m_aPasswordTextBox.Select();
				return false;
			}

			return true;
		}

		/// <summary>
		/// Legt eine neue Schlüsseldatei an.
		/// </summary>
		private bool _CreateKeyFile(FinWizardNewContactForm aWiz, string sPassword, string sUserName)
		{
			IFinSecurityMedia aMedia = aWiz.SecMedia;

			try
			{
				string sPassphrase = sPassword;

				// FST und RDH können mit Benutzernamen umgehen:
				aMedia.Create(aWiz.KeyFileName, sUserName, sPassphrase);
			}
			catch
			{
				MessageBox.Show(
					"Die Schlüsseldatei \"" + aWiz.KeyFileName + "\" konnte nicht angelegt werden. Stellen Sie sicher, dass das Speichermedium nicht schreibgeschützt ist und Sie die erforderlichen Systemrechte zum Anlegen einer Datei besitzen.",
					aWiz.Text, MessageBoxButtons.OK, MessageBoxIcon.Error);
				m_aPasswordTextBox.SelectAll();
				m_aPasswordTextBox.Select();
				return false;
			}

			return true;
		}
	}

}
