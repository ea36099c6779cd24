using System;
using System.Drawing;
using System.Windows.Forms;
using Galvira.FinTS;
using Galvira.FinTS.Forms;
using FinUI = Galvira.FinTS.Forms.FinUI;

namespace Galvira.FinTS.Admin
{
	/// <summary>
	///		Wizard panel to select the HBCI/FinTS version and the security profile.
	/// </summary>
	public class FinWizardSelectVersion : FinWizardPanel
	{
		// private fields:

		/// <summary>
		///		The label that describes the version field.
		/// </summary>
		private Label		m_aVersionLabel;

		/// <summary>
		///		The sublabel that describes the version field.
		/// </summary>
		private Label		m_aVersionSubLabel;

		/// <summary>
		///		The combo box that takes the HBCI/FinTS version.
		/// </summary>
		private ComboBox	m_aVersionComboBox;
		
		/// <summary>
		///		The label that describes the security profile field.
		/// </summary>
		private Label		m_aProfileLabel;
					
		/// <summary>
		///		The sublabel that describes the security profile field.
		/// </summary>
		private Label		m_aProfileSubLabel;

		/// <summary>
		///		The combo box that takes the security profile.
		/// </summary>
		private ComboBox	m_aProfileComboBox;

		/// <summary>
		///		The FinTSVersion property of the contact when the panel was
		///		entered.
		/// </summary>
		private int			m_nInitialFinTSVersion;

		/// <summary>
		///		The SecurityProcVersion property of the contact when the panel was
		///		entered.
		/// </summary>
		private int			m_nInitialSecProcVersion;


		/// <summary>
		///		Creates a new FinWizardSelectVersion instance.
		/// </summary>

		public FinWizardSelectVersion()
			: base("HBCI/FinTS-Version und Sicherheitsprofil",
					"Wählen Sie die gewünschte HBCI/FinTS-Version und (wenn "
					+ "erforderlich) das HBCI Sicherheitsprofil. "
					+ "Übernehmen Sie im Zweifelsfall die Voreinstellung!")
		{
			m_aVersionLabel = new Label();
			m_aVersionSubLabel = new Label();
			m_aVersionComboBox = new ComboBox();

			m_aProfileLabel = new Label();
			m_aProfileSubLabel = new Label();
			m_aProfileComboBox = new ComboBox();

			// initialize fields

			m_aVersionLabel.Font = FinUI.SubHeadingTextFont;
			m_aVersionLabel.ForeColor = FinUI.SubHeadingTextColor;
			m_aVersionLabel.Bounds = new Rectangle (48, 80, 404, 24);
			m_aVersionLabel.Text = "HBCI/FinTS-Version des Banksystems";

			m_aVersionSubLabel.Font = FinUI.FormFont;
			m_aVersionSubLabel.ForeColor = FinUI.BodyTextColor;
			m_aVersionSubLabel.Bounds = new Rectangle (48, 104, 404, 32);
			m_aVersionSubLabel.Text = "Wählen Sie die HBCI- oder FinTS-Version des Banksystems Ihres Kreditinstituts.";

			m_aVersionComboBox.Font = FinUI.FormFont;
			m_aVersionComboBox.ForeColor = FinUI.ControlForeColor;
			// DropDownList keeps the index tied to the fixed item list that _FillInVersion and
			// _ReadOutVersion map by position.
			m_aVersionComboBox.DropDownStyle = ComboBoxStyle.DropDownList;
			m_aVersionComboBox.Bounds = new Rectangle (48, 136, 404, 20);
			// The item order is part of the format: index 0..3 maps to 201, 210, 220, 300. Both
			// mapping switches must change along with this list.
			m_aVersionComboBox.Items.AddRange (new object[] { "HBCI 2.0.1", "HBCI 2.1", "HBCI 2.2", "FinTS 3.0" });
			
			m_aProfileLabel.Font = FinUI.SubHeadingTextFont;
			m_aProfileLabel.ForeColor = FinUI.SubHeadingTextColor;
			m_aProfileLabel.Bounds = new Rectangle (48, 168, 404, 24);
			m_aProfileLabel.Text = "HBCI Sicherheitsprofil";

			m_aProfileSubLabel.Font = FinUI.FormFont;
			m_aProfileSubLabel.ForeColor = FinUI.BodyTextColor;
			m_aProfileSubLabel.Bounds = new Rectangle (48, 192, 404, 32);
			m_aProfileSubLabel.Text = "Wählen Sie (falls erforderlich) das gewünschte HBCI Sicherheitsprofil.";

			m_aProfileComboBox.Font = FinUI.FormFont;
			m_aProfileComboBox.ForeColor = FinUI.ControlForeColor;
			m_aProfileComboBox.DropDownStyle = ComboBoxStyle.DropDownList;
			m_aProfileComboBox.Bounds = new Rectangle (48, 224, 404, 20);
			

			// put the controls on the panel

			m_aVersionLabel.Parent = this;
			m_aVersionSubLabel.Parent = this;
			m_aVersionComboBox.Parent = this;

			m_aProfileLabel.Parent = this;
			m_aProfileSubLabel.Parent = this;
			m_aProfileComboBox.Parent = this;

			// hook up event handlers:

			m_aVersionComboBox.SelectedIndexChanged += new EventHandler (this.VersionComboBox_SelectedIndexChanged);
		}


