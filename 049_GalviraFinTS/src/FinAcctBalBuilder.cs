#region Using directives


#endregion

namespace Galvira.FinTS {
    /// <summary>
    /// A class for requesting the HKSAL transaction type.
    /// </summary>
    public class FinAcctBalBuilder : FinOrderBuilder {
        /// <summary>
        /// Constructs a FinAcctBalBuilder for building bank orders that initiate the FinTS HKSAL transaction.
        /// </summary>
        /// <param name="aContact">The UI-independent part of the FinTS dialog</param>
        public FinAcctBalBuilder(FinContact aContact)
            : base(aContact, FinAcctTypeClass.Giro) {
            // Candidate versions from newest to oldest; each pairs the HKSAL order version with
            // the HISALS parameter segment and a minimum protocol level (300, 220, 210, 201). Only
            // the first entry passes the extra true flag.
            FinOrderSegmentInfo[] FinOrderSegmentInfoArray = {
                new FinOrderSegmentInfo("HKSAL", "HISALS", 7, 300, true),
                new FinOrderSegmentInfo("HKSAL", "HISALS", 6, 300),
                new FinOrderSegmentInfo("HKSAL", "HISALS", 5, 220),
                new FinOrderSegmentInfo("HKSAL", "HISALS", 4, 210),
                new FinOrderSegmentInfo("HKSAL", "HISALS", 3, 201),
            };
            Init(FinOrderSegmentInfoArray);
        }
        // BuildOrder

        /// <summary>
        /// Builds a new order that initiate the HKSAL transaction type.
        /// </summary>
        /// <param name="aOrderAcct">The account for which the HKSAL segment is to be specified.</param>
        /// <param name="fAllAcct">Specifies whether balances for all accounts are being requested.</param>
        /// <returns>The order that initiates the HKSAL transaction type.</returns>
        public FinAcctBal Build(FinAcct aOrderAcct, bool fAllAcct) {
            FinSegment aHKSAL = BuildOrderSegment(aOrderAcct);

            // The all-accounts flag and currency are set after BuildOrderSegment has filled the
            // account element. The currency field exists only in versions 4 and below, and is left
            // empty when the account has no currency.
            aHKSAL.SetBoolElement(3, 1, fAllAcct);
            if (SegmentVersion <= 4 && aOrderAcct.Currency != null)
                aHKSAL.SetStringElement(4, 1, aOrderAcct.Currency);

            // The returned order wraps the segment as built; any later change to aHKSAL shows up
            // in the order.
            return new FinAcctBal(aHKSAL);
        }
    }
}
