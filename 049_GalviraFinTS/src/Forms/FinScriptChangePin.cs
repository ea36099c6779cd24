/*
 * Runs FinOnlineBanking.ChangePin for one contact on the worker thread that FinScript starts.
 * Execute builds the script and runs it under the heading "Online-PIN ändern...".
 */
using System;
using System.Windows.Forms;

using Galvira.FinTS;
using Galvira.FinTS.Forms;
using Galvira.FinTS.Online;
////////////////////////////////////////////////////////////////////////////////
// FinScriptChangePin - simples Konzept eines Skripts.
////////////////////////////////////////////////////////////////////////////////

namespace Galvira.FinTS.Forms
{
	//**************************************************************************
	// FinScriptChangePin
	//**************************************************************************

	public class FinScriptChangePin : FinScript
	{
		//**********************************************************************
		// Skriptdefinition: OnRunScript.
		//**********************************************************************

		protected override void OnRunScript(FinOnlineBanking aBanking, FinContact aContact)
		{
			// Exceptions thrown here are caught by FinScript and shown in the docket.
			aBanking.ChangePin(aContact);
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

			FinScriptChangePin aScript = new FinScriptChangePin();
			aScript.StartScript(aParentWindow, "Online-PIN ändern...", aContact);
		}
	}
}