		/// <summary>
		///		The wizard form calls this method when the panel is entered.
		/// </summary>
		/// <param name="aWiz">The wizard object that calls this method.</param>

		internal override void OnPanelActivate (FinWizardForm aWiz)
		{
			// This panel is used only inside FinWizardNewContactForm; the cast throws for any
			// other wizard.
			FinWizardNewContactForm aNewWiz = (FinWizardNewContactForm) aWiz;
		
			// remember user input when the panel is entered so we can check for changes

			m_nInitialFinTSVersion = aWiz.Contact.FinTSVersion;
			m_nInitialSecProcVersion = aWiz.Contact.SecurityProcVersion;

			// if the contact already has an FinTS version set then we use that

			int nFinTSVersion;

			if (aWiz.Contact.HaveFinTSVersion)
			{
				nFinTSVersion = aWiz.Contact.FinTSVersion;
			}
			else
			{
				nFinTSVersion = aNewWiz.SuggestFinTSVersion();
			}
			
			// Setting the index here fires VersionComboBox_SelectedIndexChanged, which may fill
			// the profile list once already; the _FillInSecProc call below then sets the final
			// state.
			this._FillInVersion (nFinTSVersion);

			int nSecProcVersion;

			if (aWiz.Contact.HaveSecurityProcVersion)
			{
				nSecProcVersion = aWiz.Contact.SecurityProcVersion;
			}
			else
			{
				nSecProcVersion = aNewWiz.SuggestSecProcVersion (nFinTSVersion);
			}				

			// note: we also need the version so we can select the right
			// combination of security profile number and version

			this._FillInSecProc (aWiz.Contact.SecurityProcCode, nSecProcVersion);

			m_aVersionComboBox.Select();

			// nothing to do on this panel except verify that the user
			// understands this is major stuff...

			aWiz.NextEnabled = true;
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
			FinWizardNewContactForm aNewWiz = (FinWizardNewContactForm) aWiz;
		
			int nVersion;
			
			// transfer settings to the contact's properties:

			nVersion = this._ReadOutVersion();
			aWiz.Contact.FinTSVersion = nVersion;

			int nSecProcVersion;

			nSecProcVersion = this._ReadOutSecProc();
			aWiz.Contact.SecurityProcVersion = nSecProcVersion;

			// if values that affect bank keys changed then zap the keys!
			// also tell the wizard's Finish operation that an important
			// change occurred

			if (m_nInitialFinTSVersion != nVersion
				|| m_nInitialSecProcVersion != nSecProcVersion)
			{
				// Bank keys depend on the protocol and profile version, so changing either one
				// deletes the stored bank keys.
				aWiz.Contact.DeleteBankKeys();
				aNewWiz.ContactChanged = true;
			}

			return true;	// advance to next panel
		}


