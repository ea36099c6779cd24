using System.Drawing;
using System.Windows.Forms;
using Galvira.FinTS.Forms;

namespace Galvira.FinTS.Admin
{
	/// <summary>
	/// Basisklasse für die Seiten des FinWizardForm.
	/// </summary>
	public abstract class FinWizardPanel : Panel
	{
		private      Label            m_aHeadingLabel;
		private      Label            m_aContentLabel;
		/// <summary>
		/// Backing field for PanelFinish.
		/// </summary>
		private      bool             m_fFinish;

		/// <summary>
		/// Konstruktor. Parameter: Überschrift, Panelinhalt
		/// </summary>
		public FinWizardPanel(string sHeading, string sContent)
		{
			// WICHTIG:
			Visible = false; // Defaultvorgabe sichtsbar abschalten!

			// FinWizardForm-Seite:
			ForeColor = Galvira.FinTS.Forms.FinUI.FormTextColor;
			BackColor = Galvira.FinTS.Forms.FinUI.FormFillColor;
			// Fixed page size; all child bounds in the pages assume this 468 by 312 area.
			Bounds = new Rectangle(0, 0, 468, 312);
			
			m_aHeadingLabel = new Label();
			m_aContentLabel = new Label();

			// Überschrift:
			m_aHeadingLabel.Font = Galvira.FinTS.Forms.FinUI.HeadingTextFont;
			m_aHeadingLabel.ForeColor = Galvira.FinTS.Forms.FinUI.HeadingTextColor;
			m_aHeadingLabel.Bounds = new Rectangle(16, 16, 436, 24);
			m_aHeadingLabel.Text = sHeading;

			// Seiteninhalt:            
			m_aContentLabel.Font = Galvira.FinTS.Forms.FinUI.FormFont;
			m_aContentLabel.ForeColor = Galvira.FinTS.Forms.FinUI.BodyTextColor;
			m_aContentLabel.Bounds = new Rectangle(16, 40, 436, 32);
			m_aContentLabel.Text = sContent;

			m_aHeadingLabel.Parent = this;
			m_aContentLabel.Parent = this;
		}

		/// <summary>
		/// Liefert das FinWizardForm-Fenster.
		/// </summary>
		internal FinWizardForm WizardForm { get { return Parent as FinWizardForm; } }
		
		/// <summary>
		/// Liefert oder legt fest, ob das Panel als abschließendes Fenster benutzt wird.
		/// </summary>
		internal bool PanelFinish
		{
			get { return m_fFinish; }
			set { m_fFinish = value; }
		}

		/// <summary>
		/// Hook: Aktiviert das Panel, das Panel wird das erste Mal angezeigt.
		/// </summary>
		internal virtual void OnPanelEnter(FinWizardForm aWiz)
		{
		}

		/// <summary>
		/// Hook: Aktiviert das Panel, das Panel ist kurz vor dem Anzeigen.
		/// </summary>
		/// <param name="aWiz">Der Assistent.</param>
		internal virtual void OnPanelActivate(FinWizardForm aWiz)
		{
		}

		/// <summary>
		/// Hook: Das Panel wird nicht mehr angezeigt, weil der Assistent weiterklickt.
		/// </summary>
		/// <param name="aWiz">Der Assistent.</param>
		internal virtual void OnPanelDeactivate(FinWizardForm aWiz)
		{
		}

		/// <summary>
		/// Hook: Im Assistenten soll zur nachfolgenden Seite weitergeklickt werden.
		/// </summary>
		/// <param name="aWiz">Der Assistent.</param>
		/// <returns>true, wenn weitergeklickt werden darf, sonst false.</returns>
		internal virtual bool OnPanelNext(FinWizardForm aWiz)
		{
			// The default lets every page advance without validation.
			return true;
		}

	}
}
