/*
 * Builds multiple SEPA direct-debit submissions with HKBME and local instrument code B2B. The base
 * is told that the segment is a multiple type and that lead-time parameters start at index 1.
 * Parameters 1 to 4 are therefore lead times, and 5 to 7 give the transaction limit and the
 * total-amount and single-booking flags.
 */
namespace Galvira.FinTS
{
    using Galvira.Sepa;

    public sealed class FinSepaSubmitPostdatedBusinessMultDirDebBuilder : FinSepaSubmitPostdatedDirDebBuilder
    {
        //@group Constructors

        //@cmember(Constructor)
        public FinSepaSubmitPostdatedBusinessMultDirDebBuilder(FinContact aContact)
            : base (aContact, true, 1)
        {
            FinOrderSegmentInfo[] vbTypes =
                new FinOrderSegmentInfo[]
                {
                    new FinOrderSegmentInfo("HKBME", "HIBMES", 1, 300, true)
                };

            Init(vbTypes);
        }

        public override int MaxNumberOfTransactions
        {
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
        /// B2B is set on every payment information block before it is written; the cast relies on
        /// the direct-debit message type chosen by the base constructor.
        /// </summary>
        protected override void OnPreparePaymentInformation(FinAcct               aAcct,
                                                            SepaPaymentInformation aPmtInf)
        {
            ((SepaDirectDebitPaymentInformation)aPmtInf).LocalInstrumentCode = "B2B";
        }
   }
}
