/*
 * Configures the builder for modifying a standing order, which uses request segment HKDAN and bank
 * parameter segment HIDANS. The inherited FinStoBuilder.Build fills the segment and then calls
 * CreateOrder, so the order that comes back is a FinModifySto. That order picks up both the new
 * and the old order ID from the response. The properties read the bank's parameters by position.
 */
namespace Galvira.FinTS
{
/**	Used to modify an existing standing order.
	<p>
	Uses segment type: HKDAN
	[version selection order: 5, 4, 3, 2]
*/
public class FinModifyStoBuilder : FinStoBuilder
{

/**	Constructs a new FinModifyStoBuilder object with the specified FinContact.
*/
public FinModifyStoBuilder( FinContact aContact ) : base(aContact)
{
	// Entries run from the highest segment version to the lowest, giving the selection order 5, 4,
	// 3, 2.
	FinOrderSegmentInfo[] aSINFOS = 
		{ 
			new FinOrderSegmentInfo("HKDAN", "HIDANS", 5, 300), 
			new FinOrderSegmentInfo("HKDAN", "HIDANS", 4, 220), 
			new FinOrderSegmentInfo("HKDAN", "HIDANS", 3, 210), 
			new FinOrderSegmentInfo("HKDAN", "HIDANS", 2, 201)
		};
	Init(aSINFOS);
	SetParamsGD(14, 19);
}





//-- Public instance properties --

public int MinLeadTime
{
	get { return GetIntegerParameter(2); }
}

public int MaxLeadTime
{
	get { return GetIntegerParameter(3); }
}

/// <summary>
/// The four period properties, at positions 15 to 18, return the bank's strings unparsed.
/// </summary>
public string PeriodLenInMonths
{
	get { return GetStringParameter(15); }
}

public string MonthDaysAvailable
{
	get { return GetStringParameter(16); }
}

public string PeriodLenInWeeks
{
	get { return GetStringParameter(17); }
}

public string WeekDaysAvailable
{
	get { return GetStringParameter(18); }
}

/// <summary>
/// Positions 4 to 13 each hold one flag saying whether the bank lets that field of an existing
/// standing order be changed.
/// </summary>
public bool PayeeAcctModifiable
{
	get { return GetBoolParameter(4); }
}

public bool PayeeNameModifiable
{
	get { return GetBoolParameter(5); }
}

public bool AmtModifiable
{
	get { return GetBoolParameter(6); }
}

public bool TextKeyModifiable
{
	get { return GetBoolParameter(7); }
}

public bool PaymtPurposeModifiable
{
	get { return GetBoolParameter(8); }
}

public bool FirstScheduledDateMod
{
	get { return GetBoolParameter(9); }
}

public bool TimeUnitModifiable
{
	get { return GetBoolParameter(10); }
}

public bool PeriodLenModifiable
{
	get { return GetBoolParameter(11); }
}

public bool ExecDayModifiable
{
	get { return GetBoolParameter(12); }
}

public bool LastScheduledDateModif
{
	get { return GetBoolParameter(13); }
}





//-- Protected instance methods --

// * FinSingOrderBuilder *

/**	Creates the specialized order object.
*/
protected override FinOrder CreateOrder( FinSegment aSegment )
{
	return new FinModifySto(aSegment);
}

}
}
