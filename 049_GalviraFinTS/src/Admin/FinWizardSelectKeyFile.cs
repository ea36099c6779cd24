/*
 * Runs a wizard page that chooses the key file which becomes the wizard's security medium.
 * OnPanelEnter loads the remembered file name once. Each activation releases any medium held from
 * an earlier pass and clears the contact, index and changed flag, so later pages start over. On
 * Next, an existing file is opened through FinSecurityMediaKeyFile.SelectKeyFile, with failures
 * reported and an error log written beside the file, while a name with no file behind it gets a
 * fresh FinSecurityMediaRDH2 instance. The browse button and the create controls both call
 * FinAdmin.BrowseForKeyFile, with different boolean arguments.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.IO;
using Galvira.FinTS;
using Galvira.FinTS.Forms;

namespace Galvira.FinTS.Admin
{
public class FinWizardSelectKeyFile : FinWizardPanel
{
//========================================================================
//  Constructor
//========================================================================

	public FinWizardSelectKeyFile() :
		base("Schlüsseldatei auswählen", 
		"Wählen Sie eine vorhandene Schlüsseldatei aus, oder legen Sie eine neue Schlüsseldatei an.")
	{
	    m_aKeyFileLabel = new Label();
	    m_aKeyFileTextBox = new TextBox();
	    m_aKeyFileBrowseButton = new Button();
	    m_aCreateKeyFilePictureBox = new PictureBox();
	    m_aCreateKeyFileLabel = new LinkLabel();
	    m_aCreateKeyFileSubLabel = new Label();

	    m_aKeyFileLabel.Font = FinUI.SubHeadingTextFont;
	    m_aKeyFileLabel.ForeColor = FinUI.SubHeadingTextColor;
	    m_aKeyFileLabel.Bounds = new Rectangle(48, 80, 404, 24);
	    m_aKeyFileLabel.Text = "Schlüsseldatei";

	    m_aKeyFileTextBox.Font = FinUI.FormFont;
	    m_aKeyFileTextBox.ForeColor = FinUI.ControlForeColor;
	    m_aKeyFileTextBox.MaxLength = 256;
	    // The box is narrowed to 372 pixels so the browse button fits at x 428 on the same row.
	    m_aKeyFileTextBox.Bounds = new Rectangle(48, 104, 372, 21);
	    m_aKeyFileTextBox.KeyPress += new KeyPressEventHandler(KeyFileTextBox_KeyPress);
	    m_aKeyFileTextBox.TextChanged += new EventHandler(KeyFileTextBox_TextChanged);

	    m_aKeyFileBrowseButton.Font = FinUI.FormFont;
	    m_aKeyFileBrowseButton.ForeColor = FinUI.ControlForeColor;
	    m_aKeyFileBrowseButton.FlatStyle = FlatStyle.System;
	    m_aKeyFileBrowseButton.Bounds = new Rectangle(428, 104, 24, 21);
	    m_aKeyFileBrowseButton.Text = "...";
	    m_aKeyFileBrowseButton.Click += new EventHandler(KeyFileBrowseButton_Click);

	    m_aCreateKeyFilePictureBox.Cursor = Cursors.Hand;
	    m_aCreateKeyFilePictureBox.Image = FinUI.CommandLinkBullet;
	    m_aCreateKeyFilePictureBox.Bounds = new Rectangle(16, 140, 32, 56);
	    // The bullet image and the description below both use the same handler as the link, so
	    // clicking any of the three starts creation.
	    m_aCreateKeyFilePictureBox.Click += new EventHandler(CreateKeyFile_Click);

	    m_aCreateKeyFileLabel.Font = FinUI.MainInstructionFont;
	    m_aCreateKeyFileLabel.ForeColor = FinUI.MainInstructionColor;
	    m_aCreateKeyFileLabel.LinkColor = FinUI.MainInstructionColor;
	    m_aCreateKeyFileLabel.VisitedLinkColor = FinUI.MainInstructionColor;
	    m_aCreateKeyFileLabel.ActiveLinkColor = FinUI.MainInstructionColor;
	    m_aCreateKeyFileLabel.LinkBehavior = LinkBehavior.HoverUnderline;
	    m_aCreateKeyFileLabel.Bounds = new Rectangle(45, 140, 404, 24);
	    m_aCreateKeyFileLabel.Text = "Neue Schlüsseldatei anlegen";
	    m_aCreateKeyFileLabel.LinkClicked += new LinkLabelLinkClickedEventHandler(CreateKeyFileLabel_LinkClicked);

	    m_aCreateKeyFileSubLabel.Cursor = Cursors.Hand;
	    m_aCreateKeyFileSubLabel.Font = FinUI.FormFont;
	    m_aCreateKeyFileSubLabel.ForeColor = FinUI.BodyTextColor;
	    m_aCreateKeyFileSubLabel.Bounds = new Rectangle(48, 164, 404, 32);
	    m_aCreateKeyFileSubLabel.Text = 
		"Wenn Sie noch keine Schlüsseldatei haben, dann klicken Sie hier um eine neue" +
		" Schlüsseldatei anzulegen.";
	    m_aCreateKeyFileSubLabel.Click += new EventHandler(CreateKeyFile_Click);

	    m_aKeyFileLabel.Parent = this;
	    m_aKeyFileTextBox.Parent = this;
	    m_aKeyFileBrowseButton.Parent = this;
	    m_aCreateKeyFilePictureBox.Parent = this;
	    m_aCreateKeyFileLabel.Parent = this;
	    m_aCreateKeyFileSubLabel.Parent = this;
	}
    
//------------------------------------------------------------------------
// Event handlers for panel control
//------------------------------------------------------------------------

    internal override void OnPanelEnter(FinWizardForm aWiz)
    {
	// Called only when this panel is first entered.
	// Used for one-time defaults that can be edited later.

	FinWizardNewContactForm aWizNewContactForm = (FinWizardNewContactForm)aWiz;
	
	m_aKeyFileTextBox.Text = aWizNewContactForm.KeyFileName;
    }    

    internal override void OnPanelActivate(FinWizardForm aWiz)
    {
	// Returning to this page means the file may change. The medium from an earlier Next is
	// released before the reference is dropped, and a new one is made on the next Next.
	if (aWiz.SecMedia != null)
	{
	    aWiz.SecMedia.Release();
	    aWiz.SecMedia = null;
	}

	FinWizardNewContactForm aWizNewContactForm = (FinWizardNewContactForm)aWiz;

	// These are reset because they belong to the previous medium; the slot page fills them again.
	aWiz.Contact = null;
	aWizNewContactForm.ContactIndex = 0;
	aWizNewContactForm.ContactChanged = false;
    
	_UpdateNextButton();
	m_aKeyFileTextBox.SelectAll();
	m_aKeyFileTextBox.Select();
    }
    
    internal override bool OnPanelNext(FinWizardForm aWiz)
    {
	FinWizardNewContactForm aWizNewContactForm = (FinWizardNewContactForm)aWiz;

	string sKeyFilename = m_aKeyFileTextBox.Text.Trim();
	// A blank name keeps the page open, although _UpdateNextButton normally disables Next in that
	// case already.
	if (sKeyFilename == "")
	{
	    MessageBox.Show("Bitte wählen Sie eine vorhandene Schlüsseldatei aus, oder " +
		"geben Sie den Dateinamen einer neu anzulegenden Schlüsseldatei ein.", 
		aWiz.Text, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
	    m_aKeyFileTextBox.Select();
	    return(false);
	}

	// The name is stored before the file is examined, so it is kept even when opening fails below.
	aWizNewContactForm.KeyFileName = sKeyFilename;
	
	bool fSuccess;
	// An existing file must open as a supported key file. A path with no file behind it is taken
	// as a new key file, so a fresh FinSecurityMediaRDH2 becomes the medium.
	if (File.Exists(sKeyFilename))
	{
	    fSuccess = _SelectKeyFile(aWiz, sKeyFilename);
	}
	else
	{
	    aWiz.SecMedia = new FinSecurityMediaRDH2();
	    fSuccess = true;
	}

	return(fSuccess);
    }

//------------------------------------------------------------------------
// Event handlers for other controls
//------------------------------------------------------------------------

    private void KeyFileTextBox_KeyPress(object sender, KeyPressEventArgs e)
    {
	if (e.KeyChar == '\r')
	{
	    WizardForm.Next();
	    e.Handled = true;
	}
    }
    
    private void KeyFileTextBox_TextChanged(object sender, EventArgs e)
    {
	_UpdateNextButton();
    }
    
    private void KeyFileBrowseButton_Click(object sender, EventArgs e)
    {
	// Differs from CreateKeyFile_Click in passing false and in taking the result without a null
	// check.
	m_aKeyFileTextBox.Text = FinAdmin.BrowseForKeyFile(m_aKeyFileTextBox.Text.Trim(), false);
	m_aKeyFileTextBox.SelectAll();
	m_aKeyFileTextBox.Select();
    }

    private void CreateKeyFileLabel_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
    {
	// The link forwards to the shared handler used by the bullet image and the description.
	CreateKeyFile_Click(sender, e);
    }

    private void CreateKeyFile_Click(object sender, EventArgs e)
    {
	string sKeyFilename = FinAdmin.BrowseForKeyFile(m_aKeyFileTextBox.Text.Trim(), true);
	// A null result leaves the typed name unchanged, and the text is reselected either way.
	if (sKeyFilename != null)
	{
	    m_aKeyFileTextBox.Text = sKeyFilename;
	}

	m_aKeyFileTextBox.SelectAll();
	m_aKeyFileTextBox.Select();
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

	string sKeyFilename = m_aKeyFileTextBox.Text.Trim();
	// Next needs only a non-blank name; existence and format are checked in OnPanelNext.
	aWiz.NextEnabled = (sKeyFilename != "");
    }

    private bool _SelectKeyFile(FinWizardForm aWiz, string sKeyFilename)
    {
	IFinSecurityMedia aSecMedia = null;

	try
	{
	    // A null result means the file is not a supported format. Exceptions, meaning the file
	    // could not be read or processed, are handled in the catch block below.
	    aSecMedia = FinSecurityMediaKeyFile.SelectKeyFile(sKeyFilename);
	    if (aSecMedia == null)
	    {
		MessageBox.Show("Die Datei \"" + sKeyFilename + "\" ist keine unterstützte " +
		    "HBCI oder RDH Schlüsseldatei.", 
		    aWiz.Text, MessageBoxButtons.OK, MessageBoxIcon.Stop);
		m_aKeyFileTextBox.SelectAll();
		m_aKeyFileTextBox.Select();
		return(false);
	    }
	}
	catch (Exception aException)
	{
	    string sMessage = "Die Schlüsseldatei \"" + sKeyFilename + "\" konnte nicht gelesen oder " +
		"verarbeitet werden. Möglicherweise ist die Datei defekt, oder ihr Inhalt ist nicht kompatibel.";
	    try
	    {
		// If we throw an exception here, we will wind up covering it up.

		string sErrorLogFilename = Path.ChangeExtension(sKeyFilename, "err");
		File.WriteAllText(sErrorLogFilename, aException.ToString());
		sMessage += " Ein Fehlerprotokoll wurde unter \"" + sErrorLogFilename + "\" gespeichert.";
	    }
	    catch
	    {
	    }

	    MessageBox.Show(sMessage, aWiz.Text, MessageBoxButtons.OK, MessageBoxIcon.Stop);
	    m_aKeyFileTextBox.SelectAll();
	    m_aKeyFileTextBox.Select();

	    return(false);
	}

	// The medium is stored only on success; after a failed Next, SecMedia stays null from
	// OnPanelActivate.
	aWiz.SecMedia = aSecMedia;
	return(true);
    }

//========================================================================
// Data
//========================================================================

    private Label m_aKeyFileLabel;
    private TextBox m_aKeyFileTextBox;
    private Button m_aKeyFileBrowseButton;
    private PictureBox m_aCreateKeyFilePictureBox;
    private LinkLabel m_aCreateKeyFileLabel;
    private Label m_aCreateKeyFileSubLabel;

}

}
