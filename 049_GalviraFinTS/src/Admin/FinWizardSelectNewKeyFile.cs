/*
 * Implements the wizard page that creates a new key file during a security profile change.
 * OnPanelEnter suggests a name built from the old contact's key file, and OnPanelActivate and the
 * text handlers keep the wizard's Next button enabled only while the name is non-blank.
 * OnPanelNext does the work: it checks the name, creates an RDH2 key file with the wizard's
 * passphrase and builds a new contact from the old one. It reads OldContact, Passphrase and
 * NewSecurityProfile from the FinWizardProfileChangeForm and writes KeyFileName, SecMedia and
 * Contact back to it, but only once the file has been created.
 */
using System;
using System.IO;
using System.Drawing;
using System.Windows.Forms;

using Galvira.FinTS;
using Galvira.FinTS.Forms;

namespace Galvira.FinTS.Admin
{
	/////////////////////////////////////////////////////////////////////////

	internal class FinWizardSelectNewKeyFile : FinWizardPanel
	{
		private Label	  m_aKeyFileLabel;
		private TextBox	  m_aKeyFileTextBox;
		private Button    m_aKeyFileBrowseButton;
 
		/////////////////////////////////////////////////////////////////////

        public FinWizardSelectNewKeyFile() : base ("Neue Schlüsseldatei erstellen", 
						   "Für den Sicherheitsprofilwechsel wird eine neue Schlüsseldatei erstellt. Wählen Sie hier den Namen und Speicherort der neuen Datei.") 
		{
		    // -------------------------------------------------
		    m_aKeyFileLabel	    = new Label();
            m_aKeyFileLabel.Font    = FinUI.SubHeadingTextFont;
            m_aKeyFileLabel.ForeColor = FinUI.SubHeadingTextColor;
		    m_aKeyFileLabel.Bounds  = new Rectangle(48, 80, 404, 24);
		    m_aKeyFileLabel.Text    = "Schlüsseldatei";
		    // -------------------------------------------------
		    m_aKeyFileTextBox	    = new TextBox();
            m_aKeyFileTextBox.Font    = FinUI.FormFont;
            m_aKeyFileTextBox.ForeColor = FinUI.ControlForeColor;
		    m_aKeyFileTextBox.MaxLength = 256;
		    m_aKeyFileTextBox.Bounds= new Rectangle(48, 104, 372, 21);
		    // Pressing Enter in the box advances the wizard, and every edit re-evaluates whether
		    // Next is allowed.
		    m_aKeyFileTextBox.KeyPress += new KeyPressEventHandler(KeyFileTextBox_KeyPress);
		    m_aKeyFileTextBox.TextChanged += new EventHandler(KeyFileTextBox_TextChanged);
		    // -------------------------------------------------
		    m_aKeyFileBrowseButton = new Button();
            m_aKeyFileBrowseButton.Font	= FinUI.FormFont;
            m_aKeyFileBrowseButton.ForeColor = FinUI.ControlForeColor;
		    m_aKeyFileBrowseButton.FlatStyle = FlatStyle.System;
		    m_aKeyFileBrowseButton.Bounds = new Rectangle(428, 104, 24, 21);
		    m_aKeyFileBrowseButton.Text	= "...";
		    m_aKeyFileBrowseButton.Click += new EventHandler(KeyFileBrowseButton_Click);
		    // -------------------------------------------------
		    m_aKeyFileLabel.	  Parent = this;
		    m_aKeyFileTextBox.	  Parent = this;
		    m_aKeyFileBrowseButton.Parent= this;
		    // -------------------------------------------------
		}

		/////////////////////////////////////////////////////////////////////

		internal override void OnPanelEnter(FinWizardForm aWiz)
		{
		    // The cast assumes the hosting wizard is a FinWizardProfileChangeForm; any other
		    // wizard throws InvalidCastException here.
		    FinContact aContact = ((FinWizardProfileChangeForm)aWiz).OldContact;

		    // A name is suggested only when the old contact used a key file; otherwise the box
		    // keeps its current text, which starts empty.
		    if (aContact.SecurityMediaType == FinSecurityMediaType.KeyFile)
		    {
			string aKeyFileName = aContact.SecurityMediaID;
			// Example: "C:\Bank\konto.key" loses its extension to "C:\Bank\konto", gets "-neu"
			// appended and ".key" restored, giving "C:\Bank\konto-neu.key"; a name without an
			// extension just gets "-neu" appended.
			string aNewKeyFileName = Path.ChangeExtension(aKeyFileName, null) + "-neu" + Path.GetExtension(aKeyFileName);
			m_aKeyFileTextBox.Text = aNewKeyFileName;
		    }
		}

		/////////////////////////////////////////////////////////////////////

		internal override void OnPanelActivate(FinWizardForm aWiz)
		{
		    // Selecting the whole text and focusing the box lets the user overwrite the suggested
		    // name by typing.
		    _UpdateNextButton();
		    m_aKeyFileTextBox.SelectAll();
		    m_aKeyFileTextBox.Select();
		}

		/////////////////////////////////////////////////////////////////////

