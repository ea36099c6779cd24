/*
 * Builds multiple SEPA direct-debit submissions with HKDME and local instrument code CORE. Lead
 * times come first at parameters 1 to 4, followed by the transaction limit and the total-amount
 * and single-booking flags at 5 to 7.
 */
namespace Galvira.FinTS
{
    using Galvira.Sepa;

    public sealed class FinSepaSubmitPostdatedMultDirDebBuilder : FinSepaSubmitPostdatedDirDebBuilder
    {
        //@group Constructors

        //@cmember(Constructor)
        public FinSepaSubmitPostdatedMultDirDebBuilder(FinContact aContact)
            : base (aContact, true, 1)
        {
            FinOrderSegmentInfo[] vbTypes =
                new FinOrderSegmentInfo[]
                {
                    new FinOrderSegmentInfo("HKDME", "HIDMES", 1, 300, true)
                };

            Init(vbTypes);
        }

        public override int MaxNumberOfTransactions
        {
            // Index 5 follows the four lead-time parameters that start at base 1.
            get { return GetIntegerParameter(5); }
        }

        public override bool TotalAmountRequired
        {
            get { return GetBoolParameter(6); }
        }

        public override bool SingleBookgAllowed
        {
            get { return GetBoolParameter(7); }
        }

        /// <summary>
        /// CORE is set on every payment information block; the cast relies on the direct-debit
        /// message type.
        /// </summary>
        protected override void OnPreparePaymentInformation(FinAcct               aAcct,
                                                            SepaPaymentInformation aPmtInf)
        {
            ((SepaDirectDebitPaymentInformation)aPmtInf).LocalInstrumentCode = "CORE";
        }
    }
}
