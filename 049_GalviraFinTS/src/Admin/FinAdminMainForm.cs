/*
 * Builds and runs the main window for managing HBCI and FinTS bank contacts: a sortable list of
 * the contacts in the admin's contact folder, a context menu of contact operations, and a bottom
 * panel with two clickable commands. Every list rebuild goes through _UpdateListView, which ends
 * by calling _UpdateSelectedContact; that method is the only place that sets m_aSelectedContact,
 * and every action reads that field. The actions pass the form and the selected contact to the
 * FinAdmin instance, which does the work. After an action that can add, change or remove a
 * contact, the list is rebuilt and the affected contact is selected again. The context menu's
 * items are enabled or disabled each time it opens, based on the selected contact's security
 * medium, synchronisation state and bank parameters.
 */
using System;
using System.IO;
using System.Drawing;
using System.Collections;
using System.Windows.Forms;
using System.Reflection;

namespace Galvira.FinTS.Admin
{
	/// <summary>
	/// Windows-Form-Klasse fürs Hauptfenster des Windows-FinTS-/HBCI-Administratorprogramms.
	/// </summary>
	public class FinAdminMainForm : System.Windows.Forms.Form
	{
		/// <summary>
		/// Initialisiert eine neue Instanz dieser Klasse.
		/// </summary>
		public FinAdminMainForm ( FinAdmin aAdmin )
		{
			// A null admin is rejected at once, because the form has no other way to reach the
			// contact folder.
			if ( aAdmin == null )
				throw new ArgumentNullException();
			m_aAdmin = aAdmin;
			// The controls must exist before _UpdateListView fills the list at the end of the
			// constructor.
			_InitializeComponent();

			// A help provider is created only if the admin has none yet, so one stored on the
			// admin is reused by every form that shares it.
			if ( m_aAdmin.HelpProvider == null )
			{
				HelpProvider aHelpProvider = new HelpProvider();
				aHelpProvider.HelpNamespace = "FinAdmin.chm";
				aHelpProvider.SetShowHelp(this, true);
				aHelpProvider.SetHelpKeyword(this, "FinAdminMainForm");
				m_aAdmin.HelpProvider = aHelpProvider;
			}

			// Passing null fills the list with no row selected, so the sync commands start out
			// disabled.
			_UpdateListView(null);
		}

		/// <summary>
		/// Initialisiert eine neue Instanz dieser Klasse.
		/// </summary>
		public FinAdminMainForm ( IFinContactFolder aContactFolder, Banks.FinBanksFile aBanksFile, Icon aIcon, string sCaption ) :
			this(new FinAdmin(aContactFolder, aBanksFile))
		{
			// These assignments run after the chained constructor, so they replace the icon and
			// caption that _InitializeComponent set.
			this.Icon = aIcon;
			this.Text = sCaption;
		}

		/// <summary>
		/// Gibt den Administrator zurück, der diese Oberfläche verwendet.
		/// </summary>
		public FinAdmin Admin
		{
			get { return m_aAdmin; }
		}

