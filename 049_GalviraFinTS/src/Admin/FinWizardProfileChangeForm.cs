/*
 * Leads through a fixed series of pages to switch an existing bank access to a new security
 * profile: welcome, select a new key file, initialise the bank keys, change the user keys, finish.
 * ShowDialog stores the old contact and the target profile and resets Passphrase and KeyFileName
 * before the base dialog runs, so the pages can read them. OnDetermineNextState maps each state to
 * the one after it, with Finish leading to Null, and OnCreateWizardPanel builds the page for a
 * state.
 */
using System.Windows.Forms;
using Galvira.FinTS;
using Galvira.FinTS.Forms;

namespace Galvira.FinTS.Admin
{
	/// <summary>
	/// Assistent zum Wechsel des Sicherheitsprofils bei einem bestehenden Bankzugang.
	/// </summary>
	internal class FinWizardProfileChangeForm : FinWizardForm
	{
		internal FinContact       OldContact;          // Bankzugang vor Profilwechsel.
		internal FinSecurityProfile NewSecurityProfile;  // Anzulegendes Sicherheitsprofil.
		internal string             Passphrase;          // Passphrase der zu erstellenden Schlüsseldatei.
		internal string             KeyFileName;         // Pfad zur zu erstellendenen Schlüsseldatei.

		/// <summary>
		/// Konstruktor. Parameter: Administrationsobjekt
		/// </summary>
		internal FinWizardProfileChangeForm(FinAdmin aAdmin) : base(aAdmin, "Sicherheitsprofilwechsel...")
		{
		}

		/// <summary>
		/// Zeigt den Dialog an.
		/// </summary>
		internal DialogResult ShowDialog(FinContact aContact, FinSecurityProfile aNewSecurityProfile)
		{
			OldContact         = aContact;
			NewSecurityProfile = aNewSecurityProfile;
			// Reset so values from an earlier run of the same form are not reused.
			Passphrase         = null;
			KeyFileName        = null;
			return base.ShowDialog();
		}

		/// <summary>
		/// Erzeugt ein FinWizardPanel für den gegebenen Dialogzustand.
		/// </summary>
		protected override FinWizardPanel OnCreateWizardPanel(int nState)
		{
			FinWizardPanel aPanel = null;

			switch ((FinWizardProfileChangeState)nState)
			{
				case FinWizardProfileChangeState.WelcomeProfileChange:
					aPanel = new FinWizardWelcomeProfileChange();
					break;

				case FinWizardProfileChangeState.SelectNewKeyFile:
					aPanel = new FinWizardSelectNewKeyFile();
					break;

				case FinWizardProfileChangeState.InitBankKeys:
					aPanel = new FinWizardInitBankKeys();
					break;

				case FinWizardProfileChangeState.ChangeUserKeys:
					aPanel = new FinWizardChangeUserKeys();
					break;

				case FinWizardProfileChangeState.FinishProfileChange:
					aPanel = new FinWizardFinishProfileChange();
					break;
			}
			return aPanel;
		}

		/// <summary>
		/// Liefert den Folgezustand.
		/// </summary>
		protected override int OnDetermineNextState(int nState, ref bool fNeverComeBack)
		{
			FinWizardProfileChangeState nNext = FinWizardProfileChangeState.Null;

			switch ((FinWizardProfileChangeState)nState)
			{
				case FinWizardProfileChangeState.Null:
					nNext = FinWizardProfileChangeState.WelcomeProfileChange;
					break;
				
				case FinWizardProfileChangeState.WelcomeProfileChange:
					nNext = FinWizardProfileChangeState.SelectNewKeyFile;
					break;
				
				case FinWizardProfileChangeState.SelectNewKeyFile:
					nNext = FinWizardProfileChangeState.InitBankKeys;
					break;
				
				case FinWizardProfileChangeState.InitBankKeys:
					nNext = FinWizardProfileChangeState.ChangeUserKeys;
					break;
				
				case FinWizardProfileChangeState.ChangeUserKeys:
					nNext = FinWizardProfileChangeState.FinishProfileChange;
					break;
				
				// Finish leaves nNext at Null, so there is no state after it.
				case FinWizardProfileChangeState.FinishProfileChange:
					break;
			}

			// Set for every transition, including from Null and Finish, whereas the new-contact
			// wizard sets it only before the user-key step.
			fNeverComeBack = true;
			return (int)nNext;
		}
	}

}
