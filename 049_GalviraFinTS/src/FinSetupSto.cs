using Galvira.Swift;


namespace Galvira.FinTS
	{
	/// <summary>
	/// An order that sets up a standing order.
	/// </summary>
	public class FinSetupSto : FinOrder
		{
		/// <summary>
		/// Takes over the order ID from the response segment.
		/// </summary>
		protected override void OnExecuteComplete()
			{
			FinSegment aSegment = ResponseSegment;
			if (aSegment != null)
				{
				// Element 2 of the response holds the bank's order ID for the new standing order;
				// with no response the ID is left unset.
				SetOrderID (aSegment.GetStringElement (2, 1));
				}
			}
		#region Constructor
		/// <summary>
		/// Constructor.
		/// </summary>
		internal FinSetupSto (FinSegment aOrderSegment) : base (aOrderSegment)
			{
			}
		#endregion
		}
	}
