namespace Galvira.FinTS
{
/**	Used to modify an existing standing order.
	<p>
	Use FinModifyStoBuilder.Build to construct instances of this class.
*/
public class FinModifySto : FinOrder
{
	// instance data
	private string m_sOldOrderID;


#region Constructors / Destructor

///<exclude/>
internal FinModifySto( FinSegment aOrderSegment ) : base(aOrderSegment)
{
}

#endregion



//-- Public instance properties --

public string OldOrderID
{
	get { return m_sOldOrderID; }
}



//-- Overriding methods --

///<exclude/>
protected override void OnExecuteComplete()
{
	FinSegment aRSeg = ResponseSegment;
	if (aRSeg != null)
	{
		// Data element 2 holds the order ID; element 3 holds the previous ID of the modified
		// standing order.
		SetOrderID(aRSeg.GetStringElement(2, 1));
		m_sOldOrderID = aRSeg.GetStringElement(3, 1);
	}
}


}
}