		/// <summary>
		/// Initialisiert die Komponenten des Fensters.
		/// </summary>
		private void _InitializeComponent ()
		{
			// All controls are created before any property is set. The form and the panel stay in
			// suspended layout until every control has its bounds and parent.
			m_aContextMenu = new ContextMenu();
			m_aEditContactMenuItem = new MenuItem();
			m_aDeleteContactMenuItem = new MenuItem();
			m_aExportContactMenuItem = new MenuItem();
			m_aImportContactMenuItem = new MenuItem();
			m_aSyncContactMenuItem = new MenuItem();
			m_aCreateContactIniLetterMenuItem = new MenuItem();
			m_aRequestBankKeysMenuItem = new MenuItem();
			m_aSubmitUserKeysMenuItem = new MenuItem();
			m_aKeyChangeMenuItem = new MenuItem();
			m_aProfileChangeMenuItem = new MenuItem();
			m_aChangePinMenuItem = new MenuItem();
			m_aTanListEnableMenuItem = new MenuItem();
			m_aRevokePinBlockMenuItem = new MenuItem();
			m_aReadersMenuItem = new MenuItem();
			m_aImageList = new ImageList();
			m_aHeadingLabel = new Label();
			m_aContactsListView = new ListView();
			m_aCommandPanel = new Panel();
			m_aNewContactPictureBox = new PictureBox();
			m_aNewContactLabel = new Label();
			m_aNewContactBodyText = new Label();
			m_aSyncPictureBox = new PictureBox();
			m_aSyncLabel = new Label();
			m_aSyncBodyText = new Label();
			m_aCommandPanel.SuspendLayout();
			this.SuspendLayout();
			//
			// m_aEditContactMenuItem
			//
			m_aEditContactMenuItem.Text = "Bearbeiten";
			//
			// m_aDeleteContactMenuItem
			//
			m_aDeleteContactMenuItem.Text = "Löschen";
			//
			// m_aExportContactMenuItem
			//
			m_aExportContactMenuItem.Text = "Exportieren...";
			//
			// m_aImportContactMenuItem
			//
			m_aImportContactMenuItem.Text = "Importieren...";
			//
			// m_aSyncContactMenuItem
			//
			m_aSyncContactMenuItem.Text = "Synchronisieren";
			//
			// m_aCreateContactIniLetterMenuItem
			//
			m_aCreateContactIniLetterMenuItem.Text = "Ini-Brief erstellen";
			//
			// m_aRequestBankKeysMenuItem
			//
			m_aRequestBankKeysMenuItem.Text = "Öffentliche Bankschlüssel abrufen";
			//
			// m_aSubmitUserKeysMenuItem
			//
			m_aSubmitUserKeysMenuItem.Text = "Öffentliche Kundenschlüssel übermitteln";
			//
			// m_aKeyChangeMenuItem
			//
			m_aKeyChangeMenuItem.Text = "Schlüsseländerung";
			//
			// m_aProfileChangeMenuItem
			//
			m_aProfileChangeMenuItem.Text = "Sicherheitsprofilwechsel...";
			//
			// m_aChangePinMenuItem
			//
			m_aChangePinMenuItem.Text = "PIN/Passwort ändern...";
			//
			// m_aTanListEnableMenuItem
			//
			m_aTanListEnableMenuItem.Text = "TAN-Liste aktivieren";
			//
			// m_aRevokePinBlockMenuItem
			//
			m_aRevokePinBlockMenuItem.Text = "PIN-Sperre aufheben";
			//
			// m_aReadersMenuItem
			//
			m_aReadersMenuItem.Text = "Chipkartenleser";
			//
			// m_aContextMenu
			//
			m_aContextMenu.MenuItems.Add(m_aEditContactMenuItem);
			// The "-" entries add separator lines, which split the menu into groups: edit/delete,
			// export/import, sync/ini letter, key operations, PIN/TAN operations, and card
			// readers.
			m_aContextMenu.MenuItems.Add(m_aDeleteContactMenuItem);
			m_aContextMenu.MenuItems.Add("-");
			m_aContextMenu.MenuItems.Add(m_aExportContactMenuItem);
			m_aContextMenu.MenuItems.Add(m_aImportContactMenuItem);
			m_aContextMenu.MenuItems.Add("-");
			m_aContextMenu.MenuItems.Add(m_aSyncContactMenuItem);
			m_aContextMenu.MenuItems.Add(m_aCreateContactIniLetterMenuItem);
			m_aContextMenu.MenuItems.Add("-");
			m_aContextMenu.MenuItems.Add(m_aRequestBankKeysMenuItem);
			m_aContextMenu.MenuItems.Add(m_aSubmitUserKeysMenuItem);
			m_aContextMenu.MenuItems.Add(m_aKeyChangeMenuItem);
			m_aContextMenu.MenuItems.Add(m_aProfileChangeMenuItem);
			m_aContextMenu.MenuItems.Add("-");
			m_aContextMenu.MenuItems.Add(m_aChangePinMenuItem);
			m_aContextMenu.MenuItems.Add(m_aTanListEnableMenuItem);
			m_aContextMenu.MenuItems.Add(m_aRevokePinBlockMenuItem);
			m_aContextMenu.MenuItems.Add("-");
			m_aContextMenu.MenuItems.Add(m_aReadersMenuItem);
			//
			// m_aImageList
			//
			m_aImageList.ColorDepth = ColorDepth.Depth32Bit;
			// The image list is filled in groups of three: each base icon is followed by its
			// success, warning and critical overlay versions. _UpdateListView depends on this
			// layout: base indices 0, 3, 6 and 9, plus an offset of 0, 1 or 2.
			m_aImageList.ImageSize = new Size(16, 16);
			// The icon loaded from TanList.ico is the base for contacts without a security medium,
			// at indices 0 to 2.
			Icon aEmptyKeyIcon = _LoadIconResource("TanList.ico");
			Icon aRdhFileIcon = _LoadIconResource("RdhFile.ico");
			Icon aHbciCardIcon = _LoadIconResource("HbciCard.ico");
			Icon aRdhKeyIcon = _LoadIconResource("RdhKey.ico");
			Icon aSuccessOverlayIcon = _LoadIconResource("SuccessOverlay.ico");
			Icon aWarningOverlayIcon = _LoadIconResource("WarningOverlay.ico");
			Icon aCriticalOverlayIcon = _LoadIconResource("CriticalOverlay.ico");
			// Index 0 is the success version, so the order of these Add calls must not change.
			m_aImageList.Images.Add(_OverlayIcon(aEmptyKeyIcon, aSuccessOverlayIcon));
			m_aImageList.Images.Add(_OverlayIcon(aEmptyKeyIcon, aWarningOverlayIcon));
			m_aImageList.Images.Add(_OverlayIcon(aEmptyKeyIcon, aCriticalOverlayIcon));
			m_aImageList.Images.Add(_OverlayIcon(aRdhFileIcon, aSuccessOverlayIcon));
			m_aImageList.Images.Add(_OverlayIcon(aRdhFileIcon, aWarningOverlayIcon));
			m_aImageList.Images.Add(_OverlayIcon(aRdhFileIcon, aCriticalOverlayIcon));
			m_aImageList.Images.Add(_OverlayIcon(aHbciCardIcon, aSuccessOverlayIcon));
			m_aImageList.Images.Add(_OverlayIcon(aHbciCardIcon, aWarningOverlayIcon));
			m_aImageList.Images.Add(_OverlayIcon(aHbciCardIcon, aCriticalOverlayIcon));
			m_aImageList.Images.Add(_OverlayIcon(aRdhKeyIcon, aSuccessOverlayIcon));
			m_aImageList.Images.Add(_OverlayIcon(aRdhKeyIcon, aWarningOverlayIcon));
			m_aImageList.Images.Add(_OverlayIcon(aRdhKeyIcon, aCriticalOverlayIcon));
			//
			// FinAdminMainForm
			//
			this.Icon = _LoadIconResource("FinAdmin.ico");
			this.Text = FinAdmin.DefaultCaption;
			this.Font = Forms.FinUI.FormFont;
			this.BackColor = Forms.FinUI.FormFillColor;
			this.ForeColor = Forms.FinUI.FormTextColor;
			this.ClientSize = new Size(536, 382);
			// The minimum size is taken after the client size is set, so the window cannot be made
			// smaller than its starting size.
			this.MinimumSize = this.Size;

			// m_aHeadingLabel
			//
			m_aHeadingLabel.Font = Forms.FinUI.HeadingTextFont;
			m_aHeadingLabel.ForeColor = Forms.FinUI.HeadingTextColor;
			m_aHeadingLabel.Text = "HBCI und FinTS Bankzugänge";
			m_aHeadingLabel.Bounds = new Rectangle(16, 16, 360, 24);
			m_aHeadingLabel.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
			//
			// m_aContactsListView
			//
			m_aContactsListView.Font = Forms.FinUI.FormFont;
			m_aContactsListView.ForeColor = Forms.FinUI.ControlForeColor;
			// Column headers are not clickable. The list keeps only the ascending sort set on the
			// next lines.
			m_aContactsListView.HeaderStyle = ColumnHeaderStyle.Nonclickable;
			m_aContactsListView.View = View.Details;
			m_aContactsListView.MultiSelect = false;
			m_aContactsListView.FullRowSelect = true;
			// Ascending sorting orders rows by the item text, which is the contact name.
			m_aContactsListView.Sorting = SortOrder.Ascending;
			// This menu is shown only when the contact list is right-clicked. Its Popup handler
			// sets which items are enabled.
			m_aContactsListView.ContextMenu = m_aContextMenu;
			m_aContactsListView.SmallImageList = m_aImageList;
			m_aContactsListView.Bounds = new Rectangle(16, 48, 504, 184);
			m_aContactsListView.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
			// There are three columns: the contact name is the item text, and the bank code and
			// user ID are added as subitems in this order.
			m_aContactsListView.Columns.Add("Bankzugang", 240, HorizontalAlignment.Left);
			m_aContactsListView.Columns.Add("BLZ", 64, HorizontalAlignment.Left);
			m_aContactsListView.Columns.Add("Benutzerkennung", 176, HorizontalAlignment.Left);
			//
			// m_aCommandPanel
			//
			m_aCommandPanel.BackColor = Forms.FinUI.CommandPanelColor;
			m_aCommandPanel.Bounds = new Rectangle(0, 246, 536, 136);
			// Docking at the bottom keeps the command panel across the full width when the form is
			// resized. The list view is anchored on all sides and fills the space above it.
			m_aCommandPanel.Dock = DockStyle.Bottom;
			//
			// m_aNewContactPictureBox
			//
			m_aNewContactPictureBox.BackColor = Color.Transparent;
			m_aNewContactPictureBox.Cursor = Cursors.Hand;
			m_aNewContactPictureBox.Image = Forms.FinUI.CommandLinkBullet;
			// Each command is built from three controls: a bullet picture, a heading label and a
			// body text. The hand cursor on all three marks them as one clickable link.
			m_aNewContactPictureBox.Bounds = new Rectangle(16, 16, 32, 56);
			//
			// m_aNewContactLabel
			//
			m_aNewContactLabel.Font = Forms.FinUI.MainInstructionFont;
			m_aNewContactLabel.ForeColor = Forms.FinUI.MainInstructionColor;
			m_aNewContactLabel.Cursor = Cursors.Hand;
			m_aNewContactLabel.Text = "Neuen Bankzugang einrichten...";
			m_aNewContactLabel.Bounds = new Rectangle(48, 16, 472, 24);
			m_aNewContactLabel.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
			//
			// m_aNewContactBodyText
			//
			m_aNewContactBodyText.Font = Forms.FinUI.FormFont;
			m_aNewContactBodyText.ForeColor = Forms.FinUI.BodyTextColor;
			m_aNewContactBodyText.Cursor = Cursors.Hand;
			m_aNewContactBodyText.Text = "Klicken Sie hier um einen neuen Bankzugang für das Online-Banking mit HBCI oder FinTS einzurichten.";
			m_aNewContactBodyText.Bounds = new Rectangle(48, 40, 472, 32);
			m_aNewContactBodyText.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
			//
			// m_aSyncPictureBox
			//
			m_aSyncPictureBox.BackColor = Color.Transparent;
			m_aSyncPictureBox.Cursor = Cursors.Hand;
			m_aSyncPictureBox.Image = Forms.FinUI.CommandLinkBullet;
			m_aSyncPictureBox.Bounds = new Rectangle(16, 72, 32, 56);
			//
			// m_aSyncLabel
			//
			m_aSyncLabel.Font = Forms.FinUI.MainInstructionFont;
			m_aSyncLabel.ForeColor = Forms.FinUI.MainInstructionColor;
			m_aSyncLabel.Cursor = Cursors.Hand;
			m_aSyncLabel.Text = "Bankzugang synchronisieren...";
			m_aSyncLabel.Bounds = new Rectangle(48, 72, 472, 24);
			m_aSyncLabel.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
			//
			// m_aSyncBodyText
			//
			m_aSyncBodyText.Font = Forms.FinUI.FormFont;
			m_aSyncBodyText.ForeColor = Forms.FinUI.BodyTextColor;
			m_aSyncBodyText.FlatStyle = FlatStyle.System;
			m_aSyncBodyText.Cursor = Cursors.Hand;
			m_aSyncBodyText.Text = "Klicken Sie hier um den oben gewählten Bankzugang zu synchronisieren. Alle mit einem Ausrufezeichen markierten Bankzugänge müssen noch synchronisiert werden!";
			m_aSyncBodyText.Bounds = new Rectangle(48, 96, 472, 32);
			m_aSyncBodyText.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;

			// Controls
			m_aHeadingLabel.Parent = this;
			m_aContactsListView.Parent = this;
			m_aCommandPanel.Parent = this;
			m_aNewContactPictureBox.Parent = m_aCommandPanel;
			m_aNewContactLabel.Parent = m_aCommandPanel;
			m_aNewContactBodyText.Parent = m_aCommandPanel;
			m_aSyncPictureBox.Parent = m_aCommandPanel;
			m_aSyncLabel.Parent = m_aCommandPanel;
			m_aSyncBodyText.Parent = m_aCommandPanel;
			// Layout is resumed for the inner panel first, then for the form.
			m_aCommandPanel.ResumeLayout(false);
			this.ResumeLayout(false);

			// Event handlers
			m_aContextMenu.Popup += new EventHandler(ContextMenu_Popup);
			m_aEditContactMenuItem.Click += new EventHandler(EditContactMenuItem_Click);
			m_aDeleteContactMenuItem.Click += new EventHandler(DeleteContactMenuItem_Click);
			m_aExportContactMenuItem.Click += new EventHandler(ExportContactMenuItem_Click);
			m_aImportContactMenuItem.Click += new EventHandler(ImportContactMenuItem_Click);
			m_aSyncContactMenuItem.Click += new EventHandler(SyncContactMenuItem_Click);
			m_aCreateContactIniLetterMenuItem.Click += new EventHandler(CreateContactIniLetterMenuItem_Click);
			m_aRequestBankKeysMenuItem.Click += new EventHandler(RequestBankKeysMenuItem_Click);
			m_aSubmitUserKeysMenuItem.Click += new EventHandler(SubmitUserKeysMenuItem_Click);
			m_aKeyChangeMenuItem.Click += new EventHandler(KeyChangeMenuItem_Click);
			m_aProfileChangeMenuItem.Click += new EventHandler(ProfileChangeMenuItem_Click);
			m_aChangePinMenuItem.Click += new EventHandler(ChangePinMenuItem_Click);
			m_aTanListEnableMenuItem.Click += new EventHandler(TanListEnableMenuItem_Click);
			m_aRevokePinBlockMenuItem.Click += new EventHandler(RevokePinBlockMenuItem_Click);
			m_aReadersMenuItem.Click += new EventHandler(ReadersMenuItem_Click);
			// A selection change only refreshes m_aSelectedContact and the enabled state of the
			// sync commands.
			m_aContactsListView.SelectedIndexChanged += new EventHandler(ContactsListView_SelectedIndexChanged);
			m_aContactsListView.ItemActivate += new EventHandler(ContactsListView_ItemActivate);
			m_aContactsListView.KeyDown += new KeyEventHandler(ContactsListView_KeyDown);
			m_aNewContactPictureBox.Click += new EventHandler(NewContactPictureBox_Click);
			m_aNewContactLabel.Click += new EventHandler(NewContactLabel_Click);
			m_aNewContactBodyText.Click += new EventHandler(NewContactBodyText_Click);
			m_aSyncPictureBox.Click += new EventHandler(SyncPictureBox_Click);
			m_aSyncLabel.Click += new EventHandler(SyncLabel_Click);
			m_aSyncBodyText.Click += new EventHandler(SyncBodyText_Click);
		}


