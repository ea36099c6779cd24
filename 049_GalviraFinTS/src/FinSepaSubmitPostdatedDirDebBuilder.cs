/*
 * Common base for dated SEPA direct-debit builders. It fixes the direct-debit message type and
 * reads four lead-time parameters starting from a base index chosen by each subclass. The sequence
 * types share parameters in pairs, so FNAL and RCUR report the same values, and so do FRST and
 * OOFF.
 */
namespace Galvira.FinTS
{
    using Galvira.Sepa;

    public abstract class FinSepaSubmitPostdatedDirDebBuilder : FinSepaOrderBuilder
    {
        //@group Member variables

        private int m_nLeadTimesBaseGD;


        //@group Constructors

        //@cmember(Constructor)
        protected FinSepaSubmitPostdatedDirDebBuilder(FinContact aContact,
                                                      bool       fIsMultipleOrderSegmentType,
                                                      int        nLeadTimesBaseGD)
            : base(aContact, SepaMessageType.DirectDebit, fIsMultipleOrderSegmentType)
        {
            // Index of the first lead-time parameter: base 1 uses parameters 1 to 4, and base 4
            // uses 4 to 7.
            m_nLeadTimesBaseGD = nLeadTimesBaseGD;
        }


        //@group Information properties
        public int MinLeadTimeFNAL
        {
            // This is the same parameter as MinLeadTimeRCUR; the maximum sits one index higher.
            get { return GetIntegerParameter(m_nLeadTimesBaseGD); }
        }

        public int MinLeadTimeRCUR
        {
            get { return GetIntegerParameter(m_nLeadTimesBaseGD); }
        }

        public int MaxLeadTimeFNAL
        {
            get { return GetIntegerParameter(m_nLeadTimesBaseGD + 1); }
        }

        public int MaxLeadTimeRCUR
        {
            get { return GetIntegerParameter(m_nLeadTimesBaseGD + 1); }
        }

        /// <summary>
        /// FRST and OOFF share base+2 for the minimum and base+3 for the maximum.
        /// </summary>
        public int MinLeadTimeFRST
        {
            get { return GetIntegerParameter(m_nLeadTimesBaseGD + 2); }
        }

        public int MinLeadTimeOOFF
        {
            get { return GetIntegerParameter(m_nLeadTimesBaseGD + 2); }
        }

        public int MaxLeadTimeFRST
        {
            get { return GetIntegerParameter(m_nLeadTimesBaseGD + 3); }
        }

        public int MaxLeadTimeOOFF
        {
            get { return GetIntegerParameter(m_nLeadTimesBaseGD + 3); }
        }
    }
}
