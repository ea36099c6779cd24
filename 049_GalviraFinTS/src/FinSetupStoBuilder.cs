namespace Galvira.FinTS
{
/**	Used to setup a new standing order.
	<p>
	Note that not all banks accept both first scheduled execution date and payment
	interruption definitions. Thus, going for safety, a FinSetupSto should 
	have either a fully defined FinStoDetails object (with the ExecuteFirstTimeOn
	set to a valid value) or a valid FinStoInterruption, but not both.
	<p>
	Uses segment type: HKDAE
	[version selection order: 5, 4, 3, 2]
*/
public class FinSetupStoBuilder : FinStoBuilder
{

/**	Constructs a new FinSetupStoBuilder object with the specified FinContact.
*/
public FinSetupStoBuilder( FinContact aContact ) : base(aContact)
{
	// Entries are listed newest first, matching the version selection order; the fourth value of
	// each entry differs per version.
	FinOrderSegmentInfo[] aSINFOS = 
		{ 
			new FinOrderSegmentInfo("HKDAE", "HIDAES", 5, 300), 
			new FinOrderSegmentInfo("HKDAE", "HIDAES", 4, 220), 
			new FinOrderSegmentInfo("HKDAE", "HIDAES", 3, 210), 
			new FinOrderSegmentInfo("HKDAE", "HIDAES", 2, 201)
		};
	Init(aSINFOS);
	// Parameters 1 to 8 of the bank's parameter segment are given to this builder; the property
	// indexes below assume that range.
	SetParamsGD(1, 8);
}





//-- Public instance properties --

public int MinLeadTime
{
	// Lead times are read as integers; the period and day lists stay strings as the bank sent
	// them.
	get { return GetIntegerParameter(2); }
}

public int MaxLeadTime
{
	get { return GetIntegerParameter(3); }
}

public string PeriodLenInMonths
{
	get { return GetStringParameter(4); }
}

public string MonthDaysAvailable
{
	get { return GetStringParameter(5); }
}

public string PeriodLenInWeeks
{
	get { return GetStringParameter(6); }
}

public string WeekDaysAvailable
{
	get { return GetStringParameter(7); }
}





//-- Protected instance methods --

// * FinSingOrderBuilder *

/**	Creates the specialized order object.
*/
protected override FinOrder CreateOrder( FinSegment aSegment )
{
	return new FinSetupSto(aSegment);
}

}
}
