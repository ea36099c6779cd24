namespace Galvira.FinTS
{
/**	Used to submit postdated unexecuted single remittance data.
	<p>
	Use FinSubmitPostdatedSingRemittBuilder to construct new instances of this order.
*/
public class FinSubmitPostdatedSingRemitt : FinOrder
{

#region Constructors / Destructor

///<exclude/>
internal FinSubmitPostdatedSingRemitt( FinSegment aOrderSegment ) : base(aOrderSegment)
{
}

#endregion



//-- Overriding methods --

///<exclude/>
protected override void OnExecuteComplete()
{
	FinSegment aRSeg = ResponseSegment;
	// Only the order ID from data element 2 is taken from the response.
	if (aRSeg != null)
		SetOrderID(aRSeg.GetStringElement(2, 1));
}

}
}
