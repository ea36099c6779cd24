/*
 * Configures a SEPA credit-transfer builder for the non-multiple HKCUM segment and adapts what it
 * reports as supported. Purpose codes and SEPA formats come from this segment's bank parameters
 * when they are present, otherwise from the base builder. Before each payment information block is
 * written, its requested execution date is overwritten with one fixed value.
 */
namespace Galvira.FinTS
{
    using System;

    using Galvira.Sepa;

    public class FinSepaReclassBuilder : FinSepaOrderBuilder
    {
        //@group Constructors

        //@cmember(Constructor)
        public FinSepaReclassBuilder(FinContact aContact)
            : base(aContact, SepaMessageType.CreditTransfer, false)
        {
            FinOrderSegmentInfo[] vbTypes =
                new FinOrderSegmentInfo[]
                {
                    new FinOrderSegmentInfo("HKCUM", "HICUMS", 1, 300, true)
                };

            Init(vbTypes);
        }


        //@group Information properties

        public override string[] SupportedPurposeCodes
        {
            get
            {
                string sParameter = GetStringParameter(1);

                if (sParameter != null)
                {
                    // Codes are separated by semicolons, so "A;B" gives two entries and an empty
                    // parameter gives one empty entry; only null falls back to the base list.
                    return sParameter.Split(';');
                }
                else
                {
                    return base.SupportedPurposeCodes;
                }
            }
        }

        public override string[] SupportedSepaFormats
        {
            get
            {
                // Only the presence of parameter 2 is tested here; GetSepaFormats reads the list,
                // given the indexes 2 and 11.
                if (GetStringParameter(2) != null)
                {
                    return FinSepaAcctInfoBuilder.GetSepaFormats(this, 2, 11);
                }
                else
                {
                    return base.SupportedSepaFormats;
                }
            }
        }


        //@group Methods to create remitts

        protected override void OnPreparePaymentInformation(FinAcct               aAcct,
                                                            SepaPaymentInformation aPmtInf)
        {
            // Every block gets 1 January 1999 whatever the account is; the cast relies on the
            // credit-transfer message type chosen in the constructor.
            DateTime vRequestedDate = new DateTime(1999, 1, 1); // no date specified

            ((SepaCreditTransferPaymentInformation)aPmtInf).RequestedExecutionDate = vRequestedDate;
        }
    }
}