		/// <summary>
		/// Recomputes, each time the menu opens, which items fit the selected contact. Edit,
		/// delete, export and sync need only a selection; ini letter and both key transfers also
		/// need an RDH contact. Import and card readers are never changed here, so they stay
		/// enabled.
		/// </summary>
		private void ContextMenu_Popup ( object sender, EventArgs e )
		{
			bool bHasContact = (m_aSelectedContact != null);
			bool bHasRdhContactSelected = (bHasContact && m_aSelectedContact.IsRDH);

			m_aEditContactMenuItem.Enabled = bHasContact;
			m_aDeleteContactMenuItem.Enabled = bHasContact;
			m_aExportContactMenuItem.Enabled = bHasContact;
			m_aSyncContactMenuItem.Enabled = bHasContact;
			m_aCreateContactIniLetterMenuItem.Enabled = bHasRdhContactSelected;
			m_aRequestBankKeysMenuItem.Enabled = bHasRdhContactSelected;
			m_aSubmitUserKeysMenuItem.Enabled = bHasRdhContactSelected;
			// Key change and profile change start disabled and are enabled only in the
			// synchronised RDH branch below.
			m_aKeyChangeMenuItem.Enabled = false;
			m_aProfileChangeMenuItem.Enabled = false;
			if ( bHasContact )
			{
				if ( bHasRdhContactSelected && m_aSelectedContact.IsSynchronised )
				{
					IFinSecurityMedia aMedia = m_aSelectedContact.SecurityMedia;
					// Key change additionally needs a security medium whose capability flags
					// include CanChangeUserKeys.
					if ( aMedia != null && (aMedia.Capabilities & FinSecurityMediaCaps.CanChangeUserKeys) != 0 )
						m_aKeyChangeMenuItem.Enabled = true;
					// Profile change is offered only when the contact's SecurityProcVersion is 1,
					// 2 or 5. Any other version leaves it disabled.
					if ( m_aSelectedContact.SecurityProcVersion == 1 || m_aSelectedContact.SecurityProcVersion == 2 || m_aSelectedContact.SecurityProcVersion == 5 )
						m_aProfileChangeMenuItem.Enabled = true;
				}

				// For RDH contacts, the security medium's passphrase flags decide whether the PIN
				// can be changed. For PIN/TAN contacts, a FinChangePinBuilder decides, but only
				// once bank parameter data is present.
				bool bCanChangePin = false;
				if ( bHasRdhContactSelected )
				{
					IFinSecurityMedia aMedia = m_aSelectedContact.SecurityMedia;
					if ( aMedia != null && (aMedia.PassphraseFlags & FinSecurityMediaPassphraseFlags.CanChange) != 0 )
						bCanChangePin = true;
				}
				else
				{
					// A PIN/TAN contact whose BPD is null, for example right after
					// _SyncSelectedContact cleared it, keeps PIN change disabled.
					if ( m_aSelectedContact.IsPinTan && m_aSelectedContact.BPD != null )
						bCanChangePin = new FinChangePinBuilder(m_aSelectedContact).IsSupported;
				}
				m_aChangePinMenuItem.Enabled = bCanChangePin;

				// TAN list activation and PIN block revocation each have their own builder. They
				// are offered only for PIN/TAN contacts with bank parameter data.
				if ( m_aSelectedContact.IsPinTan && m_aSelectedContact.BPD != null )
				{
					FinTanListEnableBuilder aTleBuilder = new FinTanListEnableBuilder(m_aSelectedContact);
					m_aTanListEnableMenuItem.Enabled = aTleBuilder.IsSupported;

					FinRevokePinBlockBuilder aRpbBuilder = new FinRevokePinBlockBuilder(m_aSelectedContact);
					m_aRevokePinBlockMenuItem.Enabled = aRpbBuilder.IsSupported;
				}
				else
				{
					m_aTanListEnableMenuItem.Enabled = false;
					m_aRevokePinBlockMenuItem.Enabled = false;
				}
			}
			else
			{
				// With no selection, these three items are disabled here because the branch above
				// is skipped.
				m_aChangePinMenuItem.Enabled = false;
				m_aTanListEnableMenuItem.Enabled = false;
				m_aRevokePinBlockMenuItem.Enabled = false;
			}
		}

