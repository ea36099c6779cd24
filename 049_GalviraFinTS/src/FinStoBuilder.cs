/*
 * Shared base of the standing-order builders for setup (HKDAE), cancel (HKDAL) and modify (HKDAN).
 * Build accepts only a FinSto. It fills the segment through BuildStoSegment, which starts from the
 * general remittance segment, and then asks the subclass's CreateOrder for the concrete order
 * object. Afterwards it sets the PIN challenge and a visualization class and parameters that
 * depend on the segment type.
 */
using System;

using Galvira.Swift;

namespace Galvira.FinTS
{

/*	Abstract parent class of the standing order builders.
*/
public abstract class FinStoBuilder : FinSingOrderBuilder
{

/**	Constructs a new FinStoBuilder object with the specified FinContact.
*/
protected FinStoBuilder( FinContact aContact ) : base(aContact)
{
}





//-- Overriding methods --

// * FinOrderBuilder *

/**	Builds a FinOrder object from the specified FinRemitt.
	<p>
	Only FinSto objects accepted by this object kind are allowed. An 
	exception is thrown if an unsupported object type is passed in.
*/
public override FinOrder Build( FinRemitt aRemitt )
{
	if (aRemitt == null)
		throw new ArgumentNullException();
	// Any other FinRemitt subtype is rejected with ArgumentException.
	if (!(aRemitt is FinSto))
		throw new ArgumentException();
	
	FinSegment aOSeg = BuildStoSegment((FinSto) aRemitt);
	FinOrder aOrder = CreateOrder(aOSeg);

	aOrder.OrderAcct = aRemitt.OrderingCustAcct;
	aOrder.OrderAmount = aRemitt.Amount;
	aOrder.OrderChallengeClass = 10;			// Security class: PIN
	// The challenge parameter is the payee or payer account number.
	aOrder.OrderChallengeParameter = aRemitt.PayeePayerAcct.AcctNo;

	// Each of the three known types gets its own visualization class and parameter list. An
	// unlisted type gets neither.
	switch (aOSeg.Type)
	{
	case "HKDAE":
		aOrder.OrderVisualizationClass = 34;
		aOrder.AddOrderVisualizationParameter(new FinDataElement(aRemitt.Amount.Value));
		aOrder.AddOrderVisualizationParameter(new FinDataElement(aRemitt.PayeePayerAcct.BankCode));
		aOrder.AddOrderVisualizationParameter(new FinDataElement(aRemitt.PayeePayerAcct.AcctNo));
		break;
	case "HKDAL":
		aOrder.OrderVisualizationClass = 40;
		// The null entries hold places where no value is passed, so the later parameters keep
		// their positions.
		aOrder.AddOrderVisualizationParameter(null);
		aOrder.AddOrderVisualizationParameter(new FinDataElement(aRemitt.OrderID));
		aOrder.AddOrderVisualizationParameter(new FinDataElement(aRemitt.Amount.Value));
		aOrder.AddOrderVisualizationParameter(new FinDataElement(aRemitt.OrderingCustAcct.AcctNo));
		aOrder.AddOrderVisualizationParameter(null);
		aOrder.AddOrderVisualizationParameter(new FinDataElement(aRemitt.PayeePayerAcct.AcctNo));
		break;
	case "HKDAN":
		aOrder.OrderVisualizationClass = 43;
		aOrder.AddOrderVisualizationParameter(null);
		aOrder.AddOrderVisualizationParameter(new FinDataElement(aRemitt.Amount.Value));
		aOrder.AddOrderVisualizationParameter(new FinDataElement(aRemitt.PayeePayerAcct.BankCode));
		aOrder.AddOrderVisualizationParameter(null);
		aOrder.AddOrderVisualizationParameter(new FinDataElement(aRemitt.PayeePayerAcct.AcctNo));
		break;
	default:
		break;
	}
	return aOrder;
}



//-- Protected instance methods --

/**	Creates the parameterized FinSegment.
*/
protected FinSegment BuildStoSegment( FinSto aSto )
{
	FinSegment aOSeg = BuildRemittSegment(aSto);
	FinStoDetails aDetails = aSto.Details;
	// The details are required, and a missing set throws only after the remittance segment has
	// been built.
	if (aDetails == null)
		throw new ArgumentException();

	// HKDAL and HKDAN put the details at 12 and the interruption at 13. HKDAE uses 10 for the
	// details from version 5 on and 12 before that. It sets the interruption index to 0, which
	// turns off the interruption block below. For example, HKDAE version 5 gives details at 10 and
	// no interruption, while HKDAN gives 12 and 13.
	int nDetIndex = 12;
	int nIntruptIndex = 13;
	if (aOSeg.Type == "HKDAE")
	{
		// different indexes
		if (aOSeg.Version >= 5)
			nDetIndex = 10;
		nIntruptIndex = 0; // invalid value - shortcut in the if
	} // if

	aOSeg.SetDateElement(nDetIndex, 1, aDetails.ExecuteFirstTimeOn);
	// The TimeUnit value is written as a one-character string made from its character code.
	aOSeg.SetStringElement(nDetIndex, 2, ((char) aDetails.TimeUnit).ToString());
	aOSeg.SetIntegerElement(nDetIndex, 3, aDetails.PeriodLen);
	aOSeg.SetIntegerElement(nDetIndex, 4, aDetails.ExecDay);

	SwiftDate aLSD = aDetails.LastScheduledDate;
	if (!aLSD.IsNull)
		aOSeg.SetDateElement(nDetIndex, 5, aDetails.LastScheduledDate);

	FinStoInterruption aInterruption = aSto.Interruption;
	// For HKDAE, an interruption set on the FinSto is ignored without error.
	if (aSto.Interruption != null && nIntruptIndex > 0)
	{
		aOSeg.SetBoolElement(nIntruptIndex, 1, aInterruption.AnnualInterruption);

		SwiftDate sdInterruptFrom = aInterruption.InterruptionFrom;
		if (!sdInterruptFrom.IsNull)
			aOSeg.SetDateElement(nIntruptIndex, 2, aInterruption.InterruptionFrom);

		if (!aInterruption.InterruptionTo.IsNull)
			aOSeg.SetDateElement(nIntruptIndex, 3, aInterruption.InterruptionTo);

		// The optional parts are left out when they are not given: null dates, a skipped-payment
		// count of zero or less, and a null differing amount.
		if (aInterruption.PaymtSkippedNo > 0)
			aOSeg.SetIntegerElement(nIntruptIndex, 4, aInterruption.PaymtSkippedNo);

		SwiftAmt savdif = aInterruption.DifferingAmt;
		if (!savdif.IsNull)
			aOSeg.SetAmount(nIntruptIndex, 5, savdif);
	}

	return aOSeg;
}

}
}
