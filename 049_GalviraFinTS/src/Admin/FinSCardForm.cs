using System;
using System.Drawing;
using System.Windows.Forms;
using Galvira.FinTS.Forms;
using Galvira.SmartCard;

namespace Galvira.FinTS.Admin
{
	/// <summary>
	/// Zeigt die am PC angeschlossenen PC/SC-Chipkartenleser an.
	/// </summary>
	internal class FinSCardForm : Form
	{
		private Label m_aInfoLabel;
		private ListBox m_aReaderListBox;
		private Button m_aCloseButton;

		internal FinSCardForm(Icon aIcon, string sCaption)
		{
			Icon = aIcon;
			Text = sCaption;
			Font = FinUI.FormFont;
			BackColor = FinUI.FormFillColor;
			FormBorderStyle = FormBorderStyle.FixedDialog;
			MaximizeBox = false;
			MinimizeBox = false;
			ShowInTaskbar = false;
			StartPosition = FormStartPosition.CenterParent;
			ClientSize = new Size(400, 220);

			m_aInfoLabel = new Label();
			m_aInfoLabel.Bounds = new Rectangle(16, 16, 368, 32);
			m_aInfoLabel.ForeColor = FinUI.BodyTextColor;

			m_aReaderListBox = new ListBox();
			m_aReaderListBox.Bounds = new Rectangle(16, 52, 368, 116);

			m_aCloseButton = new Button();
			m_aCloseButton.Text = "Schließen";
			m_aCloseButton.DialogResult = DialogResult.OK;
			m_aCloseButton.Bounds = new Rectangle(298, 180, 86, 24);

			m_aInfoLabel.Parent = this;
			m_aReaderListBox.Parent = this;
			m_aCloseButton.Parent = this;
			AcceptButton = m_aCloseButton;
			CancelButton = m_aCloseButton;
		}

		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad(e);
			int nCount = 0;
			using (SCardResourceManager aRM = new SCardResourceManager())
			{
				if (aRM.EstablishContext(SCardContextScope.User))
				{
					nCount = aRM.ListReaders(m_aReaderListBox.Items);
					aRM.ReleaseContext();
				}
			}
			m_aInfoLabel.Text = nCount == 0
				? "Es wurde kein PC/SC kompatibler Chipkartenleser gefunden."
				: "Angeschlossene Chipkartenleser:";
		}
	}
}