		private void EditContactMenuItem_Click ( object sender, EventArgs e )
		{
			_EditSelectedContact();
		}

		private void DeleteContactMenuItem_Click ( object sender, EventArgs e )
		{
			_DeleteSelectedContact();
		}

		private void ExportContactMenuItem_Click ( object sender, EventArgs e )
		{
			_ExportSelectedContact();
		}

		private void ImportContactMenuItem_Click ( object sender, EventArgs e )
		{
			_ImportContact();
		}

		private void SyncContactMenuItem_Click ( object sender, EventArgs e )
		{
			_SyncSelectedContact();
		}

		private void CreateContactIniLetterMenuItem_Click ( object sender, EventArgs e )
		{
			_CreateIniLetter();
		}

		private void RequestBankKeysMenuItem_Click ( object sender, EventArgs e )
		{
			_RequestBankKeys();
		}

		private void SubmitUserKeysMenuItem_Click ( object sender, EventArgs e )
		{
			_SubmitUserKeys();
		}

		private void KeyChangeMenuItem_Click ( object sender, EventArgs e )
		{
			_KeyChange();
		}

		private void ProfileChangeMenuItem_Click ( object sender, EventArgs e )
		{
			_ProfileChange();
		}

		private void ChangePinMenuItem_Click ( object sender, EventArgs e )
		{
			_ChangePin();
		}

