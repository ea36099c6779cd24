namespace Galvira.FinTS
{
    /// <summary>
    /// A FinTS order to set up a SEPA CT standing order, or a collection as standing order.
    /// </summary>
    public class FinSepaSetupSto : FinOrder
    {
        public FinSepaSetupSto(FinSegment aOrderSegment)
            : base(aOrderSegment, "FinSepaSetupSto")
        {
        }

        protected override void OnExecuteComplete()
        {
            // When a standing order is set up, the bank creates an order ID that is needed
            // to later identify the standing order, i.e. to change it or to delete it.

            FinSegment aRespSegment = ResponseSegment;
            
            if (aRespSegment != null)
            {
                // Element 2 of the response carries the bank's order ID, which is needed later to
                // change or delete the standing order.
                SetOrderID(aRespSegment.GetStringElement(2, 1));
            }
        }
    }
}
