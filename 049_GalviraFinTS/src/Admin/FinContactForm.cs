/*
 * A modal dialog for viewing and editing one FinContact bank access. ShowDialog(FinContact) stores
 * the contact and refills the TAN list. It copies the contact's values into controls on three
 * tabs, and _SelectProtocol decides which controls are enabled. Pressing OK runs ReadOut, which
 * checks the inputs in a fixed order. Only when every check passes does it write the values back
 * into that same contact object and close the dialog with OK. Cancel closes without writing
 * anything. ReadOut relies on m_aContact, which only ShowDialog(FinContact) assigns.
 */
using System;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using Galvira.FinTS.Forms;

namespace Galvira.FinTS.Admin
{
	#region public class FinContactForm : Form

	//***********************************************************************
	/// <summary>
	/// FinContactForm class.
	/// </summary>
	//***********************************************************************

	public class FinContactForm : Form
	{
		#region Public Interface

		#region Public Constructors

		//-----------------------------------------------------------------------
		/// <summary>
		/// Creates a new instance of FinTS Online-Banking Accesspoint dialog form.
		/// </summary>
		//-----------------------------------------------------------------------

		public FinContactForm()
			: this(null)
		{
		}

		//-----------------------------------------------------------------------
		/// <summary>
		/// Creates a new instance of FinTS Online-Banking Accesspoint dialog form.
		/// </summary>
		/// <param name="sCaption">customized dialog caption</param>
		//-----------------------------------------------------------------------

		public FinContactForm(string sCaption)
		{
			// A null or empty caption falls back to the default title. The title is also the
			// caption of every message box ReadOut shows.
			if (sCaption == null || sCaption == "")
			{
				sCaption = "HBCI/FinTS Bankzugang";
			}
			InitializeComponent(sCaption);
		}

		#endregion  // Public Constructors

		#region Public Properties

		//-----------------------------------------------------------------------
		/// <summary>
		/// Hide the Accounts tab and <b>Konten</b> table.
		/// </summary>
		/// <remarks>
		/// if set to <c>true</c>, hide the Accounts tab and <b>Konten</b> table.
		/// </remarks>
		//-----------------------------------------------------------------------

		public bool HideAccounts
		{
			// Read only inside ShowDialog, so it must be set before that call to take effect.
			get { return (m_fHideAccounts); }
			set { m_fHideAccounts = value; }
		}

	    #endregion // Public Properties

		//-----------------------------------------------------------------------

		#endregion  // Public Interface

		#region Windows Form Designer generated code
		