		private void TanListEnableMenuItem_Click ( object sender, EventArgs e )
		{
			_TanListEnable();
		}

		private void RevokePinBlockMenuItem_Click ( object sender, EventArgs e )
		{
			_RevokePinBlock();
		}

		private void ContactsListView_SelectedIndexChanged ( object sender, EventArgs e )
		{
			_UpdateSelectedContact();
		}

		/// <summary>
		/// Activating an item, usually by double-click or Enter, opens the same edit dialog as F2
		/// and the menu.
		/// </summary>
		private void ContactsListView_ItemActivate ( object aSender, EventArgs e )
		{
			_EditSelectedContact();
		}

		/// <summary>
		/// Keyboard shortcuts: Delete removes the contact, F2 edits it, F3 synchronises it, and F5
		/// rebuilds the list while keeping the current selection. Handled stops further processing
		/// of these keys.
		/// </summary>
		private void ContactsListView_KeyDown ( object sender, KeyEventArgs e )
		{
			switch ( e.KeyCode )
			{
				case Keys.Delete :
					_DeleteSelectedContact();
					e.Handled = true;
					break;
				case Keys.F2 :
					_EditSelectedContact();
					e.Handled = true;
					break;
				case Keys.F3 :
					_SyncSelectedContact();
					e.Handled = true;
					break;
				case Keys.F5 :
					_UpdateListView(m_aSelectedContact);
					e.Handled = true;
					break;
				case Keys.F4 :
					break;
			}
		}

