/*
 * Implements a wizard page that offers three security media for a new bank contact: PIN/TAN, key
 * file and chip card. Each choice is drawn as a bullet picture, a link label and a description
 * label. All three controls of a choice lead to one click handler, which navigates the
 * FinWizardNewContactForm to a fixed page index. Next is disabled on this page, so the user can
 * only move on by clicking one of the choices. Only the PIN/TAN choice replaces the wizard's
 * contact with a new empty one before navigating; the other two leave it as it is.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

using Galvira.FinTS.Forms;

namespace Galvira.FinTS.Admin
{
	//////////////////////////////////////////////////////////////
	
	/// <summary>
	/// The wizard panel for selecting the security media.
	/// </summary>
	
	public class FinWizardSelectSecurityMedia : FinWizardPanel
	{
	    /// <summary>
	    /// Each option uses a picture, link and sub label triple, and all three controls of a
	    /// triple are wired to the same click handler.
	    /// </summary>
	    private PictureBox	    m_aPinTanPictureBox;  
	    private LinkLabel	    m_aPinTanLinkLabel;
	    private Label	    m_aPinTanSubLabel;

	    private PictureBox	    m_aKeyFilePictureBox;
	    private LinkLabel	    m_aKeyFileLinkLabel;
	    private Label	    m_aKeyFileSubLabel;

            // HBCI chipcard medium
            private PictureBox      m_aSmartCardPictureBox;
            private LinkLabel       m_aSmartCardLinkLabel;
            private Label           m_aSmartCardSubLabel;

	    //////////////////////////////////////////////////////////
	    
	    public FinWizardSelectSecurityMedia() : base ("Wählen Sie das Sicherheitsmedium", "Klicken Sie auf das gewünschte Sicherheitsmedium um die Einrichtung eines entsprechenden Bankzugangs zu beginnen.") 
	    {
		// -------------------------------------
		m_aPinTanPictureBox= new PictureBox();
		m_aPinTanLinkLabel = new LinkLabel();
		m_aPinTanSubLabel  = new Label();
		// -------------------------------------
		m_aPinTanPictureBox.   Cursor = Cursors.Hand;
		m_aPinTanPictureBox.   Image  = FinUI.CommandLinkBullet;
		// The option rows are 76 pixels apart, at y 80, 156 and 232; in each row the link sits at
		// the row's top and the sub label 25 pixels below it.
		m_aPinTanPictureBox.   Bounds = new Rectangle(16, 80, 32, 48);
		m_aPinTanPictureBox.   Click += new EventHandler(PinTan_Click);
		// -------------------------------------
		m_aPinTanLinkLabel. Font = FinUI.MainInstructionFont;
		m_aPinTanLinkLabel. ForeColor      = FinUI.MainInstructionColor;
		// Giving every link state the heading colour makes the link look like a heading in all
		// states, with an underline only while the mouse hovers over it.
		m_aPinTanLinkLabel. LinkColor      = FinUI.MainInstructionColor;
		m_aPinTanLinkLabel. VisitedLinkColor=FinUI.MainInstructionColor;
		m_aPinTanLinkLabel. ActiveLinkColor= FinUI.MainInstructionColor;
		m_aPinTanLinkLabel.    LinkBehavior = LinkBehavior.HoverUnderline;
		m_aPinTanLinkLabel.    Bounds = new Rectangle(45, 80, 404, 22);
		m_aPinTanLinkLabel.    Text = "TAN-Verfahren";
		m_aPinTanLinkLabel.    LinkClicked += new LinkLabelLinkClickedEventHandler(PinTanLinkLabel_LinkClicked);
		// -------------------------------------
		m_aPinTanSubLabel.	Cursor = Cursors.Hand;
		m_aPinTanSubLabel. Font	= FinUI.FormFont;
		m_aPinTanSubLabel. ForeColor = FinUI.BodyTextColor;
		m_aPinTanSubLabel.	Bounds = new Rectangle(48, 105, 404, 48);
		m_aPinTanSubLabel.	Text = "Bankzugang für ein beliebiges TAN-Verfahren wie zum Beispiel iTAN, chipTAN, mobileTAN und Sm@rt-TAN.";
		m_aPinTanSubLabel.	Click += new EventHandler(PinTan_Click);
		// -------------------------------------
		m_aKeyFilePictureBox= new PictureBox();
		m_aKeyFileLinkLabel = new LinkLabel();
		m_aKeyFileSubLabel  = new Label();
		// -------------------------------------
		m_aKeyFilePictureBox.		Cursor = Cursors.Hand;
		m_aKeyFilePictureBox.   	Image  = FinUI.CommandLinkBullet;
		m_aKeyFilePictureBox.		Bounds = new Rectangle(16, 156, 32, 48);
		m_aKeyFilePictureBox.		Click += new EventHandler(KeyFile_Click);
		// -------------------------------------
		m_aKeyFileLinkLabel.		Font = FinUI.MainInstructionFont;
		m_aKeyFileLinkLabel.		ForeColor = FinUI.MainInstructionColor;
		m_aKeyFileLinkLabel.		LinkColor = FinUI.MainInstructionColor;
		m_aKeyFileLinkLabel.		VisitedLinkColor = FinUI.MainInstructionColor;
		m_aKeyFileLinkLabel.		ActiveLinkColor  = FinUI.MainInstructionColor;
		m_aKeyFileLinkLabel.		LinkBehavior = LinkBehavior.HoverUnderline;
		m_aKeyFileLinkLabel.		Bounds	= new Rectangle(45, 156, 404, 22);
		m_aKeyFileLinkLabel.		Text	= "Schlüsseldatei (HBCI)";
		m_aKeyFileLinkLabel.		LinkClicked += new LinkLabelLinkClickedEventHandler(KeyFileLinkLabel_LinkClicked);
		// -------------------------------------
		m_aKeyFileSubLabel.		Cursor = Cursors.Hand;
		m_aKeyFileSubLabel.		Font	= FinUI.FormFont;
		m_aKeyFileSubLabel.		ForeColor = FinUI.BodyTextColor;
		m_aKeyFileSubLabel.		Bounds	= new Rectangle(48, 181, 404, 48);
		m_aKeyFileSubLabel.		Text	= "Bankzugang für das HBCI Sicherheitsverfahren mit Schlüsseldatei.";
		m_aKeyFileSubLabel.		Click += new EventHandler(KeyFile_Click);

		// -------------------------------------
		m_aSmartCardPictureBox = new PictureBox();
		m_aSmartCardLinkLabel = new LinkLabel();
		m_aSmartCardSubLabel = new Label();
		// -------------------------------------
		m_aSmartCardPictureBox.Cursor = Cursors.Hand;
		m_aSmartCardPictureBox.Image = FinUI.CommandLinkBullet;
		m_aSmartCardPictureBox.Bounds = new Rectangle(16, 232, 32, 48);
		m_aSmartCardPictureBox.Click += new EventHandler(SmartCard_Click);
		// -------------------------------------
		m_aSmartCardLinkLabel.Font = FinUI.MainInstructionFont;
		m_aSmartCardLinkLabel.ForeColor = FinUI.MainInstructionColor;
		m_aSmartCardLinkLabel.LinkColor = FinUI.MainInstructionColor;
		m_aSmartCardLinkLabel.VisitedLinkColor = FinUI.MainInstructionColor;
		m_aSmartCardLinkLabel.ActiveLinkColor = FinUI.MainInstructionColor;
		m_aSmartCardLinkLabel.LinkBehavior = LinkBehavior.HoverUnderline;
		m_aSmartCardLinkLabel.Bounds = new Rectangle(45, 232, 404, 22);
		m_aSmartCardLinkLabel.Text = "Chipkarte (HBCI)";
		m_aSmartCardLinkLabel.LinkClicked += new LinkLabelLinkClickedEventHandler(SmartCardLinkLabel_LinkClicked);
		// -------------------------------------
		m_aSmartCardSubLabel.Cursor = Cursors.Hand;
		m_aSmartCardSubLabel.Font = FinUI.FormFont;
		m_aSmartCardSubLabel.ForeColor = FinUI.BodyTextColor;
		m_aSmartCardSubLabel.Bounds = new Rectangle(48, 257, 404, 48);
		m_aSmartCardSubLabel.Text = "Bankzugang für das HBCI Sicherheitsverfahren mit Chipkarte und Chipkartenleser. Kein chipTAN-Verfahren!";
		m_aSmartCardSubLabel.Click += new EventHandler(SmartCard_Click);


		// -------------------------------------
		m_aPinTanPictureBox.Parent  = this;
		m_aPinTanLinkLabel.Parent   = this;
		m_aPinTanSubLabel. Parent   = this;

		m_aKeyFilePictureBox.Parent = this;
		m_aKeyFileLinkLabel.Parent  = this;
		m_aKeyFileSubLabel. Parent  = this;

		m_aSmartCardPictureBox.Parent = this;
		m_aSmartCardLinkLabel.Parent = this;
		m_aSmartCardSubLabel.Parent = this;
		// -------------------------------------
	    }

	    /////////////////////////////////////////////////////////

	    internal override void OnPanelActivate(FinWizardForm aWiz)
	    {
                // Moving on happens only through NavigateTo in the click handlers below.
                aWiz.NextEnabled = false;    // no Next button, only Cancel button
	    }

	    /////////////////////////////////////////////////////////

	    private void PinTanLinkLabel_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
	    {
		// The link event is forwarded to the shared click handler; LinkLabelLinkClickedEventArgs
		// derives from EventArgs, so e can be passed on unchanged.
		PinTan_Click(sender, e);
	    }
	    
	    /////////////////////////////////////////////////////////

	    private void PinTan_Click(object sender, EventArgs e)
	    {
		// The cast assumes the hosting wizard is a FinWizardNewContactForm; any other wizard
		// throws InvalidCastException.
		FinWizardNewContactForm wiz = (FinWizardNewContactForm)WizardForm;

		// create new, empty contact
		wiz.Contact = new FinContact();
		// Because a fresh contact is assigned on every click, returning to this page and choosing
		// PIN/TAN again discards values entered on an earlier pass.
		wiz.NavigateTo(6, true);	// select PIN/TAN security media
	    }

	    /////////////////////////////////////////////////////////

	    private void KeyFileLinkLabel_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
	    {
		// The key file link behaves exactly like a click on its picture or description.
		KeyFile_Click(sender, e);
	    }
	    /////////////////////////////////////////////////////////

	    private void KeyFile_Click(object sender, EventArgs e)
	    {
		FinWizardNewContactForm wiz = (FinWizardNewContactForm)WizardForm;
		// Unlike the PIN/TAN path, no contact is created here; the wizard's existing Contact value
		// stays untouched.
		wiz.NavigateTo(3, true);	// create new key file
	    }

            /////////////////////////////////////////////////////////

            private void SmartCardLinkLabel_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
            {
                // The chip card link is forwarded the same way, so all three controls of this
                // option act alike.
                SmartCard_Click(sender, e);
            }
            /////////////////////////////////////////////////////////

            private void SmartCard_Click(object sender, EventArgs e)
            {
                FinWizardNewContactForm wiz = (FinWizardNewContactForm)WizardForm;
                // Chip card goes to page 2 and key file to page 3; these hard-coded indexes must
                // match the page order of FinWizardNewContactForm, and the second argument is true
                // in all three handlers.
                wiz.NavigateTo(2, true);
            }
	}
}