		private void InitializeComponent(string customizedDialogCaption)
		{
			this.m_aTabControl = new System.Windows.Forms.TabControl();
			this.m_aContactTabPage = new System.Windows.Forms.TabPage();
			this.m_aExtrasTabPage = new System.Windows.Forms.TabPage();
			this.m_aAcctsTabPage = new System.Windows.Forms.TabPage();
			this.m_aContactNameLabel = new System.Windows.Forms.Label();
			this.m_aContactNameTextBox = new System.Windows.Forms.TextBox();
			this.m_aUserSubHeader = new System.Windows.Forms.Label();
			this.m_aBankCodeLabel = new System.Windows.Forms.Label();
			this.m_aBankCodeTextBox = new System.Windows.Forms.TextBox();
			this.m_aUserLabel = new System.Windows.Forms.Label();
			this.m_aUserTextBox = new System.Windows.Forms.TextBox();
			this.m_aCustIDLabel = new System.Windows.Forms.Label();
			this.m_aCustIDTextBox = new System.Windows.Forms.TextBox();
			this.m_aOnlineSubHeader = new System.Windows.Forms.Label();
			this.m_aProtocolLabel = new System.Windows.Forms.Label();
			this.m_aProtocolTextBox = new System.Windows.Forms.TextBox();
			this.m_aVersionLabel = new System.Windows.Forms.Label();
			this.m_aVersionComboBox = new System.Windows.Forms.ComboBox();
			this.m_aTanProcLabel = new System.Windows.Forms.Label();
			this.m_aTanProcComboBox = new System.Windows.Forms.ComboBox();
			this.m_aInternetLabel = new System.Windows.Forms.Label();
			this.m_aInternetTextBox = new System.Windows.Forms.TextBox();
			this.m_aKeyFileLabel = new System.Windows.Forms.Label();
			this.m_aKeyFileTextBox = new System.Windows.Forms.TextBox();
			this.m_aBrowseKeyFileButton = new System.Windows.Forms.Button();
			this.m_aCardSubHeader = new System.Windows.Forms.Label();
			this.m_aSecurePinCheckBox = new System.Windows.Forms.CheckBox();
			this.m_aAccessDataSubHeader = new System.Windows.Forms.Label();
			this.m_aAutoUpdateAccessDataCheckBox = new System.Windows.Forms.CheckBox();
			this.m_aAcctsListView = new System.Windows.Forms.ListView();
			this.m_aOKButton = new System.Windows.Forms.Button();
			this.m_aCancelButton = new System.Windows.Forms.Button();
			this.m_aTabControl.SuspendLayout();
			this.m_aContactTabPage.SuspendLayout();
			this.m_aExtrasTabPage.SuspendLayout();
			this.m_aAcctsTabPage.SuspendLayout();
			this.SuspendLayout();
			// 
			// FinContactForm
			// 
			this.Font = FinUI.FormFont;
			this.ForeColor = FinUI.FormTextColor;
			this.BackColor = FinUI.CommandPanelColor;
			this.FormBorderStyle = FormBorderStyle.Sizable;
			this.ControlBox = false;
			this.ShowInTaskbar = false;
			this.Text = customizedDialogCaption;
			this.SizeGripStyle = SizeGripStyle.Hide;
			this.ClientSize = new System.Drawing.Size(488, 384);
			this.MinimumSize = this.Size;
			this.StartPosition = FormStartPosition.CenterParent;
			this.AcceptButton = m_aOKButton;
			this.CancelButton = m_aCancelButton;
			// 
			// m_aTabControl
			// 
			this.m_aTabControl.Bounds = new Rectangle(8, 8, 472, 336);
			this.m_aTabControl.Anchor = ( AnchorStyles.Top | AnchorStyles.Bottom |
			AnchorStyles.Left | AnchorStyles.Right);
			// 
			// m_aContactTabPage
			// 
			this.m_aContactTabPage.Text = "Eigenschaften";
			this.m_aContactTabPage.BackColor = FinUI.FormFillColor;
			this.m_aContactTabPage.Bounds = new Rectangle(4, 22, 464, 294);
			// 
			// m_aExtrasTabPage
			// 
			this.m_aExtrasTabPage.Text = "Extras";
			this.m_aExtrasTabPage.BackColor = FinUI.FormFillColor;
			this.m_aExtrasTabPage.Bounds = new Rectangle(4, 22, 464, 294);
			// 
			// m_aAcctsTabPage
			// 
			this.m_aAcctsTabPage.Text = "Konten";
			this.m_aAcctsTabPage.BackColor = FinUI.FormFillColor;
			this.m_aAcctsTabPage.Bounds = new Rectangle(4, 22, 464, 294);
			// 
			// m_aContactNameLabel
			// 
			this.m_aContactNameLabel.Font = FinUI.FormFont;
			this.m_aContactNameLabel.ForeColor = FinUI.LabelColor;
			this.m_aContactNameLabel.Text = "Bezeichnung:";
			this.m_aContactNameLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			this.m_aContactNameLabel.Bounds = new Rectangle(16, 16, 144, 21);
			// 
			// m_aContactNameTextBox
			// 
			this.m_aContactNameTextBox.Font = FinUI.FormFont;
			this.m_aContactNameTextBox.ForeColor = FinUI.ControlForeColor;
			this.m_aContactNameTextBox.MaxLength = 256;
			this.m_aContactNameTextBox.Bounds = new Rectangle(176, 16, 280, 21);
			this.m_aContactNameTextBox.Anchor = (AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right);
			// 
			// m_aUserSubHeader
			// 
			this.m_aUserSubHeader.Font = FinUI.SubHeadingTextFont;
			this.m_aUserSubHeader.ForeColor = FinUI.SubHeadingTextColor;
			this.m_aUserSubHeader.Text = "Benutzerdaten";
			this.m_aUserSubHeader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.m_aUserSubHeader.Bounds = new Rectangle(16, 40, 440, 20);
			// 
			// m_aBankCodeLabel
			// 
			this.m_aBankCodeLabel.Font = FinUI.FormFont;
			this.m_aBankCodeLabel.ForeColor = FinUI.LabelColor;
			this.m_aBankCodeLabel.Text = "Bankleitzahl:";
			this.m_aBankCodeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			this.m_aBankCodeLabel.Bounds = new Rectangle(16, 64, 144, 21);
			// 
			// m_aBankCodeTextBox
			// 
			this.m_aBankCodeTextBox.Font = FinUI.FormFont;
			this.m_aBankCodeTextBox.ForeColor = FinUI.ControlForeColor;
			this.m_aBankCodeTextBox.MaxLength = 8;
			this.m_aBankCodeTextBox.Bounds = new Rectangle(176, 64, 280, 21);
			this.m_aBankCodeTextBox.Anchor = (AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right);
			// 
			// m_aUserLabel
			// 
			this.m_aUserLabel.Font = FinUI.FormFont;
			this.m_aUserLabel.ForeColor = FinUI.LabelColor;
			this.m_aUserLabel.Text = "Benutzerkennung:";
			this.m_aUserLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			this.m_aUserLabel.Bounds = new Rectangle(16, 88, 144, 21);
			// 
			// m_aUserTextBox
			// 
			this.m_aUserTextBox.Font = FinUI.FormFont;
			this.m_aUserTextBox.ForeColor = FinUI.ControlForeColor;
			this.m_aUserTextBox.MaxLength = 30;
			this.m_aUserTextBox.Bounds = new Rectangle(176, 88, 280, 21);
			this.m_aUserTextBox.Anchor = (AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right);
			// 
			// m_aCustIDLabel
			// 
			this.m_aCustIDLabel.Font = FinUI.FormFont;
			this.m_aCustIDLabel.ForeColor = FinUI.LabelColor;
			this.m_aCustIDLabel.Text = "Kunden-ID:";
			this.m_aCustIDLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			this.m_aCustIDLabel.Bounds = new Rectangle(16, 112, 144, 21);
			// 
			// m_aCustIDTextBox
			// 
			this.m_aCustIDTextBox.Font = FinUI.FormFont;
			this.m_aCustIDTextBox.ForeColor = FinUI.ControlForeColor;
			this.m_aCustIDTextBox.MaxLength = 30;
			this.m_aCustIDTextBox.Bounds = new Rectangle(176, 112, 280, 21);
			this.m_aCustIDTextBox.Anchor = (AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right);
			// 
			// m_aOnlineSubHeader
			// 
			this.m_aOnlineSubHeader.Font = FinUI.SubHeadingTextFont;
			this.m_aOnlineSubHeader.ForeColor = FinUI.SubHeadingTextColor;
			this.m_aOnlineSubHeader.Text = "Online-Banking Protokoll";
			this.m_aOnlineSubHeader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.m_aOnlineSubHeader.Bounds = new Rectangle(16, 136, 440, 20);
			// 
			// m_aProtocolLabel
			// 
			this.m_aProtocolLabel.Font = FinUI.FormFont;
			this.m_aProtocolLabel.ForeColor = FinUI.LabelColor;
			this.m_aProtocolLabel.Text = "Sicherheitsverfahren:";
			this.m_aProtocolLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			this.m_aProtocolLabel.Bounds = new Rectangle(16, 160, 144, 21);
			// 
			// m_aProtocolTextBox
			// 
			this.m_aProtocolTextBox.Font = FinUI.FormFont;
			this.m_aProtocolTextBox.ForeColor = FinUI.ControlForeColor;
			this.m_aProtocolTextBox.ReadOnly = true;
			this.m_aProtocolTextBox.Bounds = new Rectangle(176, 160, 280, 21);
			this.m_aProtocolTextBox.Anchor = (AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right);
			// 
			// m_aVersionLabel
			// 
			this.m_aVersionLabel.Font = FinUI.FormFont;
			this.m_aVersionLabel.ForeColor = FinUI.LabelColor;
			this.m_aVersionLabel.Text = "Version:";
			this.m_aVersionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			this.m_aVersionLabel.Bounds = new Rectangle(16, 184, 144, 21);
			// 
			// m_aVersionComboBox
			// 
			this.m_aVersionComboBox.Font = FinUI.FormFont;
			this.m_aVersionComboBox.ForeColor = FinUI.ControlForeColor;
			this.m_aVersionComboBox.DropDownStyle = ComboBoxStyle.DropDownList;
			this.m_aVersionComboBox.Bounds = new Rectangle(176, 184, 280, 21);
			this.m_aVersionComboBox.Anchor = (AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right);
			this.m_aVersionComboBox.Items.Add("HBCI 2.0.1");
			this.m_aVersionComboBox.Items.Add("HBCI 2.1");
			this.m_aVersionComboBox.Items.Add("HBCI 2.2");
			this.m_aVersionComboBox.Items.Add("FinTS 3.0");
			// 
			// m_aInternetLabel
			// 
			this.m_aInternetLabel.Font = FinUI.FormFont;
			this.m_aInternetLabel.ForeColor = FinUI.LabelColor;
			this.m_aInternetLabel.Text = "Internetadresse:";
			this.m_aInternetLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			this.m_aInternetLabel.Bounds = new Rectangle(16, 208, 144, 21);
			// 
			// m_aInternetTextBox
			// 
			this.m_aInternetTextBox.Font = FinUI.FormFont;
			this.m_aInternetTextBox.ForeColor = FinUI.ControlForeColor;
			this.m_aInternetTextBox.MaxLength = 256;
			this.m_aInternetTextBox.Bounds = new Rectangle(176, 208, 280, 21);
			this.m_aInternetTextBox.Anchor = (AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right);
			// 
			// m_aTanProcLabel
			// 
			this.m_aTanProcLabel.Font = FinUI.FormFont;
			this.m_aTanProcLabel.ForeColor = FinUI.LabelColor;
			this.m_aTanProcLabel.Text = "TAN-Verfahren:";
			this.m_aTanProcLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			this.m_aTanProcLabel.Bounds = new Rectangle(16, 232, 144, 21);
			// 
			// m_aTanProcComboBox
			// 
			this.m_aTanProcComboBox.Font = FinUI.FormFont;
			this.m_aTanProcComboBox.ForeColor = FinUI.ControlForeColor;
			this.m_aTanProcComboBox.DropDownStyle = ComboBoxStyle.DropDownList;
			this.m_aTanProcComboBox.Bounds = new Rectangle(176, 232, 280, 21);
			this.m_aTanProcComboBox.Anchor = (AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right);
			// 
			// m_aKeyFileLabel
			// 
			this.m_aKeyFileLabel.Font = FinUI.FormFont;
			this.m_aKeyFileLabel.ForeColor = FinUI.LabelColor;
			this.m_aKeyFileLabel.Text = "Schlüsseldatei:";
			this.m_aKeyFileLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
			this.m_aKeyFileLabel.Bounds = new Rectangle(16, 256, 144, 21);
			// 
			// m_aKeyFileTextBox
			// 
			this.m_aKeyFileTextBox.Font = FinUI.FormFont;
			this.m_aKeyFileTextBox.ForeColor = FinUI.ControlForeColor;
			this.m_aKeyFileTextBox.MaxLength = 260;
			this.m_aKeyFileTextBox.Bounds = new Rectangle(176, 256, 248, 21);
			this.m_aKeyFileTextBox.Anchor = (AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right);
			// 
			// m_aBrowseKeyFileButton
			// 
			this.m_aBrowseKeyFileButton.ForeColor = FinUI.ControlForeColor;
			this.m_aBrowseKeyFileButton.FlatStyle = FlatStyle.System;
			this.m_aBrowseKeyFileButton.Text = "...";
			this.m_aBrowseKeyFileButton.Bounds = new Rectangle(432, 256, 24, 21);
			this.m_aBrowseKeyFileButton.Anchor = (AnchorStyles.Top | AnchorStyles.Right);
			// 
			// m_aCardSubHeader
			// 
			this.m_aCardSubHeader.Font = FinUI.SubHeadingTextFont;
			this.m_aCardSubHeader.ForeColor = FinUI.SubHeadingTextColor;
			this.m_aCardSubHeader.Text = "Chipkartenunterstützung";
			this.m_aCardSubHeader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.m_aCardSubHeader.Bounds = new Rectangle(16, 16, 440, 20);
			// 
			// m_aSecurePinCheckBox
			// 
			this.m_aSecurePinCheckBox.Font = FinUI.FormFont;
			this.m_aSecurePinCheckBox.ForeColor = FinUI.ControlForeColor;
			this.m_aSecurePinCheckBox.Text = "Sichere PIN-Eingabe nutzen?";
			this.m_aSecurePinCheckBox.FlatStyle = FlatStyle.System;
			this.m_aSecurePinCheckBox.Bounds = new Rectangle(64, 40, 392, 24);
			this.m_aSecurePinCheckBox.Anchor = (AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right);
			// 
			// m_aAccessDataSubHeader
			// 
			this.m_aAccessDataSubHeader.Font = FinUI.SubHeadingTextFont;
			this.m_aAccessDataSubHeader.ForeColor = FinUI.SubHeadingTextColor;
			this.m_aAccessDataSubHeader.Text = "Zugangsdaten";
			this.m_aAccessDataSubHeader.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.m_aAccessDataSubHeader.Bounds = new Rectangle(16, 70, 440, 20);
			// 
			// m_aAutoUpdateAccessDataCheckBox
			// 
			this.m_aAutoUpdateAccessDataCheckBox.Font = FinUI.FormFont;
			this.m_aAutoUpdateAccessDataCheckBox.ForeColor = FinUI.ControlForeColor;
			this.m_aAutoUpdateAccessDataCheckBox.Text = "Zugangsdaten automatisch online aktualisieren?";
			this.m_aAutoUpdateAccessDataCheckBox.FlatStyle = FlatStyle.System;
			this.m_aAutoUpdateAccessDataCheckBox.Bounds = new Rectangle(64, 94, 392, 24);
			this.m_aAutoUpdateAccessDataCheckBox.Anchor = (AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right);
			// 
			// m_aAcctsListView
			// 
			this.m_aAcctsListView.Font = FinUI.FormFont;
			this.m_aAcctsListView.ForeColor = FinUI.ControlForeColor;
			this.m_aAcctsListView.BorderStyle = BorderStyle.None;
			this.m_aAcctsListView.HeaderStyle = ColumnHeaderStyle.Nonclickable;
			this.m_aAcctsListView.FullRowSelect = true;
			this.m_aAcctsListView.MultiSelect = false;
			this.m_aAcctsListView.Sorting = SortOrder.Ascending;
			this.m_aAcctsListView.View = View.Details;
			this.m_aAcctsListView.Bounds = new Rectangle(0, 2, 464, 292);
			this.m_aAcctsListView.Dock = DockStyle.Fill;
			this.m_aAcctsListView.Columns.Add("Kontonummer", 96, HorizontalAlignment.Left);
			this.m_aAcctsListView.Columns.Add("BLZ", 64, HorizontalAlignment.Left);
			this.m_aAcctsListView.Columns.Add("Kunden-ID", 96, HorizontalAlignment.Left);
			this.m_aAcctsListView.Columns.Add("IBAN", 160, HorizontalAlignment.Left);
			this.m_aAcctsListView.Columns.Add("BIC", 96, HorizontalAlignment.Left);
			this.m_aAcctsListView.Columns.Add("Kontobezeichnung", 128, HorizontalAlignment.Left);
			this.m_aAcctsListView.Columns.Add("Kontoinhaber", 176, HorizontalAlignment.Left);
			// 
			// m_aOKButton
			//
			this.m_aOKButton.Font = FinUI.FormFont;
			this.m_aOKButton.ForeColor = FinUI.ControlForeColor;
			this.m_aOKButton.FlatStyle = FlatStyle.System;
			this.m_aOKButton.Text = "OK";
			this.m_aOKButton.Bounds = new Rectangle(296, 352, 88, 24);
			this.m_aOKButton.Anchor = (AnchorStyles.Bottom | AnchorStyles.Right);
			// 
			// m_aCancelButton
			//
			this.m_aCancelButton.Font = FinUI.FormFont;
			this.m_aCancelButton.ForeColor = FinUI.ControlForeColor;
			this.m_aCancelButton.FlatStyle = FlatStyle.System;
			this.m_aCancelButton.DialogResult = DialogResult.Cancel;
			this.m_aCancelButton.Text = "Abbrechen";
			this.m_aCancelButton.Bounds = new Rectangle(392, 352, 88, 24);
			this.m_aCancelButton.Anchor = (AnchorStyles.Bottom | AnchorStyles.Right);
			// 
			// parent controls
			// 
			this.m_aTabControl.Parent = this;
			this.m_aContactTabPage.Parent = m_aTabControl;
			this.m_aExtrasTabPage.Parent = m_aTabControl;
			this.m_aAcctsTabPage.Parent = m_aTabControl;
			this.m_aContactNameLabel.Parent = m_aContactTabPage;
			this.m_aContactNameTextBox.Parent = m_aContactTabPage;
			this.m_aUserSubHeader.Parent = m_aContactTabPage;
			this.m_aBankCodeLabel.Parent = m_aContactTabPage;
			this.m_aBankCodeTextBox.Parent = m_aContactTabPage;
			this.m_aUserLabel.Parent = m_aContactTabPage;
			this.m_aUserTextBox.Parent = m_aContactTabPage;
			this.m_aCustIDLabel.Parent = m_aContactTabPage;
			this.m_aCustIDTextBox.Parent = m_aContactTabPage;
			this.m_aOnlineSubHeader.Parent = m_aContactTabPage;
			this.m_aProtocolLabel.Parent = m_aContactTabPage;
			this.m_aProtocolTextBox.Parent = m_aContactTabPage;
			this.m_aVersionLabel.Parent = m_aContactTabPage;
			this.m_aVersionComboBox.Parent = m_aContactTabPage;
			this.m_aTanProcLabel.Parent = m_aContactTabPage;
			this.m_aTanProcComboBox.Parent = m_aContactTabPage;
			this.m_aInternetLabel.Parent = m_aContactTabPage;
			this.m_aInternetTextBox.Parent = m_aContactTabPage;
			this.m_aKeyFileLabel.Parent = m_aContactTabPage;
			this.m_aKeyFileTextBox.Parent = m_aContactTabPage;
			this.m_aBrowseKeyFileButton.Parent = m_aContactTabPage;
			this.m_aCardSubHeader.Parent = m_aExtrasTabPage;
			this.m_aSecurePinCheckBox.Parent = m_aExtrasTabPage;
			this.m_aAccessDataSubHeader.Parent = m_aExtrasTabPage;
			this.m_aAutoUpdateAccessDataCheckBox.Parent = m_aExtrasTabPage;
			this.m_aAcctsListView.Parent = m_aAcctsTabPage;
			this.m_aOKButton.Parent = this;
			this.m_aCancelButton.Parent = this;

			this.m_aTabControl.ResumeLayout(false);
			this.m_aContactTabPage.ResumeLayout(false);
			this.m_aExtrasTabPage.ResumeLayout(false);
			this.m_aAcctsTabPage.ResumeLayout(false);
			this.ResumeLayout(false);

			this.m_aBrowseKeyFileButton.Click += new EventHandler(this.BrowseKeyFileButton_Click);
			this.m_aOKButton.Click += new EventHandler(this.OKButton_Click);
		}

