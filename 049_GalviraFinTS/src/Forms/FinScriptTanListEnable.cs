/*
 * Runs FinOnlineBanking.TanListEnable for one contact on the worker thread that FinScript starts.
 * Execute builds the script and runs it under the heading "TAN-Liste aktivieren...".
 */
using System;
using System.Windows.Forms;

using Galvira.FinTS;
using Galvira.FinTS.Forms;
using Galvira.FinTS.Online;

////////////////////////////////////////////////////////////////////////////////
// FinScriptTanListEnable - simples Konzept eines Skripts.
////////////////////////////////////////////////////////////////////////////////

namespace Galvira.FinTS.Forms
{
	//**************************************************************************
	// FinScriptTanListEnable
	//**************************************************************************

	public class FinScriptTanListEnable : FinScript
	{
		//**********************************************************************
		// Skriptdefinition: OnRunScript.
		//**********************************************************************

		protected override void OnRunScript(FinOnlineBanking aBanking, FinContact aContact)
		{
			// Exceptions thrown here are caught by FinScript and shown in the docket.
			aBanking.TanListEnable(aContact);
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

			FinScriptTanListEnable aScript = new FinScriptTanListEnable();
			aScript.StartScript(aParentWindow, "TAN-Liste aktivieren...", aContact);
		}
	}
}
