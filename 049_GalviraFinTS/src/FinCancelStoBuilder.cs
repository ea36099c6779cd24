namespace Galvira.FinTS
{
/**	Used to cancel a standing order.
	<p>
	Uses segment type: HKDAL
	[version selection order: 4, 3, 2, 1]
*/
public class FinCancelStoBuilder : FinStoBuilder
{

#region Public read-only properties

/// <summary>
/// Parameter indexes here start at 1, unlike the setup and modify builders, which start at 2.
/// </summary>
public int MinLeadTime
{
	get { return GetIntegerParameter(1); }
}

public int MaxLeadTime
{
	get { return GetIntegerParameter(2); }
}

public bool PostdatedCancelPossible
{
	get { return GetBoolParameter(3); }
}

#endregion


/**	Constructs a new FinCancelStoBuilder object with the specified FinContact.
*/
public FinCancelStoBuilder( FinContact aContact ) : base(aContact)
{
	// Versions 4 to 1 are tried in order, newest first.
	FinOrderSegmentInfo[] aSINFOS = 
		{ 
			new FinOrderSegmentInfo("HKDAL", "HIDALS", 4, 300), 
			new FinOrderSegmentInfo("HKDAL", "HIDALS", 3, 220), 
			new FinOrderSegmentInfo("HKDAL", "HIDALS", 2, 210), 
			new FinOrderSegmentInfo("HKDAL", "HIDALS", 1, 201) 
		};
	Init(aSINFOS);
}

}
}
