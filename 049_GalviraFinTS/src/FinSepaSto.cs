/*
 * Extends the SEPA payment order with standing-order data: recurrence details, an optional
 * interruption and three flags saying which changes are possible. The document constructor reuses
 * the base checks only, so Details must be assigned separately before Validate can pass.
 */
namespace Galvira.FinTS
{
    using Galvira.Sepa;

    /// <summary>
    /// A SEPA CT standing order, or a collection as standing order.
    /// </summary>
    public class FinSepaSto : FinSepaRemitt
    {
        /// <summary>
        /// Required: Validate fails without it, and BuildSepaStoSegment throws when it is null.
        /// </summary>
        private FinStoDetails      m_aDetails;
        private FinStoInterruption m_aInterruption;
        private bool               m_fModifyPossible;
        private bool               m_fInterruptPossible;
        private bool               m_fCancelPossible;

        public FinSepaSto()
        {
        }

        public FinSepaSto(FinAcct     aAcct,
                          SepaDocument aSepaDoc)
            : base(aAcct, aSepaDoc)
        {
        }

        public FinStoDetails Details
        {
            get { return m_aDetails; }
            set { m_aDetails = value; }
        }

        public FinStoInterruption Interruption
        {
            get { return m_aInterruption; }
            set { m_aInterruption = value; }
        }

        public bool ModifyPossible
        {
            get { return m_fModifyPossible; }
            set { m_fModifyPossible = value; }
        }

        public bool InterruptPossible
        {
            get { return m_fInterruptPossible; }
            set { m_fInterruptPossible = value; }
        }

        public bool CancelPossible
        {
            get { return m_fCancelPossible; }
            set { m_fCancelPossible = value; }
        }

        public bool Validate()
        {
            // Missing details fail validation just as invalid details do.
            if (m_aDetails == null || !m_aDetails.Validate())
            {
                return false;
            }

            // The interruption is optional, but one that is present must validate itself.
            if (m_aInterruption != null && !m_aInterruption.Validate())
            {
                return false;
            }

            return true;
        }
    }
}
