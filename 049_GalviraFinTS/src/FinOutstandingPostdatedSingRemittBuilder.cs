using Galvira.Swift;

namespace Galvira.FinTS
{
/**	Used to retrieve information about unexecuted postdated single-remittance orders.
	<p>
	Uses segment type: HKTUB
	[version selection order: 3, 2, 1]
*/
public class FinOutstandingPostdatedSingRemittBuilder : FinOrderBuilder
{

#region Public properties
public bool TimePeriodPossible
{
	get { return GetBoolParameter(1); }
}
#endregion Public properties




/**	Constructs a new FinOutstandingPostdatedSingRemittBuilder object with 
	the specified FinContact.
*/
public FinOutstandingPostdatedSingRemittBuilder( FinContact aContact ) : 
	base(aContact, FinAcctTypeClass.Giro)
{
	FinOrderSegmentInfo[] aSINFOS = 
		{ 
			new FinOrderSegmentInfo("HKTUB", "HITUBS", 3, 300), 
			new FinOrderSegmentInfo("HKTUB", "HITUBS", 2, 220), 
			new FinOrderSegmentInfo("HKTUB", "HITUBS", 1, 210), 
			new FinOrderSegmentInfo("HKTUB", "HITUBS", 1, 201) 
		};
	Init(aSINFOS);
}





//-- Public instance methods --

// * FinOutstandingPostdatedSingRemittBuilder *

/**	Builds a FinOutstandingPostdatedSingRemitt object of the specified parameters.
*/
public FinOutstandingPostdatedSingRemitt Build( FinAcct aOrderAcct, SwiftDate aStartDate, 
	SwiftDate aEndDate, int nMaxNoEntries, string sScrollRef )
{
	// Optional filters are written only when set: non-null dates, a positive entry count and a
	// non-null scroll reference.
	FinSegment aOSeg = BuildOrderSegment(aOrderAcct);

	// use parameter first-day if specified
	if (!aStartDate.IsNull)
		aOSeg.SetDateElement(3, 1, aStartDate);

	if (!aEndDate.IsNull)
		aOSeg.SetDateElement(4, 1, aEndDate);

	// set maximum entry count, if positive
	if (nMaxNoEntries > 0)
		aOSeg.SetIntegerElement(5, 1, nMaxNoEntries);

	// use specified scrolling reference, if any
	if (sScrollRef != null)
		aOSeg.SetStringElement(6, 1, sScrollRef);

	// An empty end date or a zero or negative count leaves the limit to the bank.
	return new FinOutstandingPostdatedSingRemitt(aOSeg);
}

}
}
