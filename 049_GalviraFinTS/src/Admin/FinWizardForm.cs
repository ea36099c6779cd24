using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using Galvira.FinTS.Banks;
using Galvira.FinTS.Forms;

namespace Galvira.FinTS.Admin
{
	/// <summary>
	/// Host und Basisklasse der Assistenten: zeigt die FinWizardPanel-Seiten nacheinander an, mit
	/// den Schaltflächen Zurück, Weiter (Fertig stellen) und Abbrechen. Die abgeleitete Klasse
	/// erzeugt die Seiten und bestimmt die Folgezustände.
	/// </summary>
	public abstract class FinWizardForm : Form
	{
		private Panel m_aCommandPanel;
		private Button m_aBackButton;
		private Button m_aNextButton;
		private Button m_aCancelButton;

		private readonly Dictionary<int, FinWizardPanel> m_vPanels = new Dictionary<int, FinWizardPanel>();
		private readonly Stack<int> m_vHistory = new Stack<int>();
		private FinWizardPanel m_aPanel;
		private int m_nState;

		/// <summary>
		/// Konstruktor. Parameter: Administrationsobjekt, Fenstertitel
		/// </summary>
		internal FinWizardForm(FinAdmin aAdmin, string sCaption)
		{
			Admin = aAdmin;
			Text = sCaption;
			Font = FinUI.FormFont;
			BackColor = FinUI.FormFillColor;
			FormBorderStyle = FormBorderStyle.FixedDialog;
			MaximizeBox = false;
			MinimizeBox = false;
			ShowInTaskbar = false;
			StartPosition = FormStartPosition.CenterParent;
			ClientSize = new Size(468, 360);

			m_aCommandPanel = new Panel();
			m_aCommandPanel.BackColor = FinUI.CommandPanelColor;
			m_aCommandPanel.Bounds = new Rectangle(0, 312, 468, 48);

			m_aBackButton = new Button();
			m_aBackButton.Text = "< Zurück";
			m_aBackButton.Bounds = new Rectangle(186, 12, 86, 24);
			m_aBackButton.Click += new EventHandler(BackButton_Click);

			m_aNextButton = new Button();
			m_aNextButton.Text = "Weiter >";
			m_aNextButton.Bounds = new Rectangle(274, 12, 86, 24);
			m_aNextButton.Click += new EventHandler(NextButton_Click);

			m_aCancelButton = new Button();
			m_aCancelButton.Text = "Abbrechen";
			m_aCancelButton.DialogResult = DialogResult.Cancel;
			m_aCancelButton.Bounds = new Rectangle(370, 12, 86, 24);

			m_aBackButton.Parent = m_aCommandPanel;
			m_aNextButton.Parent = m_aCommandPanel;
			m_aCancelButton.Parent = m_aCommandPanel;
			m_aCommandPanel.Parent = this;
			CancelButton = m_aCancelButton;
		}

		internal FinAdmin Admin { get; private set; }

		/// <summary>
		/// Der Bankzugang, der im Assistenten bearbeitet wird.
		/// </summary>
		internal FinContact Contact { get; set; }

		/// <summary>
		/// Das gewählte Sicherheitsmedium; null bei PIN/TAN.
		/// </summary>
		internal IFinSecurityMedia SecMedia { get; set; }

		/// <summary>
		/// Die Bankdaten aus dem Bankenverzeichnis zur gewählten Bankleitzahl.
		/// </summary>
		internal FinBanksInfo BankInfo { get; set; }

		/// <summary>
		/// Die Serverdaten aus dem Bankenverzeichnis zur gewählten Bankleitzahl.
		/// </summary>
		internal FinBanksServer ServerInfo { get; set; }

		internal bool NextEnabled
		{
			get { return m_aNextButton.Enabled; }
			set { m_aNextButton.Enabled = value; }
		}

		/// <summary>
		/// Erzeugt die Seite für einen Zustand.
		/// </summary>
		protected abstract FinWizardPanel OnCreateWizardPanel(int nState);

		/// <summary>
		/// Liefert den Folgezustand (0: Ende); fNeverComeBack sperrt den Weg zurück.
		/// </summary>
		protected abstract int OnDetermineNextState(int nState, ref bool fNeverComeBack);

		/// <summary>
		/// Geht zur Folgeseite weiter, wenn die aktuelle Seite das erlaubt; nach der letzten Seite
		/// wird der Assistent mit OK geschlossen.
		/// </summary>
		internal void Next()
		{
			if (m_aPanel != null && !m_aPanel.OnPanelNext(this))
				return;

			bool fNeverComeBack = false;
			int nNext = OnDetermineNextState(m_nState, ref fNeverComeBack);
			if (nNext == 0)
			{
				DialogResult = DialogResult.OK;
				return;
			}
			if (fNeverComeBack)
				m_vHistory.Clear();
			NavigateTo(nNext, !fNeverComeBack);
		}

		/// <summary>
		/// Zeigt die Seite des Zustands an; mit fComeBack führt Zurück wieder zur aktuellen Seite.
		/// </summary>
		internal void NavigateTo(int nState, bool fComeBack)
		{
			if (fComeBack && m_nState != 0)
				m_vHistory.Push(m_nState);
			_Show(nState);
		}

