/*
 * Runs FinOnlineBanking.ProfileChange with two contacts. One is the contact passed to StartScript
 * as the old one. The other is a new contact fixed when the script is constructed and kept in
 * m_aNewContact. Execute checks both, builds the script and runs it under the heading
 * "Sicherheitsprofilwechsel...".
 */
using System;
using System.Windows.Forms;

using Galvira.FinTS;
using Galvira.FinTS.Forms;
using Galvira.FinTS.Online;

////////////////////////////////////////////////////////////////////////////////
// FinScriptProfileChange - Konzept eines Skripts mit Parametern.
////////////////////////////////////////////////////////////////////////////////

namespace Galvira.FinTS.Forms
{
	//**************************************************************************
	// FinScriptProfileChange
	//**************************************************************************

	public class FinScriptProfileChange : FinScript
	{
		//**********************************************************************
		// Skriptkonstruktion: Parameter.
		//**********************************************************************

		public FinScriptProfileChange(FinContact aNewContact)
		{
			// The constructor rejects a null new contact itself, so the script cannot be built
			// without one even when Execute is bypassed.
			if (aNewContact == null)
				throw new ArgumentNullException();

			m_aNewContact = aNewContact;
		}

		//**********************************************************************
		// Skriptdefinition: OnRunScript.
		//**********************************************************************

		protected override void OnRunScript(FinOnlineBanking aBanking, FinContact aContact)
		{
			// aContact here is the old contact that Execute passed to StartScript, and the new one
			// comes from the constructor.
			aBanking.ProfileChange(aContact, m_aNewContact);
		}

		//**********************************************************************
		// Starten des Skripts.
		//**********************************************************************

		public static void Execute(IWin32Window aParentWindow, FinContact aOldContact, FinContact aNewContact)
		{
			if ((aOldContact == null) || (aNewContact == null))
				throw new ArgumentNullException();

			FinScriptProfileChange aScript = new FinScriptProfileChange(aNewContact);
			// Execute returns only after StartScript has finished and closed the docket.
			aScript.StartScript(aParentWindow, "Sicherheitsprofilwechsel...", aOldContact);
		}

		//**********************************************************************
		// Mitglieder
		//**********************************************************************

		FinContact m_aNewContact;
	}
}
