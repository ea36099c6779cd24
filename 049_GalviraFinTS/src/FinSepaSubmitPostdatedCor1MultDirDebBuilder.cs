/*
 * Builds multiple SEPA direct-debit submissions with HKDMC and local instrument code COR1. Unlike
 * the other direct-debit builders here, its lead-time parameters start at index 4. Parameters 1 to
 * 3 hold the transaction limit and the total-amount and single-booking flags, 4 to 7 the lead
 * times, 8 the purpose codes, and 9 onwards the SEPA formats.
 */
namespace Galvira.FinTS
{
    using System;

    using Galvira.Sepa;

    public sealed class FinSepaSubmitPostdatedCor1MultDirDebBuilder : FinSepaSubmitPostdatedDirDebBuilder
    {
        //@group Constructors

        //@cmember(Constructor)
        public FinSepaSubmitPostdatedCor1MultDirDebBuilder(FinContact aContact)
            : base (aContact, true, 4)
        {
            FinOrderSegmentInfo[] vbTypes =
                new FinOrderSegmentInfo[]
                {
                    new FinOrderSegmentInfo("HKDMC", "HIDMCS", 1, 300, true)
                };

            Init(vbTypes);
        }

        /// <summary>
        /// With lead-time base 4, the FNAL/RCUR minimum is parameter 4 and its maximum 5, and the
        /// FRST/OOFF minimum is 6 and its maximum 7, leaving 1 to 3 for these limits.
        /// </summary>
        public override int MaxNumberOfTransactions
        {
            get { return GetIntegerParameter(1); }
        }

        public override bool TotalAmountRequired
        {
            get { return GetBoolParameter(2); }
        }

        public override bool SingleBookgAllowed
        {
            get { return GetBoolParameter(3); }
        }

        public override string[] SupportedSepaFormats
        {
            get
            {
                // Only the presence of parameter 9 is tested; GetSepaFormats reads the list, given
                // the indexes 9 and 18, and otherwise the base formats apply.
                if (GetStringParameter(9) != null)
                {
                    return FinSepaAcctInfoBuilder.GetSepaFormats(this, 9, 18);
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
                string sParameter = GetStringParameter(8);

                if (sParameter != null)
                {
                    // Codes from parameter 8 are separated by semicolons, so "A;B" gives two
                    // entries.
                    return sParameter.Split(';');
                }
                else
                {
                    return base.SupportedPurposeCodes;
                }
            }
        }

        /// <summary>
        /// COR1 is set on every payment information block before it is written.
        /// </summary>
        protected override void OnPreparePaymentInformation(FinAcct               aAcct,
                                                            SepaPaymentInformation aPmtInf)
        {
            ((SepaDirectDebitPaymentInformation)aPmtInf).LocalInstrumentCode = "COR1";
        }
    }
}
