/*
 * Builds multiple dated SEPA credit-transfer submissions with HKCME. It reads its own parameter
 * layout: minimum and maximum lead time at 1 and 2, then the transaction limit, the total-amount
 * flag and the single-booking flag at 3 to 5.
 */
namespace Galvira.FinTS
{
    using Galvira.Sepa;

    public sealed class FinSepaSubmitPostdatedMultRemittBuilder : FinSepaOrderBuilder
    {
        //@group Constructors

        //@cmember(Constructor)
        public FinSepaSubmitPostdatedMultRemittBuilder(FinContact aContact)
            : base(aContact, SepaMessageType.CreditTransfer, true)
        {
            FinOrderSegmentInfo[] vbTypes =
                new FinOrderSegmentInfo[]
                {
                    new FinOrderSegmentInfo("HKCME", "HICMES", 1, 300, true)
                };

            Init(vbTypes);
        }


        public int MinLeadTime
        {
            // There is one lead-time pair only, with no split by sequence type as in the
            // direct-debit builders.
            get { return GetIntegerParameter(1); }
        }

        public int MaxLeadTime
        {
            get { return GetIntegerParameter(2); }
        }

        public override int MaxNumberOfTransactions
        {
            get { return GetIntegerParameter(3); }
        }

        public override bool TotalAmountRequired
        {
            get { return GetBoolParameter(4); }
        }

        public override bool SingleBookgAllowed
        {
            get { return GetBoolParameter(5); }
        }
    }
}
