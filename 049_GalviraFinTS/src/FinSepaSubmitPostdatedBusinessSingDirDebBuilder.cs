/*
 * Builds single SEPA direct-debit submissions with HKBSE. Lead-time parameters start at index 1,
 * and every payment information block is marked B2B.
 */
namespace Galvira.FinTS
{
    using Galvira.Sepa;

    public sealed class FinSepaSubmitPostdatedBusinessSingDirDebBuilder : FinSepaSubmitPostdatedDirDebBuilder
    {
        public FinSepaSubmitPostdatedBusinessSingDirDebBuilder(FinContact aContact)
            : base (aContact, false, 1)
        {
            FinOrderSegmentInfo[] vbTypes =
                new FinOrderSegmentInfo[]
                    {
                        new FinOrderSegmentInfo("HKBSE", "HIBSES", 1, 300, true)
                    };

            Init(vbTypes);
        }

        /// <summary>
        /// The cast relies on the base builder being set up for direct debits.
        /// </summary>
        protected override void OnPreparePaymentInformation(FinAcct               aAcct,
                                                            SepaPaymentInformation aPmtInf)
        {
            ((SepaDirectDebitPaymentInformation)aPmtInf).LocalInstrumentCode = "B2B";
        }
    }
}
