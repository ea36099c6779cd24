/*
 * Sends one or more orders inside a single dialog. OnRunScript opens the dialog for the contact
 * and customer ID, sends the orders in array order and ends the dialog. Both constructors store
 * the orders as an array. Each Execute overload picks the matching constructor and a singular or
 * plural docket heading.
 */
using System;
using System.Windows.Forms;

using Galvira.FinTS;
using Galvira.FinTS.Forms;
using Galvira.FinTS.Online;

////////////////////////////////////////////////////////////////////////////////
// FinScriptSendOrder - Konzept eines Skripts mit Parametern.
////////////////////////////////////////////////////////////////////////////////

namespace Galvira.FinTS.Forms
{
	//**************************************************************************
	// FinScriptSendOrder
	//**************************************************************************

	public class FinScriptSendOrder : FinScript
	{
		//**********************************************************************
		// Skriptkonstruktion für einzelne Orders: Parameter.
		//**********************************************************************

		public FinScriptSendOrder(FinOrder aOrder, string sCustID)
		{
			if (aOrder == null)
				throw new ArgumentNullException();

			// A single order becomes a one-element array, so OnRunScript needs only one loop for
			// both cases.
			m_vOrders = new FinOrder[1];
			m_vOrders[0] = aOrder;
			m_sCustID = sCustID;
		}

		//**********************************************************************
		// Skriptkonstruktion für mehrere Orders: Parameter.
		//**********************************************************************

		public FinScriptSendOrder(FinOrder[] vOrders, string sCustID)
		{
			if (vOrders == null)
				throw new ArgumentNullException();

			// The caller's array reference is kept. An empty array opens and ends a dialog without
			// sending anything.
			m_vOrders = vOrders;
			m_sCustID = sCustID;
		}

		//**********************************************************************
		// Skriptdefinition: OnRunScript.
		//**********************************************************************

		protected override void OnRunScript(FinOnlineBanking aBanking, FinContact aContact)
		{
			// If the dialog does not open, nothing is sent, and FinScript still calls TermDialog
			// afterwards.
			if (aBanking.BeginDialog(aContact, m_sCustID, false) != FinOnlineBankingResult.Success)
				return;

			foreach (FinOrder aOrder in m_vOrders)
			{
				int nSegmentNum = aContact.BPD.TanRequired(aOrder.OrderType);
				// A TAN is used only for PIN/TAN contacts whose BPD gives a segment number above
				// 0. For example, IsPinTan true with TanRequired returning 0 sends the order
				// without a TAN.
				bool fTanRequired = aContact.IsPinTan && (nSegmentNum > 0);

				// The first order that fails stops the loop, and the orders after it are not sent.
				if (aBanking.SendOrder(aOrder, fTanRequired) != FinOnlineBankingResult.Success)
					break;
			}

			aBanking.TermDialog();
		}

		//**********************************************************************
		// Starten des Skripts.
		//**********************************************************************

		public static void Execute(IWin32Window aParentWindow, FinContact aContact, FinOrder aOrder, string sCustID)
		{
			if ((aContact == null) || (aOrder == null))
				throw new ArgumentNullException();

			// sCustID is passed on unchecked, while contact and order must not be null.
			FinScriptSendOrder aScript = new FinScriptSendOrder(aOrder, sCustID);
			aScript.StartScript(aParentWindow, "Auftrag senden...", aContact);
		}

		public static void Execute(IWin32Window aParentWindow, FinContact aContact, FinOrder[] vOrders, string sCustID)
		{
			if ((aContact == null) || (vOrders == null))
				throw new ArgumentNullException();

			FinScriptSendOrder aScript = new FinScriptSendOrder(vOrders, sCustID);
			aScript.StartScript(aParentWindow, "Aufträge senden...", aContact);
		}

		//**********************************************************************
		// Mitglieder
		//**********************************************************************

		FinOrder[] m_vOrders;
		string m_sCustID;
	}
}
