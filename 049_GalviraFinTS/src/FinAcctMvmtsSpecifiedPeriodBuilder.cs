#region Using directives


using Galvira.Swift;

#endregion

namespace Galvira.FinTS {
    /// <summary>
    /// A class for requesting the Kontoumsätze (account transactions) transaction type.
    /// </summary>
    public class FinAcctMvmtsSpecifiedPeriodBuilder : FinOrderBuilder {
        /// <summary>
        /// An int value specifying the No. of days before today that transaction data may be retrieved.
        /// </summary>
        public int AcctMvmtDataCutoff {
            get {
                return GetIntegerParameter(1);
            }
        }   // AcctMvmtDataCutoff

        /// <summary>
        /// A bool value indicating whether a maximum number of entries may be specified.
        /// </summary>
        public bool MaxEntriesAllowed {
            get {
                return GetBoolParameter(2);
            }
        }   // MaxEntriesAllowed

        /// <summary>
        /// A bool value indicating whether all account transactions may be retrieved by a single request.
        /// </summary>
        /// <remarks>Only applicable if the binding segment version is version 5 or greater.</remarks>
        public bool AllAcctAllowed {
            get {
                // Before version 5, element 3 carries a currency instead of an all-accounts flag,
                // so the parameter does not apply.
                if (SegmentVersion < 5)
                    return false;
                else
                    return GetBoolParameter(3);
            }
        }   // AllAcctAllowed

        /// <summary>
        /// Constructs a FinAcctMvmtsSpecifiedPeriodBuilder for building bank orders that initiate the FinTS HKKAZ transaction.
        /// </summary>
        /// <param name="aContact">The UI-independent part of the FinTS dialog</param>
        public FinAcctMvmtsSpecifiedPeriodBuilder(FinContact aContact)
            : base(aContact, FinAcctTypeClass.Giro) {
            // Candidates from newest to oldest. Version 4 appears twice, for minimum protocol
            // levels 210 and 201.
            FinOrderSegmentInfo[] FinOrderSegmentInfoArray = {
                new FinOrderSegmentInfo("HKKAZ", "HIKAZS", 7, 300, true),
                new FinOrderSegmentInfo("HKKAZ", "HIKAZS", 6, 300),
                new FinOrderSegmentInfo("HKKAZ", "HIKAZS", 5, 220),
                new FinOrderSegmentInfo("HKKAZ", "HIKAZS", 4, 210),
                new FinOrderSegmentInfo("HKKAZ", "HIKAZS", 4, 201),
            };
            Init(FinOrderSegmentInfoArray);
        }
        // BuildOrder

        /// <summary>
        /// Builds a new order that initiates the HKKAZ transaction type.
        /// </summary>
        /// <param name="aOrderAcct">The account for which the HKKAZ segment is to be specified.</param>
        /// <param name="fAllAcct">Specifies whether transactions for all accounts are being requested.</param>
        /// <param name="aStartDate">The starting date from which transactions are retrieved. SwiftDate.Null for no start date.</param>
        /// <param name="aEndDate">The ending date up to which transactions are retrieved. SwiftDate.Null for no end date.</param>
        /// <param name="nMaxNoEntries">The max no. of transactions that can be retrieved in one single request. Enter 0 for no limit.</param>
        /// <param name="sScrollRef">The starting point at which to retrieve transaction data. Enter null for start.</param>
        /// <returns>The order that initiates the HKKAZ transaction type.</returns>
        public FinAcctMvmtsSpecifiedPeriod Build(FinAcct aOrderAcct, bool fAllAcct, SwiftDate aStartDate, SwiftDate aEndDate, int nMaxNoEntries, string sScrollRef) {
            FinSegment aHKKAZ = BuildOrderSegment(aOrderAcct);
            // Element 3 changes meaning at version 5: older versions take the account currency
            // instead of the all-accounts flag.
            if (SegmentVersion >= 5)
                aHKKAZ.SetBoolElement(3, 1, fAllAcct);
            else
                aHKKAZ.SetStringElement(3, 1, aOrderAcct.Currency);
            // Null dates, a zero or negative maximum, and a null scroll reference leave their
            // elements empty, so the bank applies its defaults.
            if (!aStartDate.IsNull)
                aHKKAZ.SetDateElement(4, 1, aStartDate);
            if (!aEndDate.IsNull)
                aHKKAZ.SetDateElement(5, 1, aEndDate);
            if (nMaxNoEntries > 0)
                aHKKAZ.SetIntegerElement(6, 1, nMaxNoEntries);
            if (sScrollRef != null)
                aHKKAZ.SetStringElement(7, 1, sScrollRef);

            return new FinAcctMvmtsSpecifiedPeriod(aHKKAZ);
        }   // Build
    }
}
