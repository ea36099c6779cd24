namespace Galvira.FinTS
{
/**	Used to cancel an unexecuted postdated single-remittance order.
	<p>
	Uses segment type: HKTUL
	[version selection order: 3, 2, 1]
*/
public class FinCancelPostdatedSingRemittBuilder : FinSingOrderBuilder
{

/**	Constructs a new FinCancelPostdatedSingRemittBuilder object with the specified FinContact.
*/
public FinCancelPostdatedSingRemittBuilder( FinContact aContact ) : base(aContact)
{
	// Version 1 is listed twice, once with 210 and once with 201 as the fourth value.
	FinOrderSegmentInfo[] aSINFOS = 
		{ 
			new FinOrderSegmentInfo("HKTUL", "HITULS", 3, 300), 
			new FinOrderSegmentInfo("HKTUL", "HITULS", 2, 220), 
			new FinOrderSegmentInfo("HKTUL", "HITULS", 1, 210), 
			new FinOrderSegmentInfo("HKTUL", "HITULS", 1, 201)
		};
	Init(aSINFOS);
}

}
}
