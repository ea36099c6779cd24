/*
 * Runs FinOnlineBanking.KeyChange for one contact on the worker thread that FinScript starts.
 * Execute builds the script and runs it under the heading "Schlüsseländerung...".
 */
using System;
using System.Windows.Forms;

using Galvira.FinTS;
using Galvira.FinTS.Forms;
using Galvira.FinTS.Online;

////////////////////////////////////////////////////////////////////////////////
// FinScriptKeyChange - simples Konzept eines Skripts.
////////////////////////////////////////////////////////////////////////////////

namespace Galvira.FinTS.Forms
{
	//**************************************************************************
	// FinScriptKeyChange
	//**************************************************************************

	public class FinScriptKeyChange : FinScript
	{
		//**********************************************************************
		// Skriptdefinition: OnRunScript.
		//**********************************************************************

		protected override void OnRunScript(FinOnlineBanking aBanking, FinContact aContact)
		{
			// Exceptions thrown here are caught by FinScript and shown in the docket.
			aBanking.KeyChange(aContact);
		}

		//**********************************************************************
		// Starten des Skripts.
		//**********************************************************************

		public static void Execute(IWin32Window aParentWindow, FinContact aContact)
		{
			// A null contact is rejected before any window is created. Execute returns only after
			// StartScript has finished and closed the docket.
			if (aContact == null)
				throw new ArgumentNullException();

			FinScriptKeyChange aScript = new FinScriptKeyChange();
			aScript.StartScript(aParentWindow, "Schlüsseländerung...", aContact);
		}
	}
}
