/*
 * Builds single dated SEPA credit-transfer submissions with HKCSE and exposes the minimum and
 * maximum lead time from parameters 1 and 2. Nothing else is overridden.
 */
namespace Galvira.FinTS
{
    using Galvira.Sepa;

    public sealed class FinSepaSubmitPostdatedSingRemittBuilder : FinSepaOrderBuilder
    {
        //@group Constructors

        //@cmember(Constructor)
        public FinSepaSubmitPostdatedSingRemittBuilder(FinContact aContact)
            : base(aContact, SepaMessageType.CreditTransfer, false)
        {
            FinOrderSegmentInfo[] vbTypes =
                new FinOrderSegmentInfo[]
                    {
                        new FinOrderSegmentInfo("HKCSE", "HICSES", 1, 300, true)
                    };

            Init(vbTypes);
        }

        //@group Information properties
        public int MinLeadTime
        {
            get { return GetIntegerParameter(1); }
        }

        public int MaxLeadTime
        {
            get { return GetIntegerParameter(2); }
        }
    }
}
