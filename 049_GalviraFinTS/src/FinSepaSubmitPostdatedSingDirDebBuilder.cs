/*
 * Builds single SEPA direct-debit submissions with HKDSE and local instrument code CORE; lead-time
 * parameters start at index 1.
 */
namespace Galvira.FinTS
{
    using Galvira.Sepa;

    public sealed class FinSepaSubmitPostdatedSingDirDebBuilder : FinSepaSubmitPostdatedDirDebBuilder
    {
        public FinSepaSubmitPostdatedSingDirDebBuilder(FinContact aContact)
            : base (aContact, false, 1)
        {
            FinOrderSegmentInfo[] vbTypes =
                new FinOrderSegmentInfo[]
                    {
                        new FinOrderSegmentInfo("HKDSE", "HIDSES", 1, 300, true)
                    };

            Init(vbTypes);
        }

        /// <summary>
        /// Every payment information block is marked CORE; the cast relies on the direct-debit
        /// message type.
        /// </summary>
        protected override void OnPreparePaymentInformation(FinAcct               aAcct,
                                                            SepaPaymentInformation aPmtInf)
        {
            ((SepaDirectDebitPaymentInformation)aPmtInf).LocalInstrumentCode = "CORE";
        }
    }
}