		private TabControl m_aTabControl;
		private TabPage m_aContactTabPage;
		private TabPage m_aExtrasTabPage;
		private TabPage m_aAcctsTabPage;
		private Label m_aContactNameLabel;
		private TextBox m_aContactNameTextBox;
		private Label m_aUserSubHeader;
		private Label m_aBankCodeLabel;
		private TextBox m_aBankCodeTextBox;
		private Label m_aUserLabel;
		private TextBox m_aUserTextBox;
		private Label m_aCustIDLabel;
		private TextBox m_aCustIDTextBox;
		private Label m_aOnlineSubHeader;
		private Label m_aProtocolLabel;
		private TextBox m_aProtocolTextBox;
		private Label m_aVersionLabel;
		/// <summary>
		/// Item order matters: _SetFinTSVersion and _GetFinTSVersion map indices 0 to 3 to version
		/// numbers 201, 210, 220 and 300.
		/// </summary>
		private ComboBox m_aVersionComboBox;
		private Label m_aTanProcLabel;
		/// <summary>
		/// Holds FinTanProcInfo objects, not strings; _ResetTanProcs refills it and _SetTanProc and
		/// _GetTanProc cast its items back.
		/// </summary>
		private ComboBox m_aTanProcComboBox;
		private Label m_aInternetLabel;
		private TextBox m_aInternetTextBox;
		private Label m_aKeyFileLabel;
		/// <summary>
		/// Serves three roles: TAN medium name for PIN/TAN, security media ID otherwise, or a fixed
		/// note for the Void media type. _SelectProtocol changes the label to match.
		/// </summary>
		private TextBox m_aKeyFileTextBox;
		private Button m_aBrowseKeyFileButton;
		private Label m_aCardSubHeader;
		private CheckBox m_aSecurePinCheckBox;
		private Label m_aAccessDataSubHeader;
		private CheckBox m_aAutoUpdateAccessDataCheckBox;
		private ListView m_aAcctsListView;
		private Button m_aOKButton;
		private Button m_aCancelButton;

