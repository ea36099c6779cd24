/*
 * Builds single SEPA direct-debit submissions with HKDSC and local instrument code COR1. Lead
 * times occupy parameters 1 to 4, purpose codes parameter 5, and the SEPA formats start at
 * parameter 6. Both formats and codes fall back to the base builder when the bank sends nothing.
 */
namespace Galvira.FinTS
{
    using System;

    using Galvira.Sepa;

    public sealed class FinSepaSubmitPostdatedCor1SingDirDebBuilder : FinSepaSubmitPostdatedDirDebBuilder
    {
        //@group Constructors

        //@cmember(Constructor)
        public FinSepaSubmitPostdatedCor1SingDirDebBuilder(FinContact aContact)
            : base (aContact, false, 1)
        {
            FinOrderSegmentInfo[] vbTypes =
                new FinOrderSegmentInfo[]
                {
                    new FinOrderSegmentInfo("HKDSC", "HIDSCS", 1, 300, true)
                };

            Init(vbTypes);
        }

        public override string[] SupportedSepaFormats
        {
            get
            {
                // GetSepaFormats is given the indexes 6 and 15; without parameter 6 the base
                // formats are returned.
                if (GetStringParameter(6) != null)
                {
                    return FinSepaAcctInfoBuilder.GetSepaFormats(this, 6, 15);
                }
                else
                {
                    return base.SupportedSepaFormats;
                }
            }
        }

        public override string[] SupportedPurposeCodes
        {
            get
            {
                string sParameter = GetStringParameter(5);

                if (sParameter != null)
                {
                    // An empty parameter yields one empty code rather than the base list, since
                    // only null falls back.
                    return sParameter.Split(';');
                }
                else
                {
                    return base.SupportedPurposeCodes;
                }
            }
        }

        /// <summary>
        /// The cast relies on the direct-debit message type chosen by the base constructor.
        /// </summary>
        protected override void OnPreparePaymentInformation(FinAcct               aAcct,
                                                            SepaPaymentInformation aPmtInf)
        {
            ((SepaDirectDebitPaymentInformation)aPmtInf).LocalInstrumentCode = "COR1";
        }
    }
}
