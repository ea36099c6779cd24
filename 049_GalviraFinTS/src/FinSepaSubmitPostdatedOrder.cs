namespace Galvira.FinTS
{
    using Galvira.Sepa;

    public class FinSepaSubmitPostdatedOrder : FinOrder
    {
        public FinSepaSubmitPostdatedOrder(FinSegment aOrderSegment)
            : base(aOrderSegment, "FinSepaSubmitPostdatedOrder")
        {
        }

        protected override void OnExecuteComplete()
        {
            // When the payment is submitted, the bank creates an order ID that is needed
            // to later identify the payment, i.e. to change it or to delete it.

            FinSegment aRespSegment = ResponseSegment;

            if (aRespSegment != null)
            {
                // Element 2 holds the bank's order ID, which is needed to change or delete the
                // postdated payment later.
                SetOrderID(aRespSegment.GetStringElement(2, 1));
            }
        }
    }
}