		/// <summary>
		/// The contact being edited. ReadOut changes it in place, so the caller sees the edits
		/// through its own reference.
		/// </summary>
		private FinContact m_aContact;
		private bool m_fHideAccounts;

		#endregion // Windows Form Designer generated code

		#region Public Methods

		//-----------------------------------------------------------------------

		public DialogResult ShowDialog(FinContact aContact)
		{
			// Must be assigned before _ResetTanProcs, which reads BPD and IsPinTan from this
			// field. The TAN list must also be filled before _SelectProtocol, so that _SetTanProc
			// can find a matching item.
			m_aContact = aContact;
			_ResetTanProcs();

			m_aContactNameTextBox.Text = aContact.ContactName;
			m_aBankCodeTextBox.Text = aContact.BankCode;
			m_aUserTextBox.Text = aContact.UserID;
			m_aCustIDTextBox.Text = aContact.DefaultCustID;
			m_aInternetTextBox.Text = aContact.CommAddress;

			// The same box shows different contact fields depending on the protocol. For the Void
			// media type, _SelectProtocol below replaces this text with a fixed note.
			if (aContact.IsPinTan)
			{
				m_aKeyFileTextBox.Text = aContact.TanMediaName;
			}
			else
			{
				m_aKeyFileTextBox.Text = aContact.SecurityMediaID;
			}
			this._SelectProtocol(aContact);

			this._SetFinTSVersion(aContact.FinTSVersion);

			// Secure PIN entry only applies to smart cards. For other media the box is disabled
			// and unchecked, and ReadOut then leaves EnableSecurePinEntry untouched.
			if (aContact.SecurityMediaType == FinSecurityMediaType.SmartCard)
			{
				m_aSecurePinCheckBox.Enabled = true;
				m_aSecurePinCheckBox.Checked = aContact.EnableSecurePinEntry;
			}
			else
			{
				m_aSecurePinCheckBox.Enabled = false;
				m_aSecurePinCheckBox.Checked = false;
			}
			// The contact stores the negated flag, so a checked box means NoAutoUpdateAccessData
			// is false.
			m_aAutoUpdateAccessDataCheckBox.Checked = ! aContact.NoAutoUpdateAccessData;

			// The accounts tab is hidden by detaching it from the tab control. The else branch
			// attaches it again in case an earlier call on this form detached it.
			if (m_fHideAccounts || aContact.UPD == null)
			{
				m_aAcctsTabPage.Parent = null;
			}
			else
			{
				// One row per account in the UPD, in the column order added in
				// InitializeComponent. The list sorts rows ascending by their text, the account
				// number.
				foreach (FinAcctInfo aAcctInfo in aContact.UPD)
				{
					ListViewItem aItem = new ListViewItem();
					aItem.Text = aAcctInfo.AcctNo;
					aItem.Font = FinUI.FormBoldFont;
					// Lets the bold font apply only to the account number, while the sub-items
					// keep the list's font.
					aItem.UseItemStyleForSubItems = false;
					aItem.SubItems.Add(aAcctInfo.BankCode);
					aItem.SubItems.Add(aAcctInfo.CustID);
					aItem.SubItems.Add(aAcctInfo.IBAN);
					aItem.SubItems.Add(aAcctInfo.BIC);
					aItem.SubItems.Add(aAcctInfo.AcctName);
					aItem.SubItems.Add(aAcctInfo.AcctHolderName);
					m_aAcctsListView.Items.Add(aItem);
				}
				m_aAcctsTabPage.Parent = m_aTabControl;
			}

			// Always opens on the first tab. The result is the form's DialogResult: OK only after
			// a successful ReadOut, Cancel from the cancel button.
			m_aTabControl.SelectedIndex = 0;
			return (this.ShowDialog());
		}

