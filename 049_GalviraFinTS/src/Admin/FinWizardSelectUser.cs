using System;
using System.Drawing;
using System.Windows.Forms;
using Galvira.FinTS.Forms;
using Galvira.FinTS.Banks;
using FinUI = Galvira.FinTS.Forms.FinUI;

namespace Galvira.FinTS.Admin
{
	/// <summary>
	///		Wizard panel to enter HBCI user ID and customer ID.
	/// </summary>
	public class FinWizardSelectUser : FinWizardPanel
	{
		// private fields:

		/// <summary>
		///		The label that shows the introductory description text.
		/// </summary>
		private Label	m_aIntroBodyText;

		/// <summary>
		///		The label that describes the user field.
		/// </summary>
		private Label	m_aUserLabel;
					
		/// <summary>
		///		The text box that accepts the user ID.
		/// </summary>
		private TextBox	m_aUserTextBox;

		/// <summary>
		///		The label that describes the customer field.
		/// </summary>
		private Label	m_aCustomerLabel;
					
		/// <summary>
		///		The text box that accepts the customer ID.
		/// </summary>
		private TextBox	m_aCustomerTextBox;

		/// <summary>
		///		The initial user property of the contact.
		/// </summary>
		private string	m_sInitialUser;

		/// <summary>
		///		The initial customer ID property of the contact.
		/// </summary>
		private string	m_sInitialCustomer;

		
		/// <summary>
		///		Creates a new FinWizardSelectUser instance.
		/// </summary>

		public FinWizardSelectUser()
			: base("Benutzeridentifizierung", "Für die Anmeldung am Banksystem ist eine eindeutige Benutzeridentifizierung erforderlich. Die erforderlichen Daten erhalten Sie im Zweifelsfall bei Ihrer Bank.")
		{
			m_aIntroBodyText = new Label();
			m_aUserLabel = new Label();
			m_aUserTextBox = new TextBox();
			m_aCustomerLabel = new Label();
			m_aCustomerTextBox = new TextBox();

			// initialize fields

			int nTop = 80;

			m_aIntroBodyText.Font = FinUI.FormBoldFont;
			m_aIntroBodyText.ForeColor = FinUI.BodyTextColor;
			m_aIntroBodyText.Bounds = new Rectangle (48, nTop, 404, 96);
			// Vertical layout: 16+32+32+24 = 104, so the user label starts at 80+104 = 184, well
			// below the 96-pixel intro label.
			nTop += 16+32+32+24;

			m_aUserLabel.Font = FinUI.SubHeadingTextFont;
			m_aUserLabel.ForeColor = FinUI.SubHeadingTextColor;
			m_aUserLabel.Bounds = new Rectangle (48, nTop, 404, 24);
			nTop += 24;

			m_aUserTextBox.Font = FinUI.FormFont;
			m_aUserTextBox.ForeColor = FinUI.ControlForeColor;
			// Matches the 30-character check in OnPanelNext; that check still runs because Text
			// set in code is not bounded by MaxLength.
			m_aUserTextBox.MaxLength = 30;
			m_aUserTextBox.Bounds = new Rectangle (48, nTop, 404, 20);
			// Only the user field drives the Next button; the customer ID is optional and may stay
			// empty.
			m_aUserTextBox.TextChanged += new EventHandler(this.UserTextBox_TextChanged);
			m_aUserTextBox.KeyPress += new KeyPressEventHandler(this.UserTextBox_KeyPress);

			nTop += 36;

			m_aCustomerLabel.Font = FinUI.SubHeadingTextFont;
			m_aCustomerLabel.ForeColor = FinUI.SubHeadingTextColor;
			m_aCustomerLabel.Bounds = new Rectangle (48, nTop, 404, 24);
			nTop += 24;

			m_aCustomerTextBox.Font = FinUI.FormFont;
			m_aCustomerTextBox.ForeColor = FinUI.ControlForeColor;
			m_aCustomerTextBox.MaxLength = 30;
			m_aCustomerTextBox.Bounds = new Rectangle (48, nTop, 404, 20);
			m_aCustomerTextBox.KeyPress += new KeyPressEventHandler(this.CustomerTextBox_KeyPress);
			
			// put the controls on the panel

			m_aIntroBodyText.Parent = this;
			m_aUserLabel.Parent = this;
			m_aUserTextBox.Parent = this;
			m_aCustomerLabel.Parent = this;
			m_aCustomerTextBox.Parent = this;
		}
		