		/// <summary>
		/// The picture, heading and body text of the new-contact command all call _NewContact, so a
		/// click anywhere on the command does the same.
		/// </summary>
		private void NewContactPictureBox_Click ( object sender, EventArgs e )
		{
			_NewContact();
		}

		private void NewContactLabel_Click ( object sender, EventArgs e )
		{
			_NewContact();
		}

		private void NewContactBodyText_Click ( object sender, EventArgs e )
		{
			_NewContact();
		}

		/// <summary>
		/// Like the new-contact command, all three sync controls lead to one action.
		/// _UpdateSelectedContact disables them while nothing is selected.
		/// </summary>
		private void SyncPictureBox_Click ( object sender, EventArgs e )
		{
			_SyncSelectedContact();
		}

		private void SyncLabel_Click ( object sender, EventArgs e )
		{
			_SyncSelectedContact();
		}

		private void SyncBodyText_Click ( object sender, EventArgs e )
		{
			_SyncSelectedContact();
		}

		private void ReadersMenuItem_Click ( object sender, EventArgs e )
		{
			// The card reader dialog gets the main window's icon and caption. It is shown modally
			// and disposed once it closes.
			FinSCardForm aSCardForm = new FinSCardForm(this.Icon, this.Text);
			aSCardForm.ShowDialog(this);
			aSCardForm.Dispose();
		}

		/// <summary>
		/// Erzeugt die Bankzugangs-Liste neu.
		/// </summary>
		private void _UpdateListView ( FinContact aSelectContact )
		{
			// Clears and refills the list from the contact folder. The selection is restored by
			// reference: only a folder entry that is the same object as aSelectContact gets
			// selected. BeginUpdate stops repainting until EndUpdate.
			m_aContactsListView.BeginUpdate();
			m_aContactsListView.Items.Clear();

			// A bold font is shared by all item texts. Since UseItemStyleForSubItems is false, the
			// bank code and user ID subitems keep the list's normal font.
			Font aBoldFont = new Font(m_aContactsListView.Font.Name, m_aContactsListView.Font.Size, FontStyle.Bold);
			int iSelectedIndex = -1;

			IEnumerator eContacts = m_aAdmin.ContactFolder.GetEnumerator();
			while ( eContacts.MoveNext() )
			{
				FinContact aContact = (FinContact)eContacts.Current;
				ListViewItem liContact = new ListViewItem(aContact.ContactName);
				liContact.Tag = aContact;
				liContact.Font = aBoldFont;
				liContact.UseItemStyleForSubItems = false;

				FinSecurityMediaType eMediaType = aContact.SecurityMediaType;
				string sMediaID = aContact.SecurityMediaID;
				// Picks the base of the icon group by media type: None gives 0, KeyFile gives 3,
				// SmartCard gives 6, and Void gives 9. Unknown types fall back to 0.
				int iIconIndex = 0;
				switch ( eMediaType )
				{
					case FinSecurityMediaType.None :
						iIconIndex = 0;
						break;
					case FinSecurityMediaType.KeyFile :
						iIconIndex = 3;
						break;
					case FinSecurityMediaType.SmartCard :
						iIconIndex = 6;
						break;
					case FinSecurityMediaType.Void :
						iIconIndex = 9;
						break;
					default :
						iIconIndex = 0;
						break;
				}
				// An unsynchronised contact moves from the success version to the warning version.
				// For example, an unsynchronised smart card contact gets 6 + 1 = 7, the card icon
				// with the warning overlay.
				if ( !aContact.IsSynchronised )
					iIconIndex += 1;

				// A key file contact whose path is empty or does not exist on disk always gets
				// index 5, the key file icon with the critical overlay, whatever its sync state.
				if ( eMediaType == FinSecurityMediaType.KeyFile )
				{
					if ( sMediaID == null || sMediaID == "" || !File.Exists(sMediaID) )
						iIconIndex = 5;
				}

				liContact.ImageIndex = iIconIndex;

				liContact.SubItems.Add(aContact.BankCode);
				liContact.SubItems.Add(aContact.UserID);
				m_aContactsListView.Items.Add(liContact);

				// Selection is matched by reference, so a contact that is equal but a different
				// object is not selected.
				if ( aContact == aSelectContact )
				{
					liContact.Selected = true;
					iSelectedIndex = m_aContactsListView.Items.Count - 1;
				}
			}

			m_aContactsListView.EndUpdate();
			// EnsureVisible runs only after EndUpdate, and only when a matching contact was found.
			if ( iSelectedIndex >= 0 )
				m_aContactsListView.EnsureVisible(iSelectedIndex);

			// This last step makes m_aSelectedContact and the sync commands match the rebuilt
			// list, including the case where nothing is selected.
			_UpdateSelectedContact();
		}