		#endregion // Public Methods

		#region Event Handlers

		//-----------------------------------------------------------------------

		private void BrowseKeyFileButton_Click(object sender, EventArgs e)
		{
			// Starts browsing from the current path. A null result leaves the box unchanged.
			string sKeyFile = FinAdmin.BrowseForKeyFile(m_aKeyFileTextBox.Text, false);
			if (sKeyFile != null)
			{
				m_aKeyFileTextBox.Text = sKeyFile;
			}
		}

		//-----------------------------------------------------------------------

		private void OKButton_Click(object sender, EventArgs e)
		{
			// The OK button has no DialogResult of its own, so a failed ReadOut keeps the dialog
			// open. Assigning DialogResult here is what closes the modal form.
			if (this.ReadOut())
			{
				this.DialogResult = DialogResult.OK;
			}
		}

		//-----------------------------------------------------------------------

		#endregion // Event Handlers

		#region Private Methods

		//-----------------------------------------------------------------------

		private void _SelectProtocol(FinContact aContact)
		{
			// Remains "HBCI" when no branch below sets a caption, for example a non-PIN/TAN,
			// non-DDV contact whose media type is not handled by the switch.
			string sCaption = "HBCI";
			if (aContact.IsPinTan)
			{
				// For example, version 300 gives "FinTS PIN/TAN", while 220 gives "HBCI+ PIN/TAN".
				if (aContact.FinTSVersion >= 300)
				{
					sCaption = "FinTS PIN/TAN";
				}
				else
				{
					sCaption = "HBCI+ PIN/TAN";
				}
				m_aTanProcComboBox.Enabled = true;
				_SetTanProc(aContact.SecurityFunction);
				m_aKeyFileLabel.Text = "TAN-Medium:";
				m_aKeyFileTextBox.Enabled = true;
				m_aBrowseKeyFileButton.Enabled = false;
			}
			else if (aContact.IsDDV)
			{
				sCaption = "HBCI Chipkarte";
				m_aTanProcComboBox.Enabled = false;
				// Clears any selection, so _GetTanProc returns 0 for contacts that are not
				// PIN/TAN.
				m_aTanProcComboBox.SelectedIndex = -1;
				m_aKeyFileLabel.Text = "Chipkarte-ID:";
				m_aKeyFileTextBox.Enabled = false;
				m_aBrowseKeyFileButton.Enabled = false;
			}
			else
			{
				m_aTanProcComboBox.Enabled = false;
				m_aTanProcComboBox.SelectedIndex = -1;
				switch (aContact.SecurityMediaType)
				{
					case FinSecurityMediaType.KeyFile:
						sCaption = "HBCI Schlüsseldatei";
						m_aKeyFileLabel.Text = "Schlüsseldatei:";
						m_aKeyFileTextBox.Enabled = true;
						m_aBrowseKeyFileButton.Enabled = true;
						break;
					case FinSecurityMediaType.SmartCard:
						sCaption = "HBCI Chipkarte";
						m_aKeyFileLabel.Text = "Chipkarte-ID:";
						m_aKeyFileTextBox.Enabled = false;
						m_aBrowseKeyFileButton.Enabled = false;
						break;
					case FinSecurityMediaType.Void:
						sCaption = "HBCI RSA-Schlüssel";
						m_aKeyFileLabel.Text = "Schlüssel:";
						m_aKeyFileTextBox.Text = "In Zugangsdaten gespeichert";
						m_aKeyFileTextBox.Enabled = false;
						m_aBrowseKeyFileButton.Enabled = false;
						break;
				}
			}
			// Appends the security profile in parentheses, for example "HBCI Schlüsseldatei ("
			// followed by the profile text and ")".
			this.m_aProtocolTextBox.Text =
				sCaption + " (" + aContact.SecurityProfile.ToString() + ")";
		}

