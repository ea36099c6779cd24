/*
 * Runs the smart-card step of the new-contact wizard. It lists the PC/SC readers and takes a PIN,
 * either typed into the box or entered at the reader. On Next it detects and selects the inserted
 * card, authenticates it and hands the open media to the wizard. Each activation releases any
 * media the wizard still holds and clears the contact fields, so going back opens the card again.
 * The Transport-PIN button opens a card only for the PIN change and releases it at once. The check
 * box drives the panel: toggling it, by the user or from code, enables or clears the PIN box,
 * moves focus and refills the reader list.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

using Galvira.Swift;
using Galvira.SmartCard;
using Galvira.FinTS;
using Galvira.FinTS.Banks;
using Galvira.FinTS.Online;
using Galvira.FinTS.Forms;

namespace Galvira.FinTS.Admin
{
	public class FinWizardSelectSmartCard : FinWizardPanel
	{
		/// <summary>
		/// The base constructor takes the panel title and description; all child controls sit at
		/// fixed pixel bounds in one column starting at x 48 and 404 pixels wide.
		/// </summary>
		public FinWizardSelectSmartCard() : base("Chipkarte auswählen", "Legen Sie jetzt die HBCI-Chipkarte ein, mit der Sie den neuen Bankzugang einrichten wollen.")
		{
			m_aPinLabel = new Label();
			m_aPinBodyTextLabel = new Label();
			m_aPinTextBox = new TextBox();
			m_aTransportPinButton = new Button();
			m_aPinSecureEntryCheckBox = new CheckBox();
			m_aReaderLabel = new Label();
			m_aReaderListBox = new ListBox();

			// PIN heading

			m_aPinLabel.Font = FinUI.SubHeadingTextFont;
			m_aPinLabel.ForeColor = FinUI.SubHeadingTextColor;
			m_aPinLabel.Bounds = new Rectangle(48, 80, 404, 24);
			m_aPinLabel.Text = "Chipkarten-PIN";

			// PIN body text

			m_aPinBodyTextLabel.Font = FinUI.FormFont;
			m_aPinBodyTextLabel.ForeColor = FinUI.BodyTextColor;
			m_aPinBodyTextLabel.Bounds = new Rectangle(48, 104, 404, 56);
			m_aPinBodyTextLabel.Text = "Geben Sie die PIN der Chipkarte ein. Falls für Ihre Chipkarte noch keine PIN vergeben wurde, dann geben Sie die gewünschte PIN ein. Ist Ihre Chipkarte noch mit einer Transport-PIN gesichert, klicken Sie auf [Transport-PIN].";

			// PIN input

			m_aPinTextBox.Font = FinUI.FormFont;
			m_aPinTextBox.ForeColor = FinUI.ControlForeColor;
			// The box accepts up to 256 characters and masks them with the system password
			// character.
			m_aPinTextBox.MaxLength = 256;
			m_aPinTextBox.UseSystemPasswordChar = true;
			m_aPinTextBox.Bounds = new Rectangle(48, 160, 252, 20);
			m_aPinTextBox.KeyPress += new KeyPressEventHandler(PinTextBox_KeyPress);

			// Transport PIN button

			m_aTransportPinButton.Font = FinUI.FormFont;
			m_aTransportPinButton.ForeColor = FinUI.ControlForeColor;
			m_aTransportPinButton.FlatStyle = FlatStyle.System;
			m_aTransportPinButton.Bounds = new Rectangle(332, 159, 120, 22);
			m_aTransportPinButton.Text = "Transport-PIN";
			m_aTransportPinButton.Click += new EventHandler(TransportPinButton_Click);

			// Secure PIN entry check box

			m_aPinSecureEntryCheckBox.Font = FinUI.FormFont;
			m_aPinSecureEntryCheckBox.ForeColor = FinUI.ControlForeColor;
			m_aPinSecureEntryCheckBox.FlatStyle = FlatStyle.System;
			m_aPinSecureEntryCheckBox.Text = "PIN am Chipkartenleser eingeben?";
			m_aPinSecureEntryCheckBox.Bounds = new Rectangle(48, 188, 404, 20);
			// Toggling the check box, whether by the user or by _VerifySmartCard, re-runs the PIN
			// box enabling and focus logic through this handler.
			m_aPinSecureEntryCheckBox.CheckedChanged += new EventHandler(PinSecureEntryCheckBox_CheckedChanged);

			// Reader heading

			m_aReaderLabel.Font = FinUI.SubHeadingTextFont;
			m_aReaderLabel.ForeColor = FinUI.SubHeadingTextColor;
			m_aReaderLabel.Bounds = new Rectangle(48, 224, 404, 24);
			m_aReaderLabel.Text = "Verfügbare Chipkartenleser";

			// Reader list

			m_aReaderListBox.Font = FinUI.FormFont;
			m_aReaderListBox.ForeColor = FinUI.ControlForeColor;
			m_aReaderListBox.BorderStyle = BorderStyle.None;
			m_aReaderListBox.IntegralHeight = true;
			// The reader list only displays names: no item can be selected, and Sorted orders them
			// alphabetically whatever order ListReaders adds them in.
			m_aReaderListBox.SelectionMode = SelectionMode.None;
			m_aReaderListBox.Sorted = true;
			m_aReaderListBox.Bounds = new Rectangle(48, 248, 404, 48);

			//

			m_aPinLabel.Parent = this;
			m_aPinBodyTextLabel.Parent = this;
			m_aPinTextBox.Parent = this;
			m_aTransportPinButton.Parent = this;
			m_aPinSecureEntryCheckBox.Parent = this;
			m_aReaderLabel.Parent = this;
			m_aReaderListBox.Parent = this;
		}

		internal override void OnPanelActivate(FinWizardForm aWiz)
		{
			FinWizardNewContactForm		aWizNC = (FinWizardNewContactForm)aWiz;

			// Media kept from an earlier pass through this panel is released before anything else,
			// so coming back to this step does not leave a card open; the contact picked later is
			// reset too.
			if (aWizNC.SecMedia != null) {
				aWizNC.SecMedia.Release();
				aWizNC.SecMedia = null;
			}

			aWizNC.Contact = null;
			aWizNC.ContactIndex = 0;
			aWizNC.ContactChanged = false;

			int nCount = _FillReaderList();

			// Next stays disabled while no reader is found; _FillReaderList has already shown the
			// reason.
			aWizNC.NextEnabled = (nCount > 0);

			// The PIN box state is recomputed from the check box, which keeps its value between
			// activations; _SetPinEntryFocus then fills the reader list a second time.
			_EnablePinTextBox();
			_SetPinEntryFocus();
		}

		/// <summary>
		/// Returns true only when the wizard may move on with aWiz.SecMedia set; every false return
		/// leaves no media opened by this call.
		/// </summary>
		internal override bool OnPanelNext(FinWizardForm aWiz)
		{
			string		sPin = null;

			// sPin stays null when the PIN is to be entered at the reader; the text is cleared
			// right after reading so the box no longer holds the PIN.
			if (m_aPinTextBox.Enabled) {
				sPin = m_aPinTextBox.Text;
				m_aPinTextBox.Text = null;

				// An empty PIN needs confirmation; the dialog defaults to Cancel, which refocuses
				// the box and stays on this panel.
				if (sPin == "") {
					if (MessageBox.Show("Sie haben keine PIN eingegeben! Klicken Sie auf [OK] um mit einer leeren PIN fortzufahren, klicken Sie auf [Abbrechen] um eine PIN einzugeben.",
					                    aWiz.Text, MessageBoxButtons.OKCancel,
					                    MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2)
					    != DialogResult.OK)
					{
						_SetPinEntryFocus();
						return false;
					}
				}
			}

			IFinSecurityMedia	aMedia = null;

			try {
				aMedia = _SelectSmartCard();
				if (aMedia == null) {
					_SetPinEntryFocus();
					return false;
				}

				// A failed check releases the card here because it has not been handed to the
				// wizard.
				if (!_VerifySmartCard(aMedia, ref sPin)) {
					aMedia.Release();
					aMedia = null;

					_SetPinEntryFocus();
					return false;
				}
			}
			catch {
				MessageBox.Show("Beim Zugriff auf die Chipkarte ist ein Fehler aufgetreten. " +
				                "Bitte prüfen Sie den korrekten Sitz der Chipkarte. " +
				                "Lassen Sie die Chipkarte bis zum Abschluss der Einrichtung im Chipkartenleser. " +
				                "Möglicherweise wird die Chipkartenvariante von diesem Programm nicht unterstützt.",
				                aWiz.Text, MessageBoxButtons.OK, MessageBoxIcon.Error);

				if (aMedia != null) {
					aMedia.Release();
					aMedia = null;

					_SetPinEntryFocus();
				}

				return false;
			}

			((FinWizardNewContactForm)aWiz).EnableSecurePinEntry =
			              (sPin == null) || SwiftCharset.IsNumeric(sPin);

			// The wizard now owns the open media and releases it on a later activation of this
			// panel. The secure-entry flag set just before is true when the PIN was taken at the
			// reader or when SwiftCharset.IsNumeric accepts the typed PIN.
			aWiz.SecMedia = aMedia;

			return true;
		}


		#region PIN entry components

		private Label m_aPinLabel;
		private Label m_aPinBodyTextLabel;
		private TextBox m_aPinTextBox;
		private Button m_aTransportPinButton;
		private CheckBox m_aPinSecureEntryCheckBox;

		private Label m_aReaderLabel;
		private ListBox m_aReaderListBox;

		#endregion


		private void PinTextBox_KeyPress(object sender, KeyPressEventArgs e)
		{
			// Enter (character 13) advances the wizard, and marking it handled keeps the key from
			// reaching the text box.
			if (e.KeyChar == (char)13) {
				this.WizardForm.Next();
				e.Handled = true;
			}
		}

		private void TransportPinButton_Click(object sender, EventArgs e)
		{
			IFinSecurityMedia	aMedia = null;

			try {
				aMedia = _SelectSmartCard();
				if (aMedia == null)
					return;

				// Only FinSecurityMediaZKA media get the PIN change; any other detected card is
				// rejected with a warning and released in finally.
				if (!(aMedia is FinSecurityMediaZKA)) {
					MessageBox.Show("Die eingelegte Chipkarte ist keine SECCOS Chipkarte. " +
						            "Eine Änderung der Transport-PIN ist nur bei SECCOS Chipkarten möglich.",
						            this.WizardForm.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
					return;
				}

				// Any result other than Success is turned into a message by FinOnlineBanking for
				// the smart-card media type.
				FinAuthenticateResult	nRes = aMedia.ChangePassphraseSecure();
				if (nRes == FinAuthenticateResult.Success) {
					MessageBox.Show("Die Transport-PIN wurde erfolgreich geändert!",
						            this.WizardForm.Text, MessageBoxButtons.OK,
						            MessageBoxIcon.Information);
				} else {
					MessageBox.Show(FinOnlineBanking.GetAuthenticateResultMessage(nRes, FinSecurityMediaType.SmartCard),
						            this.WizardForm.Text, MessageBoxButtons.OK, MessageBoxIcon.Error);
				}
			}
			catch {
				MessageBox.Show("Beim Zugriff auf die Chipkarte ist ein Fehler aufgetreten. " +
					            "Bitte prüfen Sie den korrekten Sitz der Chipkarte. " +
					            "Lassen Sie die Chipkarte bis zum Abschluss der Einrichtung im Chipkartenleser. " +
					            "Möglicherweise wird die Chipkartenvariante von diesem Programm nicht unterstützt.",
					            this.WizardForm.Text, MessageBoxButtons.OK, MessageBoxIcon.Error);
			}
			finally {
				// Releases the card on every path, including the early returns, so it is not kept
				// open after the change.
				if (aMedia != null) {
					aMedia.Release();
					aMedia = null;
				}
			}
		}

		private void PinSecureEntryCheckBox_CheckedChanged(object sender, EventArgs e)
		{
			_EnablePinTextBox();
			_SetPinEntryFocus();
		}

		private int _FillReaderList()
		{
			// The list is cleared first, so an unavailable subsystem or a failed listing leaves it
			// empty.
			m_aReaderListBox.Items.Clear();

			SCardResourceManager	aRM = _GetCardResourceManager();

			if (aRM == null) {
				MessageBox.Show("Das PC/SC Chipkartensubsystem auf diesem PC funktioniert nicht " +
					            "oder der PC/SC Dienst wurde nicht gestartet. Installieren Sie die " +
					            "Treibersoftware des Chipkartenlesers und stellen Sie sicher, dass " +
					            "der Chipkartenleser funktioniert bevor Sie mit der Einrichtung fortfahren.",
					            this.WizardForm.Text, MessageBoxButtons.OK, MessageBoxIcon.Error);
				return 0;
			}

			int		nCount = 0;

			// An exception while listing is swallowed and leaves nCount at 0, which then shows the
			// no-reader message.
			try {
				nCount = aRM.ListReaders(m_aReaderListBox.Items);
			}
			catch {}

			// The resource manager lives only for this listing: its context is released and it is
			// disposed whenever one was obtained.
			aRM.ReleaseContext();
			aRM.Dispose();
			aRM = null;

			if (nCount == 0) {
				MessageBox.Show("Es wurde kein PC/SC kompatibler Chipkartenleser gefunden. Bitte installieren Sie " +
					            "die neueste Treibersoftware des Chipkartenlesers. " +
					            "Diese finden Sie auf der Homepage des Herstellers.",
					            this.WizardForm.Text, MessageBoxButtons.OK, MessageBoxIcon.Error);
			}

			return nCount;
		}

		/// <summary>
		/// Returns a resource manager with an established user-scope context, or null when
		/// establishing fails or throws, disposing the half-built object in both cases.
		/// </summary>
		private SCardResourceManager _GetCardResourceManager()
		{
			SCardResourceManager	aRM = new SCardResourceManager();

			try {
				if (!aRM.EstablishContext(SCardContextScope.User)) {
					aRM.Dispose();
					aRM = null;
				}
			}
			catch {
				aRM.Dispose();
				aRM = null;
			}

			return aRM;
		}

		/// <summary>
		/// Detects a supported card, then selects it in the reader that detection reported. Returns
		/// null after a warning or error when nothing is found or selection fails; on an exception
		/// it releases the media and rethrows to the caller's generic error handler.
		/// </summary>
		private IFinSecurityMedia _SelectSmartCard()
		{
			IFinSecurityMedia	aMedia = null;
			string				sReaderName = null;

			try {
				aMedia = FinSecurityMediaSmartCard.DetectSmartCard(out sReaderName);
				if (aMedia == null) {
					MessageBox.Show("Es wurde keine unterstützte HBCI oder FinTS Chipkarte gefunden. " +
						            "Bitte stellen Sie sicher, dass die einzurichtende Chipkarte " +
						            "eingelegt ist und der Chipkartentyp unterstützt wird.",
						            this.WizardForm.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
					return null;
				}

				FinAuthenticateResult	nRes = aMedia.Select(sReaderName);
				if (nRes != FinAuthenticateResult.Success) {
					aMedia.Release();
					aMedia = null;

					MessageBox.Show(FinOnlineBanking.GetAuthenticateResultMessage(nRes, FinSecurityMediaType.SmartCard),
						            this.WizardForm.Text, MessageBoxButtons.OK, MessageBoxIcon.Error);
				}
			}
			catch {
				if (aMedia != null) {
					aMedia.Release();
					aMedia = null;
				}

				throw;
			}

			return aMedia;
		}

		/// <summary>
		/// Authenticates an already selected card either at the reader or with the typed PIN. On
		/// false it has shown a message and may have flipped the check box, which re-enables or
		/// disables the PIN box before the caller sets focus.
		/// </summary>
		private bool _VerifySmartCard(IFinSecurityMedia aCard, ref string sPin)
		{
			// The start value is only a default; both branches overwrite it.
			FinAuthenticateResult	nRes = FinAuthenticateResult.AuthenticateSecureNotSupported;

			if (m_aPinSecureEntryCheckBox.Checked) {
				// PIN entry at card reader

				nRes = aCard.AuthenticateSecure();

				// Both reader-side failures below switch to typed entry and stop, so the
				// NoPassphrase branch further down is reached only from typed entry.
				if (nRes == FinAuthenticateResult.AuthenticateSecureNotSupported) {
					m_aPinSecureEntryCheckBox.Checked = false;

					MessageBox.Show("Eine PIN-Eingabe am Chipkartenleser ist leider nicht möglich. " +
						            "Bitte geben Sie die PIN in das Eingabefeld ein und klicken " +
						            "Sie dann auf [Weiter].",
						            this.WizardForm.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);

					return false;
				}
				else if (nRes == FinAuthenticateResult.NoPassphrase) {
					m_aPinSecureEntryCheckBox.Checked = false;

					MessageBox.Show("Für Ihre Chipkarte wurde noch keine PIN vergeben. " +
						            "Bitte geben Sie die gewünschte PIN in das Eingabefeld ein und klicken " +
						            "Sie dann auf [Weiter].",
						            this.WizardForm.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);

					return false;
				}
			}
			else {
				// PIN entry in input box

				nRes = aCard.Authenticate(null, sPin);
			}

			if (nRes == FinAuthenticateResult.Success) {
				return true;
			}
			else if (nRes == FinAuthenticateResult.NoPassphrase) {
				// Initialising uses the PIN just typed; after InitPassphrase the result goes
				// through the common check below, so a failed initialisation still shows its
				// error.
				if (MessageBox.Show("Für Ihre Chipkarte wurde noch keine PIN vergeben. " +
				                    "Klicken Sie auf [OK] um die Chipkarte jetzt mit der PIN \"" + sPin + "\" zu initialisieren.",
				                    this.WizardForm.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)
				    != DialogResult.OK)
				{
					return false;
				}

				nRes = aCard.InitPassphrase(null, sPin);
			}
			else if (nRes == FinAuthenticateResult.MustChangePassphrase) {
				MessageBox.Show("Die PIN muss vor der ersten Verwendung geändert werden. " +
					            "Klicken Sie auf [Transport-PIN] um die PIN zu ändern.",
					            this.WizardForm.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);

				return false;
			}
			else if (nRes == (FinAuthenticateResult)0x6985) {
				MessageBox.Show("Bei Secoder 2 Chipkartenlesern muss die PIN am Chipkartenleser " +
					            "eingegeben werden.",
					            this.WizardForm.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
				m_aPinSecureEntryCheckBox.Checked = true;

				return false;
			}

			// Reached after InitPassphrase or for any result not handled above.
			if (nRes != FinAuthenticateResult.Success) {
				MessageBox.Show(FinOnlineBanking.GetAuthenticateResultMessage(nRes, FinSecurityMediaType.SmartCard),
					            this.WizardForm.Text, MessageBoxButtons.OK, MessageBoxIcon.Error);

				return false;
			}

			return true;
		}

		/// <summary>
		/// Disables the box exactly when reader entry is chosen and returns whether it is enabled.
		/// </summary>
		private bool _EnablePinTextBox()
		{
			bool	bEnable = !m_aPinSecureEntryCheckBox.Checked;
			
			m_aPinTextBox.Enabled = bEnable;

			if (!bEnable) {
				// Prevent entering of PIN with secure entry enabled
				m_aPinTextBox.Text = null;
			}

			return bEnable;
		}

		/// <summary>
		/// Focuses and clears the PIN box when typed entry is active; otherwise calls the wizard's
		/// SelectNextButton and then focuses the check box. Each call also refills the reader list,
		/// so readers attached since the last check appear.
		/// </summary>
		private void _SetPinEntryFocus()
		{
			if (m_aPinTextBox.Enabled) {
				m_aPinTextBox.Text = null;
				m_aPinTextBox.Select();
			}
			else {
				this.WizardForm.SelectNextButton();
				m_aPinSecureEntryCheckBox.Select();
			}

			// Refresh reader list

			_FillReaderList();
		}
	}
}