		/// <summary>
		///		The wizard form calls this method when the panel is entered.
		/// </summary>
		/// <param name="aWiz">The wizard object that calls this method.</param>

		internal override void OnPanelActivate (FinWizardForm aWiz)
		{
			// Both start values are kept so OnPanelNext can tell whether the user changed
			// anything.
			m_sInitialUser = aWiz.Contact.UserID;
			m_sInitialCustomer = aWiz.Contact.DefaultCustID;

			m_aUserTextBox.Text = m_sInitialUser;
			m_aCustomerTextBox.Text = m_sInitialCustomer;

			// display data upon entry of panel

			this._UpdateUI (aWiz);
			// Runs after the text boxes are filled so Next is enabled right away when the contact
			// already has a user ID.
			this._UpdateNextButton();

			m_aUserTextBox.SelectAll();
			m_aUserTextBox.Select();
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
			// This panel is used only inside FinWizardNewContactForm; the cast throws for any
			// other wizard.
			FinWizardNewContactForm aNewWiz = (FinWizardNewContactForm) aWiz;

			// transfer data to the contact (or fail on error)

			string sUser = m_aUserTextBox.Text.Trim();
			string sCustomer = m_aCustomerTextBox.Text.Trim();
			
			// Checked on the trimmed text, so input made only of spaces counts as empty.
			if (sUser == "")
			{
				MessageBox.Show ("Bitte geben Sie eine Benutzerkennung, bzw. Anmeldekontonummer für diesen Bankzugang ein.",
					aWiz.Text, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				m_aUserTextBox.Select();
				return false;
			}
		
			if (sUser.Length > 30)
			{
				MessageBox.Show ("Die Benutzerkennung kann nicht länger als 30 Zeichen sein. Bitte geben Sie eine kürzere Benutzerkennung ein.",
					aWiz.Text, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				m_aUserTextBox.SelectAll();
				m_aUserTextBox.Select();
				return false;
			}

			if (sCustomer.Length > 30)
			{
				MessageBox.Show ("Die Kunden-ID kann nicht länger als 30 Zeichen sein. Bitte geben Sie eine kürzere Kunden-ID ein.",
					aWiz.Text, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				m_aCustomerTextBox.SelectAll();
				m_aCustomerTextBox.Select();
				return false;
			}
				
			// An empty customer ID is stored as null, not "", so an unchanged empty field compares
			// equal to a null start value below.
			if (sCustomer == "")
			{
				sCustomer = null;
			}

			aWiz.Contact.UserID = sUser;
			aWiz.Contact.DefaultCustID = sCustomer;
			
			// tell the Finish operation whether a change ocurred

			if (m_sInitialUser != sUser || m_sInitialCustomer != sCustomer)
			{
				aNewWiz.ContactChanged = true;
			}

			return true;
		}


		/// <summary>
		///		The TextChanged event handler for the user text box control.
		/// </summary>
		/// <param name="sender">The control that generated the event.</param>
		/// <param name="e">Information about the event.</param>

		private void UserTextBox_TextChanged(object sender, EventArgs e)
		{
			this._UpdateNextButton();
		}


		/// <summary>
		///		The KeyPress event handler for the user ID field.
		///		Check for the Enter key.
		/// </summary>
		/// <param name="sender">The control that generated the event.</param>
		/// <param name="e">Information about the event.</param>

		private void UserTextBox_KeyPress(object sender, KeyPressEventArgs e)
		{
			if (e.KeyChar == '\r')
			{
				// When the customer field is hidden, Enter moves straight to the next step instead
				// of focusing an invisible control.
				if (m_aCustomerTextBox.Visible)
				{
					m_aCustomerTextBox.Select();
				}
				else
				{
					WizardForm.Next();
				}

				// Stops the text box from handling the Enter key itself, which would give a beep
				// on single-line boxes.
				e.Handled = true;
			}
		}


		/// <summary>
		///		The KeyPress event handler for the customer ID field.
		///		Check for the Enter key.
		/// </summary>
		/// <param name="sender">The control that generated the event.</param>
		/// <param name="e">Information about the event.</param>

		private void CustomerTextBox_KeyPress(object sender, KeyPressEventArgs e)
		{
			if (e.KeyChar == '\r')
			{
				WizardForm.Next();

				e.Handled = true;
			}
		}
		

		/// <summary>
		///		Updates the user interface of the panel.
		/// </summary>
		/// <param name="aWiz">The wizard object.</param>

		private void _UpdateUI (FinWizardForm aWiz)
		{
			// Like OnPanelNext, this assumes the new-contact wizard; the cast is needed for
			// ExpertMode.
			FinWizardNewContactForm aNewWiz = (FinWizardNewContactForm) aWiz;

			FinBanksFile aBankFile = aWiz.Admin.BanksFile;
			FinBanksServer aBanksServer = null;

			if (aBankFile != null)
			{
				aBanksServer = aBankFile.FindServer (aWiz.Contact.BankCode);
			}

			// Bank-specific texts and labels are used only for PIN/TAN contacts whose bank code is
			// found in the banks file.
			if (aBanksServer != null && aWiz.Contact.IsPinTan)
			{
				// if contact is PIN/TAN then we use banks.ini info
				// to display credentials

				string sIntro = aBanksServer.Advice;
				string sUserLabel = aBanksServer.UserLabel;
				string sCustLabel = aBanksServer.CustLabel;

				m_aIntroBodyText.Text = sIntro;

				// A null label from the banks file falls back to the standard German text.
				if (sUserLabel != null)
				{
					m_aUserLabel.Text = sUserLabel;
				}
				else
				{
					m_aUserLabel.Text = "Benutzerkennung";
				}

				// A bank-supplied customer label means the bank uses a customer ID, so the field
				// is always shown. Without one, it is shown only in expert mode.
				if (sCustLabel != null)
				{
					m_aCustomerLabel.Text = sCustLabel;
					this._ShowCustomer (true);
				}
				else
				{
					m_aCustomerLabel.Text = "Kunden-ID";
					this._ShowCustomer (aNewWiz.ExpertMode);
				}
			}
			else
			{
				// but if contact is not PIN/TAN or there's no banks.ini
				// info we display canned text

				m_aIntroBodyText.Text = "Einige Banken benötigen eine zusätzliche Kunden-ID. Falls Sie von Ihrer Bank keine Kunden-ID erhalten haben, lassen Sie dieses Feld einfach leer.";
				m_aUserLabel.Text = "Benutzerkennung";
				m_aCustomerLabel.Text = "Kunden-ID";
				this._ShowCustomer (true);
			}
		}

		
		/// <summary>
		///		Updates the Next button.
		/// </summary>

		private void _UpdateNextButton()
		{
			// Trimmed, so a user ID made only of spaces keeps Next disabled, matching the check in
			// OnPanelNext.
			WizardForm.NextEnabled = (m_aUserTextBox.Text.Trim() != "");
		}
		

		/// <summary>
		///		Changes the visibility of the customer ID fields.
		/// </summary>
		/// <param name="fVisible">True to make the fields visible, false to hide them.</param>

		private void _ShowCustomer (bool fVisible)
		{
			m_aCustomerLabel.Visible = fVisible;
			m_aCustomerTextBox.Visible = fVisible;
		}
	}
}