		//-----------------------------------------------------------------------

		private void _SetFinTSVersion(int nFinTSVersion)
		{
			// Any unlisted version, such as 0 or 400, leaves no selection. _GetFinTSVersion then
			// returns 0, and ReadOut writes 0 back.
			switch (nFinTSVersion)
			{
				case 201:
					m_aVersionComboBox.SelectedIndex = 0;
					break;
				case 210:
					m_aVersionComboBox.SelectedIndex = 1;
					break;
				case 220:
					m_aVersionComboBox.SelectedIndex = 2;
					break;
				case 300:
					m_aVersionComboBox.SelectedIndex = 3;
					break;
				default:
					m_aVersionComboBox.SelectedIndex = -1;
					break;
			}
		}
		
		//-----------------------------------------------------------------------

		private int _GetFinTSVersion()
		{
			switch (m_aVersionComboBox.SelectedIndex)
			{
				case 0:
					return (201);
				case 1:
					return (210);
				case 2:
					return (220);
				case 3:
					return (300);
				default:
					return (0);
			}
		}
		
		//-----------------------------------------------------------------------

		private void _SetTanProc(int nSecFunc)
		{
			// Linear search in which the first item with a matching security function wins. If
			// none matches, the selection is cleared.
			for(int i = 0; i < m_aTanProcComboBox.Items.Count; i++)
			{
				if(((FinTanProcInfo)m_aTanProcComboBox.Items[i])
					.SecurityFunction == nSecFunc)
				{
					m_aTanProcComboBox.SelectedIndex = i;
					return;
				}
			}
			m_aTanProcComboBox.SelectedIndex = -1;
		}
		
