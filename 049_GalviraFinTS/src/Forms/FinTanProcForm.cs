/*
 * Shows a modal dialog in which the user picks one TAN procedure or one TAN medium for a bank
 * contact. GetTanProc and GetTanMedia return null for a null or empty array, and return the only
 * entry of a one-item array without asking. Otherwise they store the owner, contact, texts and
 * items in instance fields and run Delegate_GetSelection on the form's thread. That method fills
 * the controls, shows the dialog and keeps the chosen item on OK. The fields are then cleared and
 * the result is cast back, so each form instance handles one selection at a time.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

using Galvira.FinTS.Online;

namespace Galvira.FinTS.Forms
{
	/// <summary>
	/// Shows a dialog for selecting the desired FinTanProc or FinTanMedia to work with.
	/// </summary>

	public class FinTanProcForm : Form, IFinTanProcForm, IFinTanMediaForm
	{
		#region Private Fields

		private PictureBox m_aPictureBox;
		private Label m_aHeadingLabel;
		private Label m_aPromptLabel;
		private Label m_aContactNameLabel;
		private TextBox m_aContactNameTextBox;
		private Label m_aBankCodeLabel;
		private TextBox m_aBankCodeTextBox;
		private Label m_aUserLabel;
		private TextBox m_aUserTextBox;
		private ListBox m_aListBox;

		private Panel m_aPanel;
		private Button m_aOKButton;
		private Button m_aCancelButton;

		private object m_aOwnerWindow;
		private FinContact m_aContact;
		private string m_sHeading;
		private string m_sPrompt;
		/// <summary>
		/// Typed object[] so that both FinTanProcInfo[] and FinTanMedia[] can be assigned through
		/// array covariance.
		/// </summary>
		private object[] m_vObjects;
		/// <summary>
		/// Set only when the dialog ends with OK, so a cancelled dialog leaves null for the caller.
		/// </summary>
		private object m_aSelectedObject;

		#endregion

		#region Constructor

		public FinTanProcForm() : this("HBCI/FinTS TAN-Verfahren")
		{
		}

		public FinTanProcForm(string sCaption)
		{
			_InitializeComponent(sCaption);
			// Creating the handle here ties the form to the constructing thread, which lets
			// InvokeRequired detect calls that come from other threads.
			IntPtr hWnd = this.Handle; // force handle creation
		}

		#endregion

		#region IFinTanProcForm Members

		public FinTanProcInfo GetTanProc(object aOwnerWindow, FinContact aContact, FinTanProcInfo[] vTanProcs)
		{
			// The contact must not be null, because Delegate_GetSelection reads its name, bank
			// code and user ID.
			if (aContact == null) throw new ArgumentNullException();

			if (vTanProcs == null || vTanProcs.Length == 0) return null;
			else if (vTanProcs.Length == 1) return vTanProcs[0];

			m_aOwnerWindow = aOwnerWindow;
			m_aContact = aContact;
			m_sHeading = "TAN Verfahren wählen";
			m_sPrompt = "Bitte wählen Sie aus der Liste das gewünschte TAN-Verfahren für den angezeigten Bankzugang aus.";
			m_vObjects = vTanProcs;
			m_aSelectedObject = null;

			// Invoke blocks until the dialog closes, so m_aSelectedObject is final when the fields
			// are cleared below.
			if (this.InvokeRequired) this.Invoke(new MethodInvoker(Delegate_GetSelection));
			else Delegate_GetSelection();

			m_aOwnerWindow = null;
			m_aContact = null;
			m_sHeading = null;
			m_sPrompt = null;
			m_vObjects = null;

			// Cancel leaves null, and the cast then returns null rather than throwing.
			return (FinTanProcInfo) m_aSelectedObject;
		}

		public FinTanMedia GetTanMedia(object aOwnerWindow, FinContact aContact, FinTanMedia[] vTanMedias)
		{
			if (aContact == null) throw new ArgumentNullException();

			if (vTanMedias == null || vTanMedias.Length == 0) return null;
			else if (vTanMedias.Length == 1) return vTanMedias[0];

			m_aOwnerWindow = aOwnerWindow;
			m_aContact = aContact;
			m_sHeading = "TAN Medium wählen";
			m_sPrompt = "Bitte wählen Sie aus der Liste das gewünschte TAN-Medium für den angezeigten Bankzugang aus.";
			m_vObjects = vTanMedias;
			m_aSelectedObject = null;

			if (this.InvokeRequired) this.Invoke(new MethodInvoker(Delegate_GetSelection));
			else Delegate_GetSelection();

			m_aOwnerWindow = null;
			m_aContact = null;
			m_sHeading = null;
			m_sPrompt = null;
			m_vObjects = null;

			return (FinTanMedia) m_aSelectedObject;
		}

		#endregion

		#region Private Methods

		/// <summary>
		/// Sets MinimumSize and MaximumSize to the same size as the form, so together with
		/// FixedDialog the form cannot be resized.
		/// </summary>
		private void _InitializeComponent(string sCaption)
		{
			m_aPictureBox         = new PictureBox();
			m_aHeadingLabel       = new Label();
			m_aPromptLabel        = new Label();
			m_aContactNameLabel   = new Label();
			m_aContactNameTextBox = new TextBox();
			m_aBankCodeLabel      = new Label();
			m_aBankCodeTextBox    = new TextBox();
			m_aUserLabel          = new Label();
			m_aUserTextBox        = new TextBox();
			m_aListBox            = new ListBox();

			m_aPanel          = new Panel();
			m_aOKButton       = new Button();
			m_aCancelButton   = new Button();

			m_aPanel.SuspendLayout();
			this.SuspendLayout();

			// FinTanProcForm

			this.Font            = FinUI.FormFont;
			this.ForeColor       = FinUI.FormTextColor;
			this.BackColor       = FinUI.FormFillColor;
			this.FormBorderStyle = FormBorderStyle.FixedDialog;
			this.ControlBox      = false;
			this.ShowInTaskbar   = false;
			this.Text            = sCaption;
			this.SizeGripStyle   = SizeGripStyle.Hide;
			this.ClientSize      = new Size(468, 388);
			this.MinimumSize     = this.Size;
			this.MaximumSize     = this.Size;
			this.StartPosition   = FormStartPosition.CenterParent;
			this.AcceptButton    = m_aOKButton;
			this.CancelButton    = m_aCancelButton;

			// m_aPictureBox

			m_aPictureBox.Image = FinUI.CredentialImage;
			m_aPictureBox.Bounds = new Rectangle(16, 16, 64, 64);
			m_aPictureBox.Anchor = AnchorStyles.Top | AnchorStyles.Left;

			// m_aHeadingLabel

			m_aHeadingLabel.Font = FinUI.HeadingTextFont;
			m_aHeadingLabel.ForeColor = FinUI.HeadingTextColor;
			m_aHeadingLabel.Bounds = new Rectangle(96, 16, 356, 24);
			m_aHeadingLabel.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;

			// m_aPromptLabel

			m_aPromptLabel.Font      = FinUI.FormFont;
			m_aPromptLabel.ForeColor = FinUI.BodyTextColor;
			m_aPromptLabel.Bounds    = new Rectangle(96, 48, 356, 56);
			m_aPromptLabel.Anchor    = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;

			// m_aContactNameLabel

			m_aContactNameLabel.Font      = FinUI.FormFont;
			m_aContactNameLabel.ForeColor = FinUI.LabelColor;
			m_aContactNameLabel.Text      = "Bankzugang:";
			m_aContactNameLabel.TextAlign = ContentAlignment.MiddleRight;
			m_aContactNameLabel.Bounds    = new Rectangle(16, 120, 128, 21);

			// m_aContactNameTextBox

			m_aContactNameTextBox.Font       = FinUI.FormFont;
			m_aContactNameTextBox.ForeColor  = FinUI.ControlForeColor;
			m_aContactNameTextBox.ReadOnly   = true;
			m_aContactNameTextBox.Bounds     = new Rectangle(160, 120, 292, 21);
			m_aContactNameTextBox.Anchor     = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;

			// m_aBankCodeLabel

			m_aBankCodeLabel.Font      = FinUI.FormFont;
			m_aBankCodeLabel.ForeColor = FinUI.LabelColor;
			m_aBankCodeLabel.Text      = "Bankleitzahl:";
			m_aBankCodeLabel.TextAlign = ContentAlignment.MiddleRight;
			m_aBankCodeLabel.Bounds    = new Rectangle(16, 152, 128, 21);

			// m_aBankCodeTextBox

			m_aBankCodeTextBox.Font      = FinUI.FormFont;
			m_aBankCodeTextBox.ForeColor = FinUI.ControlForeColor;
			m_aBankCodeTextBox.ReadOnly  = true;
			m_aBankCodeTextBox.Bounds    = new Rectangle(160, 152, 292, 21);
			m_aBankCodeTextBox.Anchor    = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;

			// m_aUserLabel

			m_aUserLabel.Font      = FinUI.FormFont;
			m_aUserLabel.ForeColor = FinUI.LabelColor;
			m_aUserLabel.Text      = "Benutzerkennung:";
			m_aUserLabel.TextAlign = ContentAlignment.MiddleRight;
			m_aUserLabel.Bounds    = new Rectangle(16, 184, 128, 21);

			// m_aUserTextBox

			m_aUserTextBox.Font      = FinUI.FormFont;
			m_aUserTextBox.ForeColor = FinUI.ControlForeColor;
			m_aUserTextBox.ReadOnly  = true;
			m_aUserTextBox.Bounds    = new Rectangle(160, 184, 292, 21);
			m_aUserTextBox.Anchor    = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;

			// m_aListBox

			m_aListBox.Font = FinUI.FormFont;
			m_aListBox.ForeColor = FinUI.ControlForeColor;
			m_aListBox.Bounds = new Rectangle(160, 224, 292, 92);
			m_aListBox.Sorted = true;

			// m_aPanel

			m_aPanel.BackColor  = FinUI.CommandPanelColor;
			m_aPanel.Bounds = new Rectangle(0, 332, 468, 56);
			m_aPanel.Dock = DockStyle.Bottom;

			// m_aOKButton

			m_aOKButton.Font = FinUI.FormFont;
			m_aOKButton.FlatStyle = FlatStyle.System;
			m_aOKButton.DialogResult = DialogResult.OK;
			m_aOKButton.Text = "OK";
			m_aOKButton.Bounds = new Rectangle(260, 16, 88, 24);
			m_aOKButton.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;

			// m_aCancelButton

			m_aCancelButton.Font         = FinUI.FormFont;
			m_aCancelButton.FlatStyle    = FlatStyle.System;
			m_aCancelButton.DialogResult = DialogResult.Cancel;
			m_aCancelButton.Text         = "Abbrechen";
			m_aCancelButton.Bounds       = new Rectangle(364, 16, 88, 24);
			m_aCancelButton.Anchor       = AnchorStyles.Bottom | AnchorStyles.Right;

			// Add controls

			m_aPictureBox.Parent         = this;
			m_aHeadingLabel.Parent       = this;
			m_aPromptLabel.Parent        = this;
			m_aContactNameLabel.Parent   = this;
			m_aContactNameTextBox.Parent = this;
			m_aBankCodeLabel.Parent      = this;
			m_aBankCodeTextBox.Parent    = this;
			m_aUserLabel.Parent          = this;
			m_aUserTextBox.Parent        = this;
			m_aListBox.Parent            = this;
			m_aPanel.Parent              = this;

			m_aOKButton.Parent           = m_aPanel;
			m_aCancelButton.Parent       = m_aPanel;

			m_aPanel.ResumeLayout(false);
			this.ResumeLayout(false);

			// Event Handlers

			m_aListBox.SelectedIndexChanged += new EventHandler(ListBox_SelectedIndexChanged);
		}

		private void ListBox_SelectedIndexChanged(object sender, EventArgs e)
		{
			// OK is enabled only while an item is selected, so a choice confirmed with OK is never
			// null.
			_AcceptAble();
		}

		private void Delegate_GetSelection()
		{
			m_aHeadingLabel.Text = m_sHeading;
			m_aPromptLabel.Text = m_sPrompt;
			m_aContactNameTextBox.Text = m_aContact.ContactName;
			m_aBankCodeTextBox.Text = m_aContact.BankCode;
			m_aUserTextBox.Text = m_aContact.UserID;

			m_aListBox.Items.Clear();
			// The form is reused across calls, so the list is cleared first; because it is sorted,
			// items appear in text order, not array order, but SelectedItem still returns the
			// original object.
			m_aListBox.Items.AddRange(m_vObjects);

			// No item is selected right after refilling, so OK starts disabled.
			_AcceptAble();

			this.ActiveControl = m_aListBox;

			DialogResult aDialogResult;
			IWin32Window aOwnerWindow = m_aOwnerWindow as IWin32Window;
			// With an owner window the dialog centers on it and stays off the taskbar; without one
			// it gets a taskbar entry so the user can still find it.
			if (aOwnerWindow != null)
			{
				this.ShowInTaskbar = false;
				aDialogResult = this.ShowDialog(aOwnerWindow);
			}
			else
			{
				this.ShowInTaskbar = true;
				aDialogResult = this.ShowDialog();
			}
			// Reading Handle again makes sure a handle exists before the next call checks
			// InvokeRequired.
			IntPtr hWnd = this.Handle; // Force handle creation

			if (aDialogResult == DialogResult.OK)
			{
				m_aSelectedObject = m_aListBox.SelectedItem;
			}
		}

		private void _AcceptAble()
		{
			bool bEnabled = (m_aListBox.SelectedIndex >= 0);
			m_aOKButton.Enabled = bEnabled;
		}

		#endregion
	}
}