		private void _NewContact ()
		{
			// A null result from NewContact leaves the list unchanged. Otherwise the list is
			// rebuilt and the new contact is selected.
			FinContact aNewContact = m_aAdmin.NewContact(this);
			if ( aNewContact != null )
				_UpdateListView(aNewContact);
		}

		private void _EditSelectedContact ()
		{
			// The list is rebuilt only if the edit dialog returns OK, with the edited contact
			// selected again.
			if ( m_aSelectedContact != null && m_aAdmin.EditContact(this, m_aSelectedContact) == DialogResult.OK )
				_UpdateListView(m_aSelectedContact);
		}

		private void _DeleteSelectedContact ()
		{
			// After a confirmed delete, the list is rebuilt with no selection, which also clears
			// m_aSelectedContact.
			if ( m_aSelectedContact != null && m_aAdmin.DeleteContact(this, m_aSelectedContact) == DialogResult.OK )
				_UpdateListView(null);
		}

		private void _ExportSelectedContact ()
		{
			if ( m_aSelectedContact != null )
			{
				SaveFileDialog aSaveFileDialog = new SaveFileDialog();
				// Export and import use the same filter constant: XML contact files first, then
				// all files.
				aSaveFileDialog.Filter = CONTACTFILEFILTER;
				if ( aSaveFileDialog.ShowDialog(this) == DialogResult.OK )
					m_aSelectedContact.SaveAs(aSaveFileDialog.FileName);
			}
		}

		private void _ImportContact ()
		{
			OpenFileDialog aOpenFileDialog = new OpenFileDialog();
			aOpenFileDialog.Filter = CONTACTFILEFILTER;
			if ( aOpenFileDialog.ShowDialog(this) == DialogResult.OK )
			{
				// The imported contact is selected after the rebuild. A null result simply leaves
				// no row selected.
				FinContact aImportedContact = m_aAdmin.ImportContact(aOpenFileDialog.FileName);
				_UpdateListView(aImportedContact);
			}
		}

		private void _SyncSelectedContact ()
		{
			if ( m_aSelectedContact != null )
			{
				// UPD and BPD are cleared before SyncContact runs. The result of the sync is not
				// checked, so the list is always rebuilt afterwards to show the current sync state
				// and icon.
				m_aSelectedContact.UPD = null;
				m_aSelectedContact.BPD = null;
				m_aAdmin.SyncContact(this, m_aSelectedContact);
				_UpdateListView(m_aSelectedContact);
			}
		}

		private void _ChangePin ()
		{
			if ( m_aSelectedContact != null )
			{
				// Contacts with no security medium change their PIN online. All others change the
				// PIN of their security medium.
				if ( m_aSelectedContact.SecurityMediaType == FinSecurityMediaType.None )
					m_aAdmin.ChangeOnlinePin(this, m_aSelectedContact);
				else
					m_aAdmin.ChangeMediaPin(this, m_aSelectedContact);
			}
		}

		private void _TanListEnable ()
		{
			// These PIN/TAN actions check IsPinTan again, so they stay guarded even when called
			// outside the context menu.
			if ( m_aSelectedContact != null && m_aSelectedContact.IsPinTan )
				m_aAdmin.TanListEnable(this, m_aSelectedContact);
		}

		private void _RevokePinBlock ()
		{
			if ( m_aSelectedContact != null && m_aSelectedContact.IsPinTan )
				m_aAdmin.RevokePinBlock(this, m_aSelectedContact);
		}

		private void _SubmitUserKeys ()
		{
			if ( m_aSelectedContact != null && m_aSelectedContact.IsRDH )
				m_aAdmin.SubmitUserKeys(this, m_aSelectedContact);
		}

