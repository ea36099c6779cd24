namespace Galvira.FinTS
{
/**	Used to retrieve information about all standing orders of 
	an account - or about a particular standing order.
	<p>
	Uses segment type: HKDAB
	[version selection order: 4, 3, 2, 1]
*/
public class FinAllStoBuilder : FinOrderBuilder
{

// * FinAllStoBuilder Construction *

/**	Constructs a new FinAllStoBuilder object with the specified FinContact.
*/
public FinAllStoBuilder( FinContact aContact ) : base(aContact, FinAcctTypeClass.Giro)
{
	// Versions 4 to 1 are tried in order, newest first.
	FinOrderSegmentInfo[] aSINFOS = 
		{ 
			new FinOrderSegmentInfo("HKDAB", "HIDABS", 4, 300), 
			new FinOrderSegmentInfo("HKDAB", "HIDABS", 3, 220), 
			new FinOrderSegmentInfo("HKDAB", "HIDABS", 2, 210), 
			new FinOrderSegmentInfo("HKDAB", "HIDABS", 1, 201) 
		};
	Init(aSINFOS);
}



//-- Public instance methods --

/**	Builds a FinAllSto object of the specified parameters.
	@param aOrderAcct (Optional) User account to retrieve from.
	@param sOrderID (Optional) Standing order identifier.
*/
public FinAllSto Build( FinAcct aOrderAcct, string sOrderID )
{
	FinSegment aOSeg = BuildOrderSegment(aOrderAcct);
	// Without an order ID the request covers all standing orders of the account.
	if (sOrderID != null)
		aOSeg.SetStringElement(3, 1, sOrderID);

	return new FinAllSto(aOSeg);
}

}
}