		private void _Show(int nState)
		{
			if (m_aPanel != null)
			{
				m_aPanel.OnPanelDeactivate(this);
				m_aPanel.Visible = false;
			}

			FinWizardPanel aPanel;
			bool fEnter = !m_vPanels.TryGetValue(nState, out aPanel);
			if (fEnter)
			{
				aPanel = OnCreateWizardPanel(nState);
				aPanel.Parent = this;
				m_vPanels[nState] = aPanel;
			}
			m_nState = nState;
			m_aPanel = aPanel;

			m_aBackButton.Enabled = m_vHistory.Count > 0;
			m_aNextButton.Enabled = true;
			m_aNextButton.Text = aPanel.PanelFinish ? "Fertig stellen" : "Weiter >";
			if (fEnter)
				aPanel.OnPanelEnter(this);
			aPanel.OnPanelActivate(this);
			aPanel.Visible = true;
		}

		internal void SelectNextButton()
		{
			m_aNextButton.Select();
		}

		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad(e);
			Next();
		}

		private void NextButton_Click(object sender, EventArgs e)
		{
			Next();
		}

		private void BackButton_Click(object sender, EventArgs e)
		{
			if (m_vHistory.Count > 0)
				_Show(m_vHistory.Pop());
		}
	}

	/// <summary>
	/// Letzte Seite des Assistenten für einen neuen Bankzugang.
	/// </summary>
	internal class FinWizardFinish : FinWizardPanel
	{
		public FinWizardFinish()
			: base("Bankzugang eingerichtet", "Der neue Bankzugang ist eingerichtet. Klicken Sie auf \"Fertig stellen\", um ihn zu übernehmen.")
		{
			PanelFinish = true;
		}

		/// <summary>
		/// Ein Bankzugang ohne Bezeichnung erhält einen freien Namen nach der Bank (oder der BLZ).
		/// </summary>
		internal override bool OnPanelNext(FinWizardForm aWiz)
		{
			if (aWiz.Contact.ContactName == null)
				aWiz.Contact.ContactName = aWiz.Admin.SuggestNewContactName(aWiz.BankInfo != null ? aWiz.BankInfo.BankName : aWiz.Contact.BankCode);
			return true;
		}
	}

	/// <summary>
	/// Seite des Profilwechsels: übermittelt die Kundenschlüssel der neuen Schlüsseldatei.
	/// </summary>
	internal class FinWizardChangeUserKeys : FinWizardPanel
	{
		private LinkLabel m_aChangeUserKeysLabel;

		public FinWizardChangeUserKeys()
			: base("Neue Kundenschlüssel", "Die neuen RSA-Kundenschlüssel werden an die Bank übermittelt; Ihre bisherigen Kundenschlüssel werden dabei gesperrt.")
		{
			m_aChangeUserKeysLabel = new LinkLabel();
			m_aChangeUserKeysLabel.Font = FinUI.MainInstructionFont;
			m_aChangeUserKeysLabel.LinkColor = FinUI.MainInstructionColor;
			m_aChangeUserKeysLabel.Bounds = new Rectangle(48, 88, 404, 24);
			m_aChangeUserKeysLabel.Text = "Neue Kundenschlüssel übermitteln";
			m_aChangeUserKeysLabel.LinkClicked += new LinkLabelLinkClickedEventHandler(ChangeUserKeysLabel_LinkClicked);
			m_aChangeUserKeysLabel.Parent = this;
		}

		internal override void OnPanelActivate(FinWizardForm aWiz)
		{
			aWiz.NextEnabled = _KeysSent(aWiz);
		}

		private void ChangeUserKeysLabel_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
		{
			FinWizardProfileChangeForm aWiz = (FinWizardProfileChangeForm)WizardForm;
			FinScriptProfileChange.Execute(aWiz, aWiz.OldContact, aWiz.Contact);
			aWiz.NextEnabled = _KeysSent(aWiz);
		}

		/// <summary>
		/// True when the bank holds both new user keys (they are no longer New).
		/// </summary>
		private static bool _KeysSent(FinWizardForm aWiz)
		{
			FinSecureKey aCipKey = aWiz.SecMedia.ObtainKey(aWiz.Contact, FinSecureKeyType.UserCipheringKey, 999, 999);
			FinSecureKey aAuthKey = aWiz.SecMedia.ObtainKey(aWiz.Contact, FinSecureKeyType.UserAuthenticationKey, 999, 999);
			return aCipKey != null && aCipKey.KeyState != FinSecureKeyState.New
				&& aAuthKey != null && aAuthKey.KeyState != FinSecureKeyState.New;
		}
	}

	/// <summary>
	/// Letzte Seite des Profilwechsels.
	/// </summary>
	internal class FinWizardFinishProfileChange : FinWizardPanel
	{
		public FinWizardFinishProfileChange()
			: base("Sicherheitsprofil gewechselt", "Der Bankzugang verwendet jetzt die neue Schlüsseldatei. Klicken Sie auf \"Fertig stellen\", um den Wechsel abzuschließen.")
		{
			PanelFinish = true;
		}
	}
}
