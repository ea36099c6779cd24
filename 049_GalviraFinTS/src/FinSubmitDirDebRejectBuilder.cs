using System;

using Galvira.Swift;

namespace Galvira.FinTS
{

/**	Used to reject a single debit entry of a statement explicitly.
	<p>
	Uses segment type: HKLSW
	[version selection order: 2, 1]
*/
public class FinSubmitDirDebRejectBuilder : FinOrderBuilder
{

/**	Constructs a new FinSubmitDirDebRejectBuilder object with the specified 
	FinContact.
*/
public FinSubmitDirDebRejectBuilder( FinContact aContact ) : base(aContact, FinAcctTypeClass.Giro)
{
	FinOrderSegmentInfo[] aSINFOS = 
		{
			new FinOrderSegmentInfo("HKLSW", "HILSWS", 2, 300), 
			new FinOrderSegmentInfo("HKLSW", "HILSWS", 1, 300) 
		};
	Init(aSINFOS);
}





//-- Public instance methods --

// * FinSubmitDirDebRejectBuilder *

/**	Builds an instance of FinOrder from the specified FinAcct, SwiftStatementLine 
	and order ID.
	<p>
	Use this method to reject the specified Swift statement line explicitly.
*/
public FinOrder Build( FinAcct aCustAcct, SwiftStatementLine aStmtLine, string sOrderID )
{
	if (aCustAcct == null  ||  aStmtLine == null)
		throw new ArgumentNullException();

	FinSegment aOSeg = BuildOrderSegment(aCustAcct);

	FinAcct apayeepayeracct = new FinAcct();
	apayeepayeracct.AcctNo = aStmtLine.PayeePayerAcctNo;
	apayeepayeracct.BankCode = aStmtLine.PayeePayerBankCode;
	// The country code is always set to 280 here, whatever the statement line holds.
	apayeepayeracct.CountryCode = "280";

	aOSeg.SetDateElement(3, 1, aStmtLine.EntryDate);
	aOSeg.SetAmount(4, 1, aStmtLine.Amount);
	aOSeg.SetAccount(5, true, apayeepayeracct);
	aOSeg.SetStringElement(6, 1, aStmtLine.PayeePayerName1);
	// Second name and prima nota are optional and left empty when null.
	if (aStmtLine.PayeePayerName2 != null)
		aOSeg.SetStringElement(7, 1, aStmtLine.PayeePayerName2);
	if (aStmtLine.PrimaNotaNo != null)
		aOSeg.SetStringElement(8, 1, aStmtLine.PrimaNotaNo);
	// Payment purpose lines and the order ID exist only from segment version 2.
	if (aOSeg.Version >= 2)
	{
		string[] vsPmtPurpose = aStmtLine.PaymtPurpose;
		if (vsPmtPurpose != null)
		{
			for (int nTxtIndex = 0; nTxtIndex < vsPmtPurpose.Length; nTxtIndex++)
			{
				// Each purpose line is converted with FinConvert.ToDta and trimmed, then written
				// to element 9 at group index line+1.
				string sPmtPurposeLine = FinConvert.ToDta(vsPmtPurpose[nTxtIndex], true).Trim();
				aOSeg.SetStringElement(9, 1+nTxtIndex, sPmtPurposeLine);
			}
		}

		if (sOrderID != null)
			aOSeg.SetStringElement(10, 1, sOrderID);
	}

	FinOrder anOrder = new FinOrder(aOSeg);
	anOrder.OrderAcct = aCustAcct;
	anOrder.OrderAmount = aStmtLine.Amount;
	anOrder.OrderChallengeClass = 10; // PIN
	anOrder.OrderChallengeParameter = aStmtLine.PayeePayerAcctNo;
	// Class 16 with amount, bank code and account number, in that order.
	anOrder.OrderVisualizationClass = 16; // Rücklastschrift
	anOrder.AddOrderVisualizationParameter(new FinDataElement(aStmtLine.Amount.Value));
	anOrder.AddOrderVisualizationParameter(new FinDataElement(aStmtLine.PayeePayerBankCode));
	anOrder.AddOrderVisualizationParameter(new FinDataElement(aStmtLine.PayeePayerAcctNo));
	return anOrder;
}

}
}
