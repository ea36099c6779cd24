/*
 * Runs a wizard page that asks for the network address of the bank system. On activation it shows
 * the contact's stored address or, when there is none, a suggestion built from the server info an
 * earlier page left in the wizard: the HTTP address for contacts with IsPinTan set, otherwise the
 * TCP address. On Next, FinAdmin.ValidateCommAddress checks the trimmed text and yields the
 * communication service. The service and address are then written into the contact, the filter
 * function is set according to that service, and the changed flag is raised when the address
 * differs.
 */
using System;
using System.Windows.Forms;
using System.Drawing;

using Galvira.FinTS;
using Galvira.FinTS.Banks;
using Galvira.FinTS.Forms;

namespace Galvira.FinTS.Admin
{
public class FinWizardSelectCommAddress : FinWizardPanel
{
//========================================================================
//  Constructor
//========================================================================

    public FinWizardSelectCommAddress() : 
        base(
        "HBCI/FinTS Banksystem", 
        "Für den Verbindungsaufbau wird die Internetadresse des Banksystems benötigt.")
    {
	m_aCommAddressLabel = new Label();
	m_aCommAddressSubLabel = new Label();
	m_aCommAddressTextBox = new TextBox();

	m_aCommAddressLabel.Font = FinUI.SubHeadingTextFont;
	m_aCommAddressLabel.ForeColor = FinUI.SubHeadingTextColor;
	m_aCommAddressLabel.Bounds = new Rectangle(48, 80, 404, 24);
	m_aCommAddressLabel.Text = "Internetadresse des Banksystems";

	m_aCommAddressSubLabel.Font = FinUI.FormFont;
	m_aCommAddressSubLabel.ForeColor = FinUI.BodyTextColor;
	m_aCommAddressSubLabel.Bounds = new Rectangle(48, 104, 404, 32);
	m_aCommAddressSubLabel.Text = 
	    "Bitte beachten Sie, dass die Internetadresse des Banksystems nicht die" +
	    " Internetadresse des Webauftritts der Bank ist!";

	m_aCommAddressTextBox.Font = FinUI.FormFont;
	m_aCommAddressTextBox.ForeColor = FinUI.ControlForeColor;
	// Allows addresses of up to 256 characters.
	m_aCommAddressTextBox.MaxLength = 256;
	m_aCommAddressTextBox.Bounds = new Rectangle(48, 136, 404, 20);
	m_aCommAddressTextBox.TextChanged += new EventHandler(CommAddressTextBox_TextChanged);
	m_aCommAddressTextBox.KeyPress += new KeyPressEventHandler(CommAddressTextBox_KeyPress);

	m_aCommAddressLabel.Parent = this;
	m_aCommAddressSubLabel.Parent = this;
	m_aCommAddressTextBox.Parent = this;
    }
    
//------------------------------------------------------------------------
// Event handlers for panel control
//------------------------------------------------------------------------

    internal override void OnPanelActivate(FinWizardForm aWiz)
    {
	m_sInitialCommAddress = aWiz.Contact.CommAddress;

	string sCommAddress = m_sInitialCommAddress;
	// Only a null address triggers a suggestion, so an empty string stored in the contact is shown
	// as it is.
	if (sCommAddress == null)
	{
	    sCommAddress = _SuggestCommAddress(aWiz, aWiz.Contact.IsPinTan);
	}

	m_aCommAddressTextBox.Text = sCommAddress;
	m_aCommAddressTextBox.SelectAll();
	m_aCommAddressTextBox.Select();
    
	_UpdateNextButton();
    }
    

    internal override bool OnPanelNext(FinWizardForm aWiz)
    {
	string sCommAddress = m_aCommAddressTextBox.Text.Trim();
	// ValidateCommAddress reports Null for an unusable address; the page then stays open and the
	// address is selected for correction.
	FinCommService nCommService = FinAdmin.ValidateCommAddress(sCommAddress, aWiz.Contact.IsPinTan);
	if (nCommService == FinCommService.Null)
	{
	    m_aCommAddressTextBox.SelectAll();
	    m_aCommAddressTextBox.Select();
	    return(false);
	}

	aWiz.Contact.SetCommService(nCommService, sCommAddress, null);
	// Replaces any previous filter: HTTPS gets "MIM" and every other service clears the filter to
	// null.
	if (nCommService == FinCommService.Https)
	{
	    aWiz.Contact.SetFilterFunction("MIM");
	}
	else
	{
	    aWiz.Contact.SetFilterFunction(null);
	}

	// Compares the trimmed text with what the contact held at activation. When that was null and a
	// suggestion was shown, any accepted address counts as a change.
	if (m_sInitialCommAddress != sCommAddress)
	{
	    ((FinWizardNewContactForm)aWiz).ContactChanged = true;
	}

	return(true);
    }
    
//------------------------------------------------------------------------
// Event handlers for other controls
//------------------------------------------------------------------------

    private void CommAddressTextBox_TextChanged(object sender, EventArgs e)
    {
	_UpdateNextButton();
    }
    
    private void CommAddressTextBox_KeyPress(object sender, KeyPressEventArgs e)
    {
	// Enter advances the wizard, and the key is marked handled so the box does not process it
	// further.
	if (e.KeyChar == '\r')
	{
	    WizardForm.Next();
	    e.Handled = true;
	}
    }

//------------------------------------------------------------------------
// Implementation
//------------------------------------------------------------------------

    private void _UpdateNextButton()
    {
	FinWizardForm aWiz = WizardForm;
	if (aWiz == null)
	{
	    return;
	}

	aWiz.NextEnabled = (m_aCommAddressTextBox.Text.Trim() != "");
    }

    private string _SuggestCommAddress(FinWizardForm aWiz, bool fPinTan)
    {
	FinBanksFile aBanksFile = aWiz.Admin.BanksFile;
	FinBanksServer aServerInfo = aWiz.ServerInfo;
	
        string sCommAddress = null;
        // With no server entry from earlier pages, only the fallback below applies.
        if (aServerInfo != null)
        {
            if (fPinTan)
	        {
                sCommAddress = aServerInfo.HttpCommAddress;
	        }
	        else
	        {
                sCommAddress = aServerInfo.TcpCommAddress;
	        }
        }

        if (sCommAddress == null)
        {
            if (fPinTan)
			sCommAddress = "https://";
            else
			sCommAddress = null;
		}
	
	return(sCommAddress);
    }


//========================================================================
// Data
//========================================================================

    private Label m_aCommAddressLabel;
    private Label m_aCommAddressSubLabel;
    private TextBox m_aCommAddressTextBox;
    /// <summary>
    /// Holds the address from the contact at activation, possibly null, and is used for the change
    /// check.
    /// </summary>
    private string m_sInitialCommAddress;
}

}