		internal override bool OnPanelNext(FinWizardForm aWiz)
		{
		    //
		    // first, create the security media
		    //
		    FinWizardProfileChangeForm wiz = (FinWizardProfileChangeForm)aWiz;

		    // Trimming makes a whitespace-only entry count as empty, and the trimmed name is the
		    // one that is created and stored.
		    string keyFileName = m_aKeyFileTextBox.Text.Trim();
		    if (keyFileName == "")
		    {
			MessageBox.Show("Bitte geben Sie den Dateinamen für die neue Schlüsseldatei ein.", aWiz.Text, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
			m_aKeyFileTextBox.Select();
			return false;
		    }

		    IFinSecurityMedia secMedia = null;
		    try
		    {
			// An existing file is refused rather than overwritten, and the user stays on this
			// page.
			if (File.Exists(keyFileName))
			    {
				MessageBox.Show("Eine Datei mit dem gewählten Dateinamen existiert bereits. Bitte wählen Sie einen neuen Dateinamen.", aWiz.Text, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
				m_aKeyFileTextBox.SelectAll();
				m_aKeyFileTextBox.Select();
				return false;
			    }


			// The new media always uses the RDH2 format, whatever media the old contact used.
			secMedia = new FinSecurityMediaRDH2();   // new format
			// Any exception from creation lands in the catch below, which shows one generic
			// message about write protection and permissions and keeps the page open.
			secMedia.Create(keyFileName, null, wiz.Passphrase);
		    }
		    catch
		    {
			MessageBox.Show("Die Schlüsseldatei \""+keyFileName+"\" konnte nicht angelegt werden. Stellen Sie sicher, dass das Speichermedium nicht schreibgeschützt ist und Sie die erforderlichen Systemrechte zum Anlegen einer Datei besitzen.", aWiz.Text, MessageBoxButtons.OK, MessageBoxIcon.Error);
			m_aKeyFileTextBox.SelectAll();
			m_aKeyFileTextBox.Select();
			return false;
		    }

		    // These wizard values are set only after creation succeeded, so later steps never see
		    // a half-created media.
		    wiz.KeyFileName = keyFileName;
		    wiz.SecMedia = secMedia;


		    //
		    // then setup and store the new contact
		    //
		    FinContact oldContact = wiz.OldContact;

		    // The contact is produced by the new media; identity, bank and communication settings
		    // are copied from the old contact, and three further settings are copied by string
		    // key.
		    FinContact newContact = secMedia.CreateContact();
		    newContact.ContactName = oldContact.ContactName;
		    newContact.CountryCode = oldContact.CountryCode;
		    newContact.BankCode	   = oldContact.BankCode;
		    newContact.UserID      = oldContact.UserID;
		    newContact.DefaultCustID=oldContact.DefaultCustID;

		    newContact["DefaultLanguage"]	   = oldContact["DefaultLanguage"];
		    newContact["DefaultResponseTimeout"]   = oldContact["DefaultResponseTimeout"];
		    newContact["ProcPreparationVersion"]   = oldContact["ProcPreparationVersion"];

		    newContact.SetCommService(oldContact.CommService, oldContact.CommAddress, null);
		    newContact.SetFilterFunction(oldContact.FilterFunction);
		    // The FinTS version is fixed at 300, while the security procedure code and version
		    // come from the profile chosen earlier in the wizard.
		    newContact.FinTSVersion    = 300;
		    newContact.SecurityProcCode= wiz.NewSecurityProfile.SecurityProcCode;
		    newContact.SecurityProcVersion = wiz.NewSecurityProfile.SecurityProcVersion;

		    // The contact is stored at index 0 of the new media before it becomes the wizard's
		    // current contact, and returning true lets the wizard advance.
		    secMedia.StoreContact(0, newContact);
		    wiz.Contact = newContact;
		    return true;
		}

		/////////////////////////////////////////////////////////////////////

		private void KeyFileTextBox_KeyPress(object sender, KeyPressEventArgs e)
		{
		    // '\r' is the Enter key; setting Handled stops the TextBox from processing the key any
		    // further.
		    if (e.KeyChar == '\r')
		    {
			WizardForm.Next();
			e.Handled = true;
		    }
		}

		/////////////////////////////////////////////////////////////////////

		private void KeyFileTextBox_TextChanged(object sender, EventArgs e)
		{
		    _UpdateNextButton();
		}

		/////////////////////////////////////////////////////////////////////

		private void KeyFileBrowseButton_Click(object sender, EventArgs e)
		{
		    // The current trimmed text is passed as the starting point; a null result means the
		    // dialog returned no file, and the text is left unchanged.
		    string fileName = FinAdmin.BrowseForKeyFile(m_aKeyFileTextBox.Text.Trim(), true);
		    if (fileName != null)
		    {
			m_aKeyFileTextBox.Text = fileName;
		    }

		    m_aKeyFileTextBox.SelectAll();
		    m_aKeyFileTextBox.Select();
		}

		/////////////////////////////////////////////////////////////////////

		private void _UpdateNextButton()
		{
		    // OnPanelNext repeats this empty check, because Enter calls WizardForm.Next directly.
		    WizardForm.NextEnabled = (m_aKeyFileTextBox.Text.Trim() != "");
		}
    }

}