		//-----------------------------------------------------------------------

		private int _GetTanProc()
		{
			FinTanProcInfo aTanProcInfo
				= (FinTanProcInfo)m_aTanProcComboBox.SelectedItem;
			// No selection, which also covers an empty list, is reported as security function 0.
			if (aTanProcInfo == null)
			{
				return (0);
			}

			return (aTanProcInfo.SecurityFunction);
		}
		
		//-----------------------------------------------------------------------

		private void _ResetTanProcs()
		{
			// Cleared on every ShowDialog. Items are only added for PIN/TAN contacts that have
			// BPD, so every other contact gets an empty list.
			m_aTanProcComboBox.Items.Clear();
			if (m_aContact.BPD != null && m_aContact.IsPinTan)
				{
				FinTanProcInfo[] vTanProcs =
					FinTanProcInfo.GetAllowedTanProcs(m_aContact);
				if (vTanProcs != null)
				{
					m_aTanProcComboBox.Items.AddRange(vTanProcs);
				}
			}
		}

		//-----------------------------------------------------------------------

		private bool ReadOut()
		{
		// All inputs are trimmed first. The checks run in a fixed order: name, bank code, user ID,
		// customer ID, address, key file. The first failure focuses its field and returns false
		// before anything is written to the contact.
		string sContactName = m_aContactNameTextBox.Text.Trim();
		string sBankCode = m_aBankCodeTextBox.Text.Trim();
		string sUserID = m_aUserTextBox.Text.Trim();
		string sCustID = m_aCustIDTextBox.Text.Trim();
		string sURL = m_aInternetTextBox.Text.Trim();
		string sKeyFile = m_aKeyFileTextBox.Text.Trim();

			if (sContactName == "")
			{
				MessageBox.Show(
"Bitte geben Sie eine Bezeichnung für diesen Bankzugang ein.", this.Text,
					MessageBoxButtons.OK, MessageBoxIcon.Information);
				m_aContactNameTextBox.Select();
				return (false);
			}
			// Rejects names containing any character in g_vchInvalidChars, such as a slash, colon
			// or question mark.
			if (sContactName.IndexOfAny(g_vchInvalidChars) >= 0)
			{
				MessageBox.Show(
"Die eingegebene Bezeichnung enthält nicht erlaubte Sonderzeichen." +
" Bitte geben Sie eine Bezeichnung möglichst ohne Sonderzeichen ein.",
					this.Text,
					MessageBoxButtons.OK, MessageBoxIcon.Information);
				m_aContactNameTextBox.SelectAll();
				m_aContactNameTextBox.Select();
				return (false);
			}

			// Requires exactly eight digits. For example, "1234567" fails on length and "1234567A"
			// fails the numeric test.
			if ((sBankCode.Length != 8) || !Galvira.Swift.SwiftCharset.IsNumeric(sBankCode))
			{
				MessageBox.Show(
"Die angegebene Bankleitzahl ist ungültig." +
" Bitte geben Sie eine Bankleitzahl mit genau acht Ziffern ein.",
					this.Text,
					MessageBoxButtons.OK, MessageBoxIcon.Information);
				m_aBankCodeTextBox.SelectAll();
				m_aBankCodeTextBox.Select();
				return (false);
			}

			if (sUserID == "")
			{
				MessageBox.Show(
"Bitte geben Sie eine Benutzerkennung, bzw. Anmeldekontonummer" +
" für diesen Bankzugang ein.", this.Text,
					MessageBoxButtons.OK, MessageBoxIcon.Information);
				m_aUserTextBox.Select();
				return (false);
			}
			// MaxLength only limits typing. Text loaded from the contact in ShowDialog can still
			// be longer than 30 characters.
			if (sUserID.Length > 30)
			{
				MessageBox.Show(
"Die Benutzerkennung kann nicht länger als 30 Zeichen sein." +
" Bitte geben Sie eine kürzere Benutzerkennung ein.", this.Text,
					MessageBoxButtons.OK, MessageBoxIcon.Information);
				m_aUserTextBox.SelectAll();
				m_aUserTextBox.Select();
				return (false);
			}
			// An empty customer ID is allowed and is stored as null below.
			if (sCustID.Length > 30)
			{
				MessageBox.Show(
"Die Kunden-ID kann nicht länger als 30 Zeichen sein." +
" Bitte geben Sie eine kürzere Kunden-ID ein.", this.Text,
					MessageBoxButtons.OK, MessageBoxIcon.Information);
				m_aCustIDTextBox.SelectAll();
				m_aCustIDTextBox.Select();
				return (false);
			}

			// FinCommService.Null means the address was rejected. No message is shown here; focus
			// just returns to the address box.
			FinCommService eCommService =
				FinAdmin.ValidateCommAddress(sURL, m_aContact.IsPinTan);
			if (eCommService == FinCommService.Null)
			{
				m_aInternetTextBox.SelectAll();
				m_aInternetTextBox.Select();
				return (false);
			}

			// The key file is only checked when the box is enabled and the media is a key file. A
			// TAN medium name is not validated.
			if (m_aKeyFileTextBox.Enabled)
			{
				if (m_aContact.SecurityMediaType == FinSecurityMediaType.KeyFile)
				{
					if (sKeyFile == "")
					{
						MessageBox.Show(
"Bitte wählen Sie die Schlüsseldatei für diesen Bankzugang.", this.Text,
							MessageBoxButtons.OK, MessageBoxIcon.Information);
						m_aKeyFileTextBox.SelectAll();
						m_aKeyFileTextBox.Select();
						return (false);
					}

					char [] vchInvalidChars = Path.GetInvalidPathChars();
					if (sKeyFile.IndexOfAny(vchInvalidChars) >= 0)
					{
						MessageBox.Show(
"In der Pfadangabe zur Schlüsseldatei sind ungültige" +
" Sonderzeichen enthalten." +
" Bitte geben Sie einen gültigen Dateinamen ein.", this.Text,
							MessageBoxButtons.OK, MessageBoxIcon.Information);
						m_aKeyFileTextBox.SelectAll();
						m_aKeyFileTextBox.Select();
						return (false);
					}

					// A missing or inaccessible file asks for confirmation, with Cancel as the
					// default button. Only an explicit OK keeps the path anyway.
					try
					{
						if (! File.Exists(sKeyFile))
						{
							if (MessageBox.Show(
"Die gewählte Schlüsseldatei existiert nicht." +
" Wollen Sie die Pfadangabe für die Schlüsseldatei dennoch übernehmen?",
								this.Text,
								MessageBoxButtons.OKCancel,
								MessageBoxIcon.Question,
								MessageBoxDefaultButton.Button2) != DialogResult.OK)
							{
								m_aKeyFileTextBox.SelectAll();
								m_aKeyFileTextBox.Select();
								return (false);
							}
						}
					}
					catch
					{
						if (MessageBox.Show(
"Auf die gewählte Schlüsseldatei kann nicht zugegriffen werden." +
" Wollen Sie die Pfadangabe für die Schlüsseldatei dennoch übernehmen?",
							this.Text,
							MessageBoxButtons.OKCancel,
							MessageBoxIcon.Question,
							MessageBoxDefaultButton.Button2) != DialogResult.OK)
						{
							m_aKeyFileTextBox.SelectAll();
							m_aKeyFileTextBox.Select();
							return (false);
						}
					}
				}
			}

			// Every check has passed by this point; from here on the method only writes values
			// into the contact.
			int nTanProc = this._GetTanProc();

			m_aContact.ContactName = sContactName;
			m_aContact.BankCode = sBankCode;
			m_aContact.UserID = sUserID;
			m_aContact.DefaultCustID = (sCustID == "") ? null : sCustID;
			m_aContact.FinTSVersion = this._GetFinTSVersion();
			// Assigned only when the value differs from the current one.
			if (m_aContact.SecurityFunction != nTanProc)
			{
				m_aContact.SecurityFunction = nTanProc;
			}
			m_aContact.SetCommService(eCommService, sURL, null);
			// HTTPS addresses get the "MIM" filter function, and every other communication service
			// gets none.
			if (eCommService == FinCommService.Https)
			{
				m_aContact.SetFilterFunction("MIM");
			}
			else
			{
				m_aContact.SetFilterFunction(null);
			}
			// The box is enabled only for key file media or PIN/TAN, as set by _SelectProtocol. An
			// empty TAN medium name is stored as null.
			if (m_aKeyFileTextBox.Enabled)
			{
				if (m_aContact.SecurityMediaType == FinSecurityMediaType.KeyFile)
				{
					m_aContact.SecurityMediaID = sKeyFile;
				}
				else if (m_aContact.IsPinTan)
				{
					m_aContact.TanMediaName = (sKeyFile == "") ? null : sKeyFile;
				}
			}
			// Enabled only for smart card contacts, so the secure PIN setting is left alone for
			// every other medium.
			if (m_aSecurePinCheckBox.Enabled)
			{
				m_aContact.EnableSecurePinEntry = m_aSecurePinCheckBox.Checked;
			}
			m_aContact.NoAutoUpdateAccessData = ! m_aAutoUpdateAccessDataCheckBox.Checked;
			return (true);
		}

		//-----------------------------------------------------------------------

		#endregion // Private Methods

		#region private constants and static fields

		//-----------------------------------------------------------------------
		/// <summary>
		/// characters not allowed in contact name
		/// </summary>
		//-----------------------------------------------------------------------

		private static readonly char[] g_vchInvalidChars =
			new char[] { '\"', '<', '>', '|', '\\', '/', ';', ':', '*', '?' };

		#endregion // private constants and static fields
	}

	#endregion // public class FinContactForm : Form
}
