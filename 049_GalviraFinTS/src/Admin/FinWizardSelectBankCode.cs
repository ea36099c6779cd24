/*
 * Runs a wizard page where the user enters an eight-digit bank code, looks the code up in the
 * wizard's banks file on every edit, shows the bank name and whether server data was found, and
 * presets the expert-mode box from the result. OnPanelEnter caches the banks file and forces
 * expert mode when there is none. OnPanelActivate restores the contact's current code, and the
 * text-changed handler refills m_aBankInfo and m_aServerInfo. OnPanelNext validates the code,
 * applies any redirect code from the server entry, and hands the code, bank info, server info and
 * expert flag to the wizard.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using Galvira.FinTS;
using Galvira.FinTS.Banks;
using Galvira.FinTS.Forms;

namespace Galvira.FinTS.Admin
{
public class FinWizardSelectBankCode : FinWizardPanel
{
//========================================================================
//  Constructor
//========================================================================

	public FinWizardSelectBankCode() :
	    base("Bankleitzahl", 
		"Geben Sie die Bankleitzahl des Kreditinstituts ein, für das der Bankzugang eingerichtet werden soll.")
	{
	    m_aBankCodeHeadingLabel = new Label();
	    m_aBankCodeTextBox = new TextBox();
	    m_aBankNameLabel = new Label();
	    m_aBankCodeInfoBodyText = new Label();
	    m_aExpertModeCheckBox = new CheckBox();

	    m_aBankCodeHeadingLabel.Font = FinUI.SubHeadingTextFont;
	    m_aBankCodeHeadingLabel.ForeColor = FinUI.SubHeadingTextColor;
	    m_aBankCodeHeadingLabel.Bounds = new Rectangle(48, 80, 404, 24);
	    m_aBankCodeHeadingLabel.Text = "Bankleitzahl";

	    m_aBankCodeTextBox.Font = FinUI.FormFont;
	    m_aBankCodeTextBox.ForeColor = FinUI.ControlForeColor;
	    // The box accepts up to 30 characters, but only the trimmed result is judged, and it must
	    // be exactly eight digits.
	    m_aBankCodeTextBox.MaxLength = 30;
	    m_aBankCodeTextBox.Bounds = new Rectangle(48, 104, 404, 20);
	    m_aBankCodeTextBox.KeyPress += new KeyPressEventHandler(BankCodeTextBox_KeyPress);
	    m_aBankCodeTextBox.TextChanged += new EventHandler(BankCodeTextBox_TextChanged);

	    m_aBankNameLabel.Font = FinUI.FormFont;
	    m_aBankNameLabel.ForeColor = FinUI.LabelColor;
	    m_aBankNameLabel.Bounds = new Rectangle(48, 132, 404, 16);

	    m_aBankCodeInfoBodyText.Font = FinUI.FormFont;
	    m_aBankCodeInfoBodyText.ForeColor = FinUI.BodyTextColor;
	    m_aBankCodeInfoBodyText.Bounds = new Rectangle(48, 148, 404, 48);

	    m_aExpertModeCheckBox.Font = FinUI.FormFont;
	    m_aExpertModeCheckBox.ForeColor = FinUI.ControlForeColor;
	    m_aExpertModeCheckBox.Text = "Zugangsdaten im Expertenmodus selbst eingeben?";
	    m_aExpertModeCheckBox.FlatStyle = FlatStyle.System;
	    m_aExpertModeCheckBox.Bounds = new Rectangle(48, 196, 404, 20);

	    m_aBankCodeHeadingLabel.Parent = this;
	    m_aBankCodeTextBox.Parent = this;
	    m_aBankNameLabel.Parent = this;
	    m_aBankCodeInfoBodyText.Parent = this;
	    m_aExpertModeCheckBox.Parent = this;
	}

//------------------------------------------------------------------------
// Event handlers for panel control
//------------------------------------------------------------------------

    internal override void OnPanelEnter(FinWizardForm aWiz)
    {
	FinWizardNewContactForm aWizNewContactForm = (FinWizardNewContactForm)aWiz;

	// Caching the file here lets the text-changed handler look codes up without the wizard. A null
	// file means no lookup is possible, so expert mode becomes the starting value.
	m_aBanksFile = aWiz.Admin.BanksFile;
	aWizNewContactForm.ExpertMode = (m_aBanksFile == null);
    }

    internal override void OnPanelActivate(FinWizardForm aWiz)
    {
	FinWizardNewContactForm aWizNewContactForm = (FinWizardNewContactForm)aWiz;

	// This shows the stored flag first. Assigning the text below raises TextChanged when the text
	// actually differs, and for an eight-character code that handler then overwrites Checked from
	// the lookup.
	m_aExpertModeCheckBox.Checked = aWizNewContactForm.ExpertMode;

	m_sInitialBankCode = aWiz.Contact.BankCode;
	m_aBankCodeTextBox.Text = m_sInitialBankCode;
	m_aBankCodeTextBox.SelectAll();
	m_aBankCodeTextBox.Select();
    
	// Called explicitly because assigning unchanged text raises no TextChanged, which would leave
	// Next in its old state.
	_UpdateNextButton();
    }

    internal override bool OnPanelNext(FinWizardForm aWiz)
    {
	FinWizardNewContactForm aWizNewContactForm = (FinWizardNewContactForm)aWiz;
	
	string sBankCode = FinUtil.TrimBankCode(m_aBankCodeTextBox.Text);
	// Rejects anything whose trimmed form is not exactly eight digits, such as "1234567" or
	// "1234567A". The page stays open with the text selected for correction.
	if (sBankCode == null || sBankCode.Length != 8  || !FinUtil.IsDigits(sBankCode))
	{
	    MessageBox.Show("Die angegebene Bankleitzahl ist ungültig. Bitte geben Sie " +
		"eine Bankleitzahl mit genau acht Ziffern ein.", 
		aWiz.Text, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
	    m_aBankCodeTextBox.SelectAll();
	    m_aBankCodeTextBox.Select();
	    return(false);
	}

	// Without server info there is nothing to preconfigure, so expert mode is forced even when the
	// box is unchecked.
	bool fExpertMode = (m_aExpertModeCheckBox.Checked || m_aServerInfo == null);

	// Outside expert mode, a non-empty UseBankCode in the server entry replaces the typed code.
	// For example, typing 12345678 with UseBankCode 87654321 stores 87654321.
	if (m_aServerInfo != null && ! fExpertMode)
	{
	    string sBankCodeRedirect = m_aServerInfo.UseBankCode;
	    if (sBankCodeRedirect != null && sBankCodeRedirect != "")
	    {
		sBankCode = sBankCodeRedirect;
	    }
	}

	// The country code is set to the same fixed value for every bank code.
	aWiz.Contact.CountryCode = "280";
	aWiz.Contact.BankCode = sBankCode;

	// Compares against the code shown on activation, so both an edit and a redirect mark the
	// contact changed. An unchanged code leaves the flag as it was.
	if (sBankCode != m_sInitialBankCode)
	{
	    aWizNewContactForm.ContactChanged = true;
	}

	// Save data in the wizard to pass back to the form

	aWiz.BankInfo = m_aBankInfo;
	// Later pages read these values; the communication-address page, for example, takes its
	// suggested address from ServerInfo.
	aWiz.ServerInfo = m_aServerInfo;
	aWizNewContactForm.ExpertMode = fExpertMode;

	return(true);
    }

//------------------------------------------------------------------------
// Event handlers for other controls
//------------------------------------------------------------------------

    private void BankCodeTextBox_KeyPress(object sender, KeyPressEventArgs e)
    {
	// Enter advances the wizard, and marking the key handled stops the text box from processing it
	// further.
	if (e.KeyChar == '\r')
	{
	    WizardForm.Next();
	    e.Handled = true;
	}
    }
    
    private void BankCodeTextBox_TextChanged(object sender, EventArgs e)
    {
	// Every edit first discards the previous lookup, so bank or server info from an earlier code
	// cannot survive a change.
	m_aBankNameLabel.Text = null;
	m_aBankCodeInfoBodyText.Text = null;
	m_aExpertModeCheckBox.Enabled = true;
	m_aBankInfo = null;
	m_aServerInfo = null;

	string sBankCode = FinUtil.TrimBankCode(m_aBankCodeTextBox.Text);
	
	// A lookup runs only at exactly eight characters, and digits are not checked here. For shorter
	// input the texts stay cleared, the box stays enabled, and Checked keeps its value.
	if (sBankCode != null && sBankCode.Length == 8)
	{
	    if (m_aBanksFile != null)
	    {
		m_aBankInfo = m_aBanksFile.FindBank(sBankCode);
		if (m_aBankInfo != null)
		{
		    m_aBankNameLabel.Text = m_aBankInfo.BankName;
		    m_aServerInfo = m_aBankInfo.Server;
		}
	    }

	    // Covers a missing banks file, an unknown code, and a bank without server data alike.
	    // Expert mode is checked and locked, which matches OnPanelNext forcing expert mode when
	    // m_aServerInfo is null.
	    if (m_aServerInfo == null)
	    {
		m_aBankCodeInfoBodyText.Text = "Diese Bank wird höchstwahrscheinlich nicht unterstützt. Im" +
		    " Expertenmodus können Sie dennoch die Zugangsdaten, sofern bekannt, manuell eingeben.";
		m_aExpertModeCheckBox.Checked = true;
		m_aExpertModeCheckBox.Enabled = false;
	    }
	    else
	    {
		m_aBankCodeInfoBodyText.Text = 
		    "Die Zugangsdaten zu dieser Bank wurden in der Datenbank gefunden. Für die" +
		    " weitere Einrichtung sind nur wenige zusätzliche Informationen erforderlich.";
		m_aExpertModeCheckBox.Checked = false;
		m_aExpertModeCheckBox.Enabled = true; 
	    }
	}
	
	_UpdateNextButton();
    }

//------------------------------------------------------------------------
// Implementation
//------------------------------------------------------------------------

    private void _UpdateNextButton()
    {
	FinWizardForm aWiz = WizardForm;
	// Without a wizard form there is no Next button to update.
	if (aWiz == null)
	{
	    return;
	}

	string sBankCode = FinUtil.TrimBankCode(m_aBankCodeTextBox.Text);
	// Applies the same eight-digit rule as OnPanelNext, so Next stays disabled until the eighth
	// digit is typed.
	aWiz.NextEnabled = (sBankCode != null && sBankCode.Length == 8  && FinUtil.IsDigits(sBankCode));
    }
    
//========================================================================
// Data
//========================================================================

    private Label m_aBankCodeHeadingLabel;
    private TextBox m_aBankCodeTextBox;
    private Label m_aBankNameLabel;
    private Label m_aBankCodeInfoBodyText;
    private CheckBox m_aExpertModeCheckBox;

    private FinBanksFile m_aBanksFile;
    /// <summary>
    /// Holds the result of the lookup for the current text; it is null while the code is incomplete
    /// or unknown.
    /// </summary>
    private FinBanksInfo m_aBankInfo;
    private FinBanksServer m_aServerInfo;
    /// <summary>
    /// Holds the code shown at activation, which is used to decide whether the contact changed.
    /// </summary>
    private string m_sInitialBankCode;
}

}
