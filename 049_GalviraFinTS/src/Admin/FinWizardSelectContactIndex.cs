/*
 * Runs a wizard page that lists the storage slots of the selected security medium and lets the
 * user pick one for the new bank access. _FillListView asks the medium for one contact per slot,
 * stamps each contact with its slot number in the "ContactIndex" property, and stores it in the
 * item's Tag, from which selection and Next read it back. Slots whose "Unavailable" property is
 * true are greyed and can be neither chosen nor erased. Activation clears the wizard's contact,
 * and OnPanelNext sets it to the chosen slot's contact.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Xml;
using Galvira.FinTS;
using Galvira.FinTS.Forms;

namespace Galvira.FinTS.Admin
{
public class FinWizardSelectContactIndex : FinWizardPanel
{
//========================================================================
//  Constructor
//========================================================================

	public FinWizardSelectContactIndex() : base(
	    "Speicherplatz auswählen", 
	    "Auf dem Sicherheitsmedium können mehrere Bankzugänge gespeichert werden. Wählen Sie jetzt einen Speicherplatz für den neuen Bankzugang.")
	{
	    m_aContactIndexLabel = new Label();
	    m_aContactIndexListView = new ListView();

	    // The menu is built once here, but it is attached to the list only on activation and only
	    // for media that qualify.
	    m_aContextMenu = new ContextMenu();
	    m_aEraseContactMenuItem = new MenuItem();
	    m_aEraseContactMenuItem.Text = "Speicherplatz löschen";
	    m_aContextMenu.MenuItems.Add(m_aEraseContactMenuItem);

	    m_aContactIndexLabel.Font = FinUI.SubHeadingTextFont;
	    m_aContactIndexLabel.ForeColor = FinUI.SubHeadingTextColor;
	    m_aContactIndexLabel.Bounds = new Rectangle(48, 80, 404, 24);
	    m_aContactIndexLabel.Text = "Verfügbare Speicherplätze";

	    m_aContactIndexListView.Font = FinUI.FormFont;
	    m_aContactIndexListView.ForeColor = FinUI.ControlForeColor;
	    m_aContactIndexListView.FullRowSelect = true;
	    m_aContactIndexListView.HideSelection = false;
	    m_aContactIndexListView.View = View.Details;
	    m_aContactIndexListView.HeaderStyle = ColumnHeaderStyle.Nonclickable;
	    m_aContactIndexListView.MultiSelect = false;
	    m_aContactIndexListView.Bounds = new Rectangle(48, 104, 404, 112);
	    m_aContactIndexListView.Columns.Add("#", 24, HorizontalAlignment.Left);
	    m_aContactIndexListView.Columns.Add("Benutzer",  160, HorizontalAlignment.Left);
	    m_aContactIndexListView.Columns.Add("BLZ", 60, HorizontalAlignment.Left);
	    // A width of -2 lets the ListView size the last column to fill the remaining space.
	    m_aContactIndexListView.Columns.Add("Internetadresse", -2, HorizontalAlignment.Left);

	    m_aContactIndexLabel.Parent = this;
	    m_aContactIndexListView.Parent = this;
	
	    m_aContextMenu.Popup += new EventHandler(ContextMenu_Popup);
	    m_aEraseContactMenuItem.Click += new EventHandler(EraseContactMenuItem_Click);
	    m_aContactIndexListView.SelectedIndexChanged += new EventHandler(ContactIndexListView_SelectedIndexChanged);
	    m_aContactIndexListView.ItemActivate += new EventHandler(ContactIndexListView_ItemActivate);
	}
    
//------------------------------------------------------------------------
// Event handlers for panel control
//------------------------------------------------------------------------

	internal override void OnPanelActivate(FinWizardForm aWiz)
	{
	    FinWizardNewContactForm aWizNewContactForm = (FinWizardNewContactForm)aWiz;

	    // Enable the context menu for SmartCard KUGs, because they may have
	    // undefined contacts and support the EraseContact() function.

	    FinSecurityMediaType nMedia = aWiz.SecMedia.SecurityMediaType;
	    FinSecurityMediaCaps nCaps = aWiz.SecMedia.Capabilities;
	    // The erase menu is offered only for smart cards with the "RDH" procedure code whose
	    // capabilities include storing contacts.
	    if (nMedia == FinSecurityMediaType.SmartCard && aWiz.SecMedia.SecurityProcCode == "RDH" && 
		(nCaps & FinSecurityMediaCaps.CanStoreContact) != FinSecurityMediaCaps.None)
	    {
		    m_aContactIndexListView.ContextMenu = m_aContextMenu;
	    }
	    else
	    {
		    m_aContactIndexListView.ContextMenu = null;
	    }

	    _FillListView(aWiz);

	    // Reads the previously chosen index before resetting it, so returning to this page
	    // reselects the same slot. The contact, index and changed flag stay cleared until Next
	    // commits them again.
	    int nContactIndex = aWizNewContactForm.ContactIndex;

	    aWiz.Contact = null;
	    aWizNewContactForm.ContactIndex = 0;
	    aWizNewContactForm.ContactChanged = false;

	    _Select(nContactIndex);

	    _UpdateNextButton();
	    m_aContactIndexListView.Select();
	}

	internal override bool OnPanelNext(FinWizardForm aWiz)
	{
	    FinWizardNewContactForm aWizNewContactForm = (FinWizardNewContactForm)aWiz;
	    // With no single selection the page stays open; _UpdateNextButton normally keeps Next
	    // disabled in that state.
	    FinContact aContact = _GetSelectedContact();
	    if (aContact == null)
	    {
		return(false);
	    }

	    // Only smart-card contacts take the secure PIN entry setting from the wizard.
	    if (aContact.SecurityMediaType == FinSecurityMediaType.SmartCard)
	    {
		aContact.EnableSecurePinEntry = aWizNewContactForm.EnableSecurePinEntry;
	    }

	    // Takes the slot number from the stamp set in _FillListView. Items are added in slot
	    // order, so it also equals the list position.
	    aWizNewContactForm.ContactIndex = _ContactIndex(aContact);

	    aWiz.Contact = aContact;
	    aWizNewContactForm.ContactChanged = false;

	    return(true);
	}

//------------------------------------------------------------------------
// Event handlers for other controls
//------------------------------------------------------------------------

    private void ContextMenu_Popup(object sender, EventArgs e)
    {
	FinContact aContact = _GetSelectedContact();
	// The erase item is enabled only for a selected slot that is not unavailable.
	m_aEraseContactMenuItem.Enabled = (aContact != null && ! _Unavailable(aContact));
    }

    private void EraseContactMenuItem_Click(object sender, EventArgs e)
    {
	FinWizardForm aWiz = WizardForm;
	if (aWiz == null)
	{
	    return;
	}

	FinContact aContact = _GetSelectedContact();
	if (aContact == null || _Unavailable(aContact))
	{
	    return;
	}

	// Read before the confirmation, this index is used after erasure to refill the list and
	// reselect the same slot.
	int nContactIndex = _ContactIndex(aContact);

	if (MessageBox.Show("Alle Zugangsdaten und Schlüssel des gewählten Speicherplatzes " +
	    "werden jetzt unwiderruflich gelöscht.", aWiz.Text, MessageBoxButtons.OKCancel, 
	    MessageBoxIcon.Exclamation) != DialogResult.OK)
	{
	    return;
	}

	// We only do this if the capability is there. It should always be
	// there if the capability is there, but let's be safe here.

	if ((aWiz.SecMedia.Capabilities & FinSecurityMediaCaps.CanStoreContact) != FinSecurityMediaCaps.None)
	{
	    // The wait cursor is restored in finally, even when erasing or refilling throws.
	    Cursor.Current = Cursors.WaitCursor;
	    try
	    {
		aWiz.SecMedia.EraseContact(nContactIndex);
		_FillListView(aWiz);
		_Select(nContactIndex);
	    }
	    finally
	    {
		Cursor.Current = Cursors.Default;
	    }
	}
    }

    private void ContactIndexListView_SelectedIndexChanged(object sender, EventArgs e)
    {
	_UpdateNextButton();
    }

    private void ContactIndexListView_ItemActivate(object sender, EventArgs e)
    {
	WizardForm.Next();
    }

//------------------------------------------------------------------------
// Implementation
//------------------------------------------------------------------------

    private void _FillListView(FinWizardForm aWiz)
    {
	// Listing stops at the first slot for which the medium returns no contact, so the list can be
	// shorter than the capacity. For example, capacity 5 with slot index 2 returning null shows
	// only entries 1 and 2.
	int nContactCapacity = aWiz.SecMedia.ContactCapacity;
	m_aContactIndexListView.SuspendLayout();
	m_aContactIndexListView.Items.Clear();
	for (int i = 0; i < nContactCapacity; i++)
	{
	    FinContact aContact = aWiz.SecMedia.ObtainContact(i);
	    if (aContact == null)
	    {
		break;
	    }
	    
	    // The stamp is stored as a string property on the contact and is read back by
	    // _ContactIndex.
	    aContact["ContactIndex"] = i.ToString();

	    // Displayed numbers are one-based, so slot index 0 appears as "1".
	    ListViewItem aItem = new ListViewItem(String.Format("{0}", i + 1));

	    // A slot with no user ID, bank code or address is shown as empty and can still be
	    // selected.
	    if (aContact.UserID == null && aContact.BankCode == null && aContact.CommAddress == null)
	    {
		aItem.SubItems.Add("--- leer ---");
		aItem.SubItems.Add("---");
		aItem.SubItems.Add("---");
	    }
	    else
	    {
		aItem.SubItems.Add(aContact.UserID);
		aItem.SubItems.Add(aContact.BankCode);
		aItem.SubItems.Add(aContact.CommAddress);

		if (_Unavailable(aContact))
		{
		    aItem.ForeColor = SystemColors.GrayText;
		}
	    }

	    // The Tag carries the contact itself, which _GetSelectedContact returns without another
	    // call to the medium.
	    aItem.Tag = aContact;
	    
	    m_aContactIndexListView.Items.Add(aItem);
	}

	m_aContactIndexListView.ResumeLayout();
    }

    private void _UpdateNextButton()
    {
	FinWizardForm aWiz = WizardForm;
	if (aWiz == null)
	{
	    return;
	}
	
	FinContact aContact = _GetSelectedContact();
	aWiz.NextEnabled = (aContact != null && ! _Unavailable(aContact));
    }

    private FinContact _GetSelectedContact()
    {
	ListView.SelectedListViewItemCollection col = m_aContactIndexListView.SelectedItems;
	// Requires exactly one selected item; MultiSelect is off, so the other case is no selection.
	if (col.Count != 1)
	{
	    return(null);
	}
	FinContact aContact = (FinContact)col[0].Tag;
	return(aContact);
    }

    private static bool _Unavailable(FinContact aContact)
    {
	// A missing or empty property means the slot is available. Otherwise XmlConvert.ToBoolean
	// parses the value, accepting "true", "false", "1" or "0" and throwing on anything else.
	string sUnavailable = aContact["Unavailable"];
	if (sUnavailable == null || sUnavailable == "")
	{
	    return(false);
	}
	return(XmlConvert.ToBoolean(sUnavailable));
    }

    private static int _ContactIndex(FinContact aContact)
    {
	// A missing stamp falls back to slot 0, and int.Parse throws on a non-numeric value.
	string sContactIndex = aContact["ContactIndex"];
	if (sContactIndex == null || sContactIndex == "")
	{
	    return(0);
	}
	return(int.Parse(sContactIndex));
    }

    private void _Select(int nContactIndex)
    {
	// An out-of-range index, for example one beyond a shortened list, is ignored and leaves
	// nothing selected.
	if (nContactIndex >= 0 && nContactIndex < m_aContactIndexListView.Items.Count)
	{
	    m_aContactIndexListView.Items[nContactIndex].Selected = true;
	}
    }

//========================================================================
// Data
//========================================================================
    
    private Label m_aContactIndexLabel;
    private ListView m_aContactIndexListView;

    private ContextMenu m_aContextMenu;
    private MenuItem m_aEraseContactMenuItem;
}

}