		private void _KeyChange ()
		{
			// Key change repeats the context menu's RDH and synchronisation checks. It does not
			// repeat the media capability check.
			if ( m_aSelectedContact != null && m_aSelectedContact.IsRDH && m_aSelectedContact.IsSynchronised )
				m_aAdmin.KeyChange(this, m_aSelectedContact);
		}

		private void _ProfileChange ()
		{
			if ( m_aSelectedContact != null && m_aSelectedContact.IsRDH && m_aSelectedContact.IsSynchronised )
			{
				// A profile change can return a different contact object, which is then selected.
				// A null result leaves the list unchanged.
				FinContact aNewContact = m_aAdmin.ProfileChange(this, m_aSelectedContact);
				if ( aNewContact != null )
					_UpdateListView(aNewContact);
			}
		}

		private void _RequestBankKeys ()
		{
			if ( m_aSelectedContact != null && m_aSelectedContact.IsRDH )
				m_aAdmin.RequestBankKeys(this, m_aSelectedContact);
		}

		private void _CreateIniLetter ()
		{
			if ( m_aSelectedContact != null && m_aSelectedContact.IsRDH )
				m_aAdmin.GenerateIniLetter(this, m_aSelectedContact);
		}

		private void _UpdateSelectedContact ()
		{
			// Because MultiSelect is false, the count is 0 or 1. With exactly one selected item,
			// its Tag holds the FinContact set in _UpdateListView.
			ListView.SelectedListViewItemCollection aSelectedItems = m_aContactsListView.SelectedItems;
			if ( aSelectedItems.Count == 1 )
			{
				ListViewItem aSelectedItem = aSelectedItems[0];
				m_aSelectedContact = (FinContact)aSelectedItem.Tag;
				m_aSyncPictureBox.Enabled = true;
				m_aSyncLabel.Enabled = true;
				m_aSyncBodyText.Enabled = true;
			}
			else
			{
				// With no selection, the three sync command controls are disabled. The new-contact
				// command stays available.
				m_aSelectedContact = null;
				m_aSyncPictureBox.Enabled = false;
				m_aSyncLabel.Enabled = false;
				m_aSyncBodyText.Enabled = false;
			}
		}

		private Icon _LoadIconResource ( string sIconName )
		{
			Assembly aExecAssembly = Assembly.GetExecutingAssembly();
			// Loads an icon embedded in the running assembly. The resource name is a fixed prefix
			// plus sIconName, and the icon is requested at the system's small icon size.
			return new Icon(aExecAssembly.GetManifestResourceStream("Galvira.FinTS.Win32."  + sIconName), SystemInformation.SmallIconSize);
		}

		private static Image _OverlayIcon ( Icon aIcon, Icon aOverlay )
		{
			// Draws the overlay at the top-left corner of a bitmap copy of the base icon. The
			// Graphics object is disposed here, and the bitmap is returned to the caller, which
			// adds it to the image list.
			Bitmap aBitmap = aIcon.ToBitmap();
			using ( Graphics aGraphics = Graphics.FromImage(aBitmap) )
				aGraphics.DrawIcon(aOverlay, 0, 0);
			return aBitmap;
		}

		/// <summary>
		/// The admin given to the constructor. All contact operations and the contact folder are
		/// reached through it.
		/// </summary>
		FinAdmin		m_aAdmin;
		ContextMenu		m_aContextMenu;
		MenuItem		m_aEditContactMenuItem;
		MenuItem		m_aDeleteContactMenuItem;
		MenuItem		m_aExportContactMenuItem;
		MenuItem		m_aImportContactMenuItem;
		MenuItem		m_aSyncContactMenuItem;
		MenuItem		m_aCreateContactIniLetterMenuItem;
		MenuItem		m_aRequestBankKeysMenuItem;
		MenuItem		m_aSubmitUserKeysMenuItem;
		MenuItem		m_aKeyChangeMenuItem;
		MenuItem		m_aProfileChangeMenuItem;
		MenuItem		m_aChangePinMenuItem;
		MenuItem		m_aTanListEnableMenuItem;
		MenuItem		m_aRevokePinBlockMenuItem;
		MenuItem		m_aReadersMenuItem;
		/// <summary>
		/// Holds the twelve combined icons. The order of the Add calls in _InitializeComponent sets
		/// the indices that _UpdateListView uses.
		/// </summary>
		ImageList		m_aImageList;

		/// <summary>
		/// A standard file dialog filter, as display text and pattern pairs separated by bars.
		/// </summary>
		const string CONTACTFILEFILTER = "XML Bankzugang (*.xml)|*.xml|Alle Dateien (*.*)|*.*";

		Label			m_aHeadingLabel;
		ListView		m_aContactsListView;
		Panel			m_aCommandPanel;
		PictureBox		m_aNewContactPictureBox;
		Label			m_aNewContactLabel;
		Label			m_aNewContactBodyText;
		PictureBox		m_aSyncPictureBox;
		Label			m_aSyncLabel;
		Label			m_aSyncBodyText;

		/// <summary>
		/// The contact behind the single selected row, or null. Only _UpdateSelectedContact sets
		/// it. The action methods and the context menu read it.
		/// </summary>
		FinContact		m_aSelectedContact;
	}
}
