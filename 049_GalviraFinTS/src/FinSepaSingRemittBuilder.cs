/*
 * Builds single SEPA credit-transfer orders with the non-multiple HKCCS segment. The only
 * customization is that every payment information block gets one fixed requested execution date
 * before it is written.
 */
namespace Galvira.FinTS
{
    using System;

    using Galvira.Sepa;


    public sealed class FinSepaSingRemittBuilder : FinSepaOrderBuilder
    {
        //@group Constructors

        //@cmember(Constructor)
        public FinSepaSingRemittBuilder(FinContact aContact)
            : base(aContact, SepaMessageType.CreditTransfer, false)
        {
            FinOrderSegmentInfo[] vbTypes =
                new FinOrderSegmentInfo[]
                {
                    new FinOrderSegmentInfo("HKCCS", "HICCSS", 1, 300, true)
                };

            Init(vbTypes);
        }


        protected override void OnPreparePaymentInformation(FinAcct               aAcct,
                                                            SepaPaymentInformation aPmtInf)
        {
            // The cast holds because the constructor selects the credit-transfer message type.
            DateTime vRequestedDate = new DateTime(1999, 1, 1); // seems to just mean: date is not set

            ((SepaCreditTransferPaymentInformation)aPmtInf).RequestedExecutionDate = vRequestedDate;
        }
    }
}
