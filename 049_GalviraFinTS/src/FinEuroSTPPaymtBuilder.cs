using System;
using System.Collections;

using Galvira.Swift;

namespace Galvira.FinTS
{

/**	Used to submit a straight-through processing (STP) credit transfer.
	<p>
	Uses segment type: HKSTP
	[version selection order: 3, 2, 1]
*/
public class FinEuroSTPPaymtBuilder : FinOrderBuilder
{

/**	Constructs a new FinEuroSTPPaymtBuilder object with the specified FinContact.
*/
public FinEuroSTPPaymtBuilder( FinContact aContact ) : base(aContact, FinAcctTypeClass.Giro)
{
	// All three versions share the same fourth value, 300.
	FinOrderSegmentInfo[] aSINFOS = 
		{
			new FinOrderSegmentInfo("HKSTP", "HISTPS", 3, 300), 
			new FinOrderSegmentInfo("HKSTP", "HISTPS", 2, 300), 
			new FinOrderSegmentInfo("HKSTP", "HISTPS", 1, 300)
		};
	Init(aSINFOS);
}





//-- Public instance properties --

public int HandbookVersion
{
	// resolving the handbook version
	// 1: always 2003
	// 2: always 2004
	// 3 and newer: read explicitly
	get
	{
		// Returns 0 when the bank does not support the order; version 2 means 2004, version 1
		// means 2003, and version 3 and newer read parameter 1.
		if (!IsSupported)
			return 0;
		int nSV = SegmentVersion;
		if (nSV >= 3)
			return GetIntegerParameter(1);
		else if (nSV == 2)
			return 2004;
		else
			return 2003;
	}
}

public int MaxNoTrecs
{
	get 
	{ 
		if (!IsSupported)
			return 0;
		// Version 3 inserted the handbook version as parameter 1, shifting this value from 1 to 2.
		int nIndex = (SegmentVersion >= 3) ? 2 : 1;
		return GetIntegerParameter(nIndex); 
	}
}

public string[] GetAllowedCountryCodes( bool fAlphaCountryCodes )
{
	if (!IsSupported)
		throw new InvalidOperationException();

	ArrayList aList = new ArrayList(40);
	int nStartIndex = (SegmentVersion >= 3) ? 5 : 2;
	// At most 99 entries are read; the first null parameter ends the list.
	for (int nIndex = nStartIndex; nIndex < nStartIndex + 99; nIndex++)
	{
		string sCC = GetStringParameter(nIndex);
		if (sCC == null)
			break;
		// Only two-letter codes are kept; in numeric mode a code without a numeric equivalent is
		// dropped.
		if (sCC.Length == 2)
		{
			if (!fAlphaCountryCodes)
				sCC = FinIntRemitt.GetNumericCountryCode(sCC);
			if (sCC != null)
				aList.Add(sCC);
		}
	}

	return (string[]) aList.ToArray(typeof(string));
}

/**	Creates a new instance of FinOrder from the specified FinIntRemitt object.
	The object must be valid (FinIntRemitt.IsValidEuStdRemitt is <b>true</b>).
*/
public FinOrder Build( FinIntRemitt aIntRemitt )
{
	if (aIntRemitt == null)
		throw new ArgumentNullException();
	if (!aIntRemitt.IsValidEuStdRemitt)
		throw new ArgumentException();
	if (!IsSupported)
		throw new InvalidOperationException();

	// The handbook version is read once so the DTAZV data and data element 3 use the same value.
	int nHandbookVersion = HandbookVersion;
	FinDtaBuilder aDtaBuild = FinDtaBuilder.GenerateDTAZV(aIntRemitt, nHandbookVersion);
	byte[] vbDtaData = aDtaBuild.ToBytes();
	
	FinSegment aOSeg = BuildOrderSegment(aIntRemitt.OrderingCustAcct);

	// From version 3 the handbook version occupies element 3, moving the DTAZV data to element 4.
	if (SegmentVersion >= 3)
	{
		// set the HandbookVersion parameter
		aOSeg.SetIntegerElement(3, 1, nHandbookVersion);

		aOSeg.SetBinaryElement(4, 1, vbDtaData);
	}
	else
	{
		aOSeg.SetBinaryElement(3, 1, vbDtaData);
	}



	string sIBAN = aIntRemitt.PayeeAcct.IBAN;
	FinOrder anOrder = new FinOrder(aOSeg);
	anOrder.OrderAcct = aIntRemitt.OrderingCustAcct;
	anOrder.OrderAmount = aIntRemitt.Amount;
	// An IBAN with fewer than two digits selects class 21, otherwise class 20.
	anOrder.OrderChallengeClass = (FinUtil.DigitCount(sIBAN) < 2) ? 21 : 20; // PIN, PIN+SEPA
	anOrder.OrderChallengeParameter = sIBAN;
	anOrder.OrderVisualizationClass = 9; // Euro-Überweisung
	anOrder.AddOrderVisualizationParameter(new FinDataElement(aIntRemitt.Amount.Value));
	anOrder.AddOrderVisualizationParameter(new FinDataElement(sIBAN));
	return anOrder;
}

}
}