		/// <summary>
		///		The SelectedIndexChanged event handler for the version combo box.
		/// </summary>

		private void VersionComboBox_SelectedIndexChanged (object sender, EventArgs e)
		{
			FinWizardNewContactForm aWiz = (FinWizardNewContactForm) WizardForm;

			// update the suggestion for HBCI key and profile numbers

			if (!aWiz.Contact.HaveSecurityProcVersion)
			{
				int nSecProcVersion = aWiz.SuggestSecProcVersion (this._ReadOutVersion());
				this._FillInSecProc (aWiz.Contact.SecurityProcCode, nSecProcVersion);
			}
		}
		

		/// <summary>
		///		Selects the combo box item that shows the specified HBCI/FinTS version.
		/// </summary>
		/// <param name="nVersion">The version to select.</param>

		private void _FillInVersion (int nVersion)
		{
			// An unknown version number falls back to HBCI 2.2 rather than leaving the list with
			// no selection.
			int nIndex = 2; // "HBCI 2.2"

			switch (nVersion)
			{
			case 201: nIndex = 0; break;
			case 210: nIndex = 1; break;
			case 220: nIndex = 2; break;
			case 300: nIndex = 3; break;
			}

			m_aVersionComboBox.SelectedIndex = nIndex;
		}
		
		
		/// <summary>
		///		Determines the HBCI or FinTS version selected in the combo box.
		/// </summary>
		/// <returns>The HBCI or FinTS version.</returns>

		private int _ReadOutVersion()
		{
			// A selection of -1 (nothing selected) reads as 220, the same fallback that
			// _FillInVersion uses.
			int nVersion = 220;			// default to HBCI 2.2

			switch (m_aVersionComboBox.SelectedIndex)
			{
			case 0: nVersion = 201; break;
			case 1: nVersion = 210; break;
			case 2: nVersion = 220; break;
			case 3: nVersion = 300; break;
			}

			return (nVersion);
		}


		/// <summary>
		///		Populates the combo box with security profiles as suggested
		///		by the bank's suggested security procedure and selects
		///		the security profile as per setting in the contact.
		/// </summary>
		/// <param name="sSecProcCode">Security procedure code.</param>
		/// <param name="nSecProcVersion">Security profile version number.</param>

		private void _FillInSecProc (string sSecProcCode, int nSecProcVersion)
		{
			m_aProfileComboBox.Items.Clear();

			switch (sSecProcCode)
			{
			case "DDV":
				// DDV: there is just a single profile called "DDV-1"
				m_aProfileComboBox.Items.Add ("DDV-1");
				m_aProfileComboBox.Enabled = true;
				break;
			
			case "RDH":
				// RDH: there are profiles called "RDH-1" through "RDH-10"
				for (int i = 1; i <= 10; i++)
				{
					m_aProfileComboBox.Items.Add ("RDH-" + i.ToString());
				}
				m_aProfileComboBox.Enabled = true;
				break;
			
			default:
				// not an HBCI profile
				m_aProfileComboBox.Text = "Nicht zutreffend";
				// With no items, only the Text is set. SelectedIndex becomes -1 below, so
				// _ReadOutSecProc returns 0.
				m_aProfileComboBox.Enabled = false;
				break;
			}

			// Version n selects item n-1. Example: RDH with version 3 selects "RDH-3"; DDV with
			// version 2 (2 > 1 item) selects nothing. A version of 0 or below would give an index
			// under -1, which ComboBox rejects.
			if (nSecProcVersion <= m_aProfileComboBox.Items.Count)
			{
				m_aProfileComboBox.SelectedIndex = (nSecProcVersion-1);
			}
			else
			{
				m_aProfileComboBox.SelectedIndex = -1;
			}			
		}


		/// <summary>
		///		Returns the currently selected security profile number.
		/// </summary>
		/// <returns>The security profile number.</returns>

		private int _ReadOutSecProc()
		{
			// Reverses the index mapping: no selection (-1) gives 0, and "RDH-10" (index 9) gives
			// 10.
			return (m_aProfileComboBox.SelectedIndex + 1);
		}
	}
}
