/*
 * Lets the user choose the TAN procedure for the contact being set up and, where that procedure
 * needs one, a TAN media name. On entering the panel the combo box is filled from the bank's
 * server info and the contact's stored procedure is preselected. The TAN media controls are shown
 * only while the selected procedure requires a name. On Next the selected procedure's identifier
 * and the trimmed media name are written back to the contact, and the step always returns true.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

using Galvira.FinTS;
using Galvira.FinTS.Banks;
using Galvira.FinTS.Forms;

namespace Galvira.FinTS.Admin
{
	public class FinWizardSelectTanProc : FinWizardPanel
	{
		public FinWizardSelectTanProc() : base("TAN-Verfahren", "Neben den klassischen TAN-Listen werden von vielen Banken auch noch andere TAN-Verfahren unterstützt.")
		{
			m_aTanProcLabel = new Label();
			m_aTanProcSubLabel = new Label();
			m_aTanProcComboBox = new ComboBox();
			m_aTanMediaLabel = new Label();
			m_aTanMediaSubLabel = new Label();
			m_aTanMediaTextBox = new TextBox();

			// TAN procedure

			m_aTanProcLabel.Font = FinUI.SubHeadingTextFont;
			m_aTanProcLabel.ForeColor = FinUI.SubHeadingTextColor;
			m_aTanProcLabel.Bounds = new Rectangle(48, 80, 404, 24);
			m_aTanProcLabel.Text = "TAN-Verfahren";

			m_aTanProcSubLabel.Font = FinUI.FormFont;
			m_aTanProcSubLabel.ForeColor = FinUI.BodyTextColor;
			m_aTanProcSubLabel.Bounds = new Rectangle(48, 104, 404, 32);
			m_aTanProcSubLabel.Text = "Wählen Sie das von Ihrer Bank geforderte TAN-Verfahren aus.";

			m_aTanProcComboBox.Font = FinUI.FormFont;
			m_aTanProcComboBox.ForeColor = FinUI.ControlForeColor;
			// DropDownList prevents free text, so every item, and SelectedItem, is a
			// FinTanProcInfo, which the casts below depend on.
			m_aTanProcComboBox.DropDownStyle = ComboBoxStyle.DropDownList;
			m_aTanProcComboBox.Bounds = new Rectangle(48, 136, 404, 20);

			// TAN media

			m_aTanMediaLabel.Font = FinUI.SubHeadingTextFont;
			m_aTanMediaLabel.ForeColor = FinUI.SubHeadingTextColor;
			m_aTanMediaLabel.Bounds = new Rectangle(48, 172, 404, 24);
			m_aTanMediaLabel.Text = "Bezeichnung des TAN-Mediums";

			m_aTanMediaSubLabel.Font = FinUI.FormFont;
			m_aTanMediaSubLabel.ForeColor = FinUI.BodyTextColor;
			m_aTanMediaSubLabel.Bounds = new Rectangle(48, 196, 404, 32);
			m_aTanMediaSubLabel.Text = "Geben Sie hier die von Ihrem Institut genannte Bezeichnung des TAN-Mediums ein, oder lassen Sie das Eingabefeld leer.";

			m_aTanMediaTextBox.Font = FinUI.FormFont;
			m_aTanMediaTextBox.ForeColor = FinUI.ControlForeColor;
			// The media name is limited to 32 characters.
			m_aTanMediaTextBox.MaxLength = 32;
			m_aTanMediaTextBox.Bounds = new Rectangle(48, 228, 404, 20);

			//

			m_aTanProcLabel.Parent = this;
			m_aTanProcSubLabel.Parent = this;
			m_aTanProcComboBox.Parent = this;
			m_aTanMediaLabel.Parent = this;
			m_aTanMediaSubLabel.Parent = this;
			m_aTanMediaTextBox.Parent = this;

			// SelectedIndexChanged also fires when _SelectTanProc sets the index from code,
			// keeping the media controls in step.
			m_aTanProcComboBox.SelectedIndexChanged += new EventHandler(TanProcComboBox_SelectedIndexChanged);
			m_aTanProcComboBox.KeyPress += new KeyPressEventHandler(TanProcComboBox_KeyPress);
			m_aTanMediaTextBox.KeyPress += new KeyPressEventHandler(TanMediaTextBox_KeyPress);
		}

		internal override void OnPanelEnter(FinWizardForm aWiz)
		{
			_FillTanProcComboBox(aWiz);
			// The list must be filled before the stored procedure can be looked up; the media name
			// is loaded even if its box stays hidden.
			_SelectTanProc(aWiz.Contact.TanProcedure);

			m_aTanMediaTextBox.Text = aWiz.Contact.TanMediaName;
		}

		internal override void OnPanelActivate(FinWizardForm aWiz)
		{
			m_aTanProcComboBox.Select();

			// Visibility is refreshed on each activation, so it matches the selection even when no
			// selection event fired, as with an empty list.
			_UpdateTanMediaState();
		}

		internal override bool OnPanelNext(FinWizardForm aWiz)
		{
			aWiz.Contact.TanProcedure = _ReadOutTanProc();
			// The media name is stored even while its box is hidden, trimmed of surrounding white
			// space; with no selection TanProcedure becomes null.
			aWiz.Contact.TanMediaName = m_aTanMediaTextBox.Text.Trim();

			return true;
		}


		#region TAN procedure components

		private Label m_aTanProcLabel;
		private Label m_aTanProcSubLabel;
		private ComboBox m_aTanProcComboBox;

		#endregion


		#region TAN media components

		private Label m_aTanMediaLabel;
		private Label m_aTanMediaSubLabel;
		private TextBox m_aTanMediaTextBox;

		#endregion

		private void TanProcComboBox_SelectedIndexChanged(object sender, EventArgs e)
		{
			_UpdateTanMediaState();
		}

		private void TanProcComboBox_KeyPress(object sender, KeyPressEventArgs e)
		{
			// Enter moves on to the media name box when it is shown, otherwise advances the
			// wizard.
			if (e.KeyChar == (char)13) {
				if (m_aTanMediaTextBox.Visible)
					m_aTanMediaTextBox.Select();
				else
					this.WizardForm.Next();

				e.Handled = true;
			}
		}

		private void TanMediaTextBox_KeyPress(object sender, KeyPressEventArgs e)
		{
			if (e.KeyChar == (char)13) {
				this.WizardForm.Next();
				e.Handled = true;
			}
		}

		private void _FillTanProcComboBox(FinWizardForm aWiz)
		{
			m_aTanProcComboBox.Items.Clear();

			// With the PIN1 server flag, an entry built from the bank code alone goes first, so it
			// becomes the fallback choice in _SelectTanProc; the server's procedures, filtered for
			// user selection, follow it.
			if ((aWiz.ServerInfo.Flags & FinBanksServerFlags.PIN1) != 0) {
				FinTanProcInfo	aTanProcInfo = new FinTanProcInfo(aWiz.BankInfo.BankCode);
				m_aTanProcComboBox.Items.Add(aTanProcInfo);
			}

			FinTanProcInfo[]	aTanProcInfoArray = aWiz.ServerInfo.GetTanProcInfos(aWiz.BankInfo.BankCode);
			aTanProcInfoArray = FinTanProcInfo.FilterForUserSelection(aTanProcInfoArray);

			m_aTanProcComboBox.Items.AddRange(aTanProcInfoArray);
		}

		private void _SelectTanProc(string sTanProcID)
		{
			for (int ii = 0; ii < m_aTanProcComboBox.Items.Count; ii++) {
				FinTanProcInfo	aTanProcInfo = (FinTanProcInfo)m_aTanProcComboBox.Items[ii];

				// The match uses ordinal, case-sensitive string equality; a null stored ID matches
				// only an item whose identification is null.
				if (aTanProcInfo.TechnicalIdentification == sTanProcID) {
					m_aTanProcComboBox.SelectedIndex = ii;
					return;
				}
			}

			// An unknown or missing stored procedure falls back to the first entry. An empty list
			// leaves nothing selected.
			if (m_aTanProcComboBox.Items.Count > 0)
				m_aTanProcComboBox.SelectedIndex = 0;
		}

		private string _ReadOutTanProc()
		{
			FinTanProcInfo	aTanProcInfo = (FinTanProcInfo)m_aTanProcComboBox.SelectedItem;

			if (aTanProcInfo != null)
				return aTanProcInfo.TechnicalIdentification;

			return null;
		}

		private void _UpdateTanMediaState()
		{
			// Get info about the TAN media name required state.

			bool	bTanMediaNameReqd = false;

			// SelectedIndex is -1 when nothing is selected, which hides the media controls.
			int		nIndex = m_aTanProcComboBox.SelectedIndex;

			if (nIndex >= 0) {
				FinTanProcInfo	aTanProcInfo = (FinTanProcInfo)(m_aTanProcComboBox.Items[nIndex]);
				bTanMediaNameReqd = aTanProcInfo.TanMediaNameReqd;
			}

			// Show or hide the TAN media name input controls.

			m_aTanMediaLabel.Visible = bTanMediaNameReqd;
			m_aTanMediaSubLabel.Visible = bTanMediaNameReqd;
			m_aTanMediaTextBox.Visible = bTanMediaNameReqd;
		}
	}
}
